' Lets an administrator edit the team's custom lists, one list at a time, in a single-column
' spreadsheet grid, and then save them back to the team settings. The grid's Tag holds the name of
' the list it is showing and is the only link between the grid and the dictionary of lists. Before
' another list is shown, the grid is written back into the list named by Tag, and Tag is then
' cleared. Saving writes the grid back once more, checks every list name against the parent/child
' lists and the custom fields, and only then stores and saves the settings. After that it may push
' the choice lists to SharePoint.
Imports FarPoint.Win.Spread
Imports PeldeNor.TeamIssueTrackerHelper

Public Class frmCustomLists


#Region "Global Module Variables"
    Const SS_BDM_CURRENT_ROW = 4
    Const SEPARATOR_CONTROL = 10
#End Region


    ''' <summary>
    ''' Sets column 0 of every row up to NonEmptyRowCount to an empty string, so text from a
    ''' previously shown list cannot be read back into the next one. Only the first column is
    ''' cleared because list mode always has exactly one column. Once Resume Next is set, a failing
    ''' cell is skipped and the loop carries on.
    ''' </summary>
    Private Sub ResetGrids(ByRef fps As FpSpread)
        On Error GoTo Handler
        Dim i As Integer
        Dim strText As String

        For i = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
            strText = ""
            On Error Resume Next
            fps.ActiveSheet.SetText(i, 0, strText)
            Err.Clear()
        Next i

        '----------------------------------------------------------------------------
        Exit Sub
Handler:
        subGlobalErrorHandler(Err, Erl, "ResetGrids", "")
    End Sub

    ''' <summary>
    ''' Acts only on the Delete key, and removes only the rows of the first selection range. For
    ''' example, selecting rows 3 to 5 gives Row 3 and RowCount 3, so three rows are removed
    ''' starting at row 3.
    ''' </summary>
    Private Sub DeleteRows(ByVal KeyCode As Integer, ByRef fps As FpSpread)
        On Error GoTo Handler

        Dim rngLoop As FarPoint.Win.Spread.Model.CellRange
        Dim count As Integer

        If KeyCode = Keys.Delete Then
            rngLoop = fps.ActiveSheet.GetSelection(0)
            count = rngLoop.RowCount

            If count > 0 Then
                fps.ActiveSheet.RemoveRows(rngLoop.Row, count)
            End If
        End If
        '--------------------------------------------------------------------------
        Exit Sub
Handler:
        subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")
    End Sub

    ''' <summary>
    ''' Set in subSetCaptions to the same object held by objTeamSettings.objCustomLists, and keyed
    ''' by list name; every add, rename and delete on this form edits this dictionary.
    ''' </summary>
    Private objTempCustomLists As cCustomLists = Nothing
    ''' <summary>
    ''' The list most recently looked up or created; rename and delete re-fetch it from the selected
    ''' combo item before using it.
    ''' </summary>
    Private objCurrentList As cSingleList = Nothing
    Private intSelectedColumn As Long

    ''' <summary>
    ''' Grid mode shows the single list column, while non-grid mode sets zero columns so nothing can
    ''' be typed when no list is selected. The column widths are then recomputed for the new column
    ''' count.
    ''' </summary>
    Private Sub subResize(ByVal blnGridMode As Boolean, ByRef fps As FpSpread)
        'resize
        On Error GoTo Handler

        Dim intLoop As Integer

        If blnGridMode Then
            fps.ActiveSheet.ColumnCount = 1
        Else
            fps.ActiveSheet.ColumnCount = 0
        End If

        'make sure all columns are sort enabled, it will get disabled in other places instead
        For intLoop = 0 To fps.Sheets(0).ColumnCount - 1
            fps.Sheets(0).Columns(intLoop).AllowAutoSort = True
        Next intLoop

        subResizeSpreadSheets(fps)

        '---------------------------------------------------------------------------
        Exit Sub
