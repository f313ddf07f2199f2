' Copies the team-wide Issue Tracker options on the settings form into the shared
' mVariables.objTeamSettings object, and keeps each dependent control enabled or disabled to match
' the option it belongs to. On Load the form calls GetSettings. On save, SaveSettings reads the
' controls, checks the few inputs that need a value, writes the rest, calls
' SaveOtherSettingsToSharePointItem and hides the form. Picker buttons add addresses from
' GetUsersFromGAL_RDO to semicolon-separated text boxes. The calendar picker puts a list URL in a
' text box and the list GUID in that box's Tag, which SaveSettings reads back. Routines that use
' On Error GoTo number their lines so Erl can tell subGlobalErrorHandler where a failure happened.
#Region "Imports"
Imports PeldeNor.TeamIssueTrackerHelper
Imports PeldeNor.TeamIssueTrackerHelper.mCommonCodes
Imports PeldeNor.TeamIssueTrackerHelper.mVariables
Imports PeldeNor.TeamIssueTrackerHelper.modErrorHandling
Imports PeldeNor.TeamIssueTrackerHelper.mPickContactsFromGAL
Imports PeldeNor.TeamIssueTrackerHelper.mSharePoint

#End Region

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns the UNC path box, its browse button and the new-version message option on or off
    ''' together, so the upgrade folder settings can only be edited as one group.
    ''' </summary>
    Public Sub EnableAllUpgrade(ByVal blnEnable As Boolean)
10:     On Error GoTo ErrHandler

20:     txtUNCPath.Enabled = blnEnable
30:     cmdBrowseUNCPath.Enabled = blnEnable
40:     chkDisplayMessageToMemberOnNewVersionAvailiability.Enabled = blnEnable

