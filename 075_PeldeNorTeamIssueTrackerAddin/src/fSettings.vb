' Shows a preferences dialog over the shared objTeamSettings object, copying its values into the
' controls when the form loads and back again only when Save is pressed. Load first applies the
' translated captions, then fills the list controls before it sets their selected text, so the
' stored defaults can be matched against existing entries. Save copies every control into the
' settings and persists them to the local cache. It then stops and restarts the inbox and
' sent-items monitoring, so the new folder choices take effect. The small CheckedChanged handlers
' keep the dependent text boxes, buttons and check boxes enabled only when the option that needs
' them is chosen.
Imports PeldeNor.TeamIssueTrackerHelper
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The form keeps no fields of its own; all state lives in the controls and in the shared
''' objTeamSettings object, which Cancel leaves untouched.
''' </summary>
Public Class fSettings

    ''' <summary>
    ''' Rebuilds the problem type list each time the category changes. It clears the list first so
    ''' types from the previous category never remain. It then looks up types only for a category
    ''' that is a key of dicProblemCategories. That lookup runs under Resume Next, so a known
    ''' category with no entry in problemCategoryTypes leaves objList as Nothing and the type combo
    ''' empty instead of raising.
    ''' </summary>
    Private Sub cboProblemCategoryNewCase_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProblemCategoryNewCase.SelectedIndexChanged
10:     On Error GoTo L0
20:
30:     Me.cboProblemTypeNewCase.Items.Clear()
40:     If objTeamSettings.dicProblemCategories.dicList.ContainsKey(Me.cboProblemCategoryNewCase.Text) = True Then
50:         On Error Resume Next
60:         Dim objList As cSingleList = objTeamSettings.problemCategoryTypes(Me.cboProblemCategoryNewCase.Text)
70:         Err.Clear()
80:         If objList Is Nothing = False Then
90:             subAddToComboOrList(Me.cboProblemTypeNewCase, objList.dicList, True)
100:        End If
110:    End If
120:    Exit Sub
' Erl reports the numeric label of the statement that failed, which is why the statements in this
' handler carry line numbers; the string names the context shown by the global handler.
L0:
130:    subGlobalErrorHandler(Err, Erl, "NewIssueForm.cboProblemCategory_Click", "")
    End Sub


    ''' <summary>
    ''' Repeats the Outlook folder picker until the user picks a mail or post folder, cancels, or
    ''' declines to try again. For example, picking a folder whose DefaultItemType is a calendar
    ''' type shows the question: Yes goes round again, No leaves txtOwnFolder unchanged. The picker
    ''' call runs under Resume Next, so a failure there yields Nothing and ends the loop like a
    ''' cancel.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
10:     On Error GoTo L4
20:
30:     Dim objFolder As Outlook.MAPIFolder
        ' Holds the Yes/No reply to the "not a mail folder" question; only Yes keeps the loop
        ' going.
        Dim enmAnswer As MsgBoxResult
        ' The loop has no condition, so it ends only through one of the Exit Do branches.
        Do
40:         On Error Resume Next
50:         objFolder = funcPickOutlookFolder(Me)
60:         Err.Clear()
70:         On Error GoTo L4
80:         If objFolder Is Nothing = False Then
90:             If objFolder.DefaultItemType = Outlook.OlItemType.olMailItem Or objFolder.DefaultItemType = Outlook.OlItemType.olPostItem Then
100:                Me.txtOwnFolder.Text = objFolder.FolderPath
110:                Exit Do
                Else
120:                enmAnswer = MsgBox("'" & objFolder.Name & "' is not a mail folder! Do you want to pick another folder?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Issue Tracker Addin")
130:                If enmAnswer = MsgBoxResult.Yes Then
140:
                    Else
                        ' The user declined another pick, so the previously entered folder path
                        ' stays as it was.
                        Exit Do
150:                End If
160:            End If
            Else
                ' Nothing here means the picker was cancelled or failed, and no path is written.
                Exit Do
170:        End If
        Loop
180:    objFolder = Nothing
190:    Exit Sub
' Any error other than one from the picker call lands here, after which the sub ends without
' changing the text box.
L4:
200:    subGlobalErrorHandler(Err, Erl, "Settings.cmdBrowse_Click", "")
    End Sub

    ''' <summary>
    ''' Only cmdSave writes control values back to objTeamSettings, so closing here discards every
    ''' edit made in the dialog.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Nothing is saved and the monitoring of tracked folders is left as it was.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies each control into objTeamSettings, saves to the local cache, and only then restarts
    ''' email tracking. The processed-email options are written only when the global setting is not
    ''' in force, matching the disabled panel in Load. In that branch, any option other than None or
    ''' Subfolder is stored as OwnFolder. Monitoring is stopped and its folder collections are set
    ''' to Nothing before restarting, and each monitor restarts only if its tracking flag is
    ''' non-zero. An error jumps to L0, which skips Me.Close, so the dialog stays open after a
    ''' failed save.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
