' Toolbar actions of the search results form act on tickets selected in lvResult: reject, reopen,
' delete, open in a browser and reply by e-mail. Most actions pair a dispatcher with a per-row
' worker. The dispatcher either confirms once and loops over a multi-selection, when
' objTeamSettings allows multi-ticket actions, or handles exactly one selected row. Rows carry
' their data in three places: the row Tag holds the numeric ticket ID, the second column's Text
' yields the prefix code that selects the configured list into the shared objSelectedConfigureList
' field, and the second column's Tag holds serialized caller data whose flags are written back
' after a change. Workers adjust the shared intOpen, intResolved and intTotalTicketsFound
' counters, call UpdateSearchResults, and refresh the toolbar only in single mode. Errors go to
' subGlobalErrorHandler with the Erl value and a routine label.
Imports PeldeNor.TeamIssueTrackerHelper
Imports Microsoft.Office.Interop

Partial Public Class frmSearch
    Inherits Form

#Region "Actions"

    ''' <summary>
    ''' The bulk path runs only when multi-ticket actions are enabled and more than one row is
    ''' selected. Otherwise only a single selection is acted on, so with the setting at zero and
    ''' three rows selected nothing happens. In bulk mode each row is processed with blnMultipleMode
    ''' True, which skips the per-ticket dialog and per-row refresh, and the toolbar is refreshed
    ''' once after the loop.
    ''' </summary>
    Private Sub RejectTicket()
10:         On Error GoTo L0
        'Reject Ticket[Checks weather the SelectItemCount of the Relevent Listview is more than 1 or not] Set the MultipleTicketAction to true
20:         If objTeamSettings.intAllowHelpdeskActionOnMultipleTickets <> 0 And lvResult.SelectedItems.Count > 1 Then
            ' The confirmation text gets the selection size in place of [COUNT], so four selected
            ' rows put 4 into the message.
            Dim intMsgBoxResult As MsgBoxResult
30:             intMsgBoxResult = MsgBox(Replace(LANG_CONFIRMATION_TICKETS_REJECT, "[COUNT]", lvResult.SelectedItems.Count), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Team Issue Tracker Helper")
40:             If intMsgBoxResult = MsgBoxResult.Yes Then
50:                 Dim hitems As System.Windows.Forms.ListView.SelectedListViewItemCollection =
                    lvResult.SelectedItems
70:                 For Each hitem As ListViewItem In hitems
80:                     If RejectTicket(hitem, True) = True Then

90:                     End If
100:                Next
110:                Call lvResult_SelectedIndexChanged(Nothing, Nothing)
                hitems = Nothing
120:            End If
130:        Else
140:            If lvResult.SelectedItems.Count = 1 Then
150:                Dim hitem As ListViewItem = lvResult.SelectedItems(0)
160:                Call RejectTicket(hitem)
170:            End If
180:        End If
190:        Exit Sub
L0:
200:        Call subGlobalErrorHandler(Err, Erl, "Search.cmdReject_Click", "")
    End Sub

    ''' <summary>
    ''' Returns True only when the remote reject call succeeds. Already-rejected rows, rows without
    ''' a positive numeric ID or prefix code, and prefixes with no configured list all return False
    ''' with the row untouched. In single mode frmMarkResolve asks about sending and customizing an
    ''' alert, and cancelling exits with False. In bulk mode no dialog is shown, so startUserAction,
    ''' blnSendEmail and blnAskCustomization stay False. After the single-mode dialog, On Error
    ''' Resume Next stays in effect, so later failures in that call are skipped instead of reaching
    ''' L2.
    ''' </summary>
    Private Function RejectTicket(selectedItem As ListViewItem, Optional blnMultipleMode As Boolean = False) As Boolean
