' Collects the values of this settings form's controls onto a cTeamSettings object and persists
' them with one SaveOtherSettingsToSharePointItem call. When that call reports success, it passes
' two codes to subSendMessage. Load clears TopMost and calls GetSettings, and the CheckedChanged
' handlers enable or disable dependent controls as options change. The calendar chooser opens
' fChooseSharePointList, writes the picked site, "/Lists/" and the list name into a text box and
' the list GUID into its Tag; SaveSettings later splits that text back with GetSiteURLAndListName
' and reads the Tag. Errors go to subGlobalErrorHandler with Erl and a location string.
Imports PeldeNor.IssueTrackerHelper


Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enables or disables the UNC path box, its browse button and the new-version message checkbox
    ''' together from one flag; their values are not changed, so SaveSettings still reads whatever
    ''' they hold.
    ''' </summary>
    Public Sub EnableAllUpgrade(ByVal blnEnable As Boolean)
10:     On Error GoTo EnableAllUpgrade_Error
20:     txtUNCPath.Enabled = blnEnable
30:     cmdBrowseUNCPath.Enabled = blnEnable
40:     chkDisplayMessageToMemberOnNewVersionAvailiability.Enabled = blnEnable

50:     Exit Sub
' Reports the error with Erl, the numeric label of the failing statement, and does not rethrow, so
' the caller carries on with the three controls possibly only partly toggled.
EnableAllUpgrade_Error:
60:     Call subGlobalErrorHandler(Err, Erl, "Upgrade.EnableAllUpgrade", "")
    End Sub


    ''' <summary>
    ''' Returns True only when SaveOtherSettingsToSharePointItem reports success; every validation
    ''' exit and any error caught by PROC_ERR leaves the implicit return value at its default,
    ''' False. Radio groups are mapped with If/ElseIf chains. Groups ending in Else (problem and
    ''' custom drop-down choices, both calendar entry modes, open-ticket mode) always write a value.
    ''' Groups without Else (respond and due lapse checks, rate, take-rate-as, time-spent, caller
    ''' contact source) leave the stored field as it was when none of their buttons is checked.
    ''' </summary>
    Private Function SaveSettings() As Boolean

        ' Receives the persistence result; it starts False so that any path skipping the save call
        ' has only False to return, and because errors are resumed from the status combo block
        ' onward, an exception inside the save call also leaves it False.
        Dim blnRet As Boolean

        ' Encodes the upgrade choice as 0 for none, 1 for the AMT site and 2 for the network
        ' share, keeping the Integer default 0 if no option is checked. Only choice 2 needs a UNC
        ' path: a path of spaces is rejected because Trim reduces it to an empty string, and the
        ' function then exits before anything is assigned to objSettings.
        Dim intConfirmation As Integer

10:     On Error GoTo PROC_ERR

20:     blnRet = False

        ' Checkbox states go straight into Integer fields, so under VB's Boolean conversion a
        ' checked box is stored as -1 and an unchecked one as 0. The pre-filling count is
        ' SelectedIndex plus one: the first entry gives 1, and no selection (index -1) gives 0.
        ' Thread colours are stored through ColorTranslator.ToHtml, which yields a form such as
        ' "#FF8000" for a custom colour or a colour name for a named one, without alpha.
        Dim objSettings As cTeamSettings

30:     objSettings = objTeamSettings
40:
50:     If optNone.Checked = True Then

60:         intConfirmation = 0

70:     ElseIf optAMTSite.Checked = True Then

80:         intConfirmation = 1

90:     ElseIf optNetworkShare.Checked = True Then

100:        intConfirmation = 2

110:    End If

120:    If intConfirmation = 2 Then

130:        If Trim(txtUNCPath.Text) = "" Then
140:            lblWarning.Text = "Please specify a network folder path where the Issue Tracker addin setup is located"
150:            Exit Function
160:        End If
170:    End If

180:    objSettings.intUpgradeChoice = intConfirmation

190:    objSettings.intUpgradeDisplayMessage = chkDisplayMessageToMemberOnNewVersionAvailiability.Checked

200:    objSettings.strUpgradeFoderPath = txtUNCPath.Text

210:    objSettings.intAllowRejectWorkflow = chkRejectWorkflow.Checked

220:    objSettings.intAllowUntag = chkAllowUntag.Checked

230:    objSettings.intAllowPreFillOnTicketFromMail = chkAllowPreFillOnTicketFromMail.Checked

240:    objSettings.intAllowOwnProblemCategoryTypeValue = chkAllowOwnProblemCategoryTypeValue.Checked

250:    objSettings.intAllowOwnProblemStatusValue = chkAllowOwnProblemStatusValue.Checked

260:    objSettings.intAssumeCCRecipientsAsAssociatedUsers = chkAssumeCCRecipientsAsAssociatedUsers.Checked

270:    objSettings.intNotifyCallerAlertsToAssociatedUsers = chkNotifyCallerAlertsToAssociatedUsers.Checked

280:    objSettings.intNotifyTechnicianAlertsToAssociatedUsers = chkNotifyTechnicianAlertsToAssociatedUsers.Checked

290:    objSettings.intAutoAssignTechsCompany = chkAutoAssignTechsCompany.Checked

300:    objSettings.intAutoAssignTechsProblem = chkAutoAssignTechsProblem.Checked

310:    If optReadMode.Checked = True Then
320:        objSettings.intOpenTicketInMode = enOpenFormAs.EditMode
330:    Else

340:        objSettings.intOpenTicketInMode = enOpenFormAs.AssignMode

350:    End If

360:    objSettings.intDisableComment = chkDisableComment.Checked
370:    objSettings.intDisableSLA = chkDisableSLA.Checked
380:    objSettings.intDisableDueDate = chkDisableDueDate.Checked
390:    objSettings.intDisableResponseDate = chkDisableResponseDate.Checked
400:    objSettings.intDisableCaller = chkDisableCallerInfo.Checked
410:    objSettings.intDisableTechnicians = chkDisableTechnicians.Checked
420:    objSettings.intDisableCategory = chkDisableCategory.Checked
430:    objSettings.intDisableType = chkDisableType.Checked
440:    objSettings.intDisableDelete = chkDisableDelete.Checked
450:    objSettings.intDisableRate = chkDisableRate.Checked
460:    objSettings.intDisableCustomFields = chkDisableCustomFields.Checked
470:    objSettings.intDisableAssociatedUsers = chkDisableAssociatedUsers.Checked

480:    If optProblemDropDownAutoUpdateChoiceFields.Checked = True Then

490:        objSettings.intProblemDropDownAutoUpdateChoiceFields = enProblemTypeDropDownAutoUpdateChoiceFields.DoNotUpdateChoiceFields

500:    ElseIf optProblemDropDownPromptMeForConfirmation.Checked = True Then
510:        objSettings.intProblemDropDownAutoUpdateChoiceFields = enProblemTypeDropDownAutoUpdateChoiceFields.AskforConfirmation

520:    Else

530:        objSettings.intProblemDropDownAutoUpdateChoiceFields = enProblemTypeDropDownAutoUpdateChoiceFields.AutomaticallyUpdateChoiceFields

540:    End If

550:    If optCustomDropDownAutoUpdateChoiceFields.Checked = True Then

560:        objSettings.intCustomDropDownAutoUpdateChoiceFields = enCustomDropDownAutoUpdateChoiceFields.DoNotUpdateChoiceFields

570:    ElseIf optCustomDropDownPromptMeForConfirmation.Checked = True Then
580:        objSettings.intCustomDropDownAutoUpdateChoiceFields = enCustomDropDownAutoUpdateChoiceFields.AskforConfirmation

590:    Else

600:        objSettings.intCustomDropDownAutoUpdateChoiceFields = enCustomDropDownAutoUpdateChoiceFields.AutomaticallyUpdateChoiceFields

610:    End If

620:    objSettings.intAllowHelpdeskActionOnMultipleTickets = chkAllowHelpdeskActionOnMultipleTickets.Checked
630:    objSettings.intMultipleTicketsPreFillingCount = cmbMultipleTicketsPreFilling.SelectedIndex + 1

640:    objSettings.strThreadColorOriginalMessage = ColorTranslator.ToHtml(cbColorOriginalMessage.BackColor)
650:    objSettings.strThreadColorReplySend = ColorTranslator.ToHtml(cbColorReplySendByAgents.BackColor)
660:    objSettings.strThreadColorReplyReceived = ColorTranslator.ToHtml(cbColorReplyReceivedFromCaller.BackColor)
670:    objSettings.strThreadColorAutoMessage = ColorTranslator.ToHtml(cbColorAutomatedMessages.BackColor)
680:    objSettings.strThreadColorCommentAdded = ColorTranslator.ToHtml(cbColorCommentAdded.BackColor)
690:    objSettings.strThreadColorResolved = ColorTranslator.ToHtml(cbColorMarkResolved.BackColor)
700:    objSettings.strThreadColorReopened = ColorTranslator.ToHtml(cbColorReopened.BackColor)
710:    objSettings.strThreadColorRejected = ColorTranslator.ToHtml(cbColorRejected.BackColor)

720:    objSettings.intProcessFromCompaniesListOnly = chkProcessTicketsEmailsOnlyFromDomainsList.Checked

730:    objSettings.intEmbedSharePointURLToOutlook = chkEmbedCaseURL.Checked
740:    objSettings.intAutoReopenTicket = chkAutoReopenTicket.Checked
750:    objSettings.intPromptToCustomizeAlertOnTicketClosure = chkPromptToCustomizeAlertOnTicketClosure.Checked
760:    objSettings.intPromptToCustomizeAlertOnTicketRejection = chkPromptToCustomizeAlertOnTicketRejection.Checked
770:    objSettings.intRemoveTickerURLFromOutgoingMail = chkRemoveTickerURLFromOutgoingMail.Checked

780:    objSettings.intAddTechnicianFieldToOutlookView = chkAddTechnicianFieldToOutlookView.Checked
790:    objSettings.intAddDueDateAppointmentToTechMailbox = chkAddDueDateAppointmentToTechMailbox.Checked
800:    objSettings.intHMTLBodyOptional = chkHTMLBodyOptional.Checked

810:    If optTechnicianCalendarPoint.Checked Then
820:        objSettings.intTechnicianCalendarDueDateEntryMode = enCalendarEntryMode.EnterAtPointIssueReceived
830:    Else
840:        objSettings.intTechnicianCalendarDueDateEntryMode = enCalendarEntryMode.EnterAtActualDueDate
850:    End If

860:    objSettings.intMaintainDueDateSchedulesInSharePointCalendar = chkMaintainDueDateSchedulesInSharePointCalendar.Checked

870:    If txtDueDateSharePointCalendarURL.Text <> "" Then
880:        Dim strSPLName As String = ""
890:        objSettings.DueDateSharePointCalendarListSiteURL = GetSiteURLAndListName(txtDueDateSharePointCalendarURL.Text, strSPLName)
900:        objSettings.DueDateSharePointCalendarListName = strSPLName
910:        objSettings.DueDateSharePointCalendarListGUID = CStr(txtDueDateSharePointCalendarURL.Tag)
920:    Else
930:        objSettings.DueDateSharePointCalendarListSiteURL = ""
940:        objSettings.DueDateSharePointCalendarListName = ""
950:        objSettings.DueDateSharePointCalendarListGUID = ""
960:    End If

970:    If optSharePointCalendarPoint.Checked Then
980:        objSettings.intSharePointCalendarDueDateEntryMode = enCalendarEntryMode.EnterAtPointIssueReceived
990:    Else
1000:       objSettings.intSharePointCalendarDueDateEntryMode = enCalendarEntryMode.EnterAtActualDueDate
1010:   End If

1020:   objSettings.intEnableSharePointContactsList = chkEnableCallersSharePointContactList.Checked

1030:   If txtCallersSharePointListContactURL.Text <> "" Then
1040:       Dim strSPLName As String = ""
1050:       objSettings.SharePointContactsListSiteURL = GetSiteURLAndListName(txtCallersSharePointListContactURL.Text, strSPLName)
1060:       objSettings.SharePointContactsListName = strSPLName
1070:       objSettings.SharePoinContactsListGUID = CStr(txtCallersSharePointListContactURL.Tag)
1080:   Else
1090:       objSettings.SharePointContactsListSiteURL = ""
1100:       objSettings.SharePointContactsListName = ""
1110:       objSettings.SharePoinContactsListGUID = ""
1120:   End If

1130:   objSettings.intAutoSaveCallersInSharePointContactsList = chkAutoSaveCallersInSharePointContactsList.Checked

1140:   objSettings.intRetainAttachmentsInSharePoint = chkUploadAttachments.Checked
1150:   objSettings.intRemoveAttachmentsFromOutlook = chkRemoveAttachmentsFromOutlookItem.Checked

1160:   objSettings.intUploadOutlookItemAsMSG = ckhUploadEmails.Checked

1170:   objSettings.intRetainImagesInSharePoint = chkRetainEmbeddedImages.Checked

1180:   objSettings.intNotifyCallerNewTicket = chkNotifyCallerNewTicket.Checked
1190:   objSettings.intNotifyCallerWhenTicketIsResolved = chkNotifyCallerWhenTicketIsResolved.Checked
1200:   objSettings.intNotifyCallerWhenTicketIsRejected = chkNotifyCallerOnTicketRejection.Checked

1210:   objSettings.intNotifyTechnicianWhenAssigned = chkNotifyTechnicianWhenAssigned.Checked
1220:   objSettings.intNotifyTechnicianReplyReceived = chkNotifyTechnicianReplyReceived.Checked
1230:   objSettings.intNotifyTechnicianOnTicketDueDateLapsed = chkNotifyTechnicianOnDueDateLapsed.Checked
1240:   objSettings.intNotifyTechnicianOnTicketReopening = chkNotifyTechnicianOnTicketReopening.Checked

1250:   objSettings.intNotifyTechniciansOnRespondDateLapsed = chkNotifyTechnicianOnRespondDateLapsed.Checked
1260:   objSettings.intNotifyTechniciansOnNewKB = chNotifyTechniciansOnNewKB.Checked

1270:   objSettings.intNotifySupervisorsOnTicketRejection = chkNotifySupervisorsOnTicketRejection.Checked
1280:   objSettings.intNotifySupervisorsOnAssignment = chkNotifySupervisorsWhenAssigned.Checked
1290:   objSettings.intNotifySupervisorsOnTicketReopening = chkNotifySupervisorsOnTicketReopening.Checked
1300:   objSettings.intNotifySupervisorsOnReplyReceivedFromCaller = chkNotifySupervisorsReplyReceived.Checked
1310:   objSettings.intNotifySupervisorsOnSLABreachDueDate = chkNotifySupervisorsOnSLABreachDueDate.Checked
1320:   objSettings.intNotifySupervisorsOnSLABreachRespondDate = chkNotifySupervisorsOnSLABreachRespondDate.Checked
1330:   objSettings.intNotifySupervisorsOnTicketCompletion = chkNotifySupervisorsOnTicketCompletion.Checked

1340:   objSettings.intDisableNotificationToCallerIfNoTechnicianAssigned = chkDisableNotificationToCallerIfNoTechnicianAssigned.Checked

1350:   objSettings.intDontNotifySelf = chkDontNotifySelf.Checked

1360:   objSettings.intClickSendReceived = chkSendReceived.Checked
1370:   objSettings.intForwardEmailToTechniciansOnNewTicket = chkForwardEmailToTechniciansOnNewTicket.Checked

1380:   objSettings.intTakeCallerInfoFromReplyTo = chkTakeCallerInfoFromReplyTo.Checked

1390:   objSettings.intUseGlobalSettingForProcessedEmailWorkflow = chkGlobalSettingProcessedMailitem.Checked

1400:   If optRespondDateLapsedCurrent.Checked Then
1410:       objSettings.intRespondDateLapseCheck = 0
1420:   ElseIf optRespondDateLapsedCustomHours.Checked Then
1430:       objSettings.intRespondDateLapseCheck = 1
1440:       If cboRespondDateHours.Text = "" Then
                ' Only an empty hours entry is caught here; non-numeric text such as "abc" passes
                ' this test and makes CInt throw, which sends control to PROC_ERR and returns
                ' False, while "8" is stored as 8. By this point intRespondDateLapseCheck and
                ' every earlier field have already been written to objSettings.
                lblWarning.Text = "Specify hours value to proceed!"
                ' Leaves without calling the save or sending any message, so the function returns
                ' False and the warning label is the only feedback.
                Exit Function
            End If

1450:       objSettings.intRespondDateCustomHours = CInt(cboRespondDateHours.Text)

1460:   End If

1470:   If chkGlobalSettingProcessedMailitem.Checked Then

1480:       If optMoveMailsToNone.Checked Then
1490:           objSettings.intMoveProcessedEmailsTo = 0
1500:       ElseIf optMoveMailsToSubfolder.Checked Then
1510:           objSettings.intMoveProcessedEmailsTo = 1
1520:       Else
1530:           objSettings.intMoveProcessedEmailsTo = 2
1540:       End If

1550:       objSettings.strMoveProcessedEmailsToFolder = txtOwnFolder.Text
1560:       objSettings.strMoveProcessedEmailsToFolderStoreID = CStr(txtOwnFolder.Tag)
1570:       objSettings.strMoveProcessedEmailsToFolderEntryID = CStr(cmdBrowse.Tag)
1580:   End If

1590:   If optDueDateLapsedCurrent.Checked Then
1600:       objSettings.intDueDateLapseCheck = 0
1610:   ElseIf optDueDateLapsedCustomHours.Checked Then
1620:       objSettings.intDueDateLapseCheck = 1
1630:       If cboDueDateHours.Text = "" Then
                ' Same check for the due-date hours. Because the respond-date block runs first, an
                ' empty respond-date entry is reported before this one. The processed-mail fields
                ' between them have already been written when the global processed-mail checkbox
                ' is checked; otherwise those fields keep their earlier values.
                lblWarning.Text = "Specify hours value to proceed!"
                ' Exits with the default False, skipping the rate, status and caller-contact
                ' mapping and the save call.
                Exit Function
            End If

1640:       objSettings.intDueDateCustomHours = CInt(cboDueDateHours.Text)
1650:   End If

1660:   objSettings.strTakeRateAsCustom = txtTakeRateAsCustom.Text
1670:   objSettings.strFixedRate = txtRateFixed.Text

1680:   If optRateTechnician.Checked Then
1690:       objSettings.intRateToTakeInStatistics = 0
1700:   ElseIf optRateProblem.Checked Then
1710:       objSettings.intRateToTakeInStatistics = 1
1720:   ElseIf optRateFixed.Checked Then
1730:       objSettings.intRateToTakeInStatistics = 2
1740:   ElseIf optRateTicket.Checked Then
1750:       objSettings.intRateToTakeInStatistics = 3
1760:   End If

1770:   If optTakeRateAsHour.Checked Then
1780:       objSettings.intTakeRateAs = 0
1790:   ElseIf optTakeRateAsDay.Checked Then
1800:       objSettings.intTakeRateAs = 1
1810:   ElseIf optTakeRateAsCustom.Checked Then
1820:       objSettings.intTakeRateAs = 2
1830:   End If

1840:   If optTimeSpentMinutes.Checked Then
1850:       objSettings.intTakeTimeSpentAs = 0
1860:   ElseIf optTimeSpentHours.Checked Then
1870:       objSettings.intTakeTimeSpentAs = 1
1880:   ElseIf optTimeSpentDays.Checked Then
1890:       objSettings.intTakeTimeSpentAs = 2
1900:   End If


1910:   On Error Resume Next

1920:   objSettings.strStatusForNewCase = cboStatusNewCase.Text
1930:   objSettings.strStatusForNewlyAssignedCase = cboStatusNewlyAssignedCase.Text
1940:   objSettings.strStatusOfTicketOnReplySent = cboStatusReplySent.Text
1950:   objSettings.strStatusOfTicketOnReplyReceived = cboStatusReplyReceived.Text
1960:   objSettings.strStatusOfTicketOnResponseTimeLapse = cboStatusRespondByDateLapsedCase.Text
1970:   objSettings.strStatusOfTicketOnDueTimeLapse = cboStatusDueDateLapse.Text
1980:   objSettings.strStatusOfTicketOnSLABreach = cboStatusSLABreach.Text
1990:   objSettings.strStatusForResolvedTicket = cboStatusResolvedTicket.Text
2000:   objSettings.strStatusForReopenedTicket = cboStatusReopenedTicket.Text
2010:   objSettings.strStatusForRejectedTicket = cboStatusRejectedTicket.Text

2020:   Err.Clear()

2030:   If rbAssistantTelephoneNumber.Checked = True Then
2040:       objSettings.intCallerContactDataFrom = mCommonCodes.CallerContact.AssistantTelephone

2050:   ElseIf rbBusiness2TelephoneNumber.Checked = True Then
2060:       objSettings.intCallerContactDataFrom = mCommonCodes.CallerContact.BusinessTelephone2

2070:   ElseIf rbBusinessFaxNumber.Checked = True Then
2080:       objSettings.intCallerContactDataFrom = mCommonCodes.CallerContact.BusinessFax

2090:   ElseIf rbBusinessTelephoneNumber.Checked = True Then
2100:       objSettings.intCallerContactDataFrom = mCommonCodes.CallerContact.BusinessTelephone

2110:   ElseIf rbCarTelephoneNumber.Checked = True Then
2120:       objSettings.intCallerContactDataFrom = mCommonCodes.CallerContact.CarTelephone

2130:   ElseIf rbCompanyMainTelephoneNumber.Checked = True Then
2140:       objSettings.intCallerContactDataFrom = mCommonCodes.CallerContact.CompanyMainTelephone

2150:   ElseIf rbHome2TelephoneNumber.Checked = True Then
2160:       objSettings.intCallerContactDataFrom = mCommonCodes.CallerContact.HomeTelephone2

2170:   ElseIf rbHomeFaxNumber.Checked = True Then
2180:       objSettings.intCallerContactDataFrom = mCommonCodes.CallerContact.HomeFax

2190:   ElseIf rbHomeTelephoneNumber.Checked = True Then
2200:       objSettings.intCallerContactDataFrom = mCommonCodes.CallerContact.HomeTelephone

2210:   ElseIf rbOtherTelephoneNumber.Checked = True Then
2220:       objSettings.intCallerContactDataFrom = mCommonCodes.CallerContact.OtherTelephone

2230:   ElseIf rbPagerNumber.Checked = True Then
2240:       objSettings.intCallerContactDataFrom = mCommonCodes.CallerContact.PagerTelephone

2250:   ElseIf rbPrimaryTelephoneNumber.Checked = True Then
2260:       objSettings.intCallerContactDataFrom = mCommonCodes.CallerContact.PrimaryTelephone

2270:   ElseIf rbRadioTelephoneNumber.Checked = True Then
2280:       objSettings.intCallerContactDataFrom = mCommonCodes.CallerContact.RadioTelephone

2290:   ElseIf rbTTYTDDTelephoneNumber.Checked = True Then
2300:       objSettings.intCallerContactDataFrom = mCommonCodes.CallerContact.TTYTDDTelephone

2310:   End If

2330:   blnRet = objSettings.SaveOtherSettingsToSharePointItem()

2340:   If blnRet Then

2350:       subSendMessage(CStr(666))
2360:       subSendMessage(CStr(555))

2370:   End If

2380:   objSettings = Nothing

2390:   Return blnRet

2400:   Exit Function
' Reached only by errors raised before the status combos are read. From there on, On Error Resume
' Next stays active to the end, so later failures, including one inside the save call, are skipped
' and the function returns whatever blnRet holds. After this handler runs, the function ends with
' its default False.
PROC_ERR:
2410:   subGlobalErrorHandler(Err, Erl, "Settings.SaveSettings", "")

    End Function

    Private Sub frmSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Clears TopMost before the settings are loaded so this form does not stay above other
        ' windows while it is open.
        Me.TopMost = False

        GetSettings()


    End Sub



    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        ' Closes the form without calling SaveSettings; nothing from the controls is written to
        ' objSettings on this path.
        Me.Close()
    End Sub

    Private Sub chkUploadAttachments_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUploadAttachments.CheckedChanged

        ' Delegates to chkUploadAttachments_Action, which takes no event arguments and so can also
        ' be called directly.
        chkUploadAttachments_Action()

    End Sub
    ''' <summary>
    ''' Ties the remove-attachments option to the upload option: removing attachments from the
    ''' Outlook item is offered only while they are being uploaded. Disabling leaves its Checked
    ''' state intact, and SaveSettings stores that state either way. Under On Error Resume Next a
    ''' failure here is silently ignored.
    ''' </summary>
    Private Sub chkUploadAttachments_Action()
10:     On Error Resume Next

20:     If (chkUploadAttachments.Checked = True) Then

30:         chkRemoveAttachmentsFromOutlookItem.Enabled = True
40:     Else
50:         chkRemoveAttachmentsFromOutlookItem.Enabled = False
60:     End If


    End Sub
    ''' <summary>
    ''' Offers the no-technician suppression option only while new-ticket caller notification is on;
    ''' as with the other dependents, disabling does not clear it, so its saved value is unaffected.
    ''' </summary>
    Private Sub chkNotifyCallerNewTicket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotifyCallerNewTicket.CheckedChanged
10:     On Error Resume Next
20:     chkDisableNotificationToCallerIfNoTechnicianAssigned.Enabled = chkNotifyCallerNewTicket.Checked
    End Sub

    ''' <summary>
    ''' Enables the calendar URL box, its chooser button and both entry-mode options only while
    ''' calendar maintenance is checked. The URL text is kept when they are disabled, so
    ''' SaveSettings still stores the site, list name and GUID derived from it.
    ''' </summary>
    Private Sub chkMaintainDueDateSchedulesInSharePointCalendar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMaintainDueDateSchedulesInSharePointCalendar.CheckedChanged