10:     On Error GoTo L0
        'load the values selected for My Settings
20:     With objTeamSettings
30:         .HideProgressBar = Me.chkHideProgressDialog.Checked
40:         .OpenPublishedItemInWebBrowser = Me.chkOpenItemAfterSuccessfulPublish.Checked
50:         If .intUseGlobalSettingForProcessedEmailWorkflow = False Then
60:             If Me.optMoveMailsToNone.Checked = True Then
70:                 .intMoveProcessedEmailsTo = enumMoveProcessedEmailsTo.None
80:             ElseIf Me.optMoveMailsToSubfolder.Checked = True Then
90:                 .intMoveProcessedEmailsTo = enumMoveProcessedEmailsTo.Subfolder
100:            Else
110:                .intMoveProcessedEmailsTo = enumMoveProcessedEmailsTo.OwnFolder
120:            End If
130:            .strMoveProcessedEmailsToFolder = Me.txtOwnFolder.Text
140:        End If
150:
160:        If Me.optInspectorRibbonFirst.Checked = True Then
170:            .InspectorRibbonPlacement = enumRibbonPlacement.First
180:        Else
190:            .InspectorRibbonPlacement = enumRibbonPlacement.Last
200:        End If
210:        If Me.optExplorerRibbonFirst.Checked = True Then
220:            .ExplorerRibbonPlacement = enumRibbonPlacement.First
230:        Else
240:            .ExplorerRibbonPlacement = enumRibbonPlacement.Last
250:        End If
260:        .intUseDedicatedRibbonTabExplorer = Me.chkDedicatedRibbonTabExplorer.Checked
270:        .intUseDedicatedRibbonTabInspector = Me.chkDedicatedRibbonTabInspector.Checked
280:        .intAssignSelf = Me.chkAssignSelf.Checked
290:        .strDefaultProblemStatus = Me.cboStatusNewCase.Text
300:        .strDefaultProblemCategory = Me.cboProblemCategoryNewCase.Text
310:        .strDefaultProblemType = Me.cboProblemTypeNewCase.Text
320:        .intUseReplyTemplate = Me.chkUseReplyTemplate.Checked
            ' Stored as the check box state, like the other int-prefixed flags, and read back with
            ' the same conversion in Load.
            .intContextMenuOnTop = Me.chkContextMenuOnTop.Checked
330:        .strDefaultSPList = Me.cboDefaultList.Text
            'NOTE:
            'This portion has been wrapped in error handling
