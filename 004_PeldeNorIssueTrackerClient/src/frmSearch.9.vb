' Drives the toolbar, menu and ticket actions of a search form whose list view lvResult holds one
' row per ticket: the ticket ID sits in the row Tag, a prefix code ID string in the second
' column's text, and serialized caller and state data in that column's Tag. Selection changes go
' through lvResult_SelectedIndexChanged, which either shows a confirmation label in add-to-ticket
' mode or enables and relabels paired toolbar and menu buttons by selection count and ticket
' state. The action routines read the selected rows and look up the configured list for the prefix
' code before calling shared helpers. Resolving a ticket updates its row in place, and the resolve
' and reject routines then call the selection handler again so the buttons match the new state.
' Most routines send errors to a global handler with a name string and the failing line label from
' Erl.
Imports PeldeNor.IssueTrackerHelper

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns whatever text the cboOperators combo box currently shows, selected or typed; if
    ''' reading it fails, the error is reported and the function returns its default, Nothing.
    ''' </summary>
    Public Function GetOperatorSymbol() As String
10:     On Error GoTo ErrorHandler

30:     GetOperatorSymbol = cboOperators.Text

' Normal flow leaves here before reaching the handler label; without the Exit, the error handler
' would also run on every successful call.
ExitHere:
        Exit Function
' The handler passes Erl, the numeric label of the failing statement, so the numbered labels in
' these routines must stay in place when lines are edited.
ErrorHandler:
180:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "Addin.GetOperatorSymbol", "")
    End Function

    ''' <summary>
    ''' Counts selected rows by walking every item and testing Selected, rather than reading
    ''' SelectedItems.Count. An empty list returns 0; for example, five rows with the second and
    ''' fourth selected return 2.
    ''' </summary>
    Private Function TotalSelectedItems() As Long
10:     On Error GoTo ErrorHandler

20:     Dim lngCount As Long
30:     Dim itm As ListViewItem
40:     If lvResult.Items.Count > 0 Then
50:         For Each itm In lvResult.Items
60:             If itm.Selected = True Then
70:                 lngCount = lngCount + 1
80:             End If
90:         Next
100:    End If
110:    TotalSelectedItems = lngCount
120:

ExitHere:
        Exit Function
ErrorHandler:
130:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.TotalSelectedItems", "")
    End Function

    ''' <summary>
    ''' Sets Selected, not Checked, on every row to the given value. Each change of Selected can
    ''' raise SelectedIndexChanged on lvResult, so the toolbar may be recomputed while the loop
    ''' runs.
    ''' </summary>
    Private Sub CheckAllItems(ByVal blnCheck As Boolean)
10:     On Error GoTo ErrorHandler

20:     Dim itm As ListViewItem
30:     If lvResult.Items.Count > 0 Then
40:         For Each itm In lvResult.Items
50:             itm.Selected = blnCheck
60:         Next
70:     End If

