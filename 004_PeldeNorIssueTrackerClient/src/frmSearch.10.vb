' Implements the search form's ticket actions (reject, reopen, delete, open in browser and reply
' by template) for rows of the result list view. Each action follows the same path: the row's Tag
' gives the numeric ticket ID, sub-item 1's text gives a prefix code, and that prefix selects a
' configured SharePoint list, stored in the shared objSelectedConfigureList field before the
' SharePoint helper is called. On success the row's hidden state (sub-item 1's Tag), image,
' columns and colour are updated, along with the form's intOpen, intResolved and
' intTotalTicketsFound counters, and then UpdateSearchResults runs. The button handlers either run
' one action or, when the team setting allows, loop over several selected rows after a single
' confirmation, passing blnMultipleMode True.
Imports System.Data.OleDb
Imports ELREVANWebEditNET
Imports PeldeNor.IssueTrackerHelper.mThreading
Imports PeldeNor.IssueTrackerHelper.modErrorHandling
Imports PeldeNor.IssueTrackerHelper.mVariables
Imports PeldeNor.IssueTrackerHelper.mTimeTracking
Imports PeldeNor.IssueTrackerHelper.mCommonCodes
Imports PeldeNor.IssueTrackerHelper.mLanguages
Imports PeldeNor.IssueTrackerHelper.mSharePoint
Imports PeldeNor.IssueTrackerHelper.mGeneralAlerts
Imports PeldeNor.IssueTrackerHelper
Imports Microsoft.SharePoint.Client
Imports PeldeNor.Ctx.ChkCmbBx
Imports FarPoint.Excel


Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rejects one row's ticket and returns True only when SharePoint reports success. It does
    ''' nothing for a Nothing row, a row already flagged Rejected, a non-numeric or zero ID, an
    ''' empty prefix code, or a prefix with no configured list. If an error is reported through
    ''' subGlobalErrorHandler, the function returns the default False.
    ''' </summary>
    Private Function RejectTicket(selectedItem As ListViewItem, Optional blnMultipleMode As Boolean = False) As Boolean

10:     On Error GoTo ErrHandler

20:     Dim result As Boolean = False

30:     If selectedItem IsNot Nothing Then

40:         Dim objCallerEmailAndToData As CallerEmailAndToData
50:         objCallerEmailAndToData = GetEmailAndToDataFromText(selectedItem.SubItems(1).Tag)

60:         If objCallerEmailAndToData.Rejected = False Then

70:             Dim intID As Integer = 0

80:             If IsNumeric(selectedItem.Tag) Then

90:                 intID = selectedItem.Tag

100:            End If

110:            Dim StrPrefixCode As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)

120:            If StrPrefixCode <> "" And intID > 0 Then

130:                objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(StrPrefixCode)

140:                If objSelectedConfigureList IsNot Nothing Then

150:                    Dim UseDefaultAlert As Boolean = True
160:                    Dim SendAlertToCallerOnRejection As Boolean
170:                    Dim CustomizeAlert As Boolean = False

180:                    If blnMultipleMode = False And objTeamSettings.intPromptToCustomizeAlertOnTicketRejection <> 0 Then

                            ' The dialog appears only for a single ticket when the prompt setting
                            ' is non-zero. Otherwise the defaults apply: no caller alert, no
                            ' customisation and the default alert. Cancelling closes the dialog
                            ' and exits, returning False, with nothing sent to SharePoint.
                            Dim objRejection As frmMarkResolve
190:                        objRejection = New frmMarkResolve

200:                        objRejection.Setup(intID, objSelectedConfigureList, True)

210:                        If objRejection.ShowDialog() = Windows.Forms.DialogResult.OK Then

220:                            SendAlertToCallerOnRejection = objRejection.chkSendAlert.Checked

230:                            UseDefaultAlert = Not objRejection.chkCustomizeAlert.Checked

240:                            CustomizeAlert = True

250:                        Else

260:                            On Error Resume Next

270:                            objRejection.Close()

280:                            Err.Clear()

290:                            Exit Function

300:                        End If

310:                        On Error Resume Next

320:                        objRejection.Close()

330:                        Err.Clear()

340:                    End If

350:                    result = MarkSharePointTicketAsRejected(intID, True, CustomizeAlert, SendAlertToCallerOnRejection, UseDefaultAlert)

360:                    If result Then

370:                        objCallerEmailAndToData.Rejected = True
                            ' Writes the Rejected flag back into the serialised caller data in the
                            ' Tag, so the next parse of this row skips it as already rejected.
                            selectedItem.SubItems(1).Tag = objCallerEmailAndToData.ToText
                            ' The image key switches the row's icon to the "rejected" entry of the
                            ' list view's image list.
                            selectedItem.ImageKey = "rejected"

380:                        If selectedItem.SubItems.ContainsKey("Rejected") Then

                                ' Columns are looked up by key, so a result layout without a
                                ' "Rejected" column skips both this update and the status update
                                ' below.
                                selectedItem.SubItems("Rejected").Text = "True"

390:                            If objTeamSettings.strStatusForRejectedTicket <> "" Then

400:                                If selectedItem.SubItems.ContainsKey("ProblemStatus") Then

                                        ' The status column is overwritten only when the team has
                                        ' configured a non-empty rejected status, because this
                                        ' check is nested inside the Rejected-column check.
                                        selectedItem.SubItems("ProblemStatus").Text = objTeamSettings.strStatusForRejectedTicket

410:                                End If

420:                            End If

430:                        End If

440:                        SetBackColor(selectedItem, RejectedColor)

450:                        UpdateSearchResults()

460:                        If blnMultipleMode = False Then

470:                            lvResult_SelectedIndexChanged(Nothing, Nothing)

480:                        End If

490:                    End If

500:                End If

510:            End If

520:        End If

530:        objCallerEmailAndToData = Nothing

540:    End If

550:    Return result

560:    Exit Function

' After "On Error Resume Next" has run in the dialog branch, later errors no longer jump here, so
' this handler only covers errors raised before that point.
ErrHandler:
570:    subGlobalErrorHandler(Err(), Erl(), "Search.RejectTicket", "")

    End Function


    ''' <summary>
    ''' Delegates to ReopenTicket, which shows the progress bar and chooses between single and
    ''' multiple mode.
    ''' </summary>
    Private Sub cmdReopen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReopen.Click

        ReopenTicket()

    End Sub


    ''' <summary>
    ''' Reopens either every selected row or exactly one row. With the multi-ticket setting at 0 and
    ''' three rows selected, neither branch matches, so nothing happens.
    ''' </summary>
    Private Sub ReopenTicket()

10:     On Error GoTo ErrHandler

        ' The progress bar stays visible for the whole action and is hidden on both the normal
        ' exit and the error exit.
        pb.Visible = True

20:     If objTeamSettings.intAllowHelpdeskActionOnMultipleTickets <> 0 And lvResult.SelectedItems.Count > 1 Then

30:         Dim answer As MsgBoxResult = MsgBox(Replace(LANG_CONFIRMATION_TICKETS_REOPEN, "[COUNT]", lvResult.SelectedItems.Count), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "PeldeNor Issue Tracker Helper")

40:         If answer = MsgBoxResult.Yes Then

50:             Dim ObjSelectectedItems As ListView.SelectedListViewItemCollection = lvResult.SelectedItems

70:             For Each SelItem As ListViewItem In ObjSelectectedItems
80:                 If ReopenTicket(SelItem, True) = True Then

90:                 End If
100:            Next

110:            lvResult_SelectedIndexChanged(Nothing, Nothing)
                ' The selection changed handler was already called once after the loop, since each
                ' per-item call ran with blnMultipleMode True and skipped its own refresh.
                ObjSelectectedItems = Nothing

120:        End If

130:    Else

140:        If lvResult.SelectedItems.Count = 1 Then

150:            Dim selectedItem As ListViewItem = lvResult.SelectedItems(0)

160:            ReopenTicket(selectedItem)

170:        End If

180:    End If

        pb.Visible = False

190:    Exit Sub

' Hides the progress bar before reporting, so an error does not leave it visible.
ErrHandler:
        pb.Visible = False
200:    subGlobalErrorHandler(Err(), Erl(), "Search.cmdReopen_Click", "")

    End Sub

    ''' <summary>
    ''' Reopens one row's ticket, and only when its parsed caller data marks it Resolved. It uses
    ''' the same ID, prefix and configured-list checks as RejectTicket. SharePoint is updated
    ''' through MarkSharePointTicketAsResolved, with False as the resolved-state argument.
    ''' </summary>
    Private Function ReopenTicket(selectedItem As ListViewItem, Optional blnMultipleMode As Boolean = False) As Boolean

10:     On Error GoTo ErrHandler

20:     Dim result As Boolean = False

30:     If selectedItem IsNot Nothing Then

40:         Dim objCallerEmailAndToData As CallerEmailAndToData
50:         objCallerEmailAndToData = GetEmailAndToDataFromText(selectedItem.SubItems(1).Tag)

60:         If objCallerEmailAndToData.Resolved = True Then

70:             Dim intID As Integer = 0

80:             If IsNumeric(selectedItem.Tag) Then

90:                 intID = selectedItem.Tag

100:            End If

110:            Dim StrPrefixCode As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)

120:            If StrPrefixCode <> "" And intID > 0 Then

130:                objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(StrPrefixCode)

140:                If objSelectedConfigureList IsNot Nothing Then

150:                    result = MarkSharePointTicketAsResolved(intID, False, False, False, True)

160:                    If result Then

170:                        objCallerEmailAndToData.Resolved = False
                            ' Clearing Resolved in the serialised Tag data lets a later reopen
                            ' attempt on this row fall through the Resolved check.
                            selectedItem.SubItems(1).Tag = objCallerEmailAndToData.ToText
                            ' Sets the row's icon to the "open" image.
                            selectedItem.ImageKey = "open"

180:                        If selectedItem.SubItems.ContainsKey("Resolved") Then

                                ' Keeps the visible Resolved column in step with the Tag data,
                                ' which DeleteTicktItem later reads to pick which counter to
                                ' decrement.
                                selectedItem.SubItems("Resolved").Text = "False"

190:                        End If

200:                        SetBackColor(selectedItem, NormalColor)

210:                        intOpen += 1

220:                        If intResolved > 0 Then

                                ' intOpen always goes up, while intResolved never drops below
                                ' zero. For example, open 5 and resolved 0 become open 6 and
                                ' resolved 0.
                                intResolved -= 1

                            End If

230:                        UpdateSearchResults()

240:                        If blnMultipleMode = False Then

250:                            lvResult_SelectedIndexChanged(Nothing, Nothing)

260:                        End If

270:                    End If

280:                End If

290:            End If

300:        End If

310:        objCallerEmailAndToData = Nothing

320:    End If

330:    Return result

340:    Exit Function

' Reports through the global handler, and the function returns the default False.
ErrHandler:
350:    subGlobalErrorHandler(Err(), Erl(), "Search.ReOpenTicket", "")

    End Function

    ''' <summary>
    ''' Delegates to DeleteTicket for single or multiple deletion.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click

        DeleteTicket()

    End Sub

    ''' <summary>
    ''' Deletes the selected rows after one count-based confirmation, or a single row, which
    ''' DeleteTicktItem confirms itself. The gating matches ReopenTicket: with multi-ticket actions
    ''' disabled, more than one selected row does nothing.
    ''' </summary>
    Private Sub DeleteTicket()

10:     On Error GoTo ErrHandler

        ' Shows the progress bar while deletion runs, and hides it on both exit paths.
        pb.Visible = True

20:     If objTeamSettings.intAllowHelpdeskActionOnMultipleTickets <> 0 And lvResult.SelectedItems.Count > 1 Then

30:         Dim answer As MsgBoxResult = MsgBox(Replace(LANG_CONFIRMATION_TICKETS_DELETE, "[COUNT]", lvResult.SelectedItems.Count), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "PeldeNor Issue Tracker Helper")

40:         If answer = MsgBoxResult.Yes Then

50:             Dim ObjSelectectedItems As ListView.SelectedListViewItemCollection = lvResult.SelectedItems

70:             For Each SelItem As ListViewItem In ObjSelectectedItems
80:                 If DeleteTicktItem(SelItem, True) = True Then

100:                End If
110:            Next

                ' Releases the local reference to the selection collection once the loop ends.
                ObjSelectectedItems = Nothing

120:        End If

130:    Else

140:        If lvResult.SelectedItems.Count = 1 Then

150:            Dim selectedItem As ListViewItem = lvResult.SelectedItems(0)

160:            DeleteTicktItem(selectedItem)

170:        End If

180:    End If

        ' Hides the progress bar on the normal exit path.
        pb.Visible = False

190:    Exit Sub

' Error exit from DeleteTicket.
ErrHandler:
        ' Hides the progress bar before the error is reported.
        pb.Visible = False
200:    subGlobalErrorHandler(Err(), Erl(), "Search.cmdDelete_Click", "")

    End Sub

    ''' <summary>
    ''' Deletes one row's ticket from SharePoint and removes the row, returning True on success. In
    ''' multiple mode the per-ticket prompt is treated as answered Yes, because the caller has
    ''' already confirmed the whole batch.
    ''' </summary>
    Private Function DeleteTicktItem(selectedItem As ListViewItem, Optional blnMultipleMode As Boolean = False) As Boolean

10:     On Error GoTo ErrHandler

20:     Dim result As Boolean = False

30:     If selectedItem IsNot Nothing Then

40:         Dim intID As Integer = 0

50:         If IsNumeric(selectedItem.Tag) Then

60:             intID = selectedItem.Tag

70:         End If

80:         Dim StrPrefixCode As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)

90:         If StrPrefixCode <> "" And intID > 0 Then

100:            objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(StrPrefixCode)

110:            If objSelectedConfigureList IsNot Nothing Then

120:                Dim result2 As MsgBoxResult

130:                If blnMultipleMode = False Then

                        ' Builds the prompt in two passes. [SITE_URL] becomes the site URL plus
                        ' "/Lists/" plus the list name, then [TICKET_ID] becomes the numeric ID,
                        ' so for ID 42 the prompt shows 42 after the list path.
                        Dim StrText As String
140:                    StrText = Replace(LANG_DELETE_TICKETS_CONFIRMATION, "[SITE_URL]", objSelectedConfigureList.ListSiteURL & "/Lists/" & objSelectedConfigureList.ListName)
150:                    result2 = MsgBox(Replace(StrText, "[TICKET_ID]", intID), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "PeldeNor Issue Tracker Helper")

160:                Else

170:                    result2 = MsgBoxResult.Yes

180:                End If

190:                If result2 = MsgBoxResult.Yes Then

200:                    result = DeleteItemFromSharePoint(intID, mSharePoint.OperationMode.DeleteTicket)

210:                    If result Then

220:                        If intTotalTicketsFound > 0 Then

                                ' Counters are floored at zero, so deleting from an already zero
                                ' total leaves it at zero.
                                intTotalTicketsFound -= 1

                            End If

230:                        If selectedItem.SubItems.ContainsKey("Resolved") Then

240:                            If selectedItem.SubItems("Resolved").Text = "True" Then

250:                                If intResolved > 0 Then

                                        ' A row whose Resolved column reads "True" lowers the
                                        ' resolved count. Any other text lowers the open count,
                                        ' and with no Resolved column neither count changes.
                                        intResolved -= 1

                                    End If

260:                            Else

270:                                If intOpen > 0 Then

                                        ' Same zero floor as the other counters.
                                        intOpen -= 1

                                    End If

280:                            End If

290:                        End If

310:                        UpdateSearchResults()

                            ' The row is removed only after the counters are adjusted and
                            ' UpdateSearchResults has run. In single mode, ResetToolbar then runs
                            ' because the selection is gone.
                            selectedItem.Remove()

300:                        If blnMultipleMode = False Then

320:                            ResetToolbar()

330:                        End If

340:                    End If

350:                End If

360:            End If

370:        End If

380:    End If

390:    Return result

400:    Exit Function

' Reports through the global handler, and the function returns the default False.
ErrHandler:
410:    subGlobalErrorHandler(Err(), Erl(), "Search.DeleteTicktItem", "")

    End Function

    ''' <summary>
    ''' Opens the selected ticket in the system's default web handler.
    ''' </summary>
    Private Sub cmdOpenInBrowser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpenInBrowser.Click
        ' Delegates to OpenTicketInWebBrowser, which acts only when exactly one row is selected.
        OpenTicketInWebBrowser()
    End Sub

    ''' <summary>
    ''' Builds the ticket URL for the single selected row and hands it to Process.Start. The launch
    ''' runs under Resume Next, so a failure to start the browser is cleared and ignored.
    ''' </summary>
    Private Sub OpenTicketInWebBrowser()

10:     On Error GoTo ErrHandler

        ' Shows the progress bar while the URL is built and launched.
        pb.Visible = True

20:     If lvResult.SelectedItems.Count = 1 Then

30:         Dim selectedItem As ListViewItem = lvResult.SelectedItems(0)

40:         If selectedItem IsNot Nothing Then

50:             Dim intID As Integer = 0

60:             If IsNumeric(selectedItem.Tag) Then

70:                 intID = selectedItem.Tag

80:             End If

90:             Dim StrPrefixCode As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)

