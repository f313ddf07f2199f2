' Provides the reply, forward, filter and search actions of the ticket search form, all driven by
' the row selected in lvResult and by the settings in objTeamSettings. Reply and Forward read the
' selected row's ticket identifier and its stored caller data, build a new mail item through the
' RDO session, and save it. They then send an OpenEmailEdit message that carries the mail's
' EntryID, so the saved mail can be opened for editing. The combo box handlers either refill
' dependent value lists or show the one filter frame that matches the chosen search field. Search
' itself only raises a flag, shows pb and starts TimerSearch.
Imports PeldeNor.IssueTrackerHelper
Imports PeldeNor.IssueTrackerHelper.mVariables
Imports PeldeNor.IssueTrackerHelper.mMain
Imports PeldeNor.IssueTrackerHelper.mOutlookCode
Imports PeldeNor.IssueTrackerHelper.mNotifications
Imports PeldeNor.IssueTrackerHelper.mCommonCodes
Imports PeldeNor.IssueTrackerHelper.modErrorHandling
Imports PeldeNor.IssueTrackerHelper.mRedemption
Imports PeldeNor.IssueTrackerHelper.mConstants
Imports PeldeNor.IssueTrackerHelper.mCaseCreation
Imports PeldeNor.IssueTrackerHelper.mThreading
Imports PeldeNor.IssueTrackerHelper.mReplyToTickets

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a reply to the caller of the single selected ticket row, so it needs exactly one
    ''' selected row, a non-empty prefix code, an ID above zero, a configured mail list for that
    ''' prefix and a non-empty caller email. If any of these is missing, it does nothing. The
    ''' subject is column 0 followed by column 1 in brackets, so "Printer down" and "HD42" give
    ''' "Printer down [HD42]". With blnIncludeCaseInfo the ticket body comes from
    ''' SetEmailWithTicketBodyFromID, and that call's returned item supplies the EntryID. Without
    ''' it, only a header is written as HTMLBody and the new item is saved to get its EntryID.
    ''' </summary>
    Private Sub Reply(ByVal blnIncludeCaseInfo As Boolean)
10:     On Error GoTo ErrorHandler
20:     Dim strTo As String = ""
30:     Dim strCC As String = ""
40:     Dim lngTicketNumber As Integer = 0
50:     Dim objToData As CallerEmailAndToData
60:     Dim strEmailEntryid As String = ""
70:
80:     If lvResult.SelectedItems.Count = 1 Then
90:         Dim objItem As ListViewItem = lvResult.SelectedItems(0)
100:        If Not objItem Is Nothing Then
110:            objToData = GetEmailAndToDataFromText(CStr(objItem.SubItems(1).Tag))

120:            Dim strPrefixcode As String = GetPrefixCodeFromPrefixCodeIDString(objItem.SubItems(1).Text)
130:            lngTicketNumber = GetID(objItem.SubItems(1).Text)
140:            If Not strPrefixcode = "" And lngTicketNumber > 0 Then
150:                objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixcode)
160:                If Not objSelectedConfigureList Is Nothing Then
170:                    Dim strSubject As String = objItem.SubItems(0).Text & " [" & objItem.SubItems(1).Text & "]"
180:                    Dim strReplyTo As String = objToData.FieldCallerEmail
190:                    On Error Resume Next
200:                    strTo = objToData.FieldTo
210:                    strCC = Trim(objToData.AssociatedUsers)
220:                    On Error GoTo ErrorHandler
230:                    If Not strReplyTo = "" Then
240:                        InitializeOutlookRedemptionAPI()
250:                        If objRdoSession Is Nothing Then StartRdoSession()

260:                        If Not objRdoSession Is Nothing Then
270:                            Dim objNewMailItem = objRdoSession.GetDefaultFolder(16).Items.Add("IPM.Note")
280:                            Dim objTempMailItem As Object = Nothing
290:                            Dim strReply As String = ""
300:                            If Not objNewMailItem Is Nothing Then
310:                                With objNewMailItem
320:                                    .Subject = strSubject
330:                                    .To = strReplyTo
340:                                    Call subAssignCommonEmailAddress(objNewMailItem, False, strTo)

350:                                    If blnIncludeCaseInfo Then
360:                                        strReply = GetHeaderReplyInline(objToData.CallerName, False) 'Includes reply code and normal email combined (ticket with reply to details)
370:                                        objTempMailItem = SetEmailWithTicketBodyFromID(objNewMailItem, lngTicketNumber, strReply)
380:
                                    Else
390:                                        strReply = GetHeaderReply(objToData.CallerName, True)
400:                                        objNewMailItem.HTMLBody = strReply
410:
                                    End If
420:                                    If Not strCC = "" Then
430:                                        .CC = strCC
440:
                                    End If
450:                                    If objTempMailItem Is Nothing Then
460:                                        .Save()
470:                                        strEmailEntryid = .EntryID
480:
                                    Else
490:                                        strEmailEntryid = objTempMailItem.EntryID
500:
                                    End If
510:                                    ReleaseCOM(objTempMailItem)
520:                                    objTempMailItem = Nothing
530:                                    ReleaseCOM(objNewMailItem)
540:                                    objNewMailItem = Nothing

550:                                    If strEmailEntryid <> "" Then
560:                                        subSendMessage(mConstants.MessageFromToClient.OpenEmailEdit & "|" & strEmailEntryid & "|")
570:
                                    End If

580:
                                End With
590:
                            End If
600:
                        End If
610:
                    End If
620:
                End If
630:
            End If
640:
        End If

650:
    End If

        ' ==================================================================
ExitHere:
660:    Exit Sub
' The numbered line labels feed Erl, so subGlobalErrorHandler can report which step failed. The
' label text passed here names cmdReply_Click even though the routine is Reply.
ErrorHandler:
670:    '   ==================================================================
680:    Call subGlobalErrorHandler(Err, Erl, "Search.cmdReply_Click", "")
    End Sub
    ''' <summary>
    ''' Forwarding has no extra inputs, so the click handler simply delegates to Forward.
    ''' </summary>
    Private Sub cmdForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdForward.Click
        Call Forward()
    End Sub
    ''' <summary>
    ''' Works like Reply but needs no caller email and sets no CC. It passes an empty header to
    ''' SetEmailWithTicketBodyFromID, so the mail carries only the ticket body. The shared
    ''' objSelectedConfigureList is overwritten as a side effect of the prefix lookup.
    ''' </summary>
    Private Sub Forward()
10:     On Error GoTo ErrorHandler
20:     Dim strTo As String = ""
30:     Dim lngTicketNumber As Integer = 0
        ' pb stays visible for the whole forward and is hidden on both the normal and the error
        ' exit.
        pb.Visible = True
40:     Dim strEmailEntryid As String = ""
50:     If lvResult.SelectedItems.Count = 1 Then
60:         Dim objItem As ListViewItem = lvResult.SelectedItems(0)
70:         If Not objItem Is Nothing Then
80:
90:             Dim objToData As CallerEmailAndToData = GetEmailAndToDataFromText(CStr(objItem.SubItems(1).Tag))

100:            Dim strPrefixcode As String = GetPrefixCodeFromPrefixCodeIDString(objItem.SubItems(1).Text)
110:            lngTicketNumber = GetID(objItem.SubItems(1).Text)
120:            If Not strPrefixcode = "" And lngTicketNumber > 0 Then
130:                objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixcode)
140:                If Not objSelectedConfigureList Is Nothing Then
150:                    Dim strSubject As String = objItem.SubItems(0).Text & " [" & objItem.SubItems(1).Text & "]"
160:                    On Error Resume Next
170:                    strTo = objToData.FieldTo
180:                    On Error GoTo ErrorHandler
                        ' Unlike Reply, this path does not call InitializeOutlookRedemptionAPI
                        ' first; it only starts a session when none exists.
                        If objRdoSession Is Nothing Then StartRdoSession()
                        ' If the session still could not be started, no mail is created and the
                        ' routine falls through to hide pb.
                        If Not objRdoSession Is Nothing Then
190:                        Dim objNewMailItem = objRdoSession.GetDefaultFolder(16).Items.Add("IPM.Note")
200:                        Dim objTempMailItem As Object = Nothing
                            ' When SetEmailWithTicketBodyFromID returns an item, that item's
                            ' EntryID is used and the new item is not saved here; otherwise the
                            ' new item is saved so it gets an EntryID.
                            If Not objNewMailItem Is Nothing Then
210:                            With objNewMailItem
220:                                .Subject = strSubject
230:                                Call subAssignCommonEmailAddress(objNewMailItem, False, strTo)
240:                                objTempMailItem = SetEmailWithTicketBodyFromID(objNewMailItem, lngTicketNumber, "")
250:                                If objTempMailItem Is Nothing Then
260:                                    .Save()
270:                                    strEmailEntryid = .EntryID
280:
                                Else
290:                                    strEmailEntryid = objTempMailItem.EntryID
300:
                                End If
310:                                ReleaseCOM(objTempMailItem)
320:                                objTempMailItem = Nothing
330:                                ReleaseCOM(objNewMailItem)
340:                                objNewMailItem = Nothing

350:                                If strEmailEntryid <> "" Then
360:                                    subSendMessage(mConstants.MessageFromToClient.OpenEmailEdit & "|" & strEmailEntryid & "|")
370:
                                End If
380:
                            End With
                        End If
                    End If

                End If
390:
            End If
400:
        End If
410:
    End If
        ' This is reached on every non-error path, including when no row or more than one row is
        ' selected.
        pb.Visible = False
        ' ==================================================================
ExitHere:
420:    Exit Sub
ErrorHandler:
        pb.Visible = False
        '   ==================================================================
430:    Call subGlobalErrorHandler(Err, Erl, "Search.cmdForward_Click", "")
    End Sub
    ''' <summary>
    ''' Restricts what can be typed into the time spent value box by passing each key character to
    ''' AllowOnlyNumericInTextBox.
    ''' </summary>
    Private Sub txtTimeSpentValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTimeSpentValue.KeyPress
        Call AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub
    ''' <summary>
    ''' Changing the search field switches which filter frame is shown.
    ''' </summary>
    Private Sub cmbSearchFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSearchFields.SelectedIndexChanged
        Call SearchFilterChange()
    End Sub

    ''' <summary>
    ''' Hides all nine filter frames first, so that exactly one is visible afterwards for indexes 1
    ''' to 9. Index 0, or no selection (-1), leaves every frame hidden. Errors are ignored
    ''' throughout, so a failing frame does not stop the others from updating.
    ''' </summary>
    Private Sub SearchFilterChange()
10:     On Error Resume Next
20:     FrameKeyword.Visible = False
30:     FrameProblem.Visible = False
40:     FrameCustomFields.Visible = False

60:     FrameStatus.Visible = False
70:     frameTimeSpent.Visible = False
80:     frameTechnicians.Visible = False
90:     FrameServiceLevel.Visible = False
100:    FrameCompany.Visible = False
110:    FrameImportance.Visible = False
120:    Select Case cmbSearchFields.SelectedIndex
            ' The case numbers are tied to the item order in cmbSearchFields; reordering those
            ' items requires changing these cases to match.
            Case 1
130:            FrameKeyword.Visible = True
140:
            Case 2
150:            FrameProblem.Visible = True
160:
            ' Index 3 shows the technician filter, which sits between the problem and status
            ' frames in this order.
            Case 3
170:            frameTechnicians.Visible = True
180:
            Case 4
190:            FrameStatus.Visible = True
200:
            Case 5
210:            FrameServiceLevel.Visible = True
220:
            Case 6
230:            FrameCompany.Visible = True
240:
            Case 7
250:            FrameImportance.Visible = True
260:
            ' Index 8 shows the time spent frame, whose value box is limited by
            ' txtTimeSpentValue_KeyPress.
            Case 8
270:            frameTimeSpent.Visible = True
280:
            ' The last index, 9, shows the custom field frame, whose value list is filled by
            ' cboCustomFieldNames_SelectedIndexChanged.
            Case 9
290:            FrameCustomFields.Visible = True
320:
        End Select
        ' Clears any error that was ignored under Resume Next, so it does not leak to code that
        ' checks Err later.
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Refills the value combo for the chosen custom field name. The values are cleared first, so
    ''' an unknown name leaves an empty list rather than the previous field's values. The dictionary
    ''' read is guarded by Resume Next, and a Nothing result simply leaves the combo empty.
    ''' </summary>
    Private Sub cboCustomFieldNames_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCustomFieldNames.SelectedIndexChanged
        '   ==================================================================