ExitHere:
80:     Exit Sub
ErrorHandler:
90:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.CheckAllItems", "")
    End Sub

    ''' <summary>
    ''' Returns each toolbar button and its M-suffixed menu twin to default labels without ticket
    ''' numbers, disables them, and hides the reject pair and its separator. The visibility of the
    ''' resolve and reopen buttons and the open-in-browser text are left unchanged. On Error Resume
    ''' Next lets one failing control not stop the others, and the final Err.Clear keeps that error
    ''' from reaching the caller.
    ''' </summary>
    Private Sub ResetToolbar()
10:     On Error Resume Next

20:     cmdEdit.Text = LANG_EDIT
        ' Every toolbar control has an M-suffixed twin that gets the same text and state, so a new
        ' button needs both lines to keep the pair in step.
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
        cmdRejectM.Visible = False

170:    sepRejected.Visible = False

180:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Called right after ResetToolbar when several rows are selected. It enables and shows only
    ''' the actions applied to many tickets: resolve, reopen, delete, print and export. Reject is
    ''' added when intAllowRejectWorkflow is nonzero. Edit, reply, forward and open-in-browser stay
    ''' disabled from the reset, and the labels carry no ticket number.
    ''' </summary>
    Private Sub MultipleItemsButtons()
10:     On Error Resume Next

20:     cmdResolved.Enabled = True
30:     cmdResolved.Visible = True
40:     sepResolved.Visible = True
50:     cmdResolvedM.Enabled = True
60:     cmdResolvedM.Visible = True
70:     If objTeamSettings.intAllowRejectWorkflow Then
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
    ''' Sorting is delegated to lvwBooks_ColumnClick, which receives the list, the form's
    ''' m_SortingColumn field and the clicked column index.
    ''' </summary>
    Private Sub lvResult_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvResult.ColumnClick
        lvwBooks_ColumnClick(lvResult, m_SortingColumn, e.Column)
    End Sub

    ''' <summary>
    ''' Double-clicking a row takes the same path as the edit button, so it does nothing outside
    ''' Search mode or without exactly one selected row.
    ''' </summary>
    Private Sub lvResult_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvResult.DoubleClick
        EditTicketInit()
    End Sub

    ''' <summary>
    ''' In add-to-ticket mode this only sets lblOutcome, and it does so only when exactly one row is
    ''' selected. Otherwise several rows get a reset followed by the multi-ticket set, and no rows
    ''' get a reset. One row enables the single-ticket actions only if the second column yields a
    ''' prefix code, a configured list exists for it and GetKeyName returns a non-empty key, which
    ''' is stored in tb.Tag. If any of these lookups fails, the buttons keep their previous state.
    ''' Reject is shown only with the reject workflow on and a "Rejected" mapping in the list.
    ''' </summary>
    Private Sub lvResult_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvResult.SelectedIndexChanged
10:     On Error GoTo ErrorHandler

20:     If SearchMode = enSearchMode.AddToTicket Then
30:         lblOutcome.Text = ""

40:         If lvResult.SelectedItems Is Nothing Then Exit Sub

50:         If lvResult.SelectedItems.Count > 0 Then
60:             If lvResult.SelectedItems.Count = 1 Then
70:                 Dim itxselected As ListViewItem = lvResult.SelectedItems.Item(0)

80:                 If itxselected IsNot Nothing Then
90:                     lblOutcome.Text = Replace(LANG_TICKET_SELECTED_CONTINUE, "[ID]", itxselected.Tag)
100:                End If
110:            End If
120:        End If

        Else