100:            If StrPrefixCode <> "" And intID > 0 Then

110:                objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(StrPrefixCode)

120:                If objSelectedConfigureList IsNot Nothing Then

130:                    Dim ticketsURl = GetTicketURLToEmbedToMail(intID, objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName)

140:                    On Error Resume Next

150:                    Process.Start(ticketsURl)

160:                    Err.Clear()

170:                End If

180:            End If

190:        End If

200:    End If

        ' Hides the progress bar on the normal exit path.
        pb.Visible = False

210:    Exit Sub

' Error exit from OpenTicketInWebBrowser.
ErrHandler:
        ' Hides the progress bar before the error is reported.
        pb.Visible = False
220:    subGlobalErrorHandler(Err(), Erl(), "Search.cmdReopen_Click", "")

    End Sub

    ''' <summary>
    ''' Returns a ticket form URL. The list segment comes from a registry setting keyed by site URL
    ''' plus "/" plus list name, or from the filtered list name when that setting is empty. The form
    ''' is DispForm when intOpenTicketInMode is 0 and EditForm otherwise. With list "Help Desk", ID
    ''' 42 and mode 0, the tail is "/Lists/Help%20Desk/DispForm.aspx?ID=42", because spaces are
    ''' escaped at the end. An integer ID passed in is converted to the String parameter.
    ''' </summary>
    Public Function GetTicketURLToEmbedToMail(TicketID As String, strSiteUrL As String, strListName As String) As String

10:     On Error GoTo ErrHandler

30:     Dim strListNameToUseToOpenTicket As String = Trim(ReadSettingFromRegistry("", strSiteUrL & "/" & strListName, ""))

40:     If strListNameToUseToOpenTicket = "" Then

            ' A registry override takes priority, so the filtered name is used only when no
            ' non-blank override exists.
            strListNameToUseToOpenTicket = FilterOutSymbolsFromListName(strListName)

        End If

        ' Any trailing slash is passed through fncClearEndSlash before "/Lists/" is appended.
        Dim ticketsURl As String

50:     If objTeamSettings.intOpenTicketInMode = 0 Then

60:         ticketsURl = fncClearEndSlash(strSiteUrL) & "/Lists/" & strListNameToUseToOpenTicket & "/DispForm.aspx?ID=" & TicketID

70:     Else

80:         ticketsURl = fncClearEndSlash(strSiteUrL) & "/Lists/" & strListNameToUseToOpenTicket & "/EditForm.aspx?ID=" & TicketID

90:     End If

100:    Return Replace(ticketsURl, " ", "%20")

' No value is returned after the handler runs, so an error yields Nothing rather than a URL.
ErrHandler:
120:    subGlobalErrorHandler(Err(), Erl(), "Search.GetTicketURLToEmbedToMail", "")

    End Function

    ''' <summary>
    ''' Creates a reply draft through the Redemption session for the single selected ticket. The
    ''' draft's subject, recipient, HTML body from the "TemplateEmailReply" template, CC list and
    ''' optional sent-on-behalf sender are filled from the ticket's SharePoint data. It then saves
    ''' the draft and posts "ThrowMessageIDToCaller|EntryID|" to the main thread. Nothing is built
    ''' when the ticket has no caller email address.
    ''' </summary>
    Private Sub ReplyToCallerUsingTemplate()

