' Lets the user create, rename, delete and fill custom drop-down lists, showing one list at a time
' as a single column in the fps spreadsheet. The lists are taken from
' objTeamSettings.objCustomLists at load and listed in cboLists. fps.Tag holds the name of the
' list currently in the grid, and SavePreviousListFromFPS writes the grid back into that list
' before another list is shown or the lists are saved. Saving checks every list name, puts the
' lists back into objTeamSettings, persists them and may push the choice lists to SharePoint. Grid
' layout is handled by subResize and subResizeSpreadSheets.
Imports PeldeNor.IssueTrackerHelper

Public Class frmCustomLists

#Region "Private constants..."

    Private Const SEPARATOR_CONTROL As Integer = 10
    Private Const SS_BDM_CURRENT_ROW As Integer = 4
#End Region

#Region "Private variables..."

    ''' <summary>
    ''' Working set of lists being edited; it fills the combo, and it is what gets checked and
    ''' written back on save.
    ''' </summary>
    Private objTempCustomLists As IssueTrackerHelper.cCustomLists = Nothing
    ''' <summary>
    ''' List most recently looked up by the name selected in the combo; grid edits reach a list only
    ''' through SavePreviousListFromFPS, which looks it up by fps.Tag instead.
    ''' </summary>
    Private objCurrentList As IssueTrackerHelper.cSingleList = Nothing
    Private intSelectedColumn As Long
#End Region

#Region "Form Related Private Functions..."

    ''' <summary>
    ''' Blanks column 0 for each row that holds data, leaving the row and column counts unchanged.
    ''' The row bound is read once before the loop starts, and a failing cell is skipped because
    ''' Resume Next stays in force for the rest of the loop.
    ''' </summary>
    Private Sub ResetGrids(ByRef fps As FarPoint.Win.Spread.FpSpread)

        On Error GoTo LocalErrHandler

        Dim strEmpty As String
        Dim lngCount As Integer

        For lngCount = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
            With fps
                strEmpty = ""
                On Error Resume Next
                fps.ActiveSheet.SetText(lngCount, 0, strEmpty)
                Err.Clear()

            End With
        Next lngCount
        Exit Sub

LocalErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "ResetGrids")
    End Sub

    ''' <summary>
    ''' Removes every row of the first selection range when the Delete key is pressed; any other key
    ''' leaves the grid untouched.
    ''' </summary>
    Private Sub DeleteRows(ByVal KeyCode As Integer, ByRef fps As FarPoint.Win.Spread.FpSpread)

        On Error GoTo LocalErrHandler

        If KeyCode = Keys.Delete Then
            Dim cellRange As FarPoint.Win.Spread.Model.CellRange
            Dim rowCount As Integer
            cellRange = fps.ActiveSheet.GetSelection(0)
            rowCount = cellRange.RowCount
            If rowCount > 0 Then
                fps.ActiveSheet.RemoveRows(cellRange.Row, rowCount)
            End If
        End If
        Exit Sub

LocalErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows")
    End Sub

    ''' <summary>
    ''' Grid mode shows the single list column; otherwise the sheet gets zero columns, so no list is
    ''' visible. Sorting is enabled on each column before the widths are recalculated.
    ''' </summary>
    Private Sub subResize(ByVal blnGridMode As Boolean, ByRef fps As FarPoint.Win.Spread.FpSpread)
        On Error GoTo LocalErrHandler

        If blnGridMode Then
            fps.ActiveSheet.ColumnCount = 1
        Else
            fps.ActiveSheet.ColumnCount = 0
        End If
        Dim intLoop As Integer
        For intLoop = 0 To fps.Sheets(0).ColumnCount - 1
            fps.Sheets(0).Columns(intLoop).AllowAutoSort = True
        Next
        subResizeSpreadSheets(fps)
        Exit Sub

LocalErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.subResize")
    End Sub

    ''' <summary>
    ''' Splits the control's width among the visible columns as Width / n - 20 * n, where n is the
    ''' visible count. For example, a 400-wide control with one visible column gives 400 / 1 - 20 =
    ''' 380, and with two visible columns gives 200 - 40 = 160 each. Errors are ignored throughout.
    ''' </summary>
    Public Sub subResizeSpreadSheets(ByRef fps As FarPoint.Win.Spread.FpSpread)

        Dim lngLoop As Integer
        Dim lngVisibleColumnCount As Long = 0

        On Error Resume Next

        ' Widths are only set for visible columns, so a visible count of zero never reaches the
        ' division.
        If fps.ActiveSheet.ColumnCount > 0 Then
            For lngLoop = 0 To fps.ActiveSheet.ColumnCount - 1 Step 1

                If fps.ActiveSheet.GetColumnVisible(lngLoop) Then lngVisibleColumnCount += 1
            Next

            For lngLoop = 0 To fps.ActiveSheet.ColumnCount - 1 Step 1
                If fps.ActiveSheet.GetColumnVisible(lngLoop) Then
                    fps.ActiveSheet.SetColumnWidth(lngLoop, CInt(fps.Width / lngVisibleColumnCount - 20 * lngVisibleColumnCount))
                End If
            Next
        End If

        Dim intLoop As Integer
        For intLoop = 0 To fps.Sheets(0).ColumnCount - 1
            fps.Sheets(0).Columns(intLoop).AllowAutoSort = True
        Next

        Err.Clear()
    End Sub