340:        On Error Resume Next
350:        .AppliedLanguage = Me.cboLangs.Text
360:        Err.Clear()
370:        On Error GoTo L0
380:        If Me.optDueDateCurrentTime.Checked = True Then
390:            .intDueDateSchedule = enumDueDateSchedule.CurrentTime
400:        ElseIf Me.optDueDateSchedule.Checked = True Then
410:            .intDueDateSchedule = enumDueDateSchedule.Schedule
420:        Else
430:            .intDueDateSchedule = enumDueDateSchedule.None
440:        End If
450:        .strDueDateAheadDays = Me.txtDueDateAhead.Text
460:        If Me.optResponseDateCurrentTime.Checked = True Then
470:            .intResponseDateSchedule = enumDueDateSchedule.CurrentTime
480:        ElseIf Me.optResponseDateSchedule.Checked = True Then
490:            .intResponseDateSchedule = enumDueDateSchedule.Schedule
500:        Else
510:            .intResponseDateSchedule = enumDueDateSchedule.None
520:        End If
530:        .strResponseDateAheadDays = Me.txtResponseDateAhead.Text
540:        If Me.optDurationDays.Checked = True Then
550:            .intShowDurationInReportIn = enumShowDurationInReportIn.Days
560:        ElseIf Me.optDurationInHours.Checked = True Then
570:            .intShowDurationInReportIn = enumShowDurationInReportIn.Hours
580:        Else
590:            .intShowDurationInReportIn = enumShowDurationInReportIn.Minutes
600:        End If
610:        .intEmbedTicketBodyInEmailReply = Me.chkEmbedTicketBodyInReply.Checked
620:        .intRetainImagesInEmailReply = Me.chkRetainInlineImagesInReply.Checked
630:        .intRetainOtherAttachmentsInEmailReply = Me.chkRetainOtherAttachmentsInReply.Checked
640:        .TrackIncomingReplies = Me.chkTrackIncomingReplies.Checked
650:        .TrackOutgoingReplies = Me.chkTractOutgoingReplies.Checked
660:        Dim objList As cFoldersList
670:        Dim objItem As ListViewItem
680:        objList = New cFoldersList
690:        For Each objItem In Me.lvEmailTrackingIncoming.Items
700:            If objItem.Checked = True Then
                    ' Only checked items are kept, keyed by the list item Name so that Load can
                    ' match them again. The ContainsKey test stops a repeated Name from making Add
                    ' throw and abort the whole save. ToText then turns the collected names into
                    ' the stored string.
                    If objList.dicList.ContainsKey(objItem.Name) = False Then
710:                    objList.dicList.Add(objItem.Name, objItem.Name)
                    End If
720:            End If
730:        Next
740:        .EmailTrackingInboxes = objList.ToText
750:        objList = Nothing
760:        objList = New cFoldersList
770:        For Each objItem In Me.lvEmailTrackingOutgoing.Items
780:            If objItem.Checked = True Then
                    ' Same collection for sent-items folders; ticking no items still writes the
                    ' text of an empty list, which Load reads back as no checked folders.
                    If objList.dicList.ContainsKey(objItem.Name) = False Then
790:                    objList.dicList.Add(objItem.Name, objItem.Name)
                    End If
800:            End If
810:        Next
820:        .EmailTrackingSentItems = objList.ToText
830:        objList = Nothing
840:        objTeamSettings.SaveSettingsToLocalCache()
850:        Call StopMonitoringInbox()
860:        objTrackInboxFolders = Nothing
870:        If .TrackIncomingReplies <> 0 Then
880:            Call subMonitorInboxFolder()
890:        End If
900:        Call StopMonitoringSentItems()
910:        objTrackSentItemsFolders = Nothing
920:        If .TrackOutgoingReplies <> 0 Then
930:            Call subMonitorSentItemsFolder()
940:        End If
950:    End With
        ' Reached only when every step above succeeded; on an error the form stays open so the
        ' user can retry or cancel.
        Me.Close()