10:         On Error GoTo L2
20:         Dim result As Boolean = False
30:         If Not selectedItem Is Nothing Then
40:             Dim objCallerEmailAndToData As CallerEmailAndToData
50:             objCallerEmailAndToData = GetEmailAndToDataFromText(selectedItem.SubItems(1).Tag)
60:             If objCallerEmailAndToData.Rejected = False Then
70:                 Dim intID As Integer = 0
80:                 If IsNumeric(selectedItem.Tag) Then
90:                     intID = CInt(selectedItem.Tag)
100:                End If
110:                Dim strPrefixCode As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)
120:                If strPrefixCode <> "" And intID > 0 Then
130:                    objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
140:                    If Not objSelectedConfigureList Is Nothing Then
                        'Mark Ticket As Rejected and redirect
150:                        Dim blnSendEmail, blnAskCustomization As Boolean
160:                        Dim startUserAction As Boolean
170:                        startUserAction = False
180:                        If blnMultipleMode = False Then
190:                            Dim frmMarkResolve As New frmMarkResolve
200:                            frmMarkResolve.Setup(intID, objSelectedConfigureList, True)
210:                            If frmMarkResolve.ShowDialog = Windows.Forms.DialogResult.OK Then
                                'Determining user action
220:                                blnSendEmail = frmMarkResolve.chkSendAlert.Checked
230:                                blnAskCustomization = Not frmMarkResolve.chkCustomizeAlert.Checked
240:                                startUserAction = True
250:                            Else
260:                                On Error Resume Next
270:                                frmMarkResolve.Close()
280:                                Err.Clear()
290:                                Exit Function
300:                            End If
310:                            On Error Resume Next
320:                            frmMarkResolve.Close()
330:                            Err.Clear()
340:                        End If
                        'Mark Ticket As Rejected
350:                        result = mThreading.MarkSharePointTicketAsRejected(intID, True, startUserAction, blnSendEmail, blnAskCustomization)
360:                        If result = True Then
370:                            objCallerEmailAndToData.Rejected = True
                            ' Writing the flag back into the serialized data makes a second reject
                            ' on this row stop at the Rejected check above.
                            selectedItem.SubItems(1).Tag = objCallerEmailAndToData.ToText
                            selectedItem.ImageKey = "rejected"
380:                            If selectedItem.SubItems.ContainsKey("Rejected") Then
                                ' Column keys are optional; rows built without a Rejected or
                                ' ProblemStatus column skip these updates.
                                selectedItem.SubItems("Rejected").Text = "True"
390:                                If objTeamSettings.strStatusForRejectedTicket <> "" Then
400:                                    If selectedItem.SubItems.ContainsKey("ProblemStatus") Then
                                        ' The status text comes from team settings only when that
                                        ' setting is non-empty; an empty setting leaves the shown
                                        ' status as it was.
                                        selectedItem.SubItems("ProblemStatus").Text = objTeamSettings.strStatusForRejectedTicket
410:                                    End If
420:                                End If
430:                            End If
440:                            SetBackColor(selectedItem, RejectedColor)
450:                            Call UpdateSearchResults()
460:                            If blnMultipleMode = False Then
470:                                Call lvResult_SelectedIndexChanged(Nothing, Nothing)
480:                            End If
490:                        End If
500:                    End If
510:                End If
520:            End If
530:            objCallerEmailAndToData = Nothing
540:        End If
550:        Return result
560:        Exit Function
' The handler path never reaches Return, so the caller gets the default False.
L2:
570:        Call subGlobalErrorHandler(Err, Erl, "Search.RejectTicket", "")
    End Function

    Private Sub cmdReopen_Click(sender As Object, e As EventArgs) Handles cmdReopen.Click
        Call ReopenTicket()
    End Sub

    ''' <summary>
    ''' Same dispatch rule as rejecting: bulk confirmation only when the setting is non-zero and
    ''' several rows are selected, otherwise exactly one selected row or nothing.
    ''' </summary>
    Private Sub ReopenTicket()