10:     On Error GoTo ErrHandler

30:     Dim ReplyMessageAddress As String = ""

        ' If only one item is selected (even when multiple mode), Throw the message in reply mode using outlook.
40:     If lvResult.SelectedItems.Count = 1 Then

50:         Dim selectedItem As ListViewItem = lvResult.SelectedItems(0)

60:         If selectedItem IsNot Nothing Then

70:             Dim intID As Integer = 0

80:             If IsNumeric(selectedItem.Tag) Then

90:                 intID = selectedItem.Tag

100:            End If

110:            Dim StrPrefixCode As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(selectedItem.SubItems(1).Text)

120:            If StrPrefixCode <> "" And intID > 0 Then

                    'Get the list ID of the ticket
130:                objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(StrPrefixCode)

140:                If objSelectedConfigureList IsNot Nothing Then

150:                    Dim objcData As New cDataEmpty
                        'Fetching the data from the sharepoint tickets and assigning to the local variables
160:                    If objcData.FromSharePointTicket(intID, False) Then

170:                        objcData.PopulateToLocalVariables()

180:                        Dim CallerEmailAddress As String = objcData.strLocalCallerEmail

190:                        If CallerEmailAddress <> "" Then

                                'outlook code.......
200:                            InitializeOutlookRedemptionAPI()
210:                            If objRdoSession Is Nothing Then
                                    ' The session is started only if initialisation left none, and
                                    ' the check that follows re-tests it, so no draft is created
                                    ' when both fail. The subject gets the prefix-and-ID text
                                    ' appended only when a case-sensitive search does not already
                                    ' find it in "Re: " plus the ticket subject.
                                    Call StartRdoSession()
                                End If