50:     Exit Sub
' Erl returns the last numbered label that ran, which is why the statements above carry labels 10
' to 60.
ErrHandler:
60:     subGlobalErrorHandler(Err, Erl, "Upgrade.EnableAllUpgrade", "")
    End Sub

    ''' <summary>
    ''' Returns True only after the controls have been copied into objTeamSettings,
    ''' SaveOtherSettingsToSharePointItem has run and the form is hidden. It returns False and
    ''' leaves the form open when Network share is chosen with a blank or all-space UNC path, or
    ''' when a custom-hours option has an empty hours box. Fields assigned before such an early exit
    ''' are already changed on objTeamSettings but not saved. CInt on a Boolean gives -1 for a
    ''' checked box and 0 for an unchecked one. If no upgrade option is checked, intUpgradeChoice
    ''' stays 0.
    ''' </summary>
    Private Function SaveSettings() As Boolean
10:     On Error GoTo ErrHandler

20:     Dim objTeamSettings As cTeamSettings = mVariables.objTeamSettings
30:     Dim intUpgradeChoice As Integer
        '========== UPGRADES 

40:     If optNone.Checked = True Then
50:         intUpgradeChoice = 0

60:     ElseIf optAMTSite.Checked = True Then
70:         intUpgradeChoice = 1

80:     ElseIf optNetworkShare.Checked = True Then
90:         intUpgradeChoice = 2

100:    End If

110:    If intUpgradeChoice = 2 Then
120:        If Trim(txtUNCPath.Text) = "" Then
130:            subSendMessage("Please specify a network folder path where the Issue Tracker addin setup is located")
140:            SaveSettings = False
150:            Exit Function
160:        End If
170:    End If

180:    objTeamSettings.intUpgradeChoice = intUpgradeChoice
190:    objTeamSettings.intUpgradeDisplayMessage = CInt(chkDisplayMessageToMemberOnNewVersionAvailiability.Checked)
200:    objTeamSettings.strUpgradeFoderPath = txtUNCPath.Text

210:    objTeamSettings.intAllowRejectWorkflow = CInt(chkRejectWorkflow.Checked)
220:    objTeamSettings.intAllowUntag = CInt(chkAllowUntag.Checked)
230:    objTeamSettings.intAllowPreFillOnTicketFromMail = CInt(chkAllowPreFillOnTicketFromMail.Checked)

240:    objTeamSettings.intAllowOwnProblemCategoryTypeValue = CInt(chkAllowOwnProblemCategoryTypeValue.Checked)
250:    objTeamSettings.intAllowOwnProblemStatusValue = CInt(chkAllowOwnProblemStatusValue.Checked)

260:    objTeamSettings.intAutoAssignTechsCompany = CInt(chkAutoAssignTechsCompany.Checked)
270:    objTeamSettings.intAutoAssignTechsProblem = CInt(chkAutoAssignTechsProblem.Checked)


280:    If optReadMode.Checked = True Then
290:        objTeamSettings.intOpenTicketInMode = 0
300:    Else
310:        objTeamSettings.intOpenTicketInMode = 1
320:    End If

330:    If optProblemDropDownAutoUpdateChoiceFields.Checked = True Then
340:        objTeamSettings.intProblemDropDownAutoUpdateChoiceFields = enDropDownChoice.eAutoUpdateChoice
350:    ElseIf optProblemDropDownPromptMeForConfirmation.Checked = True Then
360:        objTeamSettings.intProblemDropDownAutoUpdateChoiceFields = enDropDownChoice.ePromptMe
370:    Else
380:        objTeamSettings.intProblemDropDownAutoUpdateChoiceFields = enDropDownChoice.eDoNotUpdateChoice
390:    End If

400:    If optCustomDropDownAutoUpdateChoiceFields.Checked = True Then
410:        objTeamSettings.intCustomDropDownAutoUpdateChoiceFields = enDropDownChoice.eAutoUpdateChoice
420:    ElseIf optCustomDropDownPromptMeForConfirmation.Checked = True Then
430:        objTeamSettings.intCustomDropDownAutoUpdateChoiceFields = enDropDownChoice.ePromptMe
440:    Else
450:        objTeamSettings.intCustomDropDownAutoUpdateChoiceFields = enDropDownChoice.eDoNotUpdateChoice
460:    End If

        ' This line has no label of its own, so an error here is reported with the Erl of label
        ' 460, the last label passed.
        objTeamSettings.intAllowHelpdeskActionOnMultipleTickets = CInt(chkAllowHelpdeskActionOnMultipleTickets.Checked)
        ' SelectedIndex starts at zero, so the first entry saves a count of 1; with nothing
        ' selected the index is -1 and the count saved is 0.
        objTeamSettings.intMultipleTicketsPreFillingCount = cmbMultipleTicketsPreFilling.SelectedIndex + 1

470:    objTeamSettings.strThreadColorFont = ColorTranslator.ToHtml(cboColorThreadFont.SelectedColor)
480:    objTeamSettings.strThreadColorBG = ColorTranslator.ToHtml(cboColorThreadBG.SelectedColor)
        ' The two color lines above use ColorTranslator.ToHtml, which stores either a known color
        ' name or #RRGGBB text. Errors on this unlabeled line report Erl 480.
        objTeamSettings.intProcessFromCompaniesListOnly = CInt(chkProcessTicketsEmailsOnlyFromDomainsList.Checked)

490:    objTeamSettings.intEmbedSharePointURLToOutlook = CInt(chkEmbedCaseURL.Checked)
        ' Unlabeled like the lines above, so a failure here is reported with Erl 490.
        objTeamSettings.intAutoReopenTicket = CInt(chkAutoReopenTicket.Checked)

510:    objTeamSettings.intRemoveTickerURLFromOutgoingMail = CInt(chkRemoveTickerURLFromOutgoingMail.Checked)

520:    objTeamSettings.intAddTechnicianFieldToOutlookView = CInt(chkAddTechnicianFieldToOutlookView.Checked)
530:    objTeamSettings.intAddDueDateAppointmentToTechMailbox = CInt(chkAddDueDateAppointmentToTechMailbox.Checked)

540:    objTeamSettings.intHMTLBodyOptional = CInt(chkHTMLBodyOptional.Checked)

550:    If optTechnicianCalendarPoint.Checked = True Then
560:        objTeamSettings.intTechnicianCalendarDueDateEntryMode = 0
570:    Else
580:        objTeamSettings.intTechnicianCalendarDueDateEntryMode = 1
590:    End If

600:    objTeamSettings.intMaintainDueDateSchedulesInSharePointCalendar = CInt(chkMaintainDueDateSchedulesInSharePointCalendar.Checked)

610:    If txtDueDateSharePointCalendarURL.Text <> "" Then
620:        Dim strListName As String = ""

630:        objTeamSettings.DueDateSharePointCalendarListSiteURL = GetSiteURLAndListName(txtDueDateSharePointCalendarURL.Text, strListName)
640:        objTeamSettings.DueDateSharePointCalendarListName = strListName
650:        objTeamSettings.DueDateSharePointCalendarListGUID = txtDueDateSharePointCalendarURL.Tag
660:    Else
670:        objTeamSettings.DueDateSharePointCalendarListSiteURL = ""
680:        objTeamSettings.DueDateSharePointCalendarListName = ""
690:        objTeamSettings.DueDateSharePointCalendarListGUID = ""
700:    End If

710:    If optSharePointCalendarPoint.Checked = True Then
720:        objTeamSettings.intSharePointCalendarDueDateEntryMode = 0
730:    Else
740:        objTeamSettings.intSharePointCalendarDueDateEntryMode = 1
750:    End If

760:    objTeamSettings.intEnableSharePointContactsList = CInt(chkEnableCallersSharePointContactList.Checked)

770:    If txtCallersSharePointListContactURL.Text <> "" Then
780:        Dim strListName As String = ""

790:        objTeamSettings.SharePointContactsListSiteURL = GetSiteURLAndListName(txtCallersSharePointListContactURL.Text, strListName)
800:        objTeamSettings.SharePointContactsListName = strListName
810:        objTeamSettings.SharePoinContactsListGUID = txtCallersSharePointListContactURL.Tag
820:    Else
830:        objTeamSettings.SharePointContactsListSiteURL = ""
840:        objTeamSettings.SharePointContactsListName = ""
850:        objTeamSettings.SharePoinContactsListGUID = ""
860:    End If

870:    objTeamSettings.intAutoSaveCallersInSharePointContactsList = CInt(chkAutoSaveCallersInSharePointContactsList.Checked)

880:    objTeamSettings.intRetainAttachmentsInSharePoint = CInt(chkUploadAttachments.Checked)
890:    objTeamSettings.intRemoveAttachmentsFromOutlook = CInt(chkRemoveAttachmentsFromOutlookItem.Checked)

900:    objTeamSettings.intUploadOutlookItemAsMSG = CInt(ckhUploadEmails.Checked)
910:    objTeamSettings.intRetainImagesInSharePoint = CInt(chkRetainEmbeddedImages.Checked)

920:    objTeamSettings.intNotifyCallerNewTicket = CInt(chkNotifyCallerNewTicket.Checked)
930:    objTeamSettings.intNotifyCallerWhenTicketIsResolved = CInt(chkNotifyCallerWhenTicketIsResolved.Checked)
940:    objTeamSettings.intNotifyCallerWhenTicketIsRejected = CInt(chkNotifyCallerOnTicketRejection.Checked)
950:    objTeamSettings.intNotifyTechnicianWhenAssigned = CInt(chkNotifyTechnicianWhenAssigned.Checked)
960:    objTeamSettings.intNotifyTechnicianReplyReceived = CInt(chkNotifyTechnicianReplyReceived.Checked)

970:    objTeamSettings.intNotifyTechnicianOnTicketDueDateLapsed = CInt(chkNotifyTechnicianOnDueDateLapsed.Checked)
980:    objTeamSettings.intNotifyTechnicianOnTicketReopening = CInt(chkNotifyTechnicianOnTicketReopening.Checked)
990:    objTeamSettings.intNotifyTechniciansOnRespondDateLapsed = CInt(chkNotifyTechnicianOnRespondDateLapsed.Checked)
1000:   objTeamSettings.intNotifyTechniciansOnNewKB = CInt(chNotifyTechniciansOnNewKB.Checked)

1010:   objTeamSettings.intNotifySupervisorsOnTicketRejection = CInt(chkNotifySupervisorsOnTicketRejection.Checked)
1020:   objTeamSettings.intNotifySupervisorsOnAssignment = CInt(chkNotifySupervisorsWhenAssigned.Checked)
1030:   objTeamSettings.intNotifySupervisorsOnTicketReopening = CInt(chkNotifySupervisorsOnTicketReopening.Checked)
1040:   objTeamSettings.intNotifySupervisorsOnReplyReceivedFromCaller = CInt(chkNotifySupervisorsReplyReceived.Checked)
1050:   objTeamSettings.intNotifySupervisorsOnSLABreachDueDate = CInt(chkNotifySupervisorsOnSLABreachDueDate.Checked)
1060:   objTeamSettings.intNotifySupervisorsOnSLABreachRespondDate = CInt(chkNotifySupervisorsOnSLABreachRespondDate.Checked)
1070:   objTeamSettings.intNotifySupervisorsOnTicketCompletion = CInt(chkNotifySupervisorsOnTicketCompletion.Checked)

1080:   objTeamSettings.intNotifyStakeHoldersOnNewTicket = CInt(chkNotifyStakeHoldersOnNewTicket.Checked)
1090:   objTeamSettings.strNotifyStakeHoldersOnNewTicket = txtNotifyTheseStakeHoldersOnNewTicket.Text
1100:   objTeamSettings.intNotifyStakeHoldersOnDueDateLapsed = CInt(chkNotifyStakeHoldersOnDueDateLapse.Checked)
1110:   objTeamSettings.strNotifyStakeHoldersOnDueDateLapsed = txtNotifyTheseStakeHoldersOnDueDateLapse.Text
1120:   objTeamSettings.intNotifyStakeHoldersOnRespondDateLapse = CInt(chkNotifyStakeHoldersOnRespondDateLapse.Checked)
1130:   objTeamSettings.strNotifyStakeHoldersOnRespondDateLapse = txtNotifyTheseStakeHoldersOnRespondDateLapse.Text

1140:   objTeamSettings.intNotifyStakeHoldersOnTicketCompletion = CInt(chkNotifyStakeHoldersOnTicketCompletion.Checked)
1150:   objTeamSettings.strNotifyStakeHoldersOnTicketCompletion = txtNotifyTheseStakeHoldersOnTicketCompletion.Text

1160:   objTeamSettings.intDisableNotificationToCallerIfNoTechnicianAssigned = CInt(chkDisableNotificationToCallerIfNoTechnicianAssigned.Checked)
1170:   objTeamSettings.intDontNotifySelf = CInt(chkDontNotifySelf.Checked)
1180:   objTeamSettings.intClickSendReceived = CInt(chkSendReceived.Checked)
1190:   objTeamSettings.intForwardEmailToTechniciansOnNewTicket = CInt(chkForwardEmailToTechniciansOnNewTicket.Checked)
1200:   objTeamSettings.intTakeCallerInfoFromReplyTo = CInt(chkTakeCallerInfoFromReplyTo.Checked)

1210:   objTeamSettings.intUseGlobalSettingForProcessedEmailWorkflow = CInt(chkGlobalSettingProcessedMailitem.Checked)

1220:   If optRespondDateLapsedCurrent.Checked = True Then
1230:       objTeamSettings.intRespondDateLapseCheck = 0
1240:   ElseIf optRespondDateLapsedCustomHours.Checked = True Then
1250:       objTeamSettings.intRespondDateLapseCheck = 1
1260:       If cboRespondDateHours.Text = "" Then
                ' Custom respond-date hours need a value. The warning goes into a label on the
                ' form rather than a message box. intRespondDateLapseCheck has already been set to
                ' 1 by this point. Non-numeric text is not caught here: CInt raises an error that
                ' goes to ErrHandler instead.
                lblRespondByDateWarning.Text = "Specify hours value to proceed!"
                ' False tells the caller the save did not finish.
                ' SaveOtherSettingsToSharePointItem and Me.Hide are skipped, so the form stays
                ' open for correction.
                SaveSettings = False
                ' Leaves the later fields, including the processed-mail, due-date and rate
                ' settings, as they were on objTeamSettings.
                Exit Function
            Else
1270:           objTeamSettings.intRespondDateCustomHours = CInt(cboRespondDateHours.Text)
            End If
1280:   End If

1290:   If chkGlobalSettingProcessedMailitem.Checked = True Then
1300:       If optMoveMailsToNone.Checked = True Then
1310:           objTeamSettings.intMoveProcessedEmailsTo = 0
1320:       ElseIf optMoveMailsToSubfolder.Checked = True Then
1330:           objTeamSettings.intMoveProcessedEmailsTo = 1
1340:       Else
1350:           objTeamSettings.intMoveProcessedEmailsTo = 2
1360:       End If
1370:       objTeamSettings.strMoveProcessedEmailsToFolder = txtOwnFolder.Text
1380:       objTeamSettings.strMoveProcessedEmailsToFolderStoreID = txtOwnFolder.Tag
1390:       objTeamSettings.strMoveProcessedEmailsToFolderEntryID = cmdBrowse.Tag
1400:   End If

1410:   If optDueDateLapsedCurrent.Checked = True Then
1420:       objTeamSettings.intDueDateLapseCheck = 0
1430:   ElseIf optDueDateLapsedCustomHours.Checked = True Then
1440:       objTeamSettings.intDueDateLapseCheck = 1
1450:       If cboDueDateHours.Text = "" Then
                ' Same check as for the respond date: intDueDateLapseCheck is already 1, and an
                ' empty hours box stops the save with a warning in the label.
                lblDueDateWarning.Text = "Specify hours value to proceed!"
                ' False again keeps the form open and skips the SharePoint save.
                SaveSettings = False
                ' The rate, time-spent, status and caller-contact fields below keep their previous
                ' values.
                Exit Function
            Else
1460:           objTeamSettings.intDueDateCustomHours = CInt(cboDueDateHours.Text)
            End If
1470:   End If

1480:   objTeamSettings.strTakeRateAsCustom = txtTakeRateAsCustom.Text
1490:   objTeamSettings.strFixedRate = txtRateFixed.Text

1500:   If optRateTechnician.Checked = True Then
1510:       objTeamSettings.intRateToTakeInStatistics = 0
1520:   ElseIf optRateProblem.Checked = True Then
1530:       objTeamSettings.intRateToTakeInStatistics = 1
1540:   ElseIf optRateFixed.Checked = True Then
1550:       objTeamSettings.intRateToTakeInStatistics = 2
1560:   ElseIf optRateTicket.Checked = True Then
1570:       objTeamSettings.intRateToTakeInStatistics = 3
1580:   End If

1590:   If optTakeRateAsHour.Checked = True Then
1600:       objTeamSettings.intTakeRateAs = 0
1610:   ElseIf optTakeRateAsDay.Checked = True Then
1620:       objTeamSettings.intTakeRateAs = 1
1630:   ElseIf optTakeRateAsCustom.Checked = True Then
1640:       objTeamSettings.intTakeRateAs = 2
1650:   End If

1660:   If optTimeSpentMinutes.Checked = True Then
1670:       objTeamSettings.intTakeTimeSpentAs = 0
1680:   ElseIf optTimeSpentHours.Checked = True Then
1690:       objTeamSettings.intTakeTimeSpentAs = 1
1700:   ElseIf optTimeSpentDays.Checked = True Then
1710:       objTeamSettings.intTakeTimeSpentAs = 2
1720:   End If

1730:   On Error Resume Next
1740:   objTeamSettings.strStatusForResolvedTicket = cboStatusResolvedTicket.Text
1750:   objTeamSettings.strStatusForReopenedTicket = cboStatusReopenedTicket.Text
1760:   objTeamSettings.strStatusForRejectedTicket = cboStatusRejectedTicket.Text
1770:   objTeamSettings.strStatusOfTicketOnReplyReceived = cboStatusReplyReceived.Text
1780:   objTeamSettings.strStatusOfTicketOnReplySent = cboStatusReplySent.Text
1790:   Err.Clear()

1890:   If rbAssistantTelephoneNumber.Checked = True Then
1900:       objTeamSettings.intCallerContactDataFrom = CallerContact.eAssistantTelephoneNumber
1910:   ElseIf rbBusiness2TelephoneNumber.Checked = True Then
1920:       objTeamSettings.intCallerContactDataFrom = CallerContact.eBusiness2TelephoneNumber
1930:   ElseIf rbBusinessFaxNumber.Checked = True Then
1940:       objTeamSettings.intCallerContactDataFrom = CallerContact.eBusinessFaxNumber
1950:   ElseIf rbBusinessTelephoneNumber.Checked = True Then
1960:       objTeamSettings.intCallerContactDataFrom = CallerContact.eBusinessTelephoneNumber
1970:   ElseIf rbCarTelephoneNumber.Checked = True Then
1980:       objTeamSettings.intCallerContactDataFrom = CallerContact.eCarTelephoneNumber
1990:   ElseIf rbCompanyMainTelephoneNumber.Checked = True Then
2000:       objTeamSettings.intCallerContactDataFrom = CallerContact.eCompanyMainTelephoneNumber
2010:   ElseIf rbHome2TelephoneNumber.Checked = True Then
2020:       objTeamSettings.intCallerContactDataFrom = CallerContact.eHome2TelephoneNumber
2030:   ElseIf rbHomeFaxNumber.Checked = True Then
2040:       objTeamSettings.intCallerContactDataFrom = CallerContact.eHomeFaxNumber
2050:   ElseIf rbHomeTelephoneNumber.Checked = True Then
2060:       objTeamSettings.intCallerContactDataFrom = CallerContact.eHomeTelephoneNumber
2070:   ElseIf rbOtherTelephoneNumber.Checked = True Then
2080:       objTeamSettings.intCallerContactDataFrom = CallerContact.eOtherTelephoneNumber
2090:   ElseIf rbPagerNumber.Checked = True Then
2100:       objTeamSettings.intCallerContactDataFrom = CallerContact.ePagerNumber
2110:   ElseIf rbPrimaryTelephoneNumber.Checked = True Then
2120:       objTeamSettings.intCallerContactDataFrom = CallerContact.ePrimaryTelephoneNumber
2130:   ElseIf rbRadioTelephoneNumber.Checked = True Then
2140:       objTeamSettings.intCallerContactDataFrom = CallerContact.eRadioTelephoneNumber
2150:   ElseIf rbTTYTDDTelephoneNumber.Checked = True Then
2160:       objTeamSettings.intCallerContactDataFrom = CallerContact.eTTY_TDDTelephoneNumber
2170:   End If

2180:   objTeamSettings.FormLogoPath = txtLogoURL.Text
2190:   objTeamSettings.SaveOtherSettingsToSharePointItem()

2200:   Me.Hide()

2210:   objTeamSettings = Nothing

2220:   SaveSettings = True

2230:   Exit Function
' SaveSettings is never assigned on this path, so the function returns the Boolean default, False.
ErrHandler:
2240:   subGlobalErrorHandler(Err, Erl, "Settings.SaveSettings", "")
    End Function

    ''' <summary>
    ''' Load fires before the form is first displayed, so GetSettings runs before the user sees the
    ''' controls.
    ''' </summary>
    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Keeps this form from staying on top of other windows.
        Me.TopMost = False
        Call GetSettings()
    End Sub

#Region "Cancel"

    ''' <summary>
    ''' Closing here skips SaveSettings, so none of the edited control values are copied to
    ''' objTeamSettings.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

