' Drives a form's list of ticket search results. It keeps two parallel sets of action buttons in
' step with the current selection. It opens the edit or reply-with-knowledge-base action for one
' ticket, refreshes a row from fetched field data, and marks one or many tickets resolved. Each
' row's Tag is read as the ticket ID, the second column's text supplies the prefix code, and that
' column's Tag holds serialized caller and status data. Resolving writes the new status back into
' that Tag, the row icon and color and the open and resolved counters, then reruns the selection
' handler so the buttons match. The selection, action and update routines send errors to
' subGlobalErrorHandler with their name and Erl, while the button-setting routines skip errors
' instead.
Imports PeldeNor.TeamIssueTrackerHelper
Imports PeldeNor.TeamIssueTrackerHelper.mVariables
Imports PeldeNor.TeamIssueTrackerHelper.mCommonCodes
Imports PeldeNor.TeamIssueTrackerHelper.mListViewFunctions
Imports PeldeNor.TeamIssueTrackerHelper.mLanguages
Imports PeldeNor.TeamIssueTrackerHelper.mOutlookCode
Imports PeldeNor.TeamIssueTrackerHelper.modErrorHandling
Imports PeldeNor.TeamIssueTrackerHelper.mSharePoint
Imports PeldeNor.TeamIssueTrackerHelper.mFileHandling
Imports PeldeNor.TeamIssueTrackerHelper.mThreading
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns both button sets to the no-selection state, each plain button immediately followed
    ''' by its M twin: default captions without a ticket number, every action disabled, and the
    ''' reject pair and its separator hidden. Errors are skipped so one failing assignment does not
    ''' stop the rest. Called when nothing is selected and before MultipleItemsButtons.
    ''' </summary>
    Private Sub ResetToolbar()
10:     On Error Resume Next
20:     cmdEdit.Text = LANG_EDIT
        cmdEditM.Text = LANG_EDIT
30:     cmdResolved.Text = LANG_MARK_RESOLVED
        cmdResolvedM.Text = LANG_MARK_RESOLVED
40:     cmdReopen.Text = LANG_REOPEN
        cmdReopenM.Text = LANG_REOPEN
50:     cmdEdit.Enabled = False
        cmdEditM.Enabled = False
60:     cmdResolved.Enabled = False
        cmdResolvedM.Enabled = False
70:     cmdReopen.Enabled = False
        cmdReopenM.Enabled = False
80:     cmdOpenInBrowser.Enabled = False
        cmdOpenInBrowserM.Enabled = False
90:     cmdReplyWithAKB.Enabled = False
        cmdReplyWithAKBM.Enabled = False
100:    cmdForward.Enabled = False
        cmdForwardM.Enabled = False
110:    cmdReply.Enabled = False
        cmdReplyM.Enabled = False
120:    cmdDelete.Enabled = False
        cmdDeleteM.Enabled = False
130:    cmdExport.Enabled = False
        cmdExportM.Enabled = False
140:    cmdPrint.Enabled = False
        cmdPrintM.Enabled = False
150:    cmdReject.Text = LANG_MARK_REJECTED
        cmdRejectM.Text = LANG_MARK_REJECTED
160:    cmdReject.Visible = False
        ' The reject pair stays hidden here, and only MultipleItemsButtons or the single-selection
        ' branch show it again, in both cases only when intAllowRejectWorkflow is nonzero.
        cmdRejectM.Visible = False
170:    sepRejected.Visible = False
180:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Applied on top of ResetToolbar when more than one row is selected. Resolve, reopen, delete,
    ''' print and export are enabled in both sets, while edit, reply, forward, reply-with-KB and
    ''' open-in-browser stay disabled from the reset. Captions carry no ticket number, and reject
    ''' appears only when intAllowRejectWorkflow is nonzero.
    ''' </summary>
    Private Sub MultipleItemsButtons()