10:     On Error GoTo ErrorHandler
        '   ==================================================================
20:     Dim strItem As String = CStr(cboCustomFieldNames.SelectedItem)
30:     '   ==================================================================
40:     cboCustomFieldValue.Items.Clear()
        '   ==================================================================

50:     If objTeamSettings.objCustomLists.DicList.ContainsKey(strItem) Then
60:         On Error Resume Next
70:         Dim li As cSingleList = objTeamSettings.objCustomLists.DicList.Item(strItem)
80:         Err.Clear()
90:         On Error GoTo ErrorHandler
100:        If Not li Is Nothing Then
110:            subAddToComboOrList(cboCustomFieldValue, li.dicList, True)
120:
            End If
130:
        End If

        ' ==================================================================
ExitHere:
140:    Exit Sub
' Failures are reported with the step label through Erl and the routine ends without retrying.
ErrorHandler:
        '   ==================================================================
150:    Call subGlobalErrorHandler(Err, Erl, "Search.cboCustomFieldNames_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Refills cmbType from problemCategoryTypes for the chosen category, but the key is first
    ''' checked against dicProblemCategories.dicList. A category present there but absent from
    ''' problemCategoryTypes leaves li as Nothing under Resume Next, so cmbType stays empty.
    ''' </summary>
    Private Sub cmbCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCategory.SelectedIndexChanged
        '   ==================================================================
10:     On Error GoTo ErrorHandler
20:     '   ==================================================================
30:     cmbType.Items.Clear()
        '   ==================================================================

40:     If objTeamSettings.dicProblemCategories.dicList.ContainsKey(cmbCategory.Text) Then
50:         On Error Resume Next
60:         Dim li As cSingleList = objTeamSettings.problemCategoryTypes.Item(cmbCategory.Text)
70:         Err.Clear()
80:         If Not li Is Nothing Then
90:             subAddToComboOrList(cmbType, li.dicList, True)
100:
            End If
110:
        End If

        ' ==================================================================
ExitHere:
120:    Exit Sub
' Any error not already ignored by Resume Next is reported here with its step label.
ErrorHandler:
        '   ==================================================================
130:    Call subGlobalErrorHandler(Err, Erl, "Search.cmbCategory_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' The search button defers to Search, so the same start-up steps can be shared.
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Search()
    End Sub

    ''' <summary>
    ''' Does not query anything itself. It sets blnSearchClicked, shows pb and enables TimerSearch,
    ''' and any errors from these steps are ignored and then cleared.
    ''' </summary>
    Private Sub Search()
        '   ==================================================================
10:     On Error Resume Next
        '   ==================================================================
        blnSearchClicked = True
20:     pb.Visible = True
30:     TimerSearch.Enabled = True
40:     Err.Clear()
        ' ==================================================================
    End Sub
End Class
