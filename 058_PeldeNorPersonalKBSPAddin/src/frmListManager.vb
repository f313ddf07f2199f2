' Edits two team lists side by side: problem categories in fpsParent and problem types, each
' paired with a category, in fpsChild. subSetCaptions fills both grids from objTeamSettings and
' applies the saved layout from objUISettings. subSaveSettings writes the grids back through
' ToObject and SaveSettingsToRegistry. Edits to the category grid rebuild the drop-down in the
' type grid's second column, so new categories can be picked before saving. Layout values (column
' widths, window state and size) are saved on every close as well as with each save.
Imports Microsoft.Win32.RegistryHive
Imports PeldeNor.PersonalKBSPHelper
Public Class frmListManager

    Private Const SEPARATOR_CONTROL As Integer = 10
    Private Const SS_BDM_CURRENT_ROW As Integer = 4

    Private intSelectedColumn As Long

    ''' <summary>
    ''' When Delete is pressed, removes the rows spanned by the first selection range on the active
    ''' sheet; any other key leaves the grid unchanged. For a selection starting at row 3 with four
    ''' rows, rows 3 to 6 are removed.
    ''' </summary>
    Private Sub DeleteRows(ByVal KeyCode As Integer, ByRef fps As FarPoint.Win.Spread.FpSpread)
10:     On Error GoTo L0
20:
30:     If KeyCode = Keys.Delete Then
40:
50:         Dim crAll As FarPoint.Win.Spread.Model.CellRange = fps.ActiveSheet.GetSelection(0)
60:         Dim intCount As Integer = crAll.RowCount
70:         If intCount > 0 Then
80:             fps.ActiveSheet.RemoveRows(crAll.Row, intCount)
90:
            End If
100:
        End If

110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")
    End Sub

    ''' <summary>
    ''' Makes a whole column of the first sheet use currency cells; any error raised while doing so
    ''' is cleared and ignored.
    ''' </summary>
    Sub SetCurrencyField(ByVal fpstemp As FarPoint.Win.Spread.FpSpread, ByVal intCol As Integer)
10:     On Error Resume Next
20:     fpstemp.Sheets(0).Columns(intCol).CellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
30:     Err.Clear()
40:
    End Sub

    ''' <summary>
    ''' Rebuilds both grids from scratch in this order: captions, a fixed 32000-row capacity, widths
    ''' and window size from freshly read settings, the category combo for the types grid, and then
    ''' the stored lists copied in from row 0. Because it also reloads the data, calling it after a
    ''' save shows exactly what was stored.
    ''' </summary>
    Private Sub subSetCaptions()
10:     On Error GoTo L0
20:     Dim lbCombo As ListBox = Nothing
30:     Dim objCellType As FarPoint.Win.Spread.CellType.ButtonCellType = Nothing
40:     Me.Text = LANG_PROBLEMS_LIST
50:     cmdApply.Text = LANG_APPLY
60:     cmdSave.Text = LANG_SAVE
70:     cmdExit.Text = LANG_EXIT
        cmdResetColumns.Text = LANG_RESET_COLUMNS_SIZE

80:     lblProblemTypes.Text = LANG_PROBLEM_TYPES
90:     lblProblemCategories.Text = LANG_PROBLEM_CATEGORIES

        ' A new instance is created on each call, so stored layout values are read again rather
        ' than reused from an earlier load.
        objUISettings = New cUISettings
100:    objUISettings.ReadProblemsListValues()

110:    With Me.fpsParent.ActiveSheet
            ' Add 1 column to sheet
120:        .ColumnCount = 1
130:        .RowCount = 32000
            ' Gives column name
140:        .ColumnHeader.Cells(0, 0).Text = LANG_CATEGORY

170:        .Columns(0).Width = objUISettings.Categories_Col_Name

190:
        End With


200:    With fpsChild.ActiveSheet
210:        .ColumnCount = 2
220:        .RowCount = 32000
230:        .ColumnHeader.Cells(0, 0).Text = LANG_PROBLEM_TYPES
240:        .ColumnHeader.Cells(0, 1).Text = LANG_PROBLEM_CATEGORIES
300:        Dim objCombo As New FarPoint.Win.Spread.CellType.ComboBoxCellType
310:        .Columns(1).CellType = objCombo
320:        lbCombo = New ListBox
330:        objTeamSettings.dicProblemCategories.ToListbox(lbCombo)
340:        lbCombo.BackColor = Color.Beige
350:        lbCombo.BorderStyle = BorderStyle.Fixed3D
360:        lbCombo.ForeColor = Color.Red
370:        lbCombo.ItemHeight = 30
380:        objCombo.ListControl = lbCombo

660:        .Columns(0).Width = objUISettings.Types_Col_Name
670:        .Columns(1).Width = objUISettings.Types_Col_Category

710:        Me.WindowState = objUISettings.Types_WindowState
720:        Me.Width = objUISettings.Types_Width
730:        Me.Height = objUISettings.Types_Height
740:        splitMain.SplitterDistance = splitMain.Width / 3

750:
        End With


760:    If objTeamSettings.dicProblemCategories.dicList.Count > 0 Then
770:        fpsParent.ActiveSheet.SetArray(0, 0, objTeamSettings.dicProblemCategories.ToArray)
880:
        End If
890:    If objTeamSettings.dicProblemTypes.dicList.Count > 0 Then
900:        fpsChild.ActiveSheet.SetArray(0, 0, objTeamSettings.dicProblemTypes.ToArray)
910:
        End If
920:    TopMost = False
930:    Exit Sub
' Any error during setup jumps here, so later steps such as loading the lists are skipped.
L0:
940:    subGlobalErrorHandler(Err, Erl, "cMappings.subSetCaptions", "")
    End Sub


    ''' <summary>
    ''' Copies the current layout into objUISettings and persists it, ignoring errors. The window
    ''' state is not recorded while minimized, and width and height are not recorded while
    ''' maximized. A form closed while maximized therefore keeps its last normal size for the next
    ''' opening.
    ''' </summary>
    Private Sub SaveUISettings()
10:     On Error Resume Next

20:     With objUISettings

30:         .Types_Col_Name = fpsChild.ActiveSheet.Columns(0).Width
40:         .Types_Col_Category = fpsChild.ActiveSheet.Columns(1).Width

80:         If Me.WindowState <> FormWindowState.Minimized Then
90:             .Types_WindowState = WindowState
100:
            End If
110:        If Me.WindowState <> FormWindowState.Maximized Then
120:            .Types_Width = Me.Width
130:            .Types_Height = Me.Height
140:
            End If


150:        .Categories_Col_Name = fpsParent.ActiveSheet.Columns(0).Width


170:        .SaveProblemsListValues()
180:
        End With

    End Sub

    Private Sub frmManagerList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every way the form closes, including after cmdSave, so the layout is saved even
        ' when the lists are not.
        SaveUISettings()
    End Sub

    ''' <summary>
    ''' Writes both grids into objTeamSettings, stores the problems list section and then the
    ''' layout. Before the grids are read, each active cell is moved just below the last non-empty
    ''' row, taking it off the data rows; with 5 filled rows it goes to row index 6.
    ''' </summary>
    Private Sub subSaveSettings()
10:     On Error GoTo L0
20:     fpsParent.ActiveSheet.SetActiveCell(fpsParent.ActiveSheet.NonEmptyRowCount + 1, 0)
30:     fpsChild.ActiveSheet.SetActiveCell(fpsChild.ActiveSheet.NonEmptyRowCount + 1, 0)

40:     objTeamSettings.dicProblemCategories.ToObject(fpsParent)

60:     objTeamSettings.dicProblemTypes.ToObject(fpsChild)

50:     objTeamSettings.SaveSettingsToRegistry(eAdminSections.PROBLEMS_LIST)
        SaveUISettings()

150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err, Erl, "ProblemListManager.subSaveSettings", "")
    End Sub


    Private Sub frmListManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False
        subSetCaptions()
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        subSaveSettings()
        subSendMessage(CStr(555))
        ' Closing raises FormClosing, which saves the layout a second time.
        Me.Close()
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        ' Apply stores the lists and then reloads both grids from the stored data, leaving the
        ' form open.
        subSaveSettings()
        subSetCaptions()
    End Sub

    ''' <summary>
    ''' DeleteRows reports its own errors; anything left over is cleared here so the key event never
    ''' fails.
    ''' </summary>
    Private Sub fpsCategories_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fpsParent.KeyUp