#End Region

#Region "Choose Users to be Notified"
#Region "Notify on New Ticket"

    ''' <summary>
    ''' Passes the work to chkUploadAttachments_Action, which holds the enabling rule.
    ''' </summary>
    Private Sub chkUploadAttachments_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUploadAttachments.CheckedChanged
        Call chkUploadAttachments_Action()
    End Sub

    ''' <summary>
    ''' Allows removing attachments from the Outlook item only while uploading attachments is on.
    ''' Disabling the option does not clear its check, and SaveSettings saves its Checked value
    ''' either way. Errors are ignored through On Error Resume Next.
    ''' </summary>
    Private Sub chkUploadAttachments_Action()
10:     On Error Resume Next

20:     If chkUploadAttachments.Checked = True Then
30:         chkRemoveAttachmentsFromOutlookItem.Enabled = True
40:     Else
50:         chkRemoveAttachmentsFromOutlookItem.Enabled = False
60:     End If
    End Sub

    ''' <summary>
    ''' The stakeholder address box and its picker button follow the checkbox. The text is kept when
    ''' they are disabled, and SaveSettings still writes it.
    ''' </summary>
    Private Sub chkNotifyUsersOnNewTicket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotifyStakeHoldersOnNewTicket.CheckedChanged
        ' Enabled mirrors Checked directly, so no branch is needed.
        txtNotifyTheseStakeHoldersOnNewTicket.Enabled = chkNotifyStakeHoldersOnNewTicket.Checked
        cmdChooseStakeHoldersToNotifyOnNewTicket.Enabled = chkNotifyStakeHoldersOnNewTicket.Checked
    End Sub

    ''' <summary>
    ''' Opens the GAL picker and appends the chosen addresses. An empty box takes objDetails.Emails
    ''' as it is; otherwise a semicolon joins the two, so existing A plus picked B gives A;B. When
    ''' the picker returns Nothing, the box is unchanged. An address picked a second time is added
    ''' again.
    ''' </summary>
    Private Sub cmdChooseUsersToNotifyOnNewTicket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChooseStakeHoldersToNotifyOnNewTicket.Click