10:         On Error GoTo L0
        'Reopen Ticket[Checks weather the SelectItemCount of the Relevent Listview is more than 1 or not] Set the MultipleTicketAction to true
20:         If objTeamSettings.intAllowHelpdeskActionOnMultipleTickets <> 0 And lvResult.SelectedItems.Count > 1 Then
            Dim intMsgBoxResult As MsgBoxResult
30:             intMsgBoxResult = MsgBox(Replace(LANG_CONFIRMATION_TICKETS_REOPEN, "[COUNT]", lvResult.SelectedItems.Count), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Team Issue Tracker Helper")
40:             If intMsgBoxResult = MsgBoxResult.Yes Then
50:                 Dim hitems As System.Windows.Forms.ListView.SelectedListViewItemCollection =
                    lvResult.SelectedItems
70:                 For Each hitem As ListViewItem In hitems
80:                     If ReopenTicket(hitem, True) = True Then

90:                     End If
100:                Next
110:                Call lvResult_SelectedIndexChanged(Nothing, Nothing)
                hitems = Nothing
120:            End If
130:        Else
140:            If lvResult.SelectedItems.Count = 1 Then
150:                Dim hitem As ListViewItem = lvResult.SelectedItems(0)
160:                Call ReopenTicket(hitem)
170:            End If
180:        End If
190:        Exit Sub
L0:
200:        Call subGlobalErrorHandler(Err, Erl, "Search.cmdReopen_Click", "")

    End Sub

    ''' <summary>
    ''' Acts only on rows whose serialized data is marked Resolved; other rows return False
    ''' unchanged. No dialog is shown in either mode, and the remote call uses fixed arguments.
    ''' Counters move by one ticket: intOpen 5 and intResolved 2 become 6 and 1, and an intResolved
    ''' already at 0 stays 0.
    ''' </summary>
    Private Function ReopenTicket(selectedItem As ListViewItem, Optional blnMultipleMode As Boolean = False) As Boolean
10:         On Error GoTo L0
20:         Dim result As Boolean = False
30:         If Not selectedItem Is Nothing Then
40:             Dim objCallerEmailAndToData As CallerEmailAndToData
50:             objCallerEmailAndToData = GetEmailAndToDataFromText(selectedItem.SubItems(1).Tag)
60:             If objCallerEmailAndToData.Resolved = True Then
70:                 Dim intID As Integer = 0
80:                 If IsNumeric(selectedItem.Tag) Then
90:                     intID = CInt(selectedItem.Tag)
100:                End If
110:                Dim strPrefixCode As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)
120:                If strPrefixCode <> "" And intID > 0 Then
130:                    objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
140:                    If Not objSelectedConfigureList Is Nothing Then
                        'Mark the ticket as Open
150:                        result = mThreading.MarkSharePointTicketAsResolved(intID, False, False, False, True)
160:                        If result = True Then
170:                            objCallerEmailAndToData.Resolved = False
                            ' Clearing the Resolved flag in the serialized data makes a repeat
                            ' reopen fail the Resolved check.
                            selectedItem.SubItems(1).Tag = objCallerEmailAndToData.ToText
                            selectedItem.ImageKey = "open"
180:                            If selectedItem.SubItems.ContainsKey("Resolved") Then
                                ' DeleteTicktItem later reads this column text to decide which
                                ' counter to decrement.
                                selectedItem.SubItems("Resolved").Text = "False"
190:                            End If
200:                            SetBackColor(selectedItem, NormalColor)
                            'Update the ticket counts on the results view