220:                            If objRdoSession IsNot Nothing Then

                                    'creates a new Email with the provided Tockets Email
                                    Dim objMAPIMessage As Object

230:                                objMAPIMessage = objRdoSession.GetDefaultFolder(16).Items.Add("IPM.Note")

240:                                Dim strTicketLinkText As String = ""
250:                                strTicketLinkText = GetPrefixCodeAndID(intID, objSelectedConfigureList.PrefixCode, True)

260:                                Dim strTicketsubject As String = "Re: " & objcData.strLocalSubject
270:                                If InStr(strTicketsubject, strTicketLinkText, CompareMethod.Binary) = 0 Then 'If ticket subject does not contain the Ticket link
280:                                    strTicketsubject = strTicketsubject & strTicketLinkText
290:                                End If


                                    ' Adding the CC Recepients
                                    ' add CC
300:                                Dim strCC As String = ""
310:                                strCC = objcData.strLocalAssociatedUsers

320:                                If objMAPIMessage IsNot Nothing Then

330:                                    With objMAPIMessage
340:                                        .Subject = strTicketsubject
350:                                        .To = CallerEmailAddress
360:                                        .BodyFormat = 2
370:                                        .HTMLBody = objcData.ReplacePlaceHolderVariables2(objTeamSettings.ReplyTemplates.GetValue("TemplateEmailReply"))