140:        'regular mode
150:        If lvResult.SelectedItems.Count > 1 Then
160:            ResetToolbar()
170:            MultipleItemsButtons()
180:        ElseIf lvResult.SelectedItems.Count = 1 Then
190:            Dim itxselected As ListViewItem = lvResult.SelectedItems.Item(0)
200:            If itxselected IsNot Nothing Then
210:                Dim strTicketID As String = itxselected.Tag
220:                Dim strPrefixCodeID As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(itxselected.SubItems(1).Text)
230:                Dim blnTicketResolved As Boolean = False
240:                Dim blnTicketRejected As Boolean = False
250:                If Not strPrefixCodeID = "" Then
260:                    Dim objConfiguredList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCodeID)
270:                    If objConfiguredList IsNot Nothing Then
280:                        Dim strKey As String = GetKeyName(objConfiguredList.ListSiteURL, objConfiguredList.ListName)
290:                        If Not strKey = "" Then
300:                            cmdReject.Enabled = True
310:                            cmdReject.Visible = False
320:                            sepRejected.Visible = False
330:                            cmdReopen.Enabled = True
340:                            cmdOpenInBrowser.Enabled = True
350:                            cmdResolved.Enabled = True
360:                            cmdReopen.Enabled = True
370:                            cmdReply.Enabled = True
380:                            cmdForward.Enabled = True
390:                            cmdReplyWithAKB.Enabled = True
400:                            cmdDelete.Enabled = True
410:                            cmdEdit.Enabled = True
420:                            cmdExport.Enabled = True
430:                            cmdPrint.Enabled = True
440:                            cmdOpenInBrowser.Text = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER, "[TICKET_ID]", strTicketID)
450:                            cmdEdit.Text = LANG_COMMENT_EDIT & strTicketID
460:                            cmdRejectM.Enabled = True
470:                            cmdRejectM.Visible = False
480:                            cmdReopenM.Enabled = True
490:                            cmdOpenInBrowserM.Enabled = True
500:                            cmdResolvedM.Enabled = True
510:                            cmdReopenM.Enabled = True
520:                            cmdReplyM.Enabled = True
530:                            cmdForwardM.Enabled = True
540:                            cmdReplyWithAKBM.Enabled = True
550:                            cmdDeleteM.Enabled = True
560:                            cmdEditM.Enabled = True
570:                            cmdExportM.Enabled = True
580:                            cmdPrintM.Enabled = True
590:                            cmdOpenInBrowserM.Text = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER, "[TICKET_ID]", strTicketID)
600:                            cmdEditM.Text = LANG_COMMENT_EDIT & strTicketID
610:                            tb.Tag = strKey
620:                            blnTicketResolved = IsSelectedTicketResolved(itxselected)
630:                            If blnTicketResolved = False Then
640:                                cmdResolved.Visible = True
650:                                sepResolved.Visible = True
660:                                cmdResolved.Text = LANG_MARK_RESOLVED & " #" & strTicketID
670:                                cmdReopen.Visible = False
680:                                sepReOpen.Visible = False
690:                                cmdResolvedM.Visible = True
700:                                cmdResolvedM.Text = LANG_MARK_RESOLVED & " #" & strTicketID
710:                                cmdReopenM.Visible = False
720:                            Else
730:                                cmdResolved.Visible = False
740:                                sepResolved.Visible = False
750:                                cmdReopen.Visible = True
760:                                sepReOpen.Visible = True
770:                                cmdReopen.Text = LANG_REOPEN & " #" & strTicketID
780:                                cmdResolvedM.Visible = False
790:                                cmdReopenM.Visible = True
800:                                cmdReopenM.Text = LANG_REOPEN & " #" & strTicketID
810:                            End If
820:                            If objTeamSettings.intAllowRejectWorkflow Then
830:                                If objConfiguredList.Mappings.dicList.ContainsKey("Rejected") Then
840:                                    blnTicketRejected = IsSelectedTicketRejected(itxselected)
850:                                    If blnTicketRejected = False Then
860:                                        cmdReject.Visible = True
870:                                        sepRejected.Visible = True
880:                                        cmdReject.Text = LANG_MARK_REJECTED & " #" & strTicketID
890:                                        cmdRejectM.Visible = True
900:                                        cmdRejectM.Text = LANG_MARK_REJECTED & " #" & strTicketID
910:                                    Else
920:                                        cmdReject.Visible = False
930:                                        sepRejected.Visible = False
940:                                        cmdRejectM.Visible = False
950:                                    End If
960:                                End If
970:                            End If
980:                        End If
990:                    End If
1000:               End If
1010:           End If
1020:       Else
1030:           ResetToolbar()
1040:       End If
        End If

' For a single unresolved row tagged 42, the resolve buttons read LANG_MARK_RESOLVED followed by "
' #42" and reopen is hidden; a resolved row gets the reverse with LANG_REOPEN. Action routines
' call this handler with Nothing for both arguments, which works because neither argument is read.
ExitHere:
1070:   Exit Sub
ErrorHandler:
1080:   modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.lvResult_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Both the toolbar button and any other caller use ReplyWithKB, so the reply logic lives in
    ''' one place.
    ''' </summary>
    Private Sub cmdReplyWithAKB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReplyWithAKB.Click
        ReplyWithKB()
    End Sub

    ''' <summary>
    ''' Acts only on exactly one selected row. It parses the second column's Tag into
    ''' CallerEmailAndToData and builds the subject from the first column text followed by the
    ''' second column text in brackets; for example, "Printer down" and "X" give "Printer down [X]".
    ''' The reply runs only when the parsed caller email is non-empty, and
    ''' InitializeOutlookRedemptionAPI is called first because the reply helper is invoked directly
    ''' after it.
    ''' </summary>
    Private Sub ReplyWithKB()
