' Code-behind for a search form: it keeps the result list's toolbar buttons in step with the
' selection, shows the filter frame that matches the chosen search field, and fills dependent
' combos from settings lists. The two custom-field combos form a name-then-value chain, and the
' project combo fills the activity combo the same way. Clicking Search only shows the progress bar
' and enables TimerSearch. Handlers that use GoTo ErrorHandler pass Err and the Erl line label to
' subGlobalErrorHandler with a routine name.
Imports System.Threading
Imports FarPoint.Win.Spread

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' More than one selected row resets the toolbar and switches to the multi-item buttons, and no
    ''' selection just resets it. One row enables every button, then sets Approve and Decline from
    ''' the row's AuditInfo state. For example, an approved row ends with Approve off and Decline
    ''' on, and a row that is neither approved nor declined keeps both on.
    ''' </summary>
    Private Sub lvResult_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvResult.SelectedIndexChanged
10:     On Error GoTo ErrorHandler

        ' Filled from the selected ListViewItem and read only for its Approved and Declined flags.
        Dim objAuditInfo As AuditInfo
20:     Dim objItem As ListViewItem = Nothing

30:     If lvResult.SelectedItems.Count > 1 Then
40:         ResetToolbar()
50:         MultipleItemsButtons()
60:     Else
70:         If lvResult.SelectedItems.Count = 1 Then
                objItem = lvResult.SelectedItems(0)
80:             If objItem IsNot Nothing Then
90:                 objAuditInfo = New AuditInfo
100:                objAuditInfo.FromListItem(objItem)


110:                cmdApprove.Enabled = True
120:                cmdDelete.Enabled = True

130:                cmdApprove.Enabled = True
140:                cmdInfo.Enabled = True
150:                cmdDecline.Enabled = True
160:                cmdEdit.Enabled = True
170:                cmdExport.Enabled = True
180:                cmdPrint.Enabled = True

190:                cmdDecline2.Enabled = True
200:                cmdApprove2.Enabled = True
210:                cmdDecline2.Enabled = True
220:                cmdInfo2.Enabled = True

230:                cmdPrint2.Enabled = True
240:                cmdEdit2.Enabled = True

250:                cmdDelete2.Enabled = True
260:                cmdExport2.Enabled = True

330:                If objAuditInfo.Approved = False And objAuditInfo.Declined = False Then
340:                    cmdApprove.Enabled = True
350:                    cmdDecline.Enabled = True
360:                ElseIf objAuditInfo.Approved = True Then
370:                    cmdApprove.Enabled = False
380:                    cmdDecline.Enabled = True
390:                ElseIf objAuditInfo.Declined = True Then
400:                    cmdApprove.Enabled = True
410:                    cmdDecline.Enabled = False
420:                End If
430:                cmdApprove2.Enabled = cmdApprove.Enabled
440:                cmdDecline2.Enabled = cmdDecline.Enabled
450:                cmdEdit2.Enabled = cmdEdit.Enabled

460:            End If
470:        Else
480:            ResetToolbar()
490:        End If
500:    End If
510:    Exit Sub