380:                                        If strCC <> "" Then
390:                                            .CC = strCC
400:                                        End If

410:                                        If objTeamSettings.intAccountOutgoingMails = 1 Then '' Use Common Account

420:                                            If objTeamSettings.strCommonAccount <> "" Then

430:                                                .SentOnBehalfOfName = objTeamSettings.strCommonAccount

440:                                            End If

450:                                        ElseIf objTeamSettings.intAccountOutgoingMails = 2 Then ''Use ticket receipient as account

460:                                            If objcData.dicList.ContainsKey("To") Then

470:                                                Dim StrTo As String = ""

480:                                                StrTo = objcData.dicList("To")

490:                                                If StrTo <> "" Then

500:                                                    .SentOnBehalfOfName = StrTo

510:                                                End If

520:                                            End If

530:                                        End If

540:                                        .save()

550:                                        ReplyMessageAddress = .EntryID

560:                                        objMAPIMessage = Nothing

570:                                        If ReplyMessageAddress <> "" Then

580:                                            subSendMessage(MapiMessages.MessageToMainThread.ThrowMessageIDToCaller & "|" & ReplyMessageAddress & "|")

590:                                        End If

600:                                    End With

                                    End If

610:                            End If

620:                        End If

630:                    End If

640:                    objcData = Nothing

650:                End If

660:            End If

670:        End If

680:    End If

700:    Exit Sub

' The handler is empty, so any error simply ends the method, with no report and no message sent.
ErrHandler:

    End Sub


End Class