10:     On Error GoTo ErrHandler

30:     Dim objDetails As cContacts = GetUsersFromGAL_RDO(False)

40:     If Not objDetails Is Nothing Then

50:         If txtNotifyTheseStakeHoldersOnNewTicket.Text = "" Then
60:             txtNotifyTheseStakeHoldersOnNewTicket.Text = objDetails.Emails
70:         Else
80:             txtNotifyTheseStakeHoldersOnNewTicket.Text = txtNotifyTheseStakeHoldersOnNewTicket.Text & ";" & objDetails.Emails
90:         End If

100:    End If

110:    objDetails = Nothing

120:    Exit Sub
' Reports the last numbered label reached through Erl to the global handler.
ErrHandler:
130:    subGlobalErrorHandler(Err, Erl, "NewIssueForm.cmdChooseTechnicians_Click", "")
    End Sub

#End Region
#End Region

    ''' <summary>
    ''' Holding caller notification when no technician is assigned only applies while caller
    ''' notification on a new ticket is on, so the option is enabled only then.
    ''' </summary>
    Private Sub chkNotifyCallerNewTicket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotifyCallerNewTicket.CheckedChanged
10:     On Error Resume Next
20:     chkDisableNotificationToCallerIfNoTechnicianAssigned.Enabled = chkNotifyCallerNewTicket.Checked
    End Sub

    ''' <summary>
    ''' Enables the calendar URL box, its chooser button and both entry-mode options only while
    ''' due-date schedules are kept in a SharePoint calendar. A URL already entered stays in the box
    ''' and is still saved.
    ''' </summary>
    Private Sub chkMaintainDueDateSchedulesInSharePointCalendar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMaintainDueDateSchedulesInSharePointCalendar.CheckedChanged
10:     On Error GoTo ErrHandler

20:     txtDueDateSharePointCalendarURL.Enabled = chkMaintainDueDateSchedulesInSharePointCalendar.Checked
30:     cmdChooseDueDateSharePointCalendar.Enabled = chkMaintainDueDateSchedulesInSharePointCalendar.Checked

40:     optSharePointCalendarPoint.Enabled = chkMaintainDueDateSchedulesInSharePointCalendar.Checked
50:     optSharePointCalendarActual.Enabled = chkMaintainDueDateSchedulesInSharePointCalendar.Checked

60:     Exit Sub
' Erl identifies which of labels 20 to 50 failed.
ErrHandler:
70:     subGlobalErrorHandler(Err, Erl, "NewIssueForm.chkAccountOutgoingMails_CheckedChanged", "")
    End Sub

    ''' <summary>
    ''' Splits the current URL into site and list name with GetSiteURLAndListName, so the chooser
    ''' opens on that selection and offers only due-date calendar lists. On OK, the new URL is the
    ''' site URL passed through fncClearEndSlash, then /Lists/, then the list name; a list named
    ''' Calendar gives a URL ending in /Lists/Calendar. The list GUID goes into the text box's Tag,
    ''' which SaveSettings saves as DueDateSharePointCalendarListGUID.
    ''' </summary>
    Private Sub cmdChooseDueDateSharePointCalendar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChooseDueDateSharePointCalendar.Click
10:     On Error GoTo ErrHandler

20:     Dim strSelectedListSiteURL As String = ""
30:     Dim strSelectedListName As String = ""
40:     strSelectedListSiteURL = GetSiteURLAndListName(txtDueDateSharePointCalendarURL.Text, strSelectedListName)

50:     Dim objSharePointList As New fChooseSharePointList
60:     objSharePointList.blnSelectSettingsList = False 'Admin is selecting. We want only created lists to appear here
70:     objSharePointList.blnLoadSavedListSettings = False

80:     objSharePointList.SelectedSiteURL = strSelectedListSiteURL
90:     objSharePointList.SelectedListName = strSelectedListName
100:    objSharePointList.intListType = enCreateListType.eDueDateCalendar

110:    If objSharePointList.ShowDialog = Windows.Forms.DialogResult.OK Then

120:        Dim strListURL As String = ""
130:        Dim strSelectedListName1 As String = ""
140:        Dim strSelectedSiteURL As String = ""

            ' Both values must be non-empty. Otherwise the sub exits at label 150, and the text
            ' box and its Tag keep their previous contents.
            strSelectedListName1 = objSharePointList.SelectedListName
            strSelectedSiteURL = objSharePointList.SelectedSiteURL
150:        If strSelectedListName1 = "" Or strSelectedSiteURL = "" Then Exit Sub
160:        strListURL = fncClearEndSlash(strSelectedSiteURL) & "/Lists/" & strSelectedListName1