10:     On Error GoTo ErrorHandler

20:     If lvResult.SelectedItems.Count = 1 Then
30:         Dim itmList As ListViewItem = lvResult.SelectedItems.Item(0)
40:         If itmList IsNot Nothing Then

50:             Dim objEmaiLAndToDataFromText As CallerEmailAndToData

60:             objEmaiLAndToDataFromText = GetEmailAndToDataFromText(itmList.SubItems(1).Tag)

70:             Dim strSubject As String = itmList.SubItems(0).Text & " [" & itmList.SubItems(1).Text & "]"
80:             Dim strSenderEmail As String = objEmaiLAndToDataFromText.FieldCallerEmail

90:             If strSenderEmail <> "" Then
100:                InitializeOutlookRedemptionAPI()
110:                ReplyEmailWithKB_FromSearchDialog(strSubject, strSenderEmail, objEmaiLAndToDataFromText.CallerName)
120:            End If

130:            objEmaiLAndToDataFromText = Nothing

140:        End If
150:    End If

ExitHere:
160:    Exit Sub
ErrorHandler:
170:    pb.Visible = False
180:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.cmdReplyWithAKB_Click", "")
    End Sub

    ''' <summary>
    ''' Opens a ticket only in Search mode, with exactly one selected row and a numeric row Tag; for
    ''' example, a Tag of "42" calls ActionMode with eOpenTicket and 42. A non-numeric Tag does
    ''' nothing. The name string given to the error handler is "Search.cmdEdit_Click".
    ''' </summary>
    Private Sub EditTicketInit()
10:     On Error GoTo ErrorHandler

20:     If SearchMode <> enSearchMode.Search Then Exit Sub
30:     If lvResult.SelectedItems.Count = 1 Then
40:         Dim itmList As ListViewItem = lvResult.SelectedItems.Item(0)
50:         If itmList IsNot Nothing Then
60:             Dim intTicketId As Integer = 0
70:             If IsNumeric(itmList.Tag) Then
80:                 intTicketId = itmList.Tag
90:                 ActionMode(enticketActionMode.eOpenTicket, intTicketId)
100:            End If
110:        End If
            itmList = Nothing
120:    End If

ExitHere:
130:    Exit Sub
ErrorHandler:
140:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.cmdEdit_Click", "")
    End Sub
    ''' <summary>
    ''' The edit button shares EditTicketInit with the double-click handler, so both open tickets
    ''' through ActionMode.
    ''' </summary>
    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        EditTicketInit()
    End Sub

    ''' <summary>
    ''' Runs only in Search mode with exactly one selected row. It requires a ticket ID above zero
    ''' and a non-empty prefix code. It then stores the matching configured list in the shared
    ''' objSelectedConfigureList field and initializes the mail API before calling subEditTicket
    ''' with the ID.
    ''' </summary>
    Private Sub EditTicket()
10:     On Error GoTo ErrorHandler
        'only for normal mode
20:     If SearchMode <> enSearchMode.Search Then Exit Sub

40:     If lvResult.SelectedItems.Count = 1 Then
50:         Dim itmList As ListViewItem = lvResult.SelectedItems.Item(0)

60:         If itmList IsNot Nothing Then
70:             Dim intTicketId As Integer = 0
80:             If IsNumeric(itmList.Tag) Then
90:                 intTicketId = itmList.Tag
100:            End If

110:            Dim strPrefixCodeID As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(itmList.SubItems(1).Text)
120:            If Not strPrefixCodeID = "" And intTicketId > 0 Then
130:                objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCodeID)
140:                If objSelectedConfigureList IsNot Nothing Then
150:                    InitializeOutlookRedemptionAPI()
160:                    subEditTicket(intTicketId, "")
170:                End If
180:            End If
190:        End If
200:    End If

ExitHere:
220:    Exit Sub
ErrorHandler:
240:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.EditTicket", "")
    End Sub

    Private Sub cmdResolved_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResolved.Click
        MarkResolved()
    End Sub

    ''' <summary>
    ''' The batch path runs only when intAllowHelpdeskActionOnMultipleTickets is nonzero and more
    ''' than one row is selected; after a Yes on the confirmation showing the count, each row is
    ''' resolved in multiple mode. That mode skips the per-ticket dialog and refresh, so the toolbar
    ''' is refreshed once after the loop. With the setting off and several rows selected, neither
    ''' branch runs.
    ''' </summary>
    Private Sub MarkResolved()