Handler:
        subGlobalErrorHandler(Err, Erl, "fCustomLists.subResize", "")
    End Sub

    ''' <summary>
    ''' Also called from the form's Resize event, so every error is ignored rather than reported.
    ''' </summary>
    Public Sub subResizeSpreadSheets(ByRef fps As FpSpread)

        Dim intLoop, intLoop2 As Integer
        Dim lngNoOfColumns As Long = 0

        On Error Resume Next

        ' Counts only visible columns, so hidden columns take no share of the width. If none are
        ' visible, no width is set and the division by zero is never reached.
        If fps.ActiveSheet.ColumnCount > 0 Then

            For intLoop = 0 To fps.ActiveSheet.ColumnCount - 1
                If fps.ActiveSheet.GetColumnVisible(intLoop) Then lngNoOfColumns = lngNoOfColumns + 1
            Next intLoop

            'resize the columns evenly
            For intLoop = 0 To fps.ActiveSheet.ColumnCount - 1

                If (fps.ActiveSheet.GetColumnVisible(intLoop)) Then
                    '(fps.Width/no of columns) - extra for adjustment
                    fps.ActiveSheet.SetColumnWidth(intLoop, (CDbl(fps.Width) / CDbl(lngNoOfColumns)) - (20 * lngNoOfColumns))
                End If
            Next intLoop
        End If

        'make sure all columns are sort enabled, it will get disabled in other places instead
        For intLoop2 = 0 To fps.Sheets(0).ColumnCount - 1
            fps.Sheets(0).Columns(intLoop2).AllowAutoSort = True
        Next intLoop2

        Err.Clear()
    End Sub

    ''' <summary>
    ''' Runs once from Load, so besides the captions it also binds the form to the settings' lists
    ''' and fills the combo box.
    ''' </summary>
    Private Sub subSetCaptions()
        On Error GoTo Handler

        Me.Text = LANG_CUSTOM_LISTS
        'toolbar buttons
        cmdSave.Text = LANG_SAVE
        cmdExit.Text = LANG_EXIT
        lblSelectACustomList.Text = LANG_SELECT_A_CUSTOM_LIST

        cmdRenameList.Text = LANG_RENAME_LIST
        cmdDeleteList.Text = LANG_DELETE

        ' No new collection is built here; the form works on the same lists object that the
        ' settings hold.
        objTempCustomLists = objTeamSettings.objCustomLists

        objTempCustomLists.ToComboBox(cboLists, True)

        ' Starts with zero columns, because no list is selected yet.
        subResize(False, fps)

        '--------------------------------------------------------------------
        cmdRenameList.Visible = False
        cmdDeleteList.Visible = False

        Me.TopMost = False

        Exit Sub

Handler:
        subGlobalErrorHandler(Err, Erl, "fCustomLists.subSetCaptions", "")
    End Sub

#Region "Save"
    ''' <summary>
    ''' Returns False and leaves the form open at the first failed check, and each check shows its
    ''' own message. If an error goes to Handler, the function returns its default of False, so the
    ''' caller does not close the form.
    ''' </summary>
    Private Function subSaveSettings() As Boolean
        On Error GoTo Handler
        Dim blnResult As Boolean = True

        ' Save mode writes the grid into its list but keeps the grid and Tag as they are, so the
        ' user still sees the list if a check below fails.
        SavePreviousListFromFPS(True)

        Dim objOtherList As cSingleList
        Dim objOtherField As cCustomField

        'check the special character in the custom list name, if found give warning
        For Each objOtherList In objTempCustomLists.DicList.Values
            'check for special character in the name
            If (IsValidOutlookFieldName(objOtherList.ListName) = False) Then
                MsgBox($"The Parent List name '{objOtherList.ListName}' cannot contain any of the special characters/symbols [ ] _ . ! ` # @ $ % ^ & * ( ) + =| \ / {{}} : ; ' < > ?", MsgBoxStyle.Information)
                blnResult = False
                Exit Function
            End If
        Next objOtherList

        'confirm there are no custom fields with the same name
        For Each objOtherList In objTempCustomLists.DicList.Values
            'cross check list with other list names and custom field names
            For Each objList As cSingleList In objTeamSettings.objParentLists.DicList.Values
                If objOtherList.ListName <> "" Then    'fix: otherwise if you enter a blank/no name, it shows error saying your duplicate
                    If objOtherList.ListName = objList.ListName Then
                        MsgBox("'" & objOtherList.ListName & "' is already used as a Parent/Child custom list field. Please choose another name.", MsgBoxStyle.Information)
                        blnResult = False
                        Exit Function
                    End If

                    'fix: also check with the Child's name
                    If objOtherList.ListName = objList.ChildName Then
                        MsgBox("'" & objOtherList.ListName & "' is already used as a Parent/Child custom list field. Please choose another name.", MsgBoxStyle.Information)
                        blnResult = False
                        Exit Function
                    End If
                End If
            Next
        Next

        'loop through the settings custom fields
        'with each settings custom list
        For Each objOtherList In objTempCustomLists.DicList.Values
            ' Same comparison as above, but against the custom field names, again skipping blank
            ' field names.
            For Each objOtherField In objTeamSettings.objCustomFields.dicList.Values
                If objOtherField.Name <> "" Then    'fix: otherwise if you enter a blank/no name, it shows error saying your duplicate
                    If objOtherField.Name = objOtherList.ListName Then
                        MsgBox("'" & objOtherList.ListName & "' is already used as a custom field. Please choose another name.", MsgBoxStyle.Information)
                        blnResult = False
                        Exit Function
                    End If
                End If
            Next
        Next

        ' Every failed check leaves the function early, so reaching this point means all lists
        ' passed.
        If blnResult Then
            objTeamSettings.objCustomLists = objTempCustomLists
            objTeamSettings.SaveGlobalSettings(3)

            'hide so that the focus is shift away to the next form thus allowing the leave fields etc to be triggered on this form
            Me.Hide()

            'send to sharepoint
            If objTeamSettings.intCustomDropDownAutoUpdateChoiceFields = 0 Then
                Call objTeamSettings.UpdateCustomFieldsChoiceListsToSharePoint(False)
            ElseIf objTeamSettings.intCustomDropDownAutoUpdateChoiceFields = 1 Then
                If MsgBox(LANG_UPDATE_CUSTOM_LISTS_TO_SP_CONFIRMATION, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Team Issue Tracker Admin Process") = MsgBoxResult.Yes Then
                    Call objTeamSettings.UpdateCustomFieldsChoiceListsToSharePoint(False)
                End If
            End If

        End If

        subSaveSettings = blnResult
        Exit Function

Handler:
        subGlobalErrorHandler(Err, Erl, "fCustomLists.subSaveSettings", "")
    End Function
#End Region

    Private Sub frmCustomLists_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False
        subSetCaptions()
    End Sub

    Private Sub frmCustomLists_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        subResizeSpreadSheets(fps)
    End Sub


    ''' <summary>
    ''' The form closes only after a successful save; when a check fails, it stays open with the
    ''' grid intact.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If subSaveSettings() Then
            'send message to main form 
            subSendMessage(CStr(555))
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Tag is empty when no list is shown, and then nothing is written back. If Tag names a key
    ''' that is not in the dictionary, the lookup error is swallowed, objTempList stays Nothing, and
    ''' the write is skipped. With blnSaveMode False the grid and Tag are cleared afterwards, ready
    ''' for the next list.
    ''' </summary>
    Private Sub SavePreviousListFromFPS(ByVal blnSaveMode As Boolean)
        On Error GoTo Handler

        Dim strTempList As String
        Dim objTempList As cSingleList

        strTempList = fps.Tag
        If strTempList <> "" Then
            On Error Resume Next
            objTempList = objTempCustomLists.DicList(strTempList)
            Err.Clear()
            If Not (objTempList Is Nothing) Then
                'scroll down so that footer is exposed and the summary can be read
                fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 0)

                ' The grid is handed to the list's ToObject, and the list is stored back under the
                ' same key.
                objTempList.ToObject(fps)
                objTempCustomLists.DicList(strTempList) = objTempList
            End If
        End If

        If Not (blnSaveMode) Then
            'reset fps and tag
            fps.Tag = ""
            ResetGrids(fps)
        End If
        '----------------------------------------------
        Exit Sub
Handler:
        subGlobalErrorHandler(Err, Erl, "fCustomLists.SavePreviousListFromFPS", "")
    End Sub

    ''' <summary>
    ''' SavePreviousListFromFPS must run first, while Tag still names the list on screen; if the
    ''' grid were changed first, its edits would be lost or written to the wrong list.
    ''' </summary>
    Private Sub cboLists_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLists.SelectedIndexChanged
        On Error GoTo Handler
        Dim strTempList As String
        Dim strListName As String
        Dim msgResult As MsgBoxResult

        SavePreviousListFromFPS(False)
        strListName = cboLists.SelectedItem
        ' Creating a list starts from a zero-column grid, so an empty or cancelled name box (which
        ' returns an empty string) leaves no list shown.
        If strListName = "New List..." Then
            subResize(False, fps)
' A duplicate name followed by OK jumps back here to ask again. Cancel clears the combo selection
' instead, so no list is created.
ProcessInput:
            cmdDeleteList.Visible = False
            cmdRenameList.Visible = False

            strTempList = InputBox(LANG_ENTER_NAME_CUSTOM_LIST, LANG_NEW_CUSTOM_LIST)
            If strTempList <> "" Then
                If objTempCustomLists.DicList.ContainsKey(strTempList) Then
                    msgResult = MsgBox(Replace(Replace(LANG_LIST_NAME_ALREADY_EXIST_TRY_AGAIN, "[LIST_NAME]", strTempList), "[NEXT_LINE]", vbCrLf & vbCrLf), MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Team Issue Tracker Admin Process")
                    If msgResult = MsgBoxResult.Ok Then
                        strTempList = ""
                        GoTo ProcessInput
                    Else
                        cboLists.SelectedIndex = -1
                    End If
                Else
                    ' The new name is added to the combo box and selected before the list object
                    ' is created and put into the dictionary.
                    cboLists.Items.Add(strTempList)
                    cboLists.SelectedItem = strTempList

                    objCurrentList = New cSingleList
                    objCurrentList.ListName = strTempList
                    If Not objTempCustomLists.DicList.ContainsKey(strTempList) Then
                        objTempCustomLists.DicList.Add(strTempList, objCurrentList)
                    End If

                    With fps
                        .ActiveSheet.ColumnCount = 1
                        ' Gives the user plenty of empty rows to type list entries into.
                        .ActiveSheet.RowCount = 32000
                        .ActiveSheet.ColumnHeader.Cells(0, 0).Text = objCurrentList.ListName
                        ' Tag is set before the grid is cleared and resized, so the next selection
                        ' change or save writes these rows into the new list.
                        .Tag = strTempList
                    End With

                    'reset fps and tag
                    ResetGrids(fps)
                    subResize(True, fps)
                End If
            End If
        Else
            'FPS List
            On Error Resume Next
            objCurrentList = objTempCustomLists.DicList(strListName)
            Err.Clear()
            On Error GoTo Handler
            If Not (objCurrentList Is Nothing) Then
                cmdDeleteList.Visible = True
                cmdRenameList.Visible = True
                With fps
                    .ActiveSheet.ColumnCount = 1
                    .ActiveSheet.ColumnHeader.Cells(0, 0).Text = objCurrentList.ListName
                    .Tag = objCurrentList.ListName
                End With

                ' SetArray fills the grid from the first cell down; an empty list leaves the grid
                ' as cleared by the earlier write-back.
                If objCurrentList.dicList.Count > 0 Then
                    Me.fps.ActiveSheet.SetArray(0, 0, objCurrentList.ToArray())
                End If

                subResize(True, fps)
            Else
                subResize(False, fps)
            End If
        End If

        '----------------------------------------------
        Exit Sub
Handler:
        subGlobalErrorHandler(Err, Erl, "fCustomLists.cboLists_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Moves the list to the new key and gives it the new name, then points Tag at the new name so
    ''' later write-backs reach the renamed entry.
    ''' </summary>
    Private Sub cmdRenameList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRenameList.Click
        On Error Resume Next

        Dim strNewListName As String
        Dim strOldListName As String

        strOldListName = cboLists.SelectedItem
        If strOldListName = "" Then Exit Sub
        On Error Resume Next
        objCurrentList = objTempCustomLists.DicList(strOldListName)
        Err.Clear()

        On Error GoTo Handler
        If Not (objCurrentList Is Nothing) Then
            strNewListName = InputBox(Replace(Replace(LANG_CUSTOM_LIST_RENAME, "[LIST_NAME]", strOldListName), "[NEXT_LINE]", vbCrLf & vbCrLf), "Team Issue Tracker Admin Process")
            If strNewListName <> "" Then
                objCurrentList.ListName = strNewListName
                objTempCustomLists.DicList.Remove(strOldListName)
                If Not objTempCustomLists.DicList.ContainsKey(strNewListName) Then
                    objTempCustomLists.DicList.Add(strNewListName, objCurrentList)
                End If

                fps.Tag = strNewListName

                With fps
                    .ActiveSheet.ColumnCount = 1
                    .Tag = objCurrentList.ListName
                End With

                If objCurrentList.dicList.Count > 0 Then
                    Me.fps.ActiveSheet.SetArray(1, 1, objCurrentList.ToArray())
                End If

                ' Refilling the combo box and then reselecting the new name raises
                ' SelectedIndexChanged, which writes the grid back under the new Tag and loads the
                ' list again.
                objTempCustomLists.ToComboBox(cboLists, True)
                On Error Resume Next
                cboLists.SelectedItem = strNewListName
                Err.Clear()
            End If
        End If
        Exit Sub
Handler:
        subGlobalErrorHandler(Err, Erl, "fCustomLists.cmdRenameList_Click", "")
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then removes the list from the dictionary and hides the grid columns.
    ''' </summary>
    Private Sub cmdDeleteList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteList.Click
        On Error Resume Next
        Dim strListName As String
        strListName = cboLists.SelectedItem

        If strListName = "" Then Exit Sub

        On Error Resume Next
        objCurrentList = objTempCustomLists.DicList(strListName)
        Err.Clear()
        On Error GoTo Handler
        If Not (objCurrentList Is Nothing) Then

            If MsgBox(Replace(LANG_CUSTOM_LIST_REMOVE_CONFIRMATION, "[LIST_NAME]", strListName), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Team Issue Tracker Admin Process") = MsgBoxResult.Yes Then
                objTempCustomLists.DicList.Remove(strListName)
                ' Clearing Tag before the combo selection changes means the grid is not written
                ' back to the list that was just removed.
                fps.Tag = ""
                subResize(False, fps)
                objTempCustomLists.ToComboBox(cboLists, True)
                ' Leaves no list selected, so rename and delete have no target until another list
                ' is picked.
                cboLists.SelectedIndex = -1
            End If
        End If


        Exit Sub
Handler:
        subGlobalErrorHandler(Err, Erl, "fCustomLists.cmdDeleteList_Click", "")
    End Sub

    ''' <summary>
    ''' Closes without the name checks and without saving the settings.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lets the Delete key remove the selected rows; any error is ignored so that typing in the
    ''' grid is never interrupted.
    ''' </summary>
    Private Sub fps_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fps.KeyUp
        On Error Resume Next
        DeleteRows(e.KeyCode, fps)
        Err.Clear()
    End Sub
End Class