170:        If strListURL <> "" Then
180:            txtDueDateSharePointCalendarURL.Text = strListURL
190:            txtDueDateSharePointCalendarURL.Tag = objSharePointList.SelectedListGUID
200:        End If

210:        On Error Resume Next
220:        objSharePointList.Close()
230:        objSharePointList = Nothing
240:        Err.Clear()
250:    End If
260:    Exit Sub
' Erl points to the failing step among the dialog setup and result handling above.
ErrHandler:
270:    subGlobalErrorHandler(Err, Erl, "cmdBrowse.Click", "")
    End Sub

    ''' <summary>
    ''' Same enabling rule as for new-ticket stakeholders, applied to the due-date-lapse address box
    ''' and its picker.
    ''' </summary>
    Private Sub chkNotifyManagersOnDueDateLapsed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotifyStakeHoldersOnDueDateLapse.CheckedChanged
10:     On Error Resume Next
20:     cmdChooseStakeHoldersToNotifyOnDueDateLapse.Enabled = chkNotifyStakeHoldersOnDueDateLapse.Checked
30:     txtNotifyTheseStakeHoldersOnDueDateLapse.Enabled = chkNotifyStakeHoldersOnDueDateLapse.Checked
    End Sub

    ''' <summary>
    ''' Appends GAL picks to the due-date-lapse list, using the same empty-or-semicolon rule as the
    ''' new-ticket picker.
    ''' </summary>
    Private Sub cmdChooseManagers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChooseStakeHoldersToNotifyOnDueDateLapse.Click