10:     On Error Resume Next
20:     cmdResolved.Enabled = True
30:     cmdResolved.Visible = True
40:     sepResolved.Visible = True
50:     cmdResolvedM.Enabled = True
60:     cmdResolvedM.Visible = True
70:     If objTeamSettings.intAllowRejectWorkflow <> 0 Then
80:         cmdReject.Visible = True
90:         sepRejected.Visible = True
100:        cmdReject.Text = LANG_MARK_REJECTED
110:        cmdRejectM.Visible = True
120:        cmdRejectM.Text = LANG_MARK_REJECTED
130:    End If
140:    cmdReopen.Enabled = True
150:    cmdReopen.Visible = True
160:    sepReOpen.Visible = True
170:    cmdDelete.Enabled = True
180:    cmdResolved.Text = LANG_MARK_RESOLVED
190:    cmdReopen.Text = LANG_REOPEN
200:    cmdPrint.Enabled = True
210:    cmdExport.Enabled = True
220:    cmdReopenM.Enabled = True
230:    cmdReopenM.Visible = True
240:    cmdDeleteM.Enabled = True
250:    cmdResolvedM.Text = LANG_MARK_RESOLVED
260:    cmdReopenM.Text = LANG_REOPEN
270:    cmdPrintM.Enabled = True
280:    cmdExportM.Enabled = True
290:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Sorting is delegated to the shared lvwBooks_ColumnClick routine, which receives the list,
    ''' the form's m_SortingColumn field and the clicked column index.
    ''' </summary>
    Private Sub lvResult_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvResult.ColumnClick
        lvwBooks_ColumnClick(lvResult, m_SortingColumn, e.Column)
    End Sub

    ''' <summary>
    ''' A double-click acts like pressing Edit; EditTicket does nothing unless the form is in Edit
    ''' mode, and any error here is ignored.
    ''' </summary>
    Private Sub lvResult_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvResult.DoubleClick
        On Error Resume Next
1:      cmdEdit_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' In forward mode only the outcome label changes: it is cleared, then filled with the ticket
    ''' ID when exactly one row is selected. Otherwise the toolbar is rebuilt. More than one row
    ''' gives the multi-item buttons and none resets everything. Exactly one row enables each action
    ''' for that ticket, but only when its prefix code maps to a configured mail list with a
    ''' non-empty key; otherwise the buttons keep their previous state. Also called with Nothing
    ''' arguments after resolving, to refresh the buttons.
    ''' </summary>
    Private Sub lvResult_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvResult.SelectedIndexChanged

10:     On Error GoTo err_handler

20:     If SearchMode = enSearchMode.forward Then
30:         lblOutcome.Text = ""
40:         If lvResult.SelectedItems Is Nothing Then
                ' With no selection collection the label stays cleared and nothing else is
                ' touched.
                Exit Sub
            End If
50:         If (lvResult.SelectedItems.Count > 0) Then
60:             If (lvResult.SelectedItems.Count = 1) Then
                    Dim selectedItem As ListViewItem
70:                 selectedItem = lvResult.SelectedItems(0)
80:                 If Not selectedItem Is Nothing Then
90:                     lblOutcome.Text = Replace(LANG_TICKET_SELECTED_CONTINUE, "[ID]", CStr(selectedItem.Tag))
100:                End If
110:            End If
120:        End If
130:    Else
140:        'are we on multiple items
150:        If (lvResult.SelectedItems.Count > 1) Then
160:            ResetToolbar()
170:            MultipleItemsButtons()
180:        Else
190:            If (lvResult.SelectedItems.Count = 1) Then
                    ' The second column's text holds the prefix code together with the ID, so
                    ' GetPrefixCodeFromPrefixCodeIDString extracts the code used to find the
                    ' ticket's configured list; the row Tag supplies the ID used in the captions.
                    Dim selectedItem As ListViewItem
200:                selectedItem = lvResult.SelectedItems(0)
210:                If Not selectedItem Is Nothing Then
220:                    Dim strTicket_ID As String = CStr(selectedItem.Tag)
230:                    Dim strPrefix As String = GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems.Item(1).Text)
240:                    Dim blnIsResolved As Boolean = False
250:                    Dim blnIsRejected As Boolean = False
260:                    If strPrefix <> "" Then
270:                        Dim objConfiguredListMail As cConfiguredList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefix)
280:                        If Not objConfiguredListMail Is Nothing Then
                                ' A non-empty key built from the list's site URL and name is
                                ' stored in tb.Tag. Resolve and reopen are then shown as
                                ' alternatives: an unresolved ticket shows the resolve caption
                                ' with " #ID", and a resolved one shows the reopen caption. Reject
                                ' also needs a "Rejected" entry in the list's mappings and a
                                ' ticket not already rejected; for ticket 42 its caption becomes
                                ' the reject text followed by " #42".
                                Dim strListKey As String = GetKeyName(objConfiguredListMail.ListSiteURL, objConfiguredListMail.ListName)