210:                            intOpen = intOpen + 1
220:                            If intResolved > 0 Then intResolved = intResolved - 1
230:                            Call UpdateSearchResults()
240:                            If blnMultipleMode = False Then
250:                                Call lvResult_SelectedIndexChanged(Nothing, Nothing)
260:                            End If
270:                        End If
280:                    End If
290:                End If
300:            End If
310:            objCallerEmailAndToData = Nothing
320:        End If
330:        Return result
340:        Exit Function
' An error skips Return, leaving the default False.
L0:
350:        Call subGlobalErrorHandler(Err, Erl, "Search.ReOpenTicket", "")
    End Function

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        Call DeleteTicket()
    End Sub

    ''' <summary>
    ''' Bulk deletion asks once for the whole selection, then deletes each row without a per-ticket
    ''' prompt. No toolbar refresh follows this loop.
    ''' </summary>
    Private Sub DeleteTicket()
10:         On Error GoTo L0
        'Delete Ticket[Checks weather the SelectItemCount of the Relevent Listview is more than 1 or not] Set the MultipleTicketAction to true
20:         If objTeamSettings.intAllowHelpdeskActionOnMultipleTickets <> 0 And lvResult.SelectedItems.Count > 1 Then
            Dim intMsgBoxResult As MsgBoxResult
30:             intMsgBoxResult = MsgBox(Replace(LANG_CONFIRMATION_TICKETS_DELETE, "[COUNT]", lvResult.SelectedItems.Count), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Team Issue Tracker Helper")
40:             If intMsgBoxResult = MsgBoxResult.Yes Then
50:                 Dim hitems As System.Windows.Forms.ListView.SelectedListViewItemCollection =
                    lvResult.SelectedItems
70:                 For Each hitem As ListViewItem In hitems
80:                     If DeleteTicktItem(hitem, True) = True Then

100:                    End If
110:                Next
                hitems = Nothing
120:            End If
130:        Else
140:            If lvResult.SelectedItems.Count = 1 Then
150:                Dim hitem As ListViewItem = lvResult.SelectedItems(0)
160:                Call DeleteTicktItem(hitem)
170:            End If
180:        End If
190:        Exit Sub
L0:
200:        Call subGlobalErrorHandler(Err, Erl, "Search.cmdDelete_Click", "")

    End Sub

    ''' <summary>
    ''' Deletes the ticket, with the DeleteAttachments mode, and removes its row, returning True
    ''' only on a successful remote delete. In single mode the user confirms a message naming the
    ''' list path and ticket ID; bulk mode takes the answer as Yes because the dispatcher already
    ''' asked. Before removal the total drops by one, never below 0, and the Resolved column text
    ''' decides whether intResolved or intOpen drops. A row without that column lowers only the
    ''' total.
    ''' </summary>
    Private Function DeleteTicktItem(selectedItem As ListViewItem, Optional blnMultipleMode As Boolean = False) As Boolean
10:         On Error GoTo L0
20:         Dim result As Boolean = False
30:         If Not selectedItem Is Nothing Then
40:             Dim intID As Integer = 0
50:             If IsNumeric(selectedItem.Tag) Then
60:                 intID = CInt(selectedItem.Tag)
70:             End If
80:             Dim strPrefixCode As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)
90:             If strPrefixCode <> "" And intID > 0 Then
100:                objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
110:                If Not objSelectedConfigureList Is Nothing Then
                    'Delete Ticket From Sharepoint