10:     On Error GoTo ErrHandler

30:     Dim objDetails As cContacts = GetUsersFromGAL_RDO(False)

40:     If Not objDetails Is Nothing Then

50:         If txtNotifyTheseStakeHoldersOnDueDateLapse.Text = "" Then
60:             txtNotifyTheseStakeHoldersOnDueDateLapse.Text = objDetails.Emails
70:         Else
80:             txtNotifyTheseStakeHoldersOnDueDateLapse.Text = txtNotifyTheseStakeHoldersOnDueDateLapse.Text & ";" & objDetails.Emails
90:         End If

100:    End If

110:    objDetails = Nothing

120:    Exit Sub
' Erl tells the handler which labeled step failed.
ErrHandler:
130:    subGlobalErrorHandler(Err, Erl, "NewIssueForm.cmdChooseManagers_Click", "")
    End Sub

    ''' <summary>
    ''' Runs whenever this option changes state, checked or unchecked, and always enables the
    ''' fixed-rate box. The technician, problem and ticket options' handlers disable it.
    ''' </summary>
    Private Sub optRateFixed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRateFixed.CheckedChanged
10:     On Error Resume Next
20:     txtRateFixed.Enabled = True
    End Sub

    ''' <summary>
    ''' Only the fixed rate uses txtRateFixed, so choosing technician rate disables it. The value
    ''' typed there is kept and still saved as strFixedRate.
    ''' </summary>
    Private Sub optRateTechnician_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRateTechnician.CheckedChanged