10:     On Error GoTo PROC_ERR

20:     txtDueDateSharePointCalendarURL.Enabled = chkMaintainDueDateSchedulesInSharePointCalendar.Checked
30:     cmdChooseDueDateSharePointCalendar.Enabled = chkMaintainDueDateSchedulesInSharePointCalendar.Checked
40:     optSharePointCalendarPoint.Enabled = chkMaintainDueDateSchedulesInSharePointCalendar.Checked
50:     optSharePointCalendarActual.Enabled = chkMaintainDueDateSchedulesInSharePointCalendar.Checked

60:     Exit Sub
' Errors are reported with the location string shown and not rethrown, so the four controls may be
' left partly updated.
PROC_ERR:

70:     Call subGlobalErrorHandler(Err, Erl, "NewIssueForm.chkAccountOutgoingMails_CheckedChanged", "")

    End Sub

    ''' <summary>
    ''' Splits the current URL text into site and list name with GetSiteURLAndListName and seeds the
    ''' chooser with them, with both load flags off and the list type set to the due-date calendar.
    ''' On OK it rebuilds the text from the site after mCommonCodes.fncClearEndSlash, then
    ''' "/Lists/", then the list name, so site S and list Due give S followed by "/Lists/Due". It
    ''' stores the list GUID in the Tag for SaveSettings.
    ''' </summary>
    Private Sub cmdChooseDueDateSharePointCalendar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdChooseDueDateSharePointCalendar.Click
10:     On Error GoTo PROC_ERR

20:     Dim strSiteURL As String = ""
30:     Dim strSelectedListName As String = ""

40:     strSiteURL = GetSiteURLAndListName(txtDueDateSharePointCalendarURL.Text, strSelectedListName)


50:     Dim objSPL As New fChooseSharePointList

60:     objSPL.blnSelectSettingsList = False
70:     objSPL.blnLoadSavedListSettings = False
80:     objSPL.SelectedSiteURL = strSiteURL
90:     objSPL.SelectedListName = strSelectedListName
100:    objSPL.intListType = mSharePoint.enCreateListType.SharePointDueDateCalendar


110:    If objSPL.ShowDialog = Windows.Forms.DialogResult.OK Then

120:        Dim strURL As String = ""
130:        Dim strListName As String = ""
140:        Dim strSiteLocation As String = ""


            ' Reads the choice back from the dialog's properties once it has returned OK.
            strListName = objSPL.SelectedListName
            strSiteLocation = objSPL.SelectedSiteURL


150:        If (strListName = "") Or (strSiteLocation = "") Then
                ' A blank list name or site leaves the text box and its Tag as they were.
                Exit Sub
            End If

160:        strURL = (mCommonCodes.fncClearEndSlash(strSiteLocation)) & "/Lists/" & strListName

170:        If strURL <> "" Then

180:            txtDueDateSharePointCalendarURL.Text = strURL
190:            txtDueDateSharePointCalendarURL.Tag = objSPL.SelectedListGUID

200:        End If

210:        On Error Resume Next
220:        objSPL.Close()
230:        objSPL = Nothing
240:        Err.Clear()
250:    End If

260:    Exit Sub

' Any error before the chooser returns lands here and is reported; the text box is left unchanged
' unless the failure came after it was written.
PROC_ERR:
270:    subGlobalErrorHandler(Err, Erl, "cmdBrowse.Click", "")
    End Sub

    ''' <summary>
    ''' Enables the fixed-rate box. The handler sets Enabled without reading Checked, so it also
    ''' runs when this button is cleared, and the box ends up in the state set by whichever rate
    ''' handler runs last.
    ''' </summary>
    Private Sub optRateFixed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRateFixed.CheckedChanged