10:     On Error Resume Next
20:     DeleteRows(e.KeyCode, fpsParent)
30:     Err.Clear()
    End Sub

    Private Sub fpsTypes_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fpsChild.KeyUp
10:     On Error Resume Next
20:     DeleteRows(e.KeyCode, fpsChild)
30:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Deletes the stored layout key under the current user, reads the layout again into a new
    ''' objUISettings and applies it. Only the column widths and the splitter change; the grid
    ''' contents stay as they are.
    ''' </summary>
    Private Sub cmdResetColumns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdResetColumns.Click
10:     On Error GoTo L0
20:     DeleteKey(CurrentUser, "Software\PeldeNor\PKS\ProblemsList")
30:     objUISettings = New cUISettings
40:     objUISettings.ReadProblemsListValues()

50:     With fpsParent.ActiveSheet
60:         .Columns(0).Width = objUISettings.Categories_Col_Name
80:
        End With
90:     With fpsChild.ActiveSheet
100:        .Columns(0).Width = objUISettings.Types_Col_Name
110:        .Columns(1).Width = objUISettings.Types_Col_Category
150:
        End With
        ' For a split container 900 wide, the splitter is placed at 300; the Double result is
        ' converted to Integer on assignment.
        splitMain.SplitterDistance = splitMain.Width / 3
        Exit Sub
L0:
160:    subGlobalErrorHandler(Err, Erl, "fManagerList.cmdResetColumns_Click", "")
    End Sub

    Private Sub fpsParent_Change(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs) Handles fpsParent.Change
        ' Every cell change in the category grid rebuilds the category choices in the type grid.
        Call PopulateCateoriesDropDownsToTypesGrid()
    End Sub

    ''' <summary>
    ''' Reads the categories currently in fpsParent into a temporary cSingleList. When that list
    ''' holds at least one entry, a new combo built from it replaces the cell type of fpsChild's
    ''' second column. When the category grid is empty, the previous drop-down stays in place.
    ''' </summary>
    Private Sub PopulateCateoriesDropDownsToTypesGrid()
10:     On Error GoTo L0
20:     Dim dic As New cSingleList

30:     dic.ToObject(fpsParent)

40:     If dic.dicList.Count > 0 Then
50:         With fpsChild.ActiveSheet
60:             Dim objCombo As New FarPoint.Win.Spread.CellType.ComboBoxCellType
70:             .Columns(1).CellType = objCombo
80:             Dim lbCombo As New ListBox
90:             dic.ToListbox(lbCombo)
100:            lbCombo.BackColor = Color.Beige
110:            lbCombo.BorderStyle = BorderStyle.Fixed3D
120:            lbCombo.ForeColor = Color.Red
130:            lbCombo.ItemHeight = 30
140:            objCombo.ListControl = lbCombo
150:
            End With
        End If
160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err, Erl, "frmListManager.PopulateCateoriesDropDownsToTypesGrid", "")
    End Sub

End Class