960:    Exit Sub
' Errors raised anywhere in the save, including in the cache write or the monitor restarts, are
' reported here, and settings assigned before the failure remain changed in memory.
L0:
970:    subGlobalErrorHandler(Err, Erl, "fSettings.cmdSave.Click", "")
    End Sub


    ''' <summary>
    ''' Applies the translated captions, then copies objTeamSettings into the controls. The status
    ''' and category combos are filled before their Text is set, so a stored default can be matched
    ''' against the entries. The type combo is filled for the current category before the default
    ''' type is applied. Setting an option button's Checked raises its CheckedChanged handler below,
    ''' which also sets the enabled state of the matching days-ahead box. Assignments that may fail,
    ''' such as stored defaults no longer in the lists, run under Resume Next so that one stale
    ''' value does not stop the rest of the form from loading.
    ''' </summary>
    Private Sub fSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
        'Translation
20:     Me.tpGeneral.Text = LANG_GENERAL
30:     Me.chkHideProgressDialog.Text = LANG_chkHideProgressDialog
40:     Me.chkOpenItemAfterSuccessfulPublish.Text = LANG_chkOpenItemAfterSuccessfulPublish
50:     Me.chkAssignSelf.Text = LANG_chkAssignSelf
60:
70:     Me.lblMultipleItemsWarning.Text = LANG_lblMultipleItemsWarning
80:     Me.chkUseReplyTemplate.Text = LANG_chkUseReplyTemplate
90:     Me.lblDueDateForNewTicket.Text = LANG_lblDueDateForNewTicket
100:    Me.optDueDateCurrentTime.Text = LANG_optDueDateCurrentTime
110:    Me.optDueDateSchedule.Text = LANG_optDueDateSchedule
120:    Me.lblDaysAhead.Text = LANG_DaysAhead
130:    Me.optDueDateNone.Text = LANG_NONE
140:    Me.lblResponseDateForNewTicket.Text = LANG_lblResponseDateForNewTicket
150:    Me.optResponseDateCurrentTime.Text = LANG_optDueDateCurrentTime
160:    Me.optResponseDateSchedule.Text = LANG_optDueDateSchedule
170:    Me.lblDaysAhead2.Text = LANG_DaysAhead
180:    Me.optResponseDateNone.Text = LANG_NONE
190:    Me.lblProcessedEmailsDesc.Text = LANG_lblProcessedEmailsDesc
200:    Me.optMoveMailsToNone.Text = LANG_optMoveMailsToNone
210:    Me.optMoveMailsToSubfolder.Text = LANG_optMoveMailsToSubfolder
220:    Me.optMoveMailsToThisFolder.Text = LANG_optMoveMailsToThisFolder
230:    Me.cmdBrowse.Text = LANG_BROWSE
240:    Me.optDueDateNone.Text = LANG_NONE
250:    Me.tpDefaultValues.Text = LANG_DEFAULT_VALUES
260:    Me.lblDefaultProblemCategory.Text = LANG_lblDefaultProblemCategory
270:    Me.lblDefaultProblemType.Text = LANG_lblDefaultProblemType
280:    Me.lblDefaultStatus.Text = LANG_lblDefaultStatus
290:    Me.lblDefaultList.Text = LANG_DEFAULT_SHAREPOINT_LIST_ON_NEW_EMPTY_TICKET
300:    Me.tpUI.Text = LANG_USER_INTERFACE
310:    Me.gbUIPlacementDesc.Text = LANG_gbUIPlacementDesc
320:    Me.lblExplorerWindow.Text = LANG_lblExplorerWindow
330:    Me.optExplorerRibbonFirst.Text = LANG_FIRST_PLACEMENT
340:    Me.optExplorerRibbonLast.Text = LANG_LAST_PLACEMENT
350:    Me.lblnspectorWindow.Text = LANG_lblnspectorWindow
360:    Me.chkDedicatedRibbonTabInspector.Text = LANG_chkDedicatedRibbonTabInspector
370:    Me.lblRibbonRestartRequired.Text = LANG_lblRibbonRestartRequired
380:    Me.chkDedicatedRibbonTabExplorer.Text = LANG_chkDedicatedRibbonTabExplorer
390:    Me.optInspectorRibbonFirst.Text = LANG_FIRST_PLACEMENT
400:    Me.optInspectorRibbonLast.Text = LANG_LAST_PLACEMENT
        ' Captions for the report duration unit options, which Save maps to Days, Hours or Minutes
        ' with Minutes as the fallback.
        Me.lblShowDurationInReportIn.Text = LANG_SHOW_DURATION_IN_REPORTING_AS
        Me.optDurationDays.Text = LANG_DAYS
        Me.optDurationInHours.Text = LANG_HOURS
        Me.optDurationInMinutes.Text = LANG_MINUTES
410:    Me.tpOthers.Text = LANG_OTHERS
420:    Me.lblSelectLang.Text = LANG_lblSelectLang
430:    Me.cmdSave.Text = LANG_SAVE
440:    Me.cmdCancel.Text = LANG_CANCEL
450:    Me.lblReplyExistingTicket.Text = LANG_WHEN_REPLYING_TO_EXISTING_TICKET_FROM_MY_TICKETS
460:    Me.chkEmbedTicketBodyInReply.Text = LANG_EMBED_PAST_CONVERSATIONS_FROM_TICKET_TO_REPLY
470:    Me.chkRetainInlineImagesInReply.Text = LANG_RETAIN_INLINE_IMAGES_FROM_TICKET_TO_REPLY
480:    Me.chkRetainOtherAttachmentsInReply.Text = LANG_RETAIN_OTHER_ATTACHMENTS_FROM_TICKET_TO_REPLY
        ' Caption for the context-menu placement check box, whose value is stored in
        ' intContextMenuOnTop.
        Me.chkContextMenuOnTop.Text = LANG_CONTEXT_MENU_ON_TOP
        'Email Tracking Tab
490:    Me.chkTrackIncomingReplies.Text = LANG_chkTrackIncomingMails
500:    Me.chkTractOutgoingReplies.Text = LANG_chkTrackOutgoingMails
510:    Me.tpEmailTracking.Text = LANG_AUTO_EMAIL_TRACKING
520:    Me.colIncomingName.Text = LANG_FOLDER_MAILBOX
530:    Me.colIncomingType.Text = LANG_TYPE
540:    Me.colOutgoingName.Text = LANG_FOLDER_MAILBOX
550:    Me.colOutgoingType.Text = LANG_TYPE
560:    Me.Text = LANG_MY_PREFERENCES
        ' Reused for the incoming and then the outgoing folder list, and parsed from the stored
        ' strings with FromString.
        Dim objList As cFoldersList
        ' Local copies of the stored schedules; any value other than CurrentTime or Schedule
        ' selects the None option.
        Dim intDueDateSchedule As Integer, intResponseDateSchedule As Integer

570:    With objTeamSettings
580:        Me.chkHideProgressDialog.Checked = .HideProgressBar
590:        Me.chkOpenItemAfterSuccessfulPublish.Checked = .OpenPublishedItemInWebBrowser
600:        If .intUseGlobalSettingForProcessedEmailWorkflow = False Then
610:            If .intMoveProcessedEmailsTo = enumMoveProcessedEmailsTo.None Then
620:                Me.optMoveMailsToNone.Checked = True
630:            ElseIf .intMoveProcessedEmailsTo = enumMoveProcessedEmailsTo.Subfolder Then
640:                Me.optMoveMailsToSubfolder.Checked = True
650:            Else
660:                Me.optMoveMailsToThisFolder.Checked = True
670:            End If
680:            Me.txtOwnFolder.Text = .strMoveProcessedEmailsToFolder
690:        Else
700:            Me.panelProcessedEmailsWorkflow.Enabled = False
710:        End If
720:        On Error Resume Next
730:        If .intMoveProcessedEmailsTo = enumMoveProcessedEmailsTo.OwnFolder Then
740:            Me.txtOwnFolder.Enabled = True
750:            Me.cmdBrowse.Enabled = True
760:        Else
770:            Me.txtOwnFolder.Enabled = False
780:            Me.cmdBrowse.Enabled = False
790:        End If
800:        Err.Clear()
810:
820:        If .InspectorRibbonPlacement = enumRibbonPlacement.First Then
830:            Me.optInspectorRibbonFirst.Checked = True
840:        Else
850:            Me.optInspectorRibbonLast.Checked = True
860:        End If
870:        If .ExplorerRibbonPlacement = enumRibbonPlacement.First Then
880:            Me.optExplorerRibbonFirst.Checked = True
890:        Else
900:            Me.optExplorerRibbonLast.Checked = True
910:        End If
920:        Me.chkDedicatedRibbonTabExplorer.Checked = .intUseDedicatedRibbonTabExplorer
930:        Me.chkDedicatedRibbonTabInspector.Checked = .intUseDedicatedRibbonTabInspector
940:        If .intShowDurationInReportIn = enumShowDurationInReportIn.Days Then
950:            Me.optDurationDays.Checked = True
960:        ElseIf .intShowDurationInReportIn = enumShowDurationInReportIn.Hours Then
970:            Me.optDurationInHours.Checked = True
980:        Else
990:            Me.optDurationInMinutes.Checked = True
1000:       End If
1010:       Me.chkUseReplyTemplate.Checked = .intUseReplyTemplate
1020:       Me.chkAssignSelf.Checked = .intAssignSelf
1030:       subAddToComboOrList(Me.cboStatusNewCase, .dicProblemStatuses.dicList, True)
1040:       subAddToComboOrList(Me.cboProblemCategoryNewCase, .dicProblemCategories.dicList, True)
1050:       On Error Resume Next
1060:       If Me.cboProblemCategoryNewCase.Text <> "" Then
1070:           If .problemCategoryTypes.ContainsKey(Me.cboProblemCategoryNewCase.Text) = True Then
1080:               subAddToComboOrList(Me.cboProblemTypeNewCase, .problemCategoryTypes(Me.cboProblemCategoryNewCase.Text).dicList, True)
1090:           End If
1100:       End If
1110:       Err.Clear()
1120:       On Error Resume Next
1130:       Me.cboStatusNewCase.Text = .strDefaultProblemStatus
1140:       Err.Clear()
1150:       On Error Resume Next
1160:       Me.cboProblemCategoryNewCase.Text = .strDefaultProblemCategory
1170:       Err.Clear()
1180:       On Error Resume Next
1190:       Me.cboProblemTypeNewCase.Text = .strDefaultProblemType
1200:       Err.Clear()
            ' Stored flag converted to the check box state, the reverse of the assignment in
            ' cmdSave.
            Me.chkContextMenuOnTop.Checked = .intContextMenuOnTop

1210:       If .objConfiguredListsMail.DicList.Count > 0 Then
                ' Each configured mail list adds its key to the default list combo, so the stored
                ' strDefaultSPList can be shown. If there are no configured lists the combo stays
                ' empty, and setting its Text runs under Resume Next.
                Dim objCList As cConfiguredList
1220:           For Each objCList In .objConfiguredListsMail.DicList.Values
1230:               Me.cboDefaultList.Items.Add(getKeyFromConfiguredListObject(objCList))
1240:           Next
1250:       End If

1260:       On Error Resume Next
1270:       Me.cboDefaultList.Text = .strDefaultSPList
1280:       Err.Clear()

1290:       On Error GoTo L0
1300:       With Me.cboLangs
1310:           .Items.Add("English")
1320:           .Items.Add("Arabic")
1330:           .Items.Add("French")
1340:           .Items.Add("Dutch")
1350:           .Items.Add("Swedish")
1360:           .Items.Add("Polish")
1370:           .Items.Add("Italian")
1380:           .Items.Add("German")
1390:           .Items.Add("Turkish")
1400:           .Items.Add("Spanish")
1410:           .Items.Add("Japanese")
1420:       End With
1430:       On Error Resume Next
1440:       Me.cboLangs.Text = .AppliedLanguage
1450:       Err.Clear()
1460:       On Error GoTo L0
1470:
1480:       intDueDateSchedule = .intDueDateSchedule
1490:       If intDueDateSchedule = enumDueDateSchedule.CurrentTime Then
1500:           Me.optDueDateCurrentTime.Checked = True
1510:       ElseIf intDueDateSchedule = enumDueDateSchedule.Schedule Then
1520:           Me.optDueDateSchedule.Checked = True
1530:       Else
1540:           Me.optDueDateNone.Checked = True
1550:       End If
1560:       Me.txtDueDateAhead.Text = .strDueDateAheadDays
1570:
1580:       intResponseDateSchedule = .intResponseDateSchedule
1590:       If intResponseDateSchedule = enumDueDateSchedule.CurrentTime Then
1600:           Me.optResponseDateCurrentTime.Checked = True
1610:       ElseIf intResponseDateSchedule = enumDueDateSchedule.Schedule Then
1620:           Me.optResponseDateSchedule.Checked = True
1630:       Else
1640:           Me.optResponseDateNone.Checked = True
1650:       End If
1660:       Me.txtResponseDateAhead.Text = .strResponseDateAheadDays
1670:       Me.chkEmbedTicketBodyInReply.Checked = .intEmbedTicketBodyInEmailReply
1680:       Me.chkRetainInlineImagesInReply.Checked = .intRetainImagesInEmailReply
1690:       Me.chkRetainOtherAttachmentsInReply.Checked = .intRetainOtherAttachmentsInEmailReply
1700:       Me.chkEmbedTicketBodyInReply_CheckedChanged(Nothing, Nothing)
1710:       Me.chkTrackIncomingReplies.Checked = .TrackIncomingReplies
1720:       Me.chkTractOutgoingReplies.Checked = .TrackOutgoingReplies
1730:
1740:       Call LoadAllAccounts(Me.lvEmailTrackingIncoming, False)
1750:       objList = New cFoldersList
1760:       objList.FromString(.EmailTrackingInboxes)
1770:       If objList.dicList.Count > 0 Then
                ' Late-bound loop variable. Name is matched against the names Save stored, so a
                ' folder ticked earlier is ticked again only if LoadAllAccounts still lists an
                ' item with that Name.
                Dim objItem As Object
1780:           For Each objItem In Me.lvEmailTrackingIncoming.Items
1790:               If objList.dicList.ContainsKey(objItem.Name) Then
1800:                   objItem.Checked = True
1810:               End If
1820:           Next
1830:       End If
1840:       objList = Nothing

1850:       Call LoadAllAccounts(Me.lvEmailTrackingOutgoing, True)
1860:       objList = New cFoldersList
1870:       objList.FromString(.EmailTrackingSentItems)
1880:       If objList.dicList.Count > 0 Then
                ' Same matching for the sent-items list, which LoadAllAccounts fills with True as
                ' its second argument where the incoming list uses False.
                Dim objItem As Object
1890:           For Each objItem In Me.lvEmailTrackingOutgoing.Items
1900:               If objList.dicList.ContainsKey(objItem.Name) Then
1910:                   objItem.Checked = True
1920:               End If
1930:           Next
1940:       End If
1950:       objList = Nothing
1960:   End With
1970:   Exit Sub
' Errors not covered by Resume Next end the load here, and controls filled before the failure keep
' their values.
L0:
1980:   subGlobalErrorHandler(Err, Erl, "fSettings.Form.Load", "")
    End Sub

    ''' <summary>
    ''' Only the Schedule option uses a day count, so the days-ahead box is enabled for Schedule and
    ''' disabled for Current time and None.
    ''' </summary>
    Private Sub optDueDateCurrentTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDueDateCurrentTime.CheckedChanged
        Me.txtDueDateAhead.Enabled = False
    End Sub

    Private Sub optDueDateNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDueDateNone.CheckedChanged
        Me.txtDueDateAhead.Enabled = False
    End Sub

    Private Sub optDueDateSchedule_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDueDateSchedule.CheckedChanged
        Me.txtDueDateAhead.Enabled = True
    End Sub

    ''' <summary>
    ''' Same rule for the response date: the days-ahead box is enabled only for the Schedule option.
    ''' </summary>
    Private Sub optResponseDateCurrentTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optResponseDateCurrentTime.CheckedChanged
        Me.txtResponseDateAhead.Enabled = False
    End Sub

    Private Sub optResponseDateNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optResponseDateNone.CheckedChanged
        Me.txtResponseDateAhead.Enabled = False
    End Sub

    Private Sub optResponseDateSchedule_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optResponseDateSchedule.CheckedChanged
        Me.txtResponseDateAhead.Enabled = True
    End Sub

    ''' <summary>
    ''' Only the own-folder option needs a target path, so the path box and Browse button are
    ''' enabled here and disabled by the None and Subfolder handlers.
    ''' </summary>
    Private Sub optMoveMailsToThisFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMoveMailsToThisFolder.CheckedChanged
        Me.txtOwnFolder.Enabled = True
        Me.cmdBrowse.Enabled = True
    End Sub

    Private Sub optMoveMailsToNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMoveMailsToNone.CheckedChanged
        Me.txtOwnFolder.Enabled = False
        Me.cmdBrowse.Enabled = False
    End Sub

    Private Sub optMoveMailsToSubfolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMoveMailsToSubfolder.CheckedChanged
        Me.txtOwnFolder.Enabled = False
        Me.cmdBrowse.Enabled = False
    End Sub

    ''' <summary>
    ''' Each typed key goes through AllowOnlyNumericInTextBox; the text is saved as
    ''' strDueDateAheadDays without further parsing here.
    ''' </summary>
    Private Sub txtDueDateAhead_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDueDateAhead.KeyPress
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Same key filtering for the response date days-ahead box, saved as strResponseDateAheadDays.
    ''' </summary>
    Private Sub txtResponseDateAhead_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtResponseDateAhead.KeyPress
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Retaining inline images or other attachments is offered only while the ticket body is
    ''' embedded, so both boxes follow its state. Load calls this directly with Nothing arguments
    ''' because assigning Checked its current value raises no event, and the two boxes would
    ''' otherwise keep their initial enabled state.
    ''' </summary>
    Private Sub chkEmbedTicketBodyInReply_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEmbedTicketBodyInReply.CheckedChanged
        ' The handler ignores sender and e, which is what allows the direct call from Load with
        ' Nothing.
        On Error Resume Next
        Me.chkRetainInlineImagesInReply.Enabled = Me.chkEmbedTicketBodyInReply.Checked
        Me.chkRetainOtherAttachmentsInReply.Enabled = Me.chkEmbedTicketBodyInReply.Checked
        Err.Clear()
    End Sub

End Class