10:     On Error GoTo ErrorHandler

        ' The progress bar stays visible for the whole action and is hidden both on the normal
        ' exit and in the error handler.
        pb.Visible = True

20:     If objTeamSettings.intAllowHelpdeskActionOnMultipleTickets And lvResult.SelectedItems.Count > 1 Then
30:         If MsgBox(Replace(LANG_CONFIRMATION_TICKETS_MARK_COMPLETE, "[COUNT]", lvResult.SelectedItems.Count), vbYesNo + vbQuestion, "PeldeNor Issue Tracker Helper") = vbYes Then
50:             Dim itmListSelectedItems As ListView.SelectedListViewItemCollection = lvResult.SelectedItems
70:             For Each selectedItem As ListViewItem In itmListSelectedItems
80:                 If ResolveTicket(selectedItem, True) Then
90:                 End If
100:            Next
110:            lvResult_SelectedIndexChanged(Nothing, Nothing)
                itmListSelectedItems = Nothing
120:        End If
130:    ElseIf lvResult.SelectedItems.Count = 1 Then
150:        Dim itmList As ListViewItem = lvResult.SelectedItems.Item(0)
160:        ResolveTicket(itmList)
180:    End If

        ' Reached after either branch, including a declined confirmation, so the progress bar
        ' never stays shown on a normal return.
        pb.Visible = False
ExitHere:
190:    Exit Sub
ErrorHandler:
        ' An error jumps past the normal hide, so the progress bar is hidden again here before
        ' reporting.
        pb.Visible = False
200:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.cmdResolved_Click", "")
    End Sub


    ''' <summary>
    ''' Returns True only when MarkSharePointTicketAsResolved succeeds. Rows whose parsed data is
    ''' already Resolved, with a non-numeric or zero ID, or with no matching configured list are
    ''' skipped and return False. In single mode, with intPromptToCustomizeAlertOnTicketClosure set,
    ''' frmMarkResolve asks first. Cancel returns False, send-alert follows its checkbox, and the
    ''' cache is cleared only when customize-alert is unchecked. Without the dialog, no alert is
    ''' sent and the cache is cleared. On success the row's Tag, image, Resolved cell and color are
    ''' updated, and intOpen drops (never below zero) while intResolved rises, for example 3 and 1
    ''' become 2 and 2.
    ''' </summary>
    Private Function ResolveTicket(ByVal selectedItem As ListViewItem, Optional ByVal blnMultipleMode As Boolean = False) As Boolean
10:     On Error GoTo ErrorHandler
20:     Dim blnOK As Boolean = False

30:     If selectedItem IsNot Nothing Then
40:         Dim objEmaiLAndToDataFromText As CallerEmailAndToData
50:         objEmaiLAndToDataFromText = GetEmailAndToDataFromText(selectedItem.SubItems(1).Tag)

60:         If objEmaiLAndToDataFromText.Resolved = False Then
70:             Dim intTicketID As Integer = 0
80:             If IsNumeric(selectedItem.Tag) Then
90:                 intTicketID = selectedItem.Tag
100:            End If
110:            Dim strPrefixCodeID = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)
120:            If Not strPrefixCodeID = "" And intTicketID > 0 Then
130:                objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCodeID)