120:                    Dim resultMsgBox As MsgBoxResult
130:                    If blnMultipleMode = False Then
140:                        Dim temp As String = Replace(LANG_DELETE_TICKETS_CONFIRMATION, "[SITE_URL]", objSelectedConfigureList.ListSiteURL & "/Lists/" & objSelectedConfigureList.ListName)
150:                        resultMsgBox = MsgBox(Replace(temp, "[TICKET_ID]", intID), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Team Issue Tracker Helper")
160:                    Else
170:                        resultMsgBox = MsgBoxResult.Yes
180:                    End If
190:                    If resultMsgBox = MsgBoxResult.Yes Then
                        'Deleting the ticket from Sharepoint List
200:                        result = mSharePoint.DeleteItemFromSharePoint(intID, OperationMode.DeleteAttachments)
210:                        If result = True Then
                            'Updating the ticket count in the results view and listview
220:                            If intTotalTicketsFound > 0 Then intTotalTicketsFound = intTotalTicketsFound - 1
230:                            If selectedItem.SubItems.ContainsKey("Resolved") Then
240:                                If selectedItem.SubItems("Resolved").Text = "True" Then
250:                                    If intResolved > 0 Then intResolved = intResolved - 1
260:                                Else
270:                                    If intOpen > 0 Then intOpen = intOpen - 1
280:                                End If
290:                            End If
310:                            Call UpdateSearchResults()
                            ' UpdateSearchResults has already run with the adjusted counters; the
                            ' row itself leaves lvResult only now.
                            selectedItem.Remove()
300:                            If blnMultipleMode = False Then
320:                                Call ResetToolbar()
330:                            End If
340:                        End If
350:                    End If
360:                End If
370:            End If
380:        End If
390:        Return result
400:        Exit Function
' Errors return the default False.
L0:
410:        Call subGlobalErrorHandler(Err, Erl, "Search.DeleteTicktItem", "")
    End Function

    Private Sub cmdOpenInBrowser_Click(sender As Object, e As EventArgs) Handles cmdOpenInBrowser.Click
        Call OpenTicketInWebBrowser()
    End Sub

    ''' <summary>
    ''' Works only with exactly one selected row, a positive ID and a prefix that maps to a
    ''' configured list. The address comes from GetTicketURLToEmbedToMail. A failed launch is
    ''' ignored because Resume Next is set just before Process.Start.
    ''' </summary>
    Private Sub OpenTicketInWebBrowser()
1:          On Error GoTo L0

2:          If lvResult.SelectedItems.Count = 1 Then
3:              Dim selecteditem As ListViewItem = lvResult.SelectedItems(0)
4:              If Not selecteditem Is Nothing Then
                ' A non-numeric Tag leaves the ID at 0, which the check below treats as no ticket.
                Dim intID As Integer = 0
                If IsNumeric(selecteditem.Tag) Then intID = CInt(selecteditem.Tag)
6:                  Dim strPrefixCode As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(selecteditem.SubItems(1).Text)
7:                  If strPrefixCode <> "" And intID > 0 Then
8:                      objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
9:                      If objSelectedConfigureList IsNot Nothing Then
10:                         Dim strSearchLink As String = GetTicketURLToEmbedToMail(intID, objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName)
11:                         On Error Resume Next
12:                         Diagnostics.Process.Start(strSearchLink)
13:                         Err.Clear()
14:                     End If
15:                 End If
16:             End If
17:         End If

18:         Exit Sub
L0:
19:         Call subGlobalErrorHandler(Err, Erl, "Search.cmdReopen_Click", "")
    End Sub

    ''' <summary>
    ''' The list folder name comes from a registry value keyed by site URL, "/" and list name. It
    ''' falls back to FilterOutSymbolsFromListName when that value trims to empty. An
    ''' intOpenTicketInMode of 0 picks DispForm.aspx; any other value picks EditForm.aspx. Spaces
    ''' become %20, so a folder of "Help Desk" with TicketID 42 in mode 0 ends in
    ''' /Lists/Help%20Desk/DispForm.aspx?ID=42. After a handled error the result is never assigned
    ''' and the function returns Nothing.
    ''' </summary>
    Public Function GetTicketURLToEmbedToMail(ByVal TicketID As String, ByVal strSiteUrL As String, ByVal strListName As String) As String
1:          On Error GoTo L0

        Dim strDispUrl As String
2:          Dim strRes As String = Trim(ReadSettingFromRegistry("", strSiteUrL & "/" & strListName, ""))
3:          If strRes = "" Then
            strRes = FilterOutSymbolsFromListName(strListName)
        End If
4:          If objTeamSettings.intOpenTicketInMode = 0 Then
5:              strDispUrl = fncClearEndSlash(strSiteUrL) & "/Lists/" & strRes & "/DispForm.aspx?ID=" & TicketID
6:          Else
7:              strDispUrl = fncClearEndSlash(strSiteUrL) & "/Lists/" & strRes & "/EditForm.aspx?ID=" & TicketID
8:          End If
9:          GetTicketURLToEmbedToMail = Replace(strDispUrl, " ", "%20")
10:         Exit Function
L0:
11:         Call subGlobalErrorHandler(Err, Erl, "Search.GetTicketURLToEmbedToMail", "")
    End Function

    Private Sub cmdReply_Click(sender As Object, e As EventArgs) Handles cmdReply.Click
        Call Reply()
    End Sub

    ''' <summary>
    ''' Builds a reply only for a single selected row whose serialized data holds a caller e-mail.
    ''' Here the ID is parsed from the second column's text rather than taken from the row Tag. The
    ''' subject is the first column plus the second in brackets, so "Printer jam" and "HD-12" give
    ''' "Printer jam [HD-12]". The item is addressed to the caller, common addresses are added using
    ''' FieldTo, and mReplyToTickets fills the body. If that call returns an object, that object is
    ''' displayed instead of the original item.
    ''' </summary>
    Private Sub Reply()
10:         On Error GoTo L0
20:         Dim strMailTo As String = ""
30:         Dim intID As Integer = 0
50:         If lvResult.SelectedItems.Count = 1 Then
            Dim mitem As ListViewItem
60:             mitem = lvResult.SelectedItems(0)
70:             If mitem Is Nothing = False Then
                ' FieldTo is read under Resume Next, so a failure leaves strMailTo empty instead
                ' of aborting the reply; the handler returns to L0 right after.
                Dim objCallerEmailAndToData As CallerEmailAndToData
80:                 objCallerEmailAndToData = GetEmailAndToDataFromText(mitem.SubItems(1).Tag)
90:                 Dim strPrefixCode As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(mitem.SubItems(1).Text)
100:                intID = mCommonCodes.GetID(mitem.SubItems(1).Text)
110:                If strPrefixCode <> "" And intID > 0 Then
120:                    objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
130:                    If objSelectedConfigureList IsNot Nothing Then
140:                        Dim strSubject As String = mitem.SubItems(0).Text & " [" & mitem.SubItems(1).Text & "]"
150:                        Dim strMailToAdd As String = objCallerEmailAndToData.FieldCallerEmail
160:                        On Error Resume Next
170:                        strMailTo = objCallerEmailAndToData.FieldTo
180:                        On Error GoTo L0
190:                        If strMailToAdd <> "" Then
200:                            Call mOutlookCode.InitializeOutlookRedemptionAPI()
210:                            Dim ItemOutlook As Object = mOutlookCode.oua.CreateItem(Outlook.OlItemType.olMailItem)
220:                            Dim objRDsession As Object = Nothing
230:                            With ItemOutlook
240:                                .Subject = strSubject
250:                                .To = strMailToAdd
260:                                Call mNotifications.subAssignCommonEmailAddress(ItemOutlook, False, strMailTo)
270:                                objRDsession = mReplyToTickets.SetEmailWithTicketBodyFromID(ItemOutlook, intID)
280:                                If objRDsession Is Nothing Then
290:                                    .Display()
300:                                Else
310:                                    objRDsession.Display()
320:                                End If

330:                            End With
                        End If
340:                    End If
350:                End If
360:            End If
370:        End If
380:        Exit Sub
L0:
390:        Call subGlobalErrorHandler(Err, Erl, "Search.cmdReply_Click", "")
    End Sub

    ''' <summary>
    ''' The Forward button delegates to Forward, as the other toolbar handlers delegate to their
    ''' actions.
    ''' </summary>
    Private Sub cmdForward_Click(sender As Object, e As EventArgs) Handles cmdForward.Click
        Call Forward()
    End Sub

#End Region
End Class