10:     On Error Resume Next
20:     txtRateFixed.Enabled = False
    End Sub

    ''' <summary>
    ''' Problem rate disables the fixed-rate box in the same way.
    ''' </summary>
    Private Sub optRateProblem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRateProblem.CheckedChanged
10:     On Error Resume Next
20:     txtRateFixed.Enabled = False
    End Sub

    ''' <summary>
    ''' Ticket rate disables the fixed-rate box as well.
    ''' </summary>
    Private Sub optRateTicket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRateTicket.CheckedChanged
10:     On Error Resume Next
20:     txtRateFixed.Enabled = False
    End Sub

    ''' <summary>
    ''' Enables the custom-rate box whenever this option changes state. SaveSettings saves its text
    ''' as strTakeRateAsCustom whichever rate unit is chosen.
    ''' </summary>
    Private Sub optTakeRateAsCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTakeRateAsCustom.CheckedChanged
10:     On Error Resume Next
20:     txtTakeRateAsCustom.Enabled = True
    End Sub

    ''' <summary>
    ''' Choosing a day rate disables the custom-rate box but keeps its text.
    ''' </summary>
    Private Sub optTakeRateAsDay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTakeRateAsDay.CheckedChanged
10:     On Error Resume Next
20:     txtTakeRateAsCustom.Enabled = False
    End Sub

End Class