140:                If objSelectedConfigureList IsNot Nothing Then
150:                    Dim blnClearCache As Boolean = True
160:                    Dim blnSendAlert As Boolean
170:                    Dim blnCustomizeAlertPerformed As Boolean = False
180:                    If blnMultipleMode = False And objTeamSettings.intPromptToCustomizeAlertOnTicketClosure Then
190:                        Dim frm = New PeldeNor.IssueTrackerHelper.frmMarkResolve
200:                        frm.Setup(intTicketID, objSelectedConfigureList, False)
210:                        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
220:                            blnSendAlert = frm.chkSendAlert.Checked
230:                            blnClearCache = frm.chkCustomizeAlert.Checked = False
240:                            blnCustomizeAlertPerformed = True
250:                        Else
260:                            On Error Resume Next
270:                            frm.Close()
280:                            Err.Clear()
290:                            Exit Function
300:                        End If
310:                        On Error Resume Next
320:                        frm.Close()
330:                        Err.Clear()
340:                    End If
350:                    blnOK = MarkSharePointTicketAsResolved(intTicketID, True, blnCustomizeAlertPerformed, blnSendAlert, blnClearCache)

360:                    If blnOK Then
370:                        objEmaiLAndToDataFromText.Resolved = True
391:                        selectedItem.SubItems(1).Tag = objEmaiLAndToDataFromText.ToText
392:                        selectedItem.ImageKey = "resolved"
400:                        If selectedItem.SubItems.ContainsKey("Resolved") = True Then selectedItem.SubItems.Item("Resolved").Text = "True"
420:                        SetBackColor(selectedItem, ResolvedColor)
430:                        If intOpen > 0 Then intOpen = intOpen - 1
440:                        intResolved = intResolved + 1
450:                        UpdateSearchResults()
460:                        If blnMultipleMode = False Then
470:                            lvResult_SelectedIndexChanged(Nothing, Nothing)
480:                        End If
490:                    End If
500:                End If
510:            End If
520:        End If
530:        objEmaiLAndToDataFromText = Nothing
540:    End If

' Every normal path ends here returning blnOK; when the handler runs instead, the function ends
' without a Return and yields False.
ExitHere:
550:    Return blnOK
560:    Exit Function
ErrorHandler:
570:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.ResolveTicket", "")
    End Function

    ''' <summary>
    ''' The reject button routes to the parameterless RejectTicket, which picks the batch or single
    ''' path.
    ''' </summary>
    Private Sub cmdReject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReject.Click
        RejectTicket()
    End Sub

    ''' <summary>
    ''' Mirrors MarkResolved. The batch path needs intAllowHelpdeskActionOnMultipleTickets nonzero,
    ''' more than one selected row and a Yes on LANG_CONFIRMATION_TICKETS_REJECT with the count. It
    ''' then calls the two-argument RejectTicket for each row in multiple mode and refreshes the
    ''' toolbar once. A single row is passed with multiple mode False.
    ''' </summary>
    Private Sub RejectTicket()
10:     On Error GoTo ErrorHandler

        pb.Visible = True

20:     If objTeamSettings.intAllowHelpdeskActionOnMultipleTickets And lvResult.SelectedItems.Count > 1 Then
30:         If MsgBox(Replace(LANG_CONFIRMATION_TICKETS_REJECT, "[COUNT]", lvResult.SelectedItems.Count), vbYesNo + vbQuestion, "PeldeNor Issue Tracker Helper") = vbYes Then
50:             Dim itmListSelectedItems As ListView.SelectedListViewItemCollection = lvResult.SelectedItems
70:             For Each selectedItem As ListViewItem In itmListSelectedItems
80:                 If RejectTicket(selectedItem, True) Then
90:                 End If
100:            Next
110:            lvResult_SelectedIndexChanged(Nothing, Nothing)
                itmListSelectedItems = Nothing
120:        End If
130:    ElseIf lvResult.SelectedItems.Count = 1 Then
150:        Dim itmList As ListViewItem = lvResult.SelectedItems.Item(0)
160:        RejectTicket(itmList, False)
180:    End If

        ' Hidden after either branch, including a declined confirmation.
        pb.Visible = False
ExitHere:
190:    Exit Sub
ErrorHandler:
        ' An error skips the normal hide above, so the progress bar is hidden here before the
        ' error is reported.
        pb.Visible = False
200:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.cmdReject_Click", "")
    End Sub

End Class
