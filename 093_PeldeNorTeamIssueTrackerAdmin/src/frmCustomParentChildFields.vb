' Lets an administrator maintain parent/child drop-down lists, where each parent list has a
' companion child list whose rows pair a child value with one of the parent's values. Picking a
' list in cboParent first writes the grids back into the list it replaces, then loads the chosen
' list into fpsParent and fpsChild. fpsParent.Tag holds the key of the parent list now on screen,
' and SavePreviousParentListFromFPS uses it to know where the grid contents belong. All edits go
' into the form's own collections and reach objTeamSettings only when Save passes every name
' check.
Imports PeldeNor.TeamIssueTrackerHelper.mLanguages
Imports PeldeNor.TeamIssueTrackerHelper.mVariables
Imports PeldeNor.TeamIssueTrackerHelper.modErrorHandling
Imports PeldeNor.TeamIssueTrackerHelper.mCommonCodes
Imports PeldeNor.TeamIssueTrackerHelper.mOutlookCode
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports PeldeNor.TeamIssueTrackerHelper.cChoice
Imports PeldeNor.TeamIssueTrackerHelper

''' <summary>
''' Edits parent lists and their child lists; nothing reaches objTeamSettings until subSaveSettings
''' succeeds.
''' </summary>
Public Class frmCustomParentChildFields
    Const SEPARATOR_CONTROL As Integer = 10
    Const SS_BDM_CURRENT_ROW As Integer = 4

    Dim intSelectedColumn As Long
    ''' <summary>
    ''' Parent lists keyed by list name; filled from objTeamSettings.objParentLists when the form
    ''' loads and assigned back to it on a successful save.
    ''' </summary>
    Dim objTempParentLists As cParentLists = Nothing
    ''' <summary>
    ''' Parent list most recently selected, created or renamed through cboParent.
    ''' </summary>
    Dim objCurrentListParent As cSingleList = Nothing

    ''' <summary>
    ''' Child lists keyed by child list name, matching a parent list's ChildName.
    ''' </summary>
    Dim objTempParentChildLists As cParentChildLists = Nothing
    ''' <summary>
    ''' Child list of the selected parent; it is only looked up when that parent has a non-empty
    ''' ChildName.
    ''' </summary>
    Dim objCurrentListParentChild As cParentChildList = Nothing


    ''' <summary>
    ''' Blanks column 0 of every row up to NonEmptyRowCount, so a single-column grid looks empty
    ''' before another list is shown.
    ''' </summary>
    Private Sub ResetGrids(ByRef fps As FpSpread)
        On Error GoTo ErrHandler

        Dim strText As String
        Dim iRow As Integer

        For iRow = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
            strText = ""
            ' A failing cell is skipped so the remaining rows are still cleared.
            On Error Resume Next
            fps.ActiveSheet.SetText(iRow, 0, strText)
            Err.Clear()
        Next
        Exit Sub
ErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "ResetGrids", "")
    End Sub

    ''' <summary>
    ''' Same as ResetGrids but clears both columns of the two-column child grid.
    ''' </summary>
    Private Sub ResetGrids2(ByRef fps As FpSpread)
        On Error GoTo ErrHandler

        Dim strText As String
        Dim iRow As Integer

        For iRow = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
            strText = ""
            On Error Resume Next
            fps.ActiveSheet.SetText(iRow, 0, strText)
            fps.ActiveSheet.SetText(iRow, 1, strText)
            Err.Clear()
        Next
        Exit Sub
ErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "ResetGrids2", "")
    End Sub


    ''' <summary>
    ''' Removes the rows of the first selection when the Delete key is released; any other key does
    ''' nothing.
    ''' </summary>
    Private Sub DeleteRows(ByVal KeyCode As Integer, ByRef fps As FpSpread)
        On Error GoTo ErrHandler

        Dim iNumberOfSelectedRows As Integer
        Dim objCellRange As CellRange

        If KeyCode = Keys.Delete Then
            objCellRange = fps.ActiveSheet.GetSelection(0)
            ' For a selection of rows 3 to 5, Row is 3 and RowCount is 3, so three rows are
            ' removed starting at row 3.
            iNumberOfSelectedRows = objCellRange.RowCount

            If iNumberOfSelectedRows > 0 Then
                fps.ActiveSheet.RemoveRows(objCellRange.Row, iNumberOfSelectedRows)
            End If
        End If
        Exit Sub
ErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")
    End Sub

    ''' <summary>
    ''' When blnGridMode is True the grid gets iColCount columns; otherwise it gets zero columns,
    ''' which hides a grid that has no list loaded. Either way sorting is re-enabled and the widths
    ''' are recomputed.
    ''' </summary>
    Private Sub subResize(ByVal blnGridMode As Boolean, ByRef fps As FpSpread, ByVal iColCount As Integer)
        On Error GoTo ErrHandler

        Dim I As Integer

        If blnGridMode = True Then
            fps.ActiveSheet.ColumnCount = iColCount
        Else
            fps.ActiveSheet.ColumnCount = 0
        End If

        ' reset the sort key
        For I = 0 To fps.Sheets(0).ColumnCount - 1
            fps.Sheets(0).Columns(I).AllowAutoSort = True
        Next I

        'autosize
        subResizeSpreadSheets(fps)
        Exit Sub
ErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.subResize", "")

    End Sub

    ''' <summary>
    ''' Splits the grid width evenly over the visible columns, less a margin that grows with the
    ''' column count. Errors are ignored throughout.
    ''' </summary>
    Public Sub subResizeSpreadSheets(ByRef fps As FpSpread)
        'Resizes the spreadsheet columns
        Dim I As Integer, intVisibleColumns As Long

        intVisibleColumns = 0

        'count the number of visible columns
        On Error Resume Next
        ' With zero columns the width loop is skipped, so intVisibleColumns is never used as a
        ' divisor.
        If fps.ActiveSheet.ColumnCount > 0 Then
            For I = 0 To fps.ActiveSheet.ColumnCount - 1
                If fps.ActiveSheet.GetColumnVisible(I) = True Then
                    intVisibleColumns = intVisibleColumns + 1
                End If
            Next I


            For I = 0 To fps.ActiveSheet.ColumnCount - 1
                If fps.ActiveSheet.GetColumnVisible(I) = True Then
                    ' For example, a grid 600 wide with 2 visible columns gives 600 / 2 - 20 * 2 =
                    ' 260 per column.
                    fps.ActiveSheet.SetColumnWidth(I, CInt((fps.Width / intVisibleColumns) - (20 * intVisibleColumns)))
                End If
            Next I
        End If

        ' reset the sort key
        Dim intI As Integer
        For intI = 0 To fps.Sheets(0).ColumnCount - 1
            fps.Sheets(0).Columns(intI).AllowAutoSort = True
        Next intI


        Err.Clear()

    End Sub


    ''' <summary>
    ''' Besides setting the captions, it loads the working collections and starts with both grids
    ''' empty. Rename and Delete stay hidden until an existing list is chosen.
    ''' </summary>
    Private Sub subSetCaptions()
        On Error GoTo ErrHandler

        Me.Text = LANG_CUSTOM_LISTS & " - Parent/Child"

        cmdSave.Text = LANG_SAVE
        cmdExit.Text = LANG_EXIT
        cbRenameParent.Text = LANG_RENAME_LIST
        cbDeleteParent.Text = LANG_DELETE

        TopMost = False

        objTempParentLists = objTeamSettings.objParentLists
        ' Fills the parent drop-down from the working collection; cboParent_SelectedIndexChanged
        ' treats the "New List..." entry as a request to create a list.
        objTempParentLists.ToComboBox(cboParent, True)

        objTempParentChildLists = objTeamSettings.objParentChildLists

        ' Zero columns on both grids until a list is selected.
        subResize(False, fpsParent, 1)
        subResize(False, fpsChild, 2)

        cbRenameParent.Visible = False
        cbDeleteParent.Visible = False

        Exit Sub
ErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.subSetCaptions", "")
    End Sub

    ''' <summary>
    ''' Returns True only when every check passes and the settings were saved. An early Exit
    ''' Function never assigns the result, so it comes back False, and the error handler also leaves
    ''' it False. Only the first problem found is reported.
    ''' </summary>
    Private Function subSaveSettings() As Boolean
        Dim bGood As Boolean = True

        On Error GoTo ErrHandler

        ' Pulls the grids into the working collections first, in save mode so they stay on screen
        ' if a check fails and the user has to fix a name.
        SavePreviousParentListFromFPS(True)

        'check names first

        Dim objParentChildList As cSingleList
        Dim objParentList As cSingleList
        Dim objCustomField As cCustomField

        ' Both the parent name and the child name of each list must pass IsValidOutlookFieldName.
        For Each objParentList In objTempParentLists.DicList.Values
            If Not IsValidOutlookFieldName(objParentList.ListName) Then
                MsgBox("The Parent List name '" & objParentList.ListName & "' cannot contain any of the special characters/symbols [ ] _ . ! ` # @ $ % ^ & * ( ) + =| \ / {} : ; ' < > ?", MsgBoxStyle.Information)
                bGood = False
                Exit Function
            End If
            If Not IsValidOutlookFieldName(objParentList.ChildName) Then
                MsgBox("The Child List name '" & objParentList.ChildName & "' cannot contain any of the special characters/symbols [ ] _ . ! ` # @ $ % ^ & * ( ) + =| \ / {} : ; ' < > ?", MsgBoxStyle.Information)
                bGood = False
                Exit Function
            End If
        Next

        'Check for Duplicate Parent/Child List Names
        For Each objParentList In objTempParentLists.DicList.Values
            ' Compares each list's own parent and child names. Lists with an empty parent name are
            ' skipped.
            If objParentList.ListName <> "" Then
                If objParentList.ListName = objParentList.ChildName Then
                    MsgBox("You cannot have 2 or more custom fields with the same name '" & objParentList.ListName & "'", MsgBoxStyle.Information)
                    bGood = False
                    Exit Function
                End If
            End If
        Next

        'Check for Parent/Child List Names that are also existing simple custom lists
        For Each objParentList In objTempParentLists.DicList.Values
            ' Neither name may match a simple custom list name in objTeamSettings.objCustomLists.
            For Each objParentChildList In objTeamSettings.objCustomLists.DicList.Values
                If objParentChildList.ListName <> "" Then
                    If objParentChildList.ListName = objParentList.ListName Then
                        MsgBox("'" & objParentList.ListName & "' is already used as a simple custom list field. Please choose another name.", MsgBoxStyle.Information)
                        bGood = False
                        Exit Function
                    ElseIf objParentChildList.ListName = objParentList.ChildName Then
                        MsgBox("'" & objParentList.ChildName & "' is already used as a simple custom list field. Please choose another name.", MsgBoxStyle.Information)
                        bGood = False
                        Exit Function
                    End If
                End If
            Next
        Next

        'Check for names that are already used as custom fields
        For Each objParentList In objTempParentLists.DicList.Values
            ' Neither name may match an existing custom field name in
            ' objTeamSettings.objCustomFields.
            For Each objCustomField In objTeamSettings.objCustomFields.dicList.Values
                If objCustomField.Name <> "" Then
                    If objCustomField.Name = objParentList.ListName Then
                        MsgBox("'" & objParentList.ListName & "' is already used as a custom field. Please choose another name.", MsgBoxStyle.Information)
                        bGood = False
                        Exit Function
                    ElseIf objCustomField.Name = objParentList.ChildName Then
                        MsgBox("'" & objParentList.ChildName & "' is already used as a custom field. Please choose another name.", MsgBoxStyle.Information)
                        bGood = False
                        Exit Function
                    End If
                End If
            Next
        Next

        If bGood = True Then
            'everything is good. save it
            objTeamSettings.objParentLists = objTempParentLists
            objTeamSettings.objParentChildLists = objTempParentChildLists
            objTeamSettings.SaveGlobalSettings(7)
            objTeamSettings.SaveGlobalSettings(8)

            ' Hidden before the SharePoint update so the form is not left on screen while it runs.
            Me.Hide()

            ' 0 pushes the choice lists to SharePoint without asking, 1 asks first, and any other
            ' value skips the push.
            If objTeamSettings.intCustomDropDownAutoUpdateChoiceFields = 0 Then
                objTeamSettings.UpdateCustomFieldsChoiceListsToSharePoint(True)
            ElseIf objTeamSettings.intCustomDropDownAutoUpdateChoiceFields = 1 Then
                If MsgBox(LANG_UPDATE_CUSTOM_LISTS_TO_SP_CONFIRMATION, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Team Issue Tracker Admin Process") = vbYes Then
                    objTeamSettings.UpdateCustomFieldsChoiceListsToSharePoint(True)
                End If
            End If

        End If

        subSaveSettings = bGood
        Exit Function
ErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.subSaveSettings", "")

    End Function

    ''' <summary>
    ''' Sets the captions and loads the data before the form is first shown.
    ''' </summary>
    Private Sub frmCustomLists_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False
        subSetCaptions()
    End Sub

    Private Sub frmCustomLists_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' Only the child grid is resized with the form.
        subResizeSpreadSheets(fpsChild)
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' When a check fails the form stays open so the user can correct the names.
        If subSaveSettings() Then
            Call subSendMessage(CStr(555))
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Writes the grids back into the parent list named by fpsParent.Tag and into its child list,
    ''' creating the child list entry if none exists. The child list is then stored under the name
    ''' in tbChildList. When blnSaveMode is False the tag and both grids are cleared afterwards,
    ''' ready for another list to be loaded.
    ''' </summary>
    Private Sub SavePreviousParentListFromFPS(ByVal blnSaveMode As Boolean)

        Dim strParentListCaption As String
        Dim objParentList As cSingleList
        Dim objCurrentChildList As cParentChildList

        On Error GoTo ErrHandler
        strParentListCaption = CStr(fpsParent.Tag)
        ' An empty tag means no list is on screen, so there is nothing to store.
        If strParentListCaption <> "" Then
            On Error Resume Next
            ' A missing key raises an error that Resume Next skips, leaving objParentList as
            ' Nothing, which the check below then catches.
            objParentList = objTempParentLists.DicList.Item(strParentListCaption)

            ' Defaults to a new child list, so a parent without a stored child list still gets one
            ' on save.
            objCurrentChildList = New cParentChildList
            If objParentList.ChildName <> "" Then
                If objTempParentChildLists.DicList.ContainsKey(objParentList.ChildName) Then
                    objCurrentChildList = objTempParentChildLists.DicList.Item(objParentList.ChildName)
                End If
            End If

            Err.Clear()

            If Not objParentList Is Nothing Then
                ' The active cell is moved below the data rows before the grid is read into the
                ' list.
                fpsParent.ActiveSheet.SetActiveCell(fpsParent.ActiveSheet.NonEmptyRowCount + 1, 0)
                objParentList.ToObject(fpsParent)
                ' The child name is taken from tbChildList, so editing that box renames the child
                ' list when this runs.
                objParentList.ChildName = tbChildList.Text
                objTempParentLists.DicList.Item(strParentListCaption) = objParentList

                If Not objCurrentChildList Is Nothing Then
                    fpsChild.ActiveSheet.SetActiveCell(fpsChild.ActiveSheet.NonEmptyRowCount + 1, 0)
                    objCurrentChildList.ChildListName = tbChildList.Text
                    objCurrentChildList.ToObject(fpsChild)
                    ' A child list with an empty name is not stored.
                    If objCurrentChildList.ChildListName <> "" Then
                        If Not objTempParentChildLists.DicList.ContainsKey(objCurrentChildList.ChildListName) Then
                            objTempParentChildLists.DicList.Add(objCurrentChildList.ChildListName, objCurrentChildList)
                        Else
                            objTempParentChildLists.DicList.Item(objCurrentChildList.ChildListName) = objCurrentChildList
                        End If
                    End If
                End If
            End If
        End If
        ' In save mode the grids keep their contents so the form still shows the data if
        ' validation fails.
        If blnSaveMode = False Then
            fpsParent.Tag = ""
            ResetGrids(fpsParent)
            ResetGrids2(fpsChild)
        End If

        Exit Sub
ErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.SavePreviousParentListFromFPS", "")

    End Sub
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Errors from deleting rows are ignored so a key press never raises a message.
    ''' </summary>
    Private Sub fpsParent_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fpsParent.KeyUp
        On Error Resume Next
        DeleteRows(e.KeyCode, fpsParent)
        Err.Clear()
    End Sub


    Private Sub fpsChild_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fpsChild.KeyUp
        On Error Resume Next
        DeleteRows(e.KeyCode, fpsChild)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Stores the list that was on screen, then either creates a list for "New List..." or loads
    ''' the chosen existing list into both grids.
    ''' </summary>
    Private Sub cboParent_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboParent.SelectedIndexChanged
        On Error GoTo ErrHandler

        Dim strList As String
        Dim strNewListName As String
        Dim strPromptButton As MsgBoxResult

        'Save previous list
        SavePreviousParentListFromFPS(False)
        strList = CStr(cboParent.SelectedItem)


        If strList = "New List..." Then
            tbChildList.Text = ""
            subResize(False, fpsParent, 1)

            ' Repeats until a unique name is entered. Pressing Cancel or entering nothing leaves
            ' the handler; a duplicate name with OK prompts again, and with Cancel clears the
            ' selection.
            While True
                cbDeleteParent.Visible = False
                cbRenameParent.Visible = False

                strNewListName = InputBox(LANG_ENTER_NAME_CUSTOM_LIST, LANG_NEW_CUSTOM_LIST)
                If strNewListName <> "" Then
                    If objTempParentLists.DicList.ContainsKey(strNewListName) Then
                        strPromptButton = MsgBox(Replace(Replace(LANG_LIST_NAME_ALREADY_EXIST_TRY_AGAIN, "[LIST_NAME]", strNewListName), "[NEXT_LINE]", vbCrLf & vbCrLf), MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Team Issue Tracker Admin Process")
                        If strPromptButton = MsgBoxResult.Ok Then
                            strNewListName = ""
                        Else
                            cboParent.SelectedIndex = -1
                            Exit Sub
                        End If
                    Else
                        Exit While
                    End If
                Else
                    Exit Sub
                End If
            End While

            cboParent.Items.Add(strNewListName)
            cboParent.SelectedItem = strNewListName
            If strNewListName <> "" Then
                objCurrentListParent = New cSingleList
                objCurrentListParent.ListName = strNewListName
                ' A list named "Region" gets the default child name "Region_Child".
                objCurrentListParent.ChildName = strNewListName & "_Child"
                tbChildList.Text = objCurrentListParent.ChildName

                objTempParentLists.DicList.Add(strNewListName, objCurrentListParent)

                With fpsParent
                    .ActiveSheet.ColumnCount = 1
                    ' 32000 rows give the user empty rows to type into.
                    .ActiveSheet.RowCount = 32000
                    .ActiveSheet.ColumnHeader.Cells(0, 0).Text = objCurrentListParent.ListName
                    .ActiveSheet.SetColumnWidth(0, 180)
                    ' The tag keys the new list so the next SavePreviousParentListFromFPS writes
                    ' the grid into it.
                    .Tag = strNewListName
                End With

                ' Column 0 holds the child values. Column 1 is a combo cell listing the parent's
                ' values, which ties each child row to a parent value.
                With fpsChild.ActiveSheet
                    .ColumnCount = 2
                    .RowCount = 32000
                    .ColumnHeader.Cells(0, 0).Text = objCurrentListParent.ChildName
                    .ColumnHeader.Cells(0, 1).Text = objCurrentListParent.ListName

                    Dim objComboBoxCellType As ComboBoxCellType
                    objComboBoxCellType = New ComboBoxCellType
                    .Columns(1).CellType = objComboBoxCellType
                    Dim LB As New ListBox
                    objCurrentListParent.ToListbox(LB)
                    LB.BackColor = Color.Beige
                    LB.BorderStyle = BorderStyle.Fixed3D
                    LB.ForeColor = Color.Red
                    LB.ItemHeight = 30
                    objComboBoxCellType.ListControl = LB
                End With

                ResetGrids(fpsParent)
                ResetGrids2(fpsChild)
                subResizeSpreadSheets(fpsChild)
            End If
        Else
            On Error Resume Next
            ' A missing key raises an error that Resume Next skips, and so does a parent with no
            ' stored child list.
            objCurrentListParent = objTempParentLists.DicList.Item(strList)

            tbChildList.Text = objCurrentListParent.ChildName
            If objCurrentListParent.ChildName <> "" Then
                objCurrentListParentChild = objTempParentChildLists.DicList.Item(objCurrentListParent.ChildName)
            End If

            Err.Clear()
            On Error GoTo ErrHandler
            If Not objCurrentListParent Is Nothing Then
                cbDeleteParent.Visible = True
                cbRenameParent.Visible = True

                With fpsParent
                    .ActiveSheet.ColumnCount = 1
                    .ActiveSheet.ColumnHeader.Cells(0, 0).Text = objCurrentListParent.ListName
                    .ActiveSheet.SetColumnWidth(0, 180)
                    .Tag = objCurrentListParent.ListName
                End With

                ' Only a parent list with items is copied into the grid, starting at the first
                ' cell.
                If objCurrentListParent.dicList.Count > 0 Then
                    fpsParent.ActiveSheet.SetArray(0, 0, objCurrentListParent.ToArray)
                End If

                tbChildList.Text = objCurrentListParent.ChildName


                With fpsChild.ActiveSheet
                    .ColumnCount = 2
                    .RowCount = 32000
                    .ColumnHeader.Cells(0, 0).Text = objCurrentListParent.ChildName
                    .ColumnHeader.Cells(0, 1).Text = objCurrentListParent.ListName

                    Dim objComboBoxCellType As ComboBoxCellType
                    objComboBoxCellType = New ComboBoxCellType
                    .Columns(1).CellType = objComboBoxCellType
                    Dim LB As New ListBox
                    objCurrentListParent.ToListbox(LB)
                    LB.BackColor = Color.Beige
                    LB.BorderStyle = BorderStyle.Fixed3D
                    LB.ForeColor = Color.Red
                    LB.ItemHeight = 30
                    objComboBoxCellType.ListControl = LB
                End With

                ' Stored child rows are copied into the two-column grid, under the headers just
                ' set.
                If Not objCurrentListParentChild Is Nothing Then
                    fpsChild.ActiveSheet.SetArray(0, 0, objCurrentListParentChild.ToArray)
                End If

                ' Gives the child grid its two columns and resizes them.
                subResize(True, fpsChild, 2)

            Else
                ' An unknown list leaves the parent grid with zero columns.
                subResize(False, fpsParent, 1)
            End If
        End If

        Exit Sub
ErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.cboParent_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Renames the selected parent list by moving its entry to the new key, then rebuilds the
    ''' drop-down and reselects the list under its new name.
    ''' </summary>
    Private Sub cbRenameParent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRenameParent.Click
        Dim strList, strNewListName As String

        On Error Resume Next
        strList = CStr(cboParent.SelectedItem)
        ' Nothing is selected, so there is nothing to rename.
        If strList = "" Then Exit Sub

        On Error Resume Next
        objCurrentListParent = objTempParentLists.DicList.Item(strList)

        Err.Clear()
        On Error GoTo ErrHandler

        If Not objCurrentListParent Is Nothing Then
            strNewListName = InputBox(Replace(Replace(LANG_CUSTOM_LIST_RENAME, "[LIST_NAME]", strList), "[NEXT_LINE]", vbCrLf & vbCrLf), "Team Issue Tracker Admin Process")
            ' An empty entry or Cancel leaves the name unchanged.
            If strNewListName <> "" Then
                objCurrentListParent.ListName = strNewListName
                objTempParentLists.DicList.Remove(strList)
                objTempParentLists.DicList.Add(strNewListName, objCurrentListParent)
                ' The tag follows the new name, so a later save keyed on fpsParent.Tag finds the
                ' entry under its new key.
                fpsParent.Tag = strNewListName

                With fpsParent
                    .ActiveSheet.ColumnCount = 1
                    .Tag = objCurrentListParent.ListName
                End With

                If objCurrentListParent.dicList.Count > 0 Then
                    fpsParent.ActiveSheet.SetArray(1, 1, objCurrentListParent.ToArray)
                End If

                ' The drop-down is rebuilt so it shows the new name in place of the old one.
                objTempParentLists.ToComboBox(cboParent, True)
                On Error Resume Next
                cboParent.SelectedItem = strNewListName
                Err.Clear()
            End If
        End If

        Exit Sub
ErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.cbRenameParent_Click", "")
    End Sub

    ''' <summary>
    ''' Removes the selected parent list from the working collection after the user confirms; it is
    ''' only persisted on save.
    ''' </summary>
    Private Sub cbDeleteParent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDeleteParent.Click
        Dim strList As String

        On Error Resume Next
        strList = CStr(cboParent.SelectedItem)
        If strList = "" Then Exit Sub

        On Error Resume Next
        objCurrentListParent = objTempParentLists.DicList.Item(strList)

        Err.Clear()
        On Error GoTo ErrHandler
        If Not objCurrentListParent Is Nothing Then
            If MsgBox(Replace(LANG_CUSTOM_LIST_REMOVE_CONFIRMATION, "[LIST_NAME]", strList), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Team Issue Tracker Admin Process") = vbYes Then
                objTempParentLists.DicList.Remove(strList)
                ' The tag is cleared before the selection resets, so the save run by the selection
                ' handler does not write the deleted list back.
                fpsParent.Tag = ""
                subResize(False, fpsParent, 1)
                objTempParentLists.ToComboBox(cboParent, True)
                ' Clearing the selection runs cboParent_SelectedIndexChanged, which clears both
                ' grids.
                cboParent.SelectedIndex = -1
            End If
        End If

        Exit Sub
ErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.cbDeleteParent_Click", "")
    End Sub

    ''' <summary>
    ''' Keeps the child grid header in step with the child name as it is typed. The name itself is
    ''' stored only when SavePreviousParentListFromFPS runs.
    ''' </summary>
    Private Sub tbChildList_Leave(sender As Object, e As EventArgs) Handles tbChildList.Leave
        On Error Resume Next
        fpsChild.ActiveSheet.ColumnHeader.Cells(0, 0).Text = tbChildList.Text
        Err.Clear()
    End Sub


    ''' <summary>
    ''' Rebuilds the child drop-down from the parent grid as it is now.
    ''' </summary>
    Private Sub cbPopulateParentData_Click(sender As Object, e As EventArgs) Handles cbPopulateParentData.Click
        PopulateDropDownsToChildGrid()
    End Sub

    ''' <summary>
    ''' Reads the current parent grid into a temporary list and makes it the choice list of child
    ''' column 1, so unsaved parent edits show up at once. An empty parent grid leaves the existing
    ''' drop-down as it is.
    ''' </summary>
    Private Sub PopulateDropDownsToChildGrid()
        On Error GoTo ErrHandler


        Dim objParentList As New cSingleList
        objParentList.ToObject(fpsParent)

        If objParentList.dicList.Count > 0 Then
            With fpsChild.ActiveSheet
                Dim objComboBoxCellType As ComboBoxCellType
                objComboBoxCellType = New ComboBoxCellType
                .Columns(1).CellType = objComboBoxCellType
                Dim LB As New ListBox
                objParentList.ToListbox(LB)
                LB.BackColor = Color.Beige
                LB.BorderStyle = BorderStyle.Fixed3D
                LB.ForeColor = Color.Red
                LB.ItemHeight = 30
                objComboBoxCellType.ListControl = LB
            End With
        End If

        Exit Sub
ErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.PopulateDropDownsToChildGrid", "")
    End Sub

    ''' <summary>
    ''' Each edit to the parent grid refreshes the choices offered in the child grid.
    ''' </summary>
    Private Sub fpsParent_Change(sender As Object, e As ChangeEventArgs) Handles fpsParent.Change
        PopulateDropDownsToChildGrid()
    End Sub
End Class