10:     On Error Resume Next
20:     txtRateFixed.Enabled = True
    End Sub

    ''' <summary>
    ''' Disables the fixed-rate box, which only the fixed-rate choice uses; the box keeps its text,
    ''' and SaveSettings stores it in any case.
    ''' </summary>
    Private Sub optRateTechnician_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRateTechnician.CheckedChanged
10:     On Error Resume Next
20:     txtRateFixed.Enabled = False
    End Sub

    ''' <summary>
    ''' Same as the technician-rate handler: the fixed-rate box is not used for problem-based rates.
    ''' </summary>
    Private Sub optRateProblem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRateProblem.CheckedChanged
10:     On Error Resume Next
20:     txtRateFixed.Enabled = False
    End Sub

    ''' <summary>
    ''' Same rule for ticket-based rates: the fixed-rate box is disabled but keeps its text.
    ''' </summary>
    Private Sub optRateTicket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRateTicket.CheckedChanged
10:     On Error Resume Next
20:     txtRateFixed.Enabled = False
    End Sub

    ''' <summary>
    ''' Enables the custom take-rate box, again without reading Checked, so this also happens when
    ''' the button is cleared.
    ''' </summary>
    Private Sub optTakeRateAsCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTakeRateAsCustom.CheckedChanged

10:     On Error Resume Next
20:     txtTakeRateAsCustom.Enabled = True


    End Sub

    ''' <summary>
    ''' Disables the custom take-rate box for per-day rates; its text is still saved by
    ''' SaveSettings.
    ''' </summary>
    Private Sub optTakeRateAsDay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTakeRateAsDay.CheckedChanged
10:     On Error Resume Next
20:     txtTakeRateAsCustom.Enabled = False

    End Sub

    ''' <summary>
    ''' Disables the custom take-rate box for per-hour rates; its text is still saved by
    ''' SaveSettings.
    ''' </summary>
    Private Sub optTakeRateAsHour_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTakeRateAsHour.CheckedChanged
10:     On Error Resume Next
20:     txtTakeRateAsCustom.Enabled = False

    End Sub

End Class
