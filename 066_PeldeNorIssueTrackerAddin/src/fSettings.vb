' Lets the user view and change their personal add-in preferences, which live in the shared
' objTeamSettings object. On load the form translates its captions, copies each setting into the
' matching checkbox, option button, combo or list view, and fills the combos and folder lists
' before selecting stored values in them. Save does the same mapping in reverse, writes the values
' back into objTeamSettings, stores them with SaveSettingsToLocalCache, and then stops and
' restarts inbox and sent-items monitoring to match the new tracking flags. Small handlers enable
' or disable dependent controls as options change, and Cancel closes without writing anything. The
' larger handlers send errors to subGlobalErrorHandler with a procedure name and the last numbered
' line from Erl.
Imports PeldeNor.IssueTrackerHelper
''' <summary>
''' The form keeps no settings of its own; Load reads straight from the global objTeamSettings and
''' Save writes into that same object, so no copy is made in between.
''' </summary>
Public Class fSettings
#Region "Events"
    ''' <summary>
    ''' Rebuilds the problem-type list for the chosen category. The type list is cleared first, so a
    ''' category that is unknown, or has no entry in problemCategoryTypes, leaves it empty. The Item
    ''' lookup runs under Resume Next, so a missing key leaves objSingleList as Nothing and nothing
    ''' is added. This handler also runs when Load assigns the default category text, which is why
    ''' Load sets the default type only after the category.
    ''' </summary>
    Private Sub cboProblemCategoryNewCase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProblemCategoryNewCase.SelectedIndexChanged
10:     On Error GoTo L0
20:
30:     cboProblemTypeNewCase.Items.Clear()
40:     If objTeamSettings.dicProblemCategories.dicList.ContainsKey(cboProblemCategoryNewCase.Text) Then
50:         On Error Resume Next

60:         Dim objSingleList As cSingleList = objTeamSettings.problemCategoryTypes.Item(cboProblemCategoryNewCase.Text)
70:         Err.Clear()

80:         If Not objSingleList Is Nothing Then
90:             subAddToComboOrList(cboProblemTypeNewCase, objSingleList.dicList, True)
100:        End If
110:    End If

120:    Exit Sub
' Erl reports the last numbered line reached before the error, so the handler gets, for example,
' 60 if the lookup raised outside Resume Next.
L0:
130:    subGlobalErrorHandler(Err, Erl, "NewIssueForm.cboProblemCategory_Click", "")
    End Sub

    ''' <summary>
    ''' Opens the Outlook folder picker and repeats it until the user picks a mail or post folder,
    ''' cancels the picker, or declines to pick again. Only an accepted folder changes txtOwnFolder,
    ''' and it stores the folder's full FolderPath, which Save later writes to
    ''' strMoveProcessedEmailsToFolder.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
10:     On Error GoTo L0

20:     Dim objFolder As Microsoft.Office.Interop.Outlook.MAPIFolder

30:     Do
40:         On Error Resume Next
50:         objFolder = funcPickOutlookFolder(Me)

60:         Err.Clear()
70:         On Error GoTo L0

80:         If Not objFolder Is Nothing Then
90:             If objFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olMailItem Or objFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olPostItem Then
100:                txtOwnFolder.Text = objFolder.FolderPath

110:                Exit Do
                Else
                    ' Answering Yes falls through to the end of the loop body, so the picker opens
                    ' again; No leaves the loop below.
                    Dim result As MsgBoxResult