#End Region

#Region "Private Sub Procedures/Functions..."

    ''' <summary>
    ''' Besides setting captions, this loads the lists into the combo and starts with an empty grid;
    ''' rename and delete stay hidden until a list is chosen.
    ''' </summary>
    Private Sub subSetCaptions()
        On Error GoTo LocalErrHandler

        With Me
            .Text = LANG_CUSTOM_LISTS
            cmdSave.Text = LANG_SAVE
            cmdExit.Text = LANG_EXIT
            lblSelectACustomList.Text = LANG_SELECT_A_CUSTOM_LIST
            cmdRenameList.Text = LANG_RENAME_LIST
            cmdDeleteList.Text = LANG_DELETE
            objTempCustomLists = objTeamSettings.objCustomLists
            objTempCustomLists.ToComboBox(cboLists, True)
            Call subResize(False, fps)
            cmdRenameList.Visible = False
            cmdDeleteList.Visible = False
            .TopMost = False
        End With
        Exit Sub

LocalErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.subSetCaptions")
    End Sub

    Private Function subSaveSettings() As Boolean

        On Error GoTo LocalErrHandler
        subSaveSettings = True

        ' True keeps the grid and Tag as they are, so the list on screen is stored before the
        ' names are checked.
        SavePreviousListFromFPS(True)

        Dim objSingleList As IssueTrackerHelper.cSingleList
        Dim objOneCustomField As IssueTrackerHelper.cCustomField

        ' Every list name must pass IsValidOutlookFieldName; the first failing name stops the save
        ' and returns False with nothing stored.
        For Each objSingleList In objTempCustomLists.DicList.Values
            If Not IsValidOutlookFieldName(objSingleList.ListName) Then

                MsgBox("The Parent List name '" & objSingleList.ListName & "' cannot contain any of the special characters/symbols [ ] _ . ! ` # @ $ % ^ & * ( ) + =| \ / {} : ; ' < > ?", vbInformation)
                subSaveSettings = False
                Exit Function
            End If
        Next

        ' A list may not share its name with any non-empty custom field name; the first clash
        ' stops the save and returns False.
        For Each objSingleList In objTempCustomLists.DicList.Values
            For Each objOneCustomField In objTeamSettings.objCustomFields.dicList.Values
                If objOneCustomField.Name <> "" Then
                    If objOneCustomField.Name = objSingleList.ListName Then
                        MsgBox("'" & objSingleList.ListName & "' is already used as a custom field. Please choose another name.", vbInformation)
                        subSaveSettings = False
                        Exit Function
                    End If
                End If
            Next
        Next

        If subSaveSettings Then


            ' The edited lists are put back and persisted only after both checks pass; on success
            ' message 555 is sent and the form is hidden.
            objTeamSettings.objCustomLists = objTempCustomLists
            subSaveSettings = objTeamSettings.SaveGlobalSettings(3)
            If subSaveSettings Then
                subSendMessage(CStr(555))
                Me.Hide()

                ' A setting of 0 pushes the choice lists to SharePoint without asking, 1 asks
                ' first, and any other value skips the update.
                If objTeamSettings.intCustomDropDownAutoUpdateChoiceFields = 0 Then
                    objTeamSettings.UpdateCustomFieldsChoiceListsToSharePoint()
                ElseIf objTeamSettings.intCustomDropDownAutoUpdateChoiceFields = 1 Then
                    If MsgBox(LANG_UPDATE_CUSTOM_LISTS_TO_SP_CONFIRMATION, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "PeldeNor Issue Tracker Admin Process") = vbYes Then
                        objTeamSettings.UpdateCustomFieldsChoiceListsToSharePoint()
                    End If
                End If
            End If
        End If
        Exit Function

LocalErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.subSaveSettings")
    End Function

#End Region

#Region "Form related Events..."

    Private Sub frmCustomLists_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False
        Call subSetCaptions()
    End Sub

    Private Sub frmCustomLists_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Call subResizeSpreadSheets(fps)

    End Sub

#End Region

#Region "Controls Related Events..."

    ''' <summary>
    ''' The form closes only when subSaveSettings returns True; otherwise it stays open and a
    ''' message is sent.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If subSaveSettings() Then
            Me.Close()
        Else
            subSendMessage("Couldn't save the Settings.")
        End If

    End Sub

    ''' <summary>
    ''' fps.Tag names the list in the grid, and an empty Tag means nothing is written back. A name
    ''' missing from DicList raises an error that is swallowed, leaving objSingleList as Nothing.
    ''' </summary>
    Private Sub SavePreviousListFromFPS(ByVal blnSaveMode As Boolean)
        On Error GoTo LocalErrHandler
        Dim strOldListName As String = fps.Tag
        Dim objSingleList As IssueTrackerHelper.cSingleList
        If strOldListName <> "" Then
            On Error Resume Next
            objSingleList = objTempCustomLists.DicList(strOldListName)
            Err.Clear()

            If objSingleList IsNot Nothing Then
                ' Moves the active cell below the last filled row before ToObject reads the grid
                ' into the list.
                fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 0)
                objSingleList.ToObject(fps)
                objTempCustomLists.DicList(strOldListName) = objSingleList
            End If
        End If
        ' When switching lists (False), Tag and the grid are cleared so the next list starts empty
        ' and is never written into the previous one; during save (True) both are left alone.
        If Not blnSaveMode Then
            fps.Tag = ""
            Call ResetGrids(fps)
        End If
        Exit Sub

LocalErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.SavePreviousListFromFPS")
    End Sub

    Private Sub cboLists_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLists.SelectedIndexChanged

        On Error GoTo LocalErrHandler

        ' The grid must be stored into the previously shown list first, because the code below
        ' overwrites both the grid and Tag.
        SavePreviousListFromFPS(False)

        Dim strSelectedList As String = cboLists.SelectedItem
        If strSelectedList = "New List..." Then
            Call subResize(False, fps)
            ' Repeats the name prompt. An empty answer ends the loop. An existing name offers OK
            ' to try again, while Cancel clears the selection and ends the loop. A new name
            ' creates the list and ends the loop.
            Do While True
                cmdDeleteList.Visible = False
                cmdRenameList.Visible = False

                Dim strName As String = InputBox(LANG_ENTER_NAME_CUSTOM_LIST, LANG_NEW_CUSTOM_LIST)
                If strName <> "" Then
                    If objTempCustomLists.DicList.ContainsKey(strName) Then
                        Dim intResponse As MsgBoxResult = MsgBox(Replace(Replace(LANG_LIST_NAME_ALREADY_EXIST_TRY_AGAIN, "[LIST_NAME]", strName), "[NEXT_LINE]", vbNewLine & vbNewLine), MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "PeldeNor Issue Tracker Admin Process")
                        If intResponse = MsgBoxResult.Ok Then
                            strName = ""
                        Else
                            cboLists.SelectedIndex = -1
                            Exit Do
                        End If
                    Else
                        ' Selecting the new item can raise this event again before the list is in
                        ' DicList; the steps after it run once that call returns and set the grid
                        ' up for the new list.
                        cboLists.Items.Add(strName)
                        cboLists.SelectedItem = strName

                        objCurrentList = New IssueTrackerHelper.cSingleList
                        objCurrentList.ListName = strName

                        If Not objTempCustomLists.DicList.ContainsKey(strName) Then
                            objTempCustomLists.DicList.Add(strName, objCurrentList)
                        End If

                        With fps
                            fps.ActiveSheet.ColumnCount = 1
                            ' 32000 rows leave room for entries; ResetGrids then blanks any text
                            ' left in column 0.
                            fps.ActiveSheet.RowCount = 32000

                            fps.ActiveSheet.ColumnHeader.Cells(0, 0).Text = objCurrentList.ListName

                            .Tag = strName
                        End With

                        Call ResetGrids(fps)
                        Call subResize(True, fps)
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
            Loop
        Else
            On Error Resume Next
            ' A name not in DicList raises an error, which is swallowed here.
            objCurrentList = objTempCustomLists.DicList(strSelectedList)
            Err.Clear()
            On Error GoTo LocalErrHandler

            If objCurrentList IsNot Nothing Then
                cmdDeleteList.Visible = True
                cmdRenameList.Visible = True

                With fps
                    fps.ActiveSheet.ColumnCount = 1
                    fps.ActiveSheet.ColumnHeader.Cells(0, 0).Text = objCurrentList.ListName
                    .Tag = objCurrentList.ListName
                End With

                ' Entries are written from row 0 only when the list has any; an empty list leaves
                ' the grid as SavePreviousListFromFPS cleared it.
                If objCurrentList.dicList.Count > 0 Then fps.ActiveSheet.SetArray(0, 0, objCurrentList.ToArray)

                Call subResize(True, fps)
            Else
                Call subResize(False, fps)
            End If
        End If

        Exit Sub

LocalErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.cboLists_SelectedIndexChanged")
    End Sub

    ''' <summary>
    ''' Renames the selected list by changing its ListName and moving it from the old key to the new
    ''' key in DicList, then rebuilds the combo and reselects the list under its new name.
    ''' </summary>
    Private Sub cmdRenameList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRenameList.Click
        On Error Resume Next
        Dim strSelectedList As String = cboLists.SelectedItem
        If strSelectedList = "" Then Exit Sub

        On Error Resume Next
        objCurrentList = objTempCustomLists.DicList(strSelectedList)
        Err.Clear()

        On Error GoTo LocalErrHandler

        If objCurrentList IsNot Nothing Then
            Dim strNewList As String = InputBox(Replace(Replace(LANG_CUSTOM_LIST_RENAME, "[LIST_NAME]", strSelectedList), "[NEXT_LINE]", vbNewLine & vbNewLine), "PeldeNor Issue Tracker Admin Process")
            If strNewList <> "" Then

                objCurrentList.ListName = strNewList

                objTempCustomLists.DicList.Remove(strSelectedList)

                If Not objTempCustomLists.DicList.ContainsKey(strNewList) Then
                    objTempCustomLists.DicList.Add(strNewList, objCurrentList)
                End If
                ' Tag must carry the new name so that a selection change raised by the reselect
                ' below writes the grid back into the renamed list rather than looking up the old
                ' key.
                fps.Tag = strNewList
                With fps
                    fps.ActiveSheet.ColumnCount = 1
                    .Tag = objCurrentList.ListName
                End With
                If objCurrentList.dicList.Count > 0 Then fps.ActiveSheet.SetArray(1, 1, objCurrentList.ToArray)

                objTempCustomLists.ToComboBox(cboLists, True)
                On Error Resume Next
                cboLists.SelectedItem = strNewList
                Err.Clear()
            End If
        End If
        Exit Sub

LocalErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.cmdRenameList_Click")
    End Sub

    ''' <summary>
    ''' Deletes the selected list from the working set after a Yes to the confirmation; nothing is
    ''' persisted until Save.
    ''' </summary>
    Private Sub cmdDeleteList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteList.Click
        On Error Resume Next
        Dim strSelectedList As String = cboLists.SelectedItem
        If strSelectedList = "" Then Exit Sub
        On Error Resume Next
        objCurrentList = objTempCustomLists.DicList(strSelectedList)
        Err.Clear()
        On Error GoTo LocalErrHandler
        If objCurrentList IsNot Nothing Then
            If MsgBox(Replace(LANG_CUSTOM_LIST_REMOVE_CONFIRMATION, "[LIST_NAME]", strSelectedList), vbQuestion + vbYesNo, "PeldeNor Issue Tracker Admin Process") = vbYes Then
                objTempCustomLists.DicList.Remove(strSelectedList)
                ' Tag is cleared before the selection is reset, so the SelectedIndexChanged this
                ' can raise finds no list to write the grid into.
                fps.Tag = ""
                Call subResize(False, fps)
                objTempCustomLists.ToComboBox(cboLists, True)
                cboLists.SelectedIndex = -1
            End If
        End If
        Exit Sub

LocalErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.cmdDeleteList_Click")
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Pressing Delete in the grid removes the selected rows; any error from that is ignored here.
    ''' </summary>
    Private Sub fps_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fps.KeyUp
        On Error Resume Next
        Call DeleteRows(e.KeyCode, fps)
        Err.Clear()
    End Sub

#End Region

End Class