290:                            If strListKey <> "" Then
300:                                cmdReject.Enabled = True
310:                                cmdReject.Visible = False
320:                                sepRejected.Visible = False
330:                                cmdReopen.Enabled = True
340:                                cmdOpenInBrowser.Enabled = True
350:                                cmdResolved.Enabled = True
360:                                cmdReopen.Enabled = True
370:                                cmdReply.Enabled = True
380:                                cmdForward.Enabled = True
390:                                cmdReplyWithAKB.Enabled = True
400:                                cmdDelete.Enabled = True
410:                                cmdEdit.Enabled = True
420:                                cmdExport.Enabled = True
430:                                cmdPrint.Enabled = True
440:                                cmdOpenInBrowser.Text = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER, "[TICKET_ID]", strTicket_ID)
450:                                cmdEdit.Text = LANG_COMMENT_EDIT & strTicket_ID
460:                                cmdRejectM.Enabled = True
470:                                cmdRejectM.Visible = False
480:                                cmdReopenM.Enabled = True
490:                                cmdOpenInBrowserM.Enabled = True
500:                                cmdResolvedM.Enabled = True
510:                                cmdReopenM.Enabled = True
520:                                cmdReplyM.Enabled = True
530:                                cmdForwardM.Enabled = True
540:                                cmdReplyWithAKBM.Enabled = True
550:                                cmdDeleteM.Enabled = True
560:                                cmdEditM.Enabled = True
570:                                cmdExportM.Enabled = True
580:                                cmdPrintM.Enabled = True
590:                                cmdOpenInBrowserM.Text = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER, "[TICKET_ID]", strTicket_ID)
600:                                cmdEditM.Text = LANG_COMMENT_EDIT & strTicket_ID
610:                                tb.Tag = strListKey
620:                                blnIsResolved = IsSelectedTicketResolved(selectedItem)
630:                                If blnIsResolved = False Then
640:                                    cmdResolved.Visible = True
650:                                    sepResolved.Visible = True
660:                                    cmdResolved.Text = LANG_MARK_RESOLVED & " #" & strTicket_ID
670:                                    cmdReopen.Visible = False
680:                                    sepReOpen.Visible = False
690:                                    cmdResolvedM.Visible = True
700:                                    cmdResolvedM.Text = LANG_MARK_RESOLVED & " #" & strTicket_ID
710:                                    cmdReopenM.Visible = False
720:                                Else
730:                                    cmdResolved.Visible = False
740:                                    sepResolved.Visible = False
750:                                    cmdReopen.Visible = True
760:                                    sepReOpen.Visible = True
770:                                    cmdReopen.Text = LANG_REOPEN & " #" & strTicket_ID
780:                                    cmdResolvedM.Visible = False
790:                                    cmdReopenM.Visible = True
800:                                    cmdReopenM.Text = LANG_REOPEN & " #" & strTicket_ID
810:                                End If
820:                                If objTeamSettings.intAllowRejectWorkflow <> 0 Then
830:                                    If objConfiguredListMail.Mappings.dicList.ContainsKey("Rejected") Then
840:                                        blnIsRejected = IsSelectedTicketRejected(selectedItem)
850:                                        If blnIsRejected = False Then
860:                                            cmdReject.Visible = True
870:                                            sepRejected.Visible = True
880:                                            cmdReject.Text = LANG_MARK_REJECTED & " #" & strTicket_ID
890:                                            cmdRejectM.Visible = True
900:                                            cmdRejectM.Text = LANG_MARK_REJECTED & " #" & strTicket_ID
910:                                        Else
920:                                            cmdReject.Visible = False
930:                                            sepRejected.Visible = False
940:                                            cmdRejectM.Visible = False
950:                                        End If
960:                                    End If
970:                                End If
980:                            End If
990:                        End If
1000:                   End If


