' Edits two lists in spreadsheet grids: categories in fpsParent (one column) and types in fpsChild
' (a name plus a category picked from a dropdown). On load, subSetCaptions sets the captions,
' reads the layout into objUISettings and fills both grids from objTeamSettings. Save and Apply
' write the grids back to objTeamSettings and store them, while closing the form stores only the
' layout. Column widths, window size and window state are shared through objUISettings. The Delete
' key removes the selected rows from whichever grid has focus.
Imports PeldeNor.PersonalKBHelper

Public Class frmListManager
    Private Const SEPARATOR_CONTROL As Integer = 10
    Private Const SS_BDM_CURRENT_ROW As Integer = 4
    Private intSelectedColumn As Long

    ''' <summary>
    ''' Acts only on Keys.Delete and removes the whole row span of the first selection. For example,
    ''' selecting rows 3 to 5 gives Row 3 and RowCount 3, so rows 3, 4 and 5 are removed and the
    ''' rows below move up. Any error raised here goes to the global handler.
    ''' </summary>
    Private Sub DeleteRows(ByVal KeyCode As Integer, ByRef fps As FarPoint.Win.Spread.FpSpread)
        '10
        On Error GoTo L0

        '30
        If KeyCode = Keys.Delete Then

            '40
            Dim CellSelection As FarPoint.Win.Spread.Model.CellRange

            '50
            CellSelection = fps.ActiveSheet.GetSelection(0)

            '60
            Dim rowCount As Integer = CellSelection.RowCount

            '70
            If rowCount > 0 Then
                '80
                fps.ActiveSheet.RemoveRows(CellSelection.Row, rowCount)
                '90
            End If
            '100
        End If
        '110
        Exit Sub
L0:     '120
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")
    End Sub

    ''' <summary>
    ''' Gives every cell of column intCol on the first sheet a currency cell type; any error, such
    ''' as a column out of range, is cleared and ignored.
    ''' </summary>
    Public Sub SetCurrencyField(ByVal fpstemp As FarPoint.Win.Spread.FpSpread, ByVal intCol As Integer)
        '10
        On Error Resume Next

        '20
        fpstemp.Sheets(0).Columns(intCol).CellType = New FarPoint.Win.Spread.CellType.CurrencyCellType

        '30
        Err.Clear()
        '40
    End Sub

    ''' <summary>
    ''' Also runs again on Apply, so it rebuilds the grids over their current contents. Each grid
    ''' gets 32000 rows. An empty category or type list skips SetArray, so that grid keeps whatever
    ''' cells it already had. The splitter is set to a third of the split width, for example 900
    ''' gives 300.
    ''' </summary>
    Private Sub subSetCaptions()

        '10
        On Error GoTo L0

        '20
        Dim lbx As ListBox = Nothing

        '30
        Dim bbtn As FarPoint.Win.Spread.CellType.ButtonCellType = Nothing

        '40
        Me.Text = LANG_PROBLEMS_LIST

        '50
        cmdApply.Text = LANG_APPLY

        '60
        cmdSave.Text = LANG_SAVE

        '70
        cmdExit.Text = LANG_EXIT
        cmdResetColumns.Text = LANG_RESET_COLUMNS_SIZE

        '80
        lblProblemTypes.Text = LANG_PROBLEM_TYPES

        '90
        lblProblemCategories.Text = LANG_PROBLEM_CATEGORIES

        ' A fresh cUISettings object is created each time, so the stored layout is read again and
        ' replaces any earlier values.
        objUISettings = New cUISettings()

        '100
        objUISettings.ReadProblemsListValues()

        '110
        With fpsParent.ActiveSheet

            '120
            .ColumnCount = 1

            '130
            .RowCount = 32000

            '140
            .ColumnHeader.Cells(0, 0).Text = LANG_CATEGORY

            '170
            .Columns(0).Width = objUISettings.Categories_Col_Name

            '190
        End With

        '200
        With fpsChild.ActiveSheet

            '210
            .ColumnCount = 2

            '220
            .RowCount = 32000

            '230
            .ColumnHeader.Cells(0, 0).Text = LANG_PROBLEM_TYPES
            '240
            .ColumnHeader.Cells(0, 1).Text = LANG_PROBLEM_CATEGORIES

            '300
            Dim cell As FarPoint.Win.Spread.CellType.ComboBoxCellType
            ' The category column uses a combo box whose list is filled from the current
            ' categories. Categories added in fpsParent appear in the dropdown only after
            ' subSetCaptions runs again, for example after Apply.
            cell = New FarPoint.Win.Spread.CellType.ComboBoxCellType
            '310
            .Columns(1).CellType = cell
            '320
            lbx = New ListBox()
            '330
            objTeamSettings.dicProblemCategories.ToListBox(lbx)
            '340
            lbx.BackColor = Color.Beige
            '350
            lbx.BorderStyle = BorderStyle.Fixed3D
            '360
            lbx.ForeColor = Color.Red
            '370
            lbx.ItemHeight = 30
            '380
            cell.ListControl = lbx

            '660
            .Columns(0).Width = objUISettings.Types_Col_Name
            '670
            .Columns(1).Width = objUISettings.Types_Col_Category
        End With


        '710
        Me.WindowState = objUISettings.Types_WindowState

        '720
        Me.Width = objUISettings.Types_Width

        '730
        Me.Height = objUISettings.Types_Height

        '740
        splitMain.SplitterDistance = (splitMain.Width) / 3

        '760
        If objTeamSettings.dicProblemCategories.dicList.Count > 0 Then

            '770
            fpsParent.ActiveSheet.SetArray(0, 0, objTeamSettings.dicProblemCategories.ToArray)

            '880
        End If


        '890
        If objTeamSettings.dicProblemTypes.dicList.Count > 0 Then

            '900
            fpsChild.ActiveSheet.SetArray(0, 0, objTeamSettings.dicProblemTypes.ToArray)

            '910
        End If

        '920
        Me.TopMost = False

        '930
        Exit Sub
L0:     '940
        Call subGlobalErrorHandler(Err, Erl, "cMappings.subSetCaptions", "")
    End Sub

    ''' <summary>
    ''' Errors are ignored step by step, so a failing read still lets the rest save. The window
    ''' state is not stored while minimized, and the size is not stored while maximized, so a
    ''' restore goes back to the last normal bounds.
    ''' </summary>
    Private Sub SaveUISettings()
        '10
        On Error Resume Next

        '20
        With objUISettings

            '30
            .Types_Col_Name = fpsChild.ActiveSheet.Columns(0).Width

            '40
            .Types_Col_Category = fpsChild.ActiveSheet.Columns(1).Width

            '80
            If Me.WindowState <> FormWindowState.Minimized Then

                '90
                .Types_WindowState = Me.WindowState

                '100
            End If

            '110
            If Me.WindowState <> FormWindowState.Maximized Then

                '120
                .Types_Width = Me.Width

                '130
                .Types_Height = Me.Height

                '140
            End If

            '150
            .Categories_Col_Name = fpsParent.ActiveSheet.Columns(0).Width

            '170
            .SaveProblemsListValues()

            '180
        End With

    End Sub

    Private Sub frmManagerList_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()

    End Sub

    ''' <summary>
    ''' The active cell in each grid moves to the row after the last non-empty row before the grids
    ''' are read back into the dictionaries. The categories and types are saved to the registry, and
    ''' then the layout is saved.
    ''' </summary>
    Private Sub subSaveSettings()
        '10
        On Error GoTo L0

        '20
        fpsParent.ActiveSheet.SetActiveCell(fpsParent.ActiveSheet.NonEmptyRowCount + 1, 0)

        '30
        fpsChild.ActiveSheet.SetActiveCell(fpsChild.ActiveSheet.NonEmptyRowCount + 1, 0)

        '40
        objTeamSettings.dicProblemCategories.ToObject(fpsParent)

        '60
        objTeamSettings.dicProblemTypes.ToObject(fpsChild)

        '50
        objTeamSettings.SaveSettingsToRegistry(eAdminSections.ProblemList)

        ' Because closing the form also calls SaveUISettings, Save stores the layout twice.
        SaveUISettings()

        '150
        Exit Sub
L0:     '160
        Call subGlobalErrorHandler(Err, Erl, "ProblemListManager.subSaveSettings", "")
    End Sub

    Private Sub frmListManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = False

        Call subSetCaptions()

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        subSaveSettings()
        ' The message is sent after the settings are saved and before the form closes.
        subSendMessage(555)
        Me.Close()
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        subSaveSettings()
        ' Re-running subSetCaptions reloads the layout and the grids from the saved data, which
        ' also refreshes the category dropdown.
        Call subSetCaptions()
    End Sub

    ''' <summary>
    ''' Errors are swallowed here as well as being handled inside DeleteRows.
    ''' </summary>
    Private Sub fpsCategories_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fpsParent.KeyUp
        '10
        On Error Resume Next

        '20
        DeleteRows(e.KeyCode, fpsParent)

        '30
        Err.Clear()
    End Sub

    Private Sub fpsTypes_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fpsChild.KeyUp
        '10
        On Error Resume Next

        '20
        DeleteRows(e.KeyCode, fpsChild)

        '30
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The stored layout key under the current user is deleted, so reading the settings again
    ''' returns whatever cUISettings gives when nothing is stored. Only the column widths and the
    ''' splitter are reapplied, and the window size is left as it is.
    ''' </summary>
    Private Sub cmdResetColumns_Click(sender As Object, e As EventArgs) Handles cmdResetColumns.Click
        '10
        On Error GoTo L0

        '20
        mRegistry.DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\PKB\ProblemsList")

        '30
        objUISettings = New cUISettings()

        '40
        objUISettings.ReadProblemsListValues()

        '50
        With fpsParent.ActiveSheet

            '60
            .Columns(0).Width = objUISettings.Categories_Col_Name

            '80
        End With

        '90
        With fpsChild.ActiveSheet

            '100
            .Columns(0).Width = objUISettings.Types_Col_Name
            '110
            .Columns(1).Width = objUISettings.Types_Col_Category
            '150
        End With

        ' With Option Strict off, the Double quotient is rounded to an Integer, so 901 gives 300.
        splitMain.SplitterDistance = (splitMain.Width) / 3

        Exit Sub
L0:
        '160
        Call subGlobalErrorHandler(Err, Erl, "fManagerList.cmdResetColumns_Click", "")

    End Sub
End Class