120:                result = MsgBox("'" & objFolder.Name & "' is not a mail folder! Do you want to pick another folder?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "PeldeNor Issue Tracker")

130:                If result = MsgBoxResult.Yes Then
140:                Else
                        ' Declining keeps whatever path was already in txtOwnFolder.
                        Exit Do
150:                End If
160:            End If
            Else
                ' Nothing from the picker, from a cancel or from an error swallowed by the Resume
                ' Next above, ends the loop with the text box unchanged.
                Exit Do
170:        End If
        Loop

180:    objFolder = Nothing
190:    Exit Sub

' Any error outside the Resume Next window around the picker, such as reading DefaultItemType,
' lands here and ends the browse.
L0:
200:    subGlobalErrorHandler(Err, Erl, "Settings.cmdBrowse_Click", "")
    End Sub

    ''' <summary>
    ''' Closes without touching objTeamSettings, because only cmdSave writes values back; changes
    ''' made in the controls are simply dropped.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies each control back into objTeamSettings, persists it, then restarts email tracking.
    ''' Checkbox values go through CInt, which in VB gives -1 for checked and 0 for unchecked; Load
    ''' reads them back with CBool, where any non-zero value counts as checked. The processed-email
    ''' fields are written only when the user is not on the global workflow setting, matching Load,
    ''' which disables that panel otherwise. An error such as CInt on an empty or non-numeric
    ''' refresh duration jumps to L0, so values assigned before it stay in memory unsaved and the
    ''' form stays open.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
10:     On Error GoTo L0

20:     With objTeamSettings
30:         .HideProgressBar = CInt(chkHideProgressDialog.Checked)
40:         .HidePopupMessage = CInt(chkHidePopupMessage.Checked)
50:         .OpenPublishedItemInWebBrowser = CInt(chkOpenItemAfterSuccessfulPublish.Checked)

60:         If .intUseGlobalSettingForProcessedEmailWorkflow = ENUM_SETTINGS_YesNo.enum_NO Then
70:             If optMoveMailsToNone.Checked Then
80:                 .intMoveProcessedEmailsTo = ENUM_SETTINGS_MoveMailsToFolder.enum_NONE
90:             ElseIf optMoveMailsToSubfolder.Checked Then
100:                .intMoveProcessedEmailsTo = ENUM_SETTINGS_MoveMailsToFolder.enum_SUBFOLDER_OF_PARENT_FOLDER
110:            Else
120:                .intMoveProcessedEmailsTo = ENUM_SETTINGS_MoveMailsToFolder.enum_OWN_FOLDER
130:            End If

140:            .strMoveProcessedEmailsToFolder = txtOwnFolder.Text
150:        End If

160:        .intAssignSelf = CInt(chkAssignSelf.Checked)
170:        .strDefaultProblemCategory = cboProblemCategoryNewCase.Text
180:        .strDefaultProblemType = cboProblemTypeNewCase.Text
190:        .intUseReplyTemplate = CInt(chkUseReplyTemplate.Checked)
200:        .intContextMenuOnTop = CInt(chkContextMenuOnTop.Checked)
210:        .strDefaultSPList = cboDefaultList.Text

220:        On Error Resume Next
230:        .AppliedLanguage = cboLangs.Text
240:        Err.Clear()
250:        On Error GoTo L0

260:        If optDueDateCurrentTime.Checked = True Then
270:            .intDueDateSchedule = ENUM_SETTINGS_DueDateSchedule.enum_CURRENT_TIME
280:        ElseIf optDueDateSchedule.Checked = True Then
290:            .intDueDateSchedule = ENUM_SETTINGS_DueDateSchedule.enum_SCHEDULE
300:        Else
310:            .intDueDateSchedule = ENUM_SETTINGS_DueDateSchedule.enum_NONE
320:        End If
330:        .strDueDateAheadDays = txtDueDateAhead.Text

340:        If optResponseDateCurrentTime.Checked = True Then
350:            .intResponseDateSchedule = ENUM_SETTINGS_DueDateSchedule.enum_CURRENT_TIME
360:        ElseIf optResponseDateSchedule.Checked = True Then
370:            .intResponseDateSchedule = ENUM_SETTINGS_DueDateSchedule.enum_SCHEDULE
380:        Else
390:            .intResponseDateSchedule = ENUM_SETTINGS_DueDateSchedule.enum_NONE
400:        End If
410:        .strResponseDateAheadDays = txtResponseDateAhead.Text

420:        If optDurationDays.Checked = True Then
430:            .intShowDurationInReportIn = ENUM_SETTINGS_DURATION_IN.enum_DAYS
440:        ElseIf optDurationInHours.Checked = True Then
450:            .intShowDurationInReportIn = ENUM_SETTINGS_DURATION_IN.enum_HOURS
460:        Else
470:            .intShowDurationInReportIn = ENUM_SETTINGS_DURATION_IN.enum_MINUTES
480:        End If

490:        .intEmbedTicketBodyInEmailReply = CInt(chkEmbedTicketBodyInReply.Checked)
500:        .intRetainImagesInEmailReply = CInt(chkRetainInlineImagesInReply.Checked)
510:        .intRetainOtherAttachmentsInEmailReply = CInt(chkRetainOtherAttachmentsInReply.Checked)

520:        .TrackIncomingReplies = CInt(chkTrackIncomingReplies.Checked)
530:        .TrackOutgoingReplies = CInt(chkTractOutgoingReplies.Checked)

540:        .intRefreshDashboardDuration = CInt(cboRefreshDasboardDuration.Text)
550:        .intRefreshDashboardTimeFormat = cboRefreshDashboardTimeFormat.SelectedIndex
560:        .intRefreshDashboard = CInt(chkRefreshDashboard.Checked)

570:        Dim objIncomingfolders As cFoldersList
580:        Dim objOutgoingfolders As cFoldersList

590:        objIncomingfolders = New cFoldersList
            ' Shared by both folder loops. An item's Name is the key stored through ToText and
            ' matched again in Load through FromString, and the ContainsKey guard keeps two items
            ' with the same Name from raising on Add.
            Dim objItem As System.Windows.Forms.ListViewItem
600:        For Each objItem In lvEmailTrackingIncoming.Items
610:            If objItem.Checked = True Then
620:                If objIncomingfolders.dicList.ContainsKey(objItem.Name) = False Then
630:                    objIncomingfolders.dicList.Add(objItem.Name, objItem.Name)
640:                End If
650:            End If
660:        Next

670:        .EmailTrackingInboxes = objIncomingfolders.ToText

680:        objIncomingfolders = Nothing
690:        objOutgoingfolders = New cFoldersList

700:        For Each objItem In lvEmailTrackingOutgoing.Items
710:            If objItem.Checked = True Then
720:                If objOutgoingfolders.dicList.ContainsKey(objItem.Name) = False Then
730:                    objOutgoingfolders.dicList.Add(objItem.Name, objItem.Name)
740:                End If
750:            End If
760:        Next

770:        .EmailTrackingSentItems = objOutgoingfolders.ToText
780:        objOutgoingfolders = Nothing

790:        .SaveSettingsToLocalCache()

800:        StopMonitoringInbox()
810:        objTrackInboxFolders = Nothing

820:        If .TrackIncomingReplies <> ENUM_SETTINGS_YesNo.enum_NO Then
830:            subMonitorInboxFolder()
840:        End If

850:        StopMonitoringSentItems()
860:        objTrackSentItemsFolders = Nothing
870:        If .TrackOutgoingReplies <> ENUM_SETTINGS_YesNo.enum_NO Then
880:            subMonitorSentItemsFolder()
890:        End If
900:    End With

        ' Reached only when every step above succeeded, so a failed save leaves the dialog open
        ' for another try.
        Me.Close()
910:    Exit Sub
' Catches errors from the whole save, including the monitoring restart, after some settings may
' already have been stored.
L0:
920:    subGlobalErrorHandler(Err, Erl, "fSettings.cmdSave.Click", "")
    End Sub

    ''' <summary>
    ''' Fills the form from objTeamSettings. Captions are translated first, then values are loaded.
    ''' Lists must exist before their stored selection is set: the category combo is filled before
    ''' its default text is set, the type combo is refreshed when the category text changes, and the
    ''' refresh-format combo gets its two entries before SelectedIndex is assigned. Lookups that may
    ''' not match, such as an unknown language or a default list no longer configured, run under
    ''' Resume Next so one bad value doesn't stop the rest of the load.
    ''' </summary>
    Private Sub fSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
10:     On Error GoTo L0

        'Translation
20:     tpGeneral.Text = LANG_GENERAL
30:     chkHideProgressDialog.Text = LANG_chkHideProgressDialog
40:     chkOpenItemAfterSuccessfulPublish.Text = LANG_chkOpenItemAfterSuccessfulPublish
50:     chkAssignSelf.Text = LANG_chkAssignSelf
60:     lblMultipleItemsWarning.Text = LANG_lblMultipleItemsWarning
70:     chkUseReplyTemplate.Text = LANG_chkUseReplyTemplate
80:     lblDueDateForNewTicket.Text = LANG_lblDueDateForNewTicket
90:     optDueDateCurrentTime.Text = LANG_optDueDateCurrentTime
100:    optDueDateSchedule.Text = LANG_optDueDateSchedule
110:    lblDaysAhead.Text = LANG_DaysAhead
120:    optDueDateNone.Text = LANG_NONE
130:    lblResponseDateForNewTicket.Text = LANG_lblResponseDateForNewTicket
140:    optResponseDateCurrentTime.Text = LANG_optDueDateCurrentTime
150:    optResponseDateSchedule.Text = LANG_optDueDateSchedule
160:    lblDaysAhead2.Text = LANG_DaysAhead
170:    optResponseDateNone.Text = LANG_NONE
180:    lblProcessedEmailsDesc.Text = LANG_lblProcessedEmailsDesc
190:    optMoveMailsToNone.Text = LANG_optMoveMailsToNone
200:    optMoveMailsToSubfolder.Text = LANG_optMoveMailsToSubfolder
210:    optMoveMailsToThisFolder.Text = LANG_optMoveMailsToThisFolder
220:    cmdBrowse.Text = LANG_BROWSE
230:    optDueDateNone.Text = LANG_NONE
240:    tpDefaultValues.Text = LANG_DEFAULT_VALUES
250:    lblDefaultProblemCategory.Text = LANG_lblDefaultProblemCategory
260:    lblDefaultProblemType.Text = LANG_lblDefaultProblemType
270:    lblDefaultList.Text = LANG_DEFAULT_SHAREPOINT_LIST_ON_NEW_EMPTY_TICKET
280:    tpUI.Text = LANG_USER_INTERFACE
290:    lblRibbonRestartRequired.Text = LANG_lblRibbonRestartRequired
300:    lblShowDurationInReportIn.Text = LANG_SHOW_DURATION_IN_REPORTING_AS
310:    optDurationDays.Text = LANG_DAYS
320:    optDurationInHours.Text = LANG_HOURS
330:    optDurationInMinutes.Text = LANG_MINUTES
340:    tpOthers.Text = LANG_OTHERS
350:    lblSelectLang.Text = LANG_lblSelectLang
360:    cmdSave.Text = LANG_SAVE
370:    cmdCancel.Text = LANG_CANCEL
380:    lblReplyExistingTicket.Text = LANG_WHEN_REPLYING_TO_EXISTING_TICKET_FROM_MY_TICKETS
390:    chkEmbedTicketBodyInReply.Text = LANG_EMBED_PAST_CONVERSATIONS_FROM_TICKET_TO_REPLY
400:    chkRetainInlineImagesInReply.Text = LANG_RETAIN_INLINE_IMAGES_FROM_TICKET_TO_REPLY
410:    chkRetainOtherAttachmentsInReply.Text = LANG_RETAIN_OTHER_ATTACHMENTS_FROM_TICKET_TO_REPLY
420:    chkContextMenuOnTop.Text = LANG_CONTEXT_MENU_ON_TOP

430:    chkTrackIncomingReplies.Text = LANG_chkTrackIncomingMails
440:    chkTractOutgoingReplies.Text = LANG_chkTrackOutgoingMails
450:    tpEmailTracking.Text = LANG_AUTO_EMAIL_TRACKING
460:    colIncomingName.Text = LANG_FOLDER_MAILBOX
470:    colIncomingType.Text = LANG_TYPE
480:    colOutgoingName.Text = LANG_FOLDER_MAILBOX
490:    colOutgoingType.Text = LANG_TYPE

500:    Me.Text = LANG_MY_PREFERENCES

        ' A local alias of the same global object; setting it to Nothing at the end only drops
        ' this reference and leaves objTeamSettings intact.
        Dim myTeamSettings As cTeamSettings
510:    myTeamSettings = objTeamSettings

520:    chkHideProgressDialog.Checked = CBool(myTeamSettings.HideProgressBar)
530:    chkHidePopupMessage.Checked = CBool(myTeamSettings.HidePopupMessage)
540:    chkOpenItemAfterSuccessfulPublish.Checked = CBool(myTeamSettings.OpenPublishedItemInWebBrowser)

550:    If myTeamSettings.intUseGlobalSettingForProcessedEmailWorkflow = ENUM_SETTINGS_YesNo.enum_NO Then
560:        If myTeamSettings.intMoveProcessedEmailsTo = ENUM_SETTINGS_MoveMailsToFolder.enum_NONE Then
570:            optMoveMailsToNone.Checked = True
580:        ElseIf myTeamSettings.intMoveProcessedEmailsTo = ENUM_SETTINGS_MoveMailsToFolder.enum_SUBFOLDER_OF_PARENT_FOLDER Then
590:            optMoveMailsToSubfolder.Checked = True
600:        Else
610:            optMoveMailsToThisFolder.Checked = True
620:        End If

630:        txtOwnFolder.Text = myTeamSettings.strMoveProcessedEmailsToFolder
640:    Else
650:        panelProcessedEmailsWorkflow.Enabled = False
660:    End If

670:    On Error Resume Next
680:    If myTeamSettings.intMoveProcessedEmailsTo = ENUM_SETTINGS_MoveMailsToFolder.enum_OWN_FOLDER Then
690:        txtOwnFolder.Enabled = True
700:        cmdBrowse.Enabled = True
710:    Else
720:        txtOwnFolder.Enabled = False
730:        cmdBrowse.Enabled = False
740:    End If
750:    Err.Clear()

760:    If myTeamSettings.intShowDurationInReportIn = ENUM_SETTINGS_DURATION_IN.enum_DAYS Then
770:        optDurationDays.Checked = True
780:    ElseIf myTeamSettings.intShowDurationInReportIn = ENUM_SETTINGS_DURATION_IN.enum_HOURS Then
790:        optDurationInHours.Checked = True
800:    Else
810:        optDurationInMinutes.Checked = True
820:    End If

830:    chkUseReplyTemplate.Checked = CBool(myTeamSettings.intUseReplyTemplate)
840:    chkAssignSelf.Checked = CBool(myTeamSettings.intAssignSelf)

850:    subAddToComboOrList(cboProblemCategoryNewCase, myTeamSettings.dicProblemCategories.dicList, True)

860:    On Error Resume Next
870:    If cboProblemCategoryNewCase.Text <> "" Then
880:        If myTeamSettings.problemCategoryTypes.ContainsKey(cboProblemCategoryNewCase.Text) Then
890:            subAddToComboOrList(cboProblemTypeNewCase, myTeamSettings.problemCategoryTypes.Item(cboProblemCategoryNewCase.Text).dicList, True)
900:        End If
910:    End If
920:    Err.Clear()

930:    On Error Resume Next
940:    cboProblemCategoryNewCase.Text = myTeamSettings.strDefaultProblemCategory
950:    Err.Clear()

960:    On Error Resume Next
970:    cboProblemTypeNewCase.Text = myTeamSettings.strDefaultProblemType
980:    Err.Clear()

990:    chkContextMenuOnTop.Checked = CBool(myTeamSettings.intContextMenuOnTop)

1000:   If myTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
1010:       For Each objconfig As cConfiguredList In myTeamSettings.objConfiguredListsMail.DicList.Values()
1020:           cboDefaultList.Items.Add(GetKeyFromConfiguredListObject(objconfig))
1030:       Next
1040:   End If

1050:   On Error Resume Next
1060:   cboDefaultList.Text = myTeamSettings.strDefaultSPList
1070:   Err.Clear()

1080:   On Error GoTo L0
1090:   With cboLangs
1100:       .Items.Add("English")
1110:       .Items.Add("Arabic")
1120:       .Items.Add("French")
1130:       .Items.Add("Dutch")
1140:       .Items.Add("Swedish")
1150:       .Items.Add("Polish")
1160:       .Items.Add("Italian")
1170:       .Items.Add("German")
1180:       .Items.Add("Turkish")
1190:       .Items.Add("Spanish")
1200:       .Items.Add("Japanese")
1210:   End With

1220:   On Error Resume Next
1230:   cboLangs.Text = myTeamSettings.AppliedLanguage
1240:   Err.Clear()

1250:   On Error GoTo L0

1260:   Dim intDueDateSchedule As Integer
1270:   intDueDateSchedule = myTeamSettings.intDueDateSchedule

1280:   If intDueDateSchedule = ENUM_SETTINGS_DueDateSchedule.enum_CURRENT_TIME Then
1290:       optDueDateCurrentTime.Checked = True
1300:   ElseIf intDueDateSchedule = ENUM_SETTINGS_DueDateSchedule.enum_SCHEDULE Then
1310:       optDueDateSchedule.Checked = True
1320:   Else
1330:       optDueDateNone.Checked = True
1340:   End If

1350:   txtDueDateAhead.Text = myTeamSettings.strDueDateAheadDays

1360:   Dim intResponseDateSchedule As Integer
1370:   intResponseDateSchedule = myTeamSettings.intResponseDateSchedule

1380:   If intResponseDateSchedule = ENUM_SETTINGS_DueDateSchedule.enum_CURRENT_TIME Then
1390:       optResponseDateCurrentTime.Checked = True
1400:   ElseIf intResponseDateSchedule = ENUM_SETTINGS_DueDateSchedule.enum_SCHEDULE Then
1410:       optResponseDateSchedule.Checked = True
1420:   Else
1430:       optResponseDateNone.Checked = True
1440:   End If

1450:   txtResponseDateAhead.Text = myTeamSettings.strResponseDateAheadDays

1460:   chkEmbedTicketBodyInReply.Checked = CBool(myTeamSettings.intEmbedTicketBodyInEmailReply)
1470:   chkRetainInlineImagesInReply.Checked = CBool(myTeamSettings.intRetainImagesInEmailReply)
1480:   chkRetainOtherAttachmentsInReply.Checked = CBool(myTeamSettings.intRetainOtherAttachmentsInEmailReply)
1490:   chkEmbedTicketBodyInReply_CheckedChanged(Nothing, Nothing)

1500:   chkTrackIncomingReplies.Checked = CBool(myTeamSettings.TrackIncomingReplies)
1510:   chkTractOutgoingReplies.Checked = CBool(myTeamSettings.TrackOutgoingReplies)

1520:   Dim objFolders As cFoldersList

1530:   LoadAllAccounts(False, lvEmailTrackingIncoming)

1540:   objFolders = New cFoldersList
1550:   objFolders.FromString(myTeamSettings.EmailTrackingInboxes)

1560:   If objFolders.dicList.Count > 0 Then
1570:       For Each objItem In lvEmailTrackingIncoming.Items
1580:           If objFolders.dicList.ContainsKey(objItem.Name) = True Then
1590:               objItem.Checked = True
1600:           End If
1610:       Next
1620:   End If
1630:   objFolders = Nothing

1640:   LoadAllAccounts(True, lvEmailTrackingOutgoing)

1650:   objFolders = New cFoldersList
1660:   objFolders.FromString(myTeamSettings.EmailTrackingSentItems)

1670:   If objFolders.dicList.Count > 0 Then
1680:       For Each objItem In lvEmailTrackingOutgoing.Items
1690:           If objFolders.dicList.ContainsKey(objItem.Name) = True Then
1700:               objItem.Checked = True
1710:           End If
1720:       Next
1730:   End If
1740:   objFolders = Nothing

1750:   With cboRefreshDasboardDuration.Items
1760:       For intErr As Integer = 1 To 60
1770:           .Add(intErr)
1780:       Next
1820:   End With

3150:   cboRefreshDashboardTimeFormat.Items.Add(LANG_MINUTES)
3160:   cboRefreshDashboardTimeFormat.Items.Add(LANG_HOURS)

1790:   cboRefreshDasboardDuration.Text = CStr(myTeamSettings.intRefreshDashboardDuration)
1800:   cboRefreshDashboardTimeFormat.SelectedIndex = myTeamSettings.intRefreshDashboardTimeFormat

1810:   chkRefreshDashboard.Checked = CBool(myTeamSettings.intRefreshDashboard)

1830:   myTeamSettings = Nothing

1840:   Exit Sub
' An error outside the Resume Next blocks skips the rest of the loading, so the form still opens
' but the later controls keep their designer defaults.
L0:
1850:   subGlobalErrorHandler(Err, Erl, "fSettings.Form.Load", "")
    End Sub

    ''' <summary>
    ''' Days ahead only means something for a scheduled due date, so the box is disabled for the
    ''' current-time option.
    ''' </summary>
    Private Sub optDueDateCurrentTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDueDateCurrentTime.CheckedChanged
        Me.txtDueDateAhead.Enabled = False
    End Sub

    ''' <summary>
    ''' No due date is set, so the days-ahead box is disabled too.
    ''' </summary>
    Private Sub optDueDateNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDueDateNone.CheckedChanged
        Me.txtDueDateAhead.Enabled = False
    End Sub

    ''' <summary>
    ''' Only the scheduled option uses txtDueDateAhead, so it is the only one that enables it.
    ''' </summary>
    Private Sub optDueDateSchedule_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDueDateSchedule.CheckedChanged
        Me.txtDueDateAhead.Enabled = True
    End Sub

    ''' <summary>
    ''' Mirrors the due-date handlers for the response date: the days box is off unless the
    ''' scheduled option is picked.
    ''' </summary>
    Private Sub optResponseDateCurrentTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optResponseDateCurrentTime.CheckedChanged
        Me.txtResponseDateAhead.Enabled = False
    End Sub

    ''' <summary>
    ''' No response date is set, so its days-ahead box is disabled.
    ''' </summary>
    Private Sub optResponseDateNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optResponseDateNone.CheckedChanged
        Me.txtResponseDateAhead.Enabled = False
    End Sub

    ''' <summary>
    ''' Enables txtResponseDateAhead, whose text Save stores as strResponseDateAheadDays.
    ''' </summary>
    Private Sub optResponseDateSchedule_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optResponseDateSchedule.CheckedChanged
        Me.txtResponseDateAhead.Enabled = True
    End Sub

    ''' <summary>
    ''' Only the own-folder option uses a folder path, so both the path box and the browse button
    ''' are enabled for it.
    ''' </summary>
    Private Sub optMoveMailsToThisFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMoveMailsToThisFolder.CheckedChanged
        Me.txtOwnFolder.Enabled = True
        Me.cmdBrowse.Enabled = True
    End Sub
    ''' <summary>
    ''' Nothing is moved, so the path box and the browse button are disabled; the path text is kept,
    ''' and Save still stores it.
    ''' </summary>
    Private Sub optMoveMailsToNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMoveMailsToNone.CheckedChanged
        Me.txtOwnFolder.Enabled = False
        Me.cmdBrowse.Enabled = False
    End Sub
    ''' <summary>
    ''' The subfolder target comes from the mail's parent folder, not from txtOwnFolder, so the path
    ''' controls are disabled.
    ''' </summary>
    Private Sub optMoveMailsToSubfolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMoveMailsToSubfolder.CheckedChanged
        Me.txtOwnFolder.Enabled = False
        Me.cmdBrowse.Enabled = False
    End Sub
    ''' <summary>
    ''' Each typed character is handed to AllowOnlyNumericInTextBox; any filtering is done inside
    ''' that helper, since e.Handled is not set here.
    ''' </summary>
    Private Sub txtDueDateAhead_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDueDateAhead.KeyPress
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub
    ''' <summary>
    ''' Same character filtering as the due-date box, for the response-date days.
    ''' </summary>
    Private Sub txtResponseDateAhead_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtResponseDateAhead.KeyPress
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub
#End Region

    ''' <summary>
    ''' The retain-images and retain-attachments options only apply when the ticket body is
    ''' embedded, so they are enabled only while that box is checked. Load calls this directly,
    ''' because assigning Checked a value it already has raises no CheckedChanged event.
    ''' </summary>
    Private Sub chkEmbedTicketBodyInReply_CheckedChanged(sender As Object, e As EventArgs) Handles chkEmbedTicketBodyInReply.CheckedChanged
        On Error Resume Next
        chkRetainInlineImagesInReply.Enabled = chkEmbedTicketBodyInReply.Checked
        ' Only Enabled changes; the two boxes keep their Checked state, so Save stores them even
        ' while they are disabled.
        chkRetainOtherAttachmentsInReply.Enabled = chkEmbedTicketBodyInReply.Checked
        Err.Clear()
    End Sub
End Class