1010:               End If
1020:           Else
1030:               ResetToolbar()
1040:           End If
1050:       End If
1060:   End If
1070:   Exit Sub
' Reports the error with the method name and Erl, the last numeric label reached, leaving the
' buttons in whatever partial state they had.
err_handler:
1080:   subGlobalErrorHandler(Err, Erl, "Search.lvResult_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Delegates to ReplyWithKB, which acts only when exactly one row is selected.
    ''' </summary>
    Private Sub cmdReplyWithAKB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReplyWithAKB.Click
        ReplyWithKB()
    End Sub

    ''' <summary>
    ''' Builds a reply for the one selected ticket. The caller address comes from the serialized
    ''' data in the second column's Tag. The display name joins the subject column with the
    ''' prefix-and-ID text in brackets, so subject S and ID text T give "S [T]". Nothing is sent
    ''' when the address is empty, and the Outlook Redemption API is initialized before the hand-off
    ''' to mMain.
    ''' </summary>
    Private Sub ReplyWithKB()
10:     On Error GoTo err_handler
20:     If lvResult.SelectedItems.Count = 1 Then
30:         Dim selectedItem As ListViewItem = lvResult.SelectedItems(0)
40:         If Not selectedItem Is Nothing Then
60:             Dim objCallerEmailAndToData As CallerEmailAndToData = mMain.GetEmailAndToDataFromText(selectedItem.SubItems(1).Tag)
70:             Dim strCallerDisplayName As String = selectedItem.SubItems(0).Text & " [" & selectedItem.SubItems(1).Text & "]"
80:             Dim strCallerEmail As String = objCallerEmailAndToData.FieldCallerEmail
90:             If strCallerEmail <> "" Then
100:                mOutlookCode.InitializeOutlookRedemptionAPI()
110:                mMain.ReplyEmailWithKB_FromSearchDialog(strCallerDisplayName, strCallerEmail)
120:            End If
130:            objCallerEmailAndToData = Nothing
140:        End If
150:    End If
160:    Exit Sub
' Errors are reported under the click handler's name rather than ReplyWithKB.
err_handler:
170:    subGlobalErrorHandler(Err, Erl, "Search.cmdReplyWithAKB_Click", "")
    End Sub

    ''' <summary>
    ''' Reached both from the Edit button and from a double-click on a row.
    ''' </summary>
    Private Sub cmdEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        EditTicket()
    End Sub

    ''' <summary>
    ''' Passes the one selected ticket to subEditTicket. The ID comes from the row Tag and stays 0
    ''' when the Tag is not numeric, so a non-numeric Tag or an empty prefix code stops here. The
    ''' list found for the prefix is stored in the shared objSelectedConfigureList field before
    ''' subEditTicket runs.
    ''' </summary>
    Private Sub EditTicket()
10:     On Error GoTo err_handler
        ' Any mode other than Edit returns here, so a double-click in forward mode has no effect.
        If SearchMode <> enSearchMode.Edit Then
            Exit Sub
        End If
20:     If lvResult.SelectedItems.Count = 1 Then
30:         Dim selectedItem As ListViewItem = lvResult.SelectedItems(0)
40:         If Not selectedItem Is Nothing Then
50:             Dim lngTicket_ID As Integer = 0
60:             If IsNumeric(selectedItem.Tag) Then
70:                 lngTicket_ID = CInt(selectedItem.Tag)
80:             End If
90:             Dim strPrefixCode As String = GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)
100:            If strPrefixCode <> "" And lngTicket_ID > 0 Then
110:                objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
120:                If Not objSelectedConfigureList Is Nothing Then
                        ' Redemption is initialized just before the edit call, in the same order
                        ' ReplyWithKB uses before replying.
                        mOutlookCode.InitializeOutlookRedemptionAPI()
130:                    subEditTicket(lngTicket_ID, "")
140:                End If
150:            End If
160:        End If
170:    End If
180:    Exit Sub
' Errors are reported under the click handler's name.
err_handler:
190:    subGlobalErrorHandler(Err, Erl, "Search.cmdEdit_Click", "")
    End Sub

    ''' <summary>
    ''' Copies fetched fields into fixed columns: 0 subject, 2 assignee, 3 due date, 4 sender name,
    ''' 5 sender address, 6 category, 7 type, 9 time spent; columns 1 and 8 are never touched. A
    ''' missing key leaves a column's old text, except the due date, which is cleared when the key
    ''' is missing, blank or not a valid date. Assignee and sender name pass through
    ''' GetUsersFromSharePointFieldValue. Time spent that is empty or a lone double-quote becomes
    ''' "0.00"; anything else goes through GetValidDoubleValue.
    ''' </summary>
    Private Sub UpdateListItem(ByVal ReportItem As ListViewItem, ByVal objData As cDataEmpty)
1:      On Error GoTo err_handler
2:      With ReportItem
3:          If objData.dicList.ContainsKey("Subject") Then
4:              .SubItems(0).Text = objData.dicList("Subject")
5:          End If
6:          If objData.dicList.ContainsKey("AssignTo") Then
7:              .SubItems(2).Text = GetUsersFromSharePointFieldValue(objData.dicList("AssignTo"))
8:          End If
9:          If objData.dicList.ContainsKey("DueDate") Then
10:             Dim strDueDate As String = Trim(objData.dicList("DueDate"))
11:             If strDueDate <> "" Then
12:                 Dim dtDate As Date = GetCuluturedDate(strDueDate)
                    ' The parsed date is assigned to the text through implicit conversion, so it
                    ' appears in the current culture's date format.
                    If IsValidDate(dtDate) = True Then
13:                     .SubItems(3).Text = dtDate
                    Else
                        .SubItems(3).Text = ""
                    End If
14:             Else
15:                 .SubItems(3).Text = ""
16:             End If
17:         Else
18:             .SubItems(3).Text = ""
19:         End If
20:         If objData.dicList.ContainsKey("SenderName") Then
21:             .SubItems(4).Text = GetUsersFromSharePointFieldValue(objData.dicList("SenderName"))
22:         End If
23:         If objData.dicList.ContainsKey("SenderEmailAddress") Then
24:             .SubItems(5).Text = objData.dicList("SenderEmailAddress")
25:         End If
26:         If objData.dicList.ContainsKey("ProblemCategory") Then
27:             .SubItems(6).Text = objData.dicList("ProblemCategory")
28:         End If
29:         If objData.dicList.ContainsKey("ProblemType") Then
30:             .SubItems(7).Text = objData.dicList("ProblemType")
31:         End If
32:         If objData.dicList.ContainsKey("TimeSpent") Then
33:             Dim strTimeSpent As String = objData.dicList("TimeSpent")
34:             If strTimeSpent <> "" And Trim(strTimeSpent) <> """" Then
35:                 .SubItems(9).Text = GetValidDoubleValue(objData.dicList("TimeSpent"))
36:             Else
37:                 .SubItems(9).Text = "0.00"
38:             End If
39:         End If
40:     End With
41:     Exit Sub
' An error stops the update part-way, so earlier columns may already show new values while later
' ones keep the old.
err_handler:
42:     subGlobalErrorHandler(Err, Erl, "Search.UpdateListItem", "")
    End Sub


    ''' <summary>
    ''' Both single and bulk resolving go through MarkResolved.
    ''' </summary>
    Private Sub cmdResolved_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdResolved.Click
        MarkResolved()
    End Sub

    ''' <summary>
    ''' Bulk resolving needs both a nonzero intAllowHelpdeskActionOnMultipleTickets and more than
    ''' one selected row. Otherwise only an exactly-one selection is acted on, so several rows with
    ''' the setting off do nothing. In bulk mode each row goes through ResolveTicket without its
    ''' per-ticket dialog, and the buttons are refreshed once after the loop rather than per row.
    ''' </summary>
    Private Sub MarkResolved()
10:     On Error GoTo err_handler
20:     If objTeamSettings.intAllowHelpdeskActionOnMultipleTickets <> 0 And lvResult.SelectedItems.Count > 1 Then
            ' The confirmation text has "[COUNT]" replaced by the selection size, so three
            ' selected rows put "3" there; any answer but Yes cancels the whole batch.
            Dim dlgResult As MsgBoxResult
30:         dlgResult = MsgBox(Replace(LANG_CONFIRMATION_TICKETS_MARK_COMPLETE, "[COUNT]", CStr(lvResult.SelectedItems.Count)), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Team Issue Tracker Helper")
40:         If dlgResult = vbYes Then
50:             Dim lvwItems As ListView.SelectedListViewItemCollection = lvResult.SelectedItems
60:             Dim lvwItem As ListViewItem
70:             For Each lvwItem In lvwItems
80:                 If ResolveTicket(lvwItem, True) = True Then
90:                 End If
100:            Next
110:            lvResult_SelectedIndexChanged(Nothing, Nothing)
                lvwItems = Nothing
120:        End If
130:    Else
140:        If lvResult.SelectedItems.Count = 1 Then
                ' A single row gets the resolve dialog inside ResolveTicket.
                Dim selectedItem As ListViewItem
150:            selectedItem = lvResult.SelectedItems(0)
160:            ResolveTicket(selectedItem)
170:        End If
180:    End If
190:    Exit Sub
' Errors are reported under the click handler's name.
err_handler:
200:    subGlobalErrorHandler(Err, Erl, "Search.cmdResolved_Click", "")
    End Sub

    ''' <summary>
    ''' Resolves one row unless its serialized caller data already says resolved. Returns True only
    ''' when MarkSharePointTicketAsResolved succeeds; a cancelled dialog, an empty prefix, a
    ''' non-numeric ID, no matching list or an error all return False. In single mode frmMarkResolve
    ''' supplies whether to send the alert and whether to update comments only (the inverse of its
    ''' customize box), and the suppress-dialog flag is set. In bulk mode all three flags stay
    ''' False. After the dialog closes, On Error Resume Next stays in effect, so later errors are
    ''' skipped rather than sent to err_handler.
    ''' </summary>
    Private Function ResolveTicket(ByVal selectedItem As ListViewItem, Optional ByVal blnMultipleMode As Boolean = False) As Boolean
10:     On Error GoTo err_handler
20:     Dim blnSuccess As Boolean = False
30:     If Not selectedItem Is Nothing Then
50:         Dim objCallerEmailAndToData As CallerEmailAndToData = mMain.GetEmailAndToDataFromText(selectedItem.SubItems(1).Tag)
60:         If objCallerEmailAndToData.Resolved = False Then
70:             Dim lngSharePointTicket_ID As Integer = 0
80:             If IsNumeric(selectedItem.Tag) Then
90:                 lngSharePointTicket_ID = CInt(selectedItem.Tag)
100:            End If
110:            Dim strPrefixCode As String = GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)
120:            If strPrefixCode <> "" And lngSharePointTicket_ID > 0 Then
130:                objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
140:                If Not objSelectedConfigureList Is Nothing Then
150:                    Dim blnSendEmailResolved As Boolean
160:                    Dim blnResolvedUpdateCommentsOnly As Boolean
170:                    Dim blnSuppressDialog As Boolean = False
180:                    If blnMultipleMode = False Then
190:                        Dim frmR As New frmMarkResolve
200:                        frmR.Setup(lngSharePointTicket_ID, objSelectedConfigureList, False)
210:                        If frmR.ShowDialog = System.Windows.Forms.DialogResult.OK Then
220:                            blnSendEmailResolved = frmR.chkSendAlert.Checked
230:                            blnResolvedUpdateCommentsOnly = Not frmR.chkCustomizeAlert.Checked
240:                            blnSuppressDialog = True
250:                        Else
260:                            On Error Resume Next
270:                            frmR.Close()
280:                            Err.Clear()
290:                            Exit Function
300:                        End If
310:                        On Error Resume Next
320:                        frmR.Close()
330:                        Err.Clear()
340:                    End If
350:                    blnSuccess = mThreading.MarkSharePointTicketAsResolved(lngSharePointTicket_ID, True, blnSuppressDialog, blnSendEmailResolved, blnResolvedUpdateCommentsOnly)
360:                    If blnSuccess = True Then
370:                        objCallerEmailAndToData.Resolved = True
                            ' Writing the updated data back into the Tag makes the
                            ' already-resolved check at the top of this function see the new state
                            ' on later calls.
                            selectedItem.SubItems(1).Tag = objCallerEmailAndToData.ToText
                            ' The icon key, the keyed "Resolved" sub-item when the row has one,
                            ' and the background color all change, so the row looks resolved
                            ' without a new search. The open count then drops by one but never
                            ' below zero, the resolved count rises by one, and UpdateSearchResults
                            ' is called. In single mode the selection handler is also rerun to
                            ' swap resolve for reopen.
                            selectedItem.ImageKey = "resolved"
380:                        If selectedItem.SubItems.ContainsKey("Resolved") Then
                                selectedItem.SubItems.Item("Resolved").Text = "True"
390:                        End If
400:                        SetBackColor(selectedItem, ResolvedColor)
410:                        If intOpen > 0 Then intOpen = intOpen - 1
420:                        intResolved = intResolved + 1
430:                        UpdateSearchResults()
440:                        If blnMultipleMode = False Then
450:                            lvResult_SelectedIndexChanged(Nothing, Nothing)
460:                        End If
470:                    End If
480:                End If
490:            End If
500:        End If
510:        objCallerEmailAndToData = Nothing
520:    End If
530:    Return blnSuccess
' After reporting, control falls through to End Function, so the function returns False.
err_handler:
550:    subGlobalErrorHandler(Err, Erl, "Search.ResolveTicket", "")
    End Function

    ''' <summary>
    ''' Rejecting is handled by RejectTicket; its buttons are shown only when the reject workflow
    ''' setting is nonzero.
    ''' </summary>
    Private Sub cmdReject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReject.Click
        RejectTicket()
    End Sub

End Class