' Erl returns the numeric label of the failing line, such as 100, which makes the report point at
' the exact step.
ErrorHandler:
520:    Call subGlobalErrorHandler(Err(), Erl(), "Search.lvResult_SelectedIndexChanged", "")
    End Sub


    Private Sub cmbSearchFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSearchFields.SelectedIndexChanged

        SearchFilterChange()
    End Sub

    ''' <summary>
    ''' Hides every filter frame first, so at most one is visible when the method ends.
    ''' </summary>
    Private Sub SearchFilterChange()
10:     On Error Resume Next
20:     FrameKeyword.Visible = False
30:     FrameProblem.Visible = False
40:     FrameCustomFields.Visible = False
50:     frameDuration.Visible = False


90:     FrameImportance.Visible = False
130:    FrameReportedBy.Visible = False
150:    Select Case cmbSearchFields.SelectedIndex
            ' A SelectedIndex of 0 or -1 matches no case, leaving all filter frames hidden.
            Case 1
                FrameKeyword.Text = LANG_FILTER_BY & " " & cmbSearchFields.Text
160:            FrameKeyword.Visible = True
170:        Case 2
                FrameProblem.Text = LANG_FILTER_BY & " " & cmbSearchFields.Text
180:            FrameProblem.Visible = True
190:        Case 3
                FrameReportedBy.Text = LANG_FILTER_BY & " " & cmbSearchFields.Text
200:            FrameReportedBy.Visible = True
210:        Case 4
                ' Cases 4 and 5 share frameDuration and differ only in its caption.
                frameDuration.Text = LANG_FILTER_BY & " " & cmbSearchFields.Text
220:            frameDuration.Visible = True
230:        Case 5
                frameDuration.Text = LANG_FILTER_BY & " " & cmbSearchFields.Text
240:            frameDuration.Visible = True
310:        Case 6
                FrameImportance.Text = LANG_FILTER_BY & " " & cmbSearchFields.Text
320:            FrameImportance.Visible = True
370:        Case 7
                FrameCustomFields.Text = LANG_FILTER_BY & " " & cmbSearchFields.Text
380:            FrameCustomFields.Visible = True
390:    End Select
        ' Clears any error swallowed by Resume Next so it does not stay in Err after the method
        ' returns.
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Reads custom lists from objGlobalSettings when it exists, otherwise from objMySettings. The
    ''' value combo is cleared before the lookup, so an unknown field name leaves it empty.
    ''' </summary>
    Private Sub cboCustomFieldNames_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCustomFieldNames.SelectedIndexChanged
10:     On Error GoTo ErrorHandler
        Dim strTmp As String
        Dim objList As cCustomList
        Dim clist As cCustomLists
20:     strTmp = cboCustomFieldNames.SelectedItem


50:     If objGlobalSettings Is Nothing Then
60:         clist = objMySettings.objCustomLists
70:     Else
80:         clist = objGlobalSettings.objCustomLists

90:     End If
100:    cboCustomFieldValue.Items.Clear()
110:    If clist.DicList.ContainsKey(strTmp) Then
120:        On Error Resume Next
130:        objList = clist.DicList.Item(strTmp)
140:        Err.Clear()
150:        On Error GoTo ErrorHandler
160:        If objList IsNot Nothing Then
170:            subAddToComboOrList(cboCustomFieldValue, objList.objValues.dicList, True)

180:        End If

190:    End If
200:    clist = Nothing
210:    Exit Sub

ErrorHandler:
220:    Call subGlobalErrorHandler(Err(), Erl(), "Search.cboCustomFieldNames_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Despite its name, this handles cmbProject. The key must exist in Projects.dicList, but the
    ''' activity list is read from AllTasksProjects.
    ''' </summary>
    Private Sub cmbCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProject.SelectedIndexChanged
10:     On Error GoTo ErrorHandler
        Dim objList As cSingleList
        ' Returns before cmbActivity is cleared, so any earlier activities stay listed when global
        ' settings are absent.
        If mGlobalVariables.objGlobalSettings Is Nothing Then Exit Sub
30:     cmbActivity.Items.Clear()
40:     If mGlobalVariables.objGlobalSettings.Projects.dicList.ContainsKey(cmbProject.Text) Then
50:         On Error Resume Next
60:         objList = mGlobalVariables.objGlobalSettings.AllTasksProjects.Item(cmbProject.Text)
70:         Err.Clear()
80:         If objList IsNot Nothing Then
90:             subAddToComboOrList(cmbActivity, objList.dicList, True)


100:        End If
110:    End If
120:    Exit Sub

ErrorHandler:
130:    Call subGlobalErrorHandler(Err(), Erl(), "Search.cmbCategory_SelectedIndexChanged", "")
    End Sub


    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Call Search()
    End Sub


    ''' <summary>
    ''' The progress bar is shown before the timer starts, and any error from either step is cleared
    ''' rather than reported.
    ''' </summary>
    Private Sub Search()
10:     On Error Resume Next
20:     pb.Visible = True
30:     TimerSearch.Enabled = True
40:     Err.Clear()

    End Sub

End Class
