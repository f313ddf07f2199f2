' Provides an editor for problem categories and problem types, shown in two spreadsheet grids:
' categories (name and rate) on the left and types on the right. The types grid holds name,
' category, rate, SLA, a technician button, and a hidden column 5 that carries the technician
' text. On load, subSetCaptions builds both grids from objTeamSettings and restores layout from a
' fresh objUISettings. Save and Apply write the grids back through subSaveSettings, which may also
' push choice lists to SharePoint. SaveUISettings persists column widths and window size into the
' shared objUISettings, both on every close and after each save.
Imports AMTWebEditNET
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model


Imports PeldeNor.TeamIssueTrackerHelper

Public Class frmListManager
#Region "Constants"
    Const SEPARATOR_CONTROL = 10
    Const SS_BDM_CURRENT_ROW = 4
#End Region
#Region "Variables"
    Dim intSelectedColumn As Long
#End Region
#Region "DeleteRows"
    ''' <summary>
    ''' Acts only on the Delete key and uses the first selection range of the active sheet, removing
    ''' RowCount rows starting at that range's top row; a range of zero rows removes nothing. Errors
    ''' go to the global handler together with the failing line from Erl.
    ''' </summary>
    Private Sub DeleteRows(ByVal KeyCode As Integer, ByRef fps As FpSpread)
        '1 :
        On Error GoTo PROC_ERR
        '2 :
        '3 :
        If KeyCode = Keys.Delete Then
            '4 :
            '5 :
            With fps.ActiveSheet.GetSelection(0)
                '6 :
                Dim lngNumberOfRows As Integer = .RowCount
                '7 :
                If lngNumberOfRows > 0 Then
                    '8 :
                    fps.ActiveSheet.RemoveRows(.Row, lngNumberOfRows)
                    '9 :
                End If
                '10 :
            End With
        End If
        '11 :
        Exit Sub
        '12 :
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")
    End Sub
#End Region
#Region "SetCurrencyField"
    ''' <summary>
    ''' Applies the currency type to a whole column of sheet 0, not the active sheet. Errors are
    ''' cleared rather than reported, so an invalid column index silently leaves the column's cell
    ''' type unchanged.
    ''' </summary>
    Public Sub SetCurrencyField(fpstemp As FpSpread, intCol As Integer)
        '10 :
        On Error Resume Next
        '20 :
        fpstemp.Sheets(0).Columns(intCol).CellType = New CurrencyCellType()
        '30 :
        Err.Clear()
        '40 :
    End Sub
#End Region
#Region "subSetCaptions"
    ''' <summary>
    ''' Rebuilds both grids completely and is called again by Apply. Each grid gets a fixed 32000
    ''' rows. The category column of the types grid gets a combo listing dicProblemCategories, and
    ''' the SLA column gets a combo only when SLAs exist, otherwise keeping its default cell type.
    ''' Each technician cell gets its own button whose text is copied from hidden column 5, or
    ''' LANG_CHOOSE when that column is empty. The splitter is placed at a third of the width: 1000
    ''' / 3 gives 333.33, stored as 333.
    ''' </summary>
    Private Sub subSetCaptions()
        '10 :

        On Error GoTo PROC_ERR
        '20 :
        Dim li As ListBox = Nothing
        '30 :
        Dim btn As ButtonCellType = Nothing
        '40 :
        Me.Text = LANG_PROBLEMS_LIST
        '50 :
        cmdApply.Text = LANG_APPLY
        '60 :
        cmdSave.Text = LANG_SAVE
        '70 :
        cmdExit.Text = LANG_EXIT
        ' Button texts and labels come from the LANG_ constants, so the captions follow whatever
        ' language those constants hold.
        cmdResetColumns.Text = LANG_RESET_COLUMNS_SIZE
        '80 :
        lblProblemTypes.Text = LANG_PROBLEM_TYPES
        '90 :
        lblProblemCategories.Text = LANG_PROBLEM_CATEGORIES

        ' Replaces the shared objUISettings on every call, so widths and window size are reread
        ' from storage here. SaveUISettings and cmdResetColumns work on the same instance.
        objUISettings = New cUISettings()
        '100 :
        objUISettings.ReadProblemsListValues()
        '110 :
        Dim sh As SheetView = fpsParent.ActiveSheet
        '120 :
        sh.ColumnCount = 2
        '130 :
        sh.RowCount = 32000
        '140 :
        sh.ColumnHeader.Cells(0, 0).Text = LANG_CATEGORY
        '150 :
        sh.ColumnHeader.Cells(0, 1).Text = LANG_RATE
        '160 :
        SetCurrencyField(fpsParent, 1)
        '170 :
        sh.Columns(0).Width = objUISettings.Categories_Col_Name
        '180 :
        sh.Columns(1).Width = objUISettings.Categories_Col_Rate
        '190 :
        sh = Nothing
        '200 :
        Dim sh_Types As SheetView = fpsChild.ActiveSheet
        '210 :
        sh_Types.ColumnCount = 6
        '220 :
        sh_Types.RowCount = 32000
        '230 :
        sh_Types.ColumnHeader.Cells(0, 0).Text = LANG_PROBLEM_TYPES
        '240 :
        sh_Types.ColumnHeader.Cells(0, 1).Text = LANG_PROBLEM_CATEGORIES
        '250 :
        sh_Types.ColumnHeader.Cells(0, 2).Text = LANG_RATE
        '260 :
        sh_Types.ColumnHeader.Cells(0, 3).Text = LANG_SERVICE_LEVEL
        '270 :
        sh_Types.ColumnHeader.Cells(0, 4).Text = LANG_TECHNICIAN
        '280 :
        sh_Types.ColumnHeader.Cells(0, 5).Text = LANG_TECHNICIAN
        '290 :
        sh_Types.Columns(5).Visible = False
        '300 :
        Dim cbo As ComboBoxCellType = New ComboBoxCellType()
        '310 :
        sh_Types.Columns(1).CellType = cbo
        '320 :
        li = New ListBox()
        '330 :
        objTeamSettings.dicProblemCategories.ToListbox(li)
        '340 :
        li.BackColor = Color.Beige
        '350 :
        li.BorderStyle = BorderStyle.Fixed3D
        '360 :
        li.ForeColor = Color.Red
        '370 :
        li.ItemHeight = 30
        '380 :
        cbo.ListControl = li
        '390 :
        SetCurrencyField(fpsChild, 2)
        '400 :
        If objTeamSettings.SLAs.dicList.Count > 0 Then
            '410 :
            cbo = New ComboBoxCellType()
            '420 :
            sh_Types.Columns(3).CellType = cbo
            '430 :
            li = New ListBox()
            '440 :
            objTeamSettings.SLAs.ToListBox(li)
            '450 :
            li.BackColor = Color.Beige
            '460 :
            li.BorderStyle = BorderStyle.Fixed3D
            '470 :
            li.ForeColor = Color.Red
            '480 :
            li.ItemHeight = 30
            '490 :
            cbo.ListControl = li
            '500 :
        End If
        '510 :
        btn = New ButtonCellType()
        '520 :
        sh_Types.Columns(4).CellType = btn
        '530 :
        btn.Text = LANG_CHOOSE
        '540 :
        If objTeamSettings.dicTechnicians.dicList.Count > 0 Then
            '550 :
            Dim str As String = ""
            '560 :
            '570 :
            For r As Integer = 0 To sh_Types.NonEmptyRowCount - 1
                '580 :
                str = mCommonCodes.fncNZ(sh_Types.GetText(r, 5), VariantType.String)
                '590 :
                If str <> "" Then
                    '600 :
                    btn = New ButtonCellType()
                    '610 :
                    sh_Types.Cells(r, 4).CellType = btn
                    '620 :
                    btn.Text = str
                    '630 :
                End If
                '640 :
            Next r
            '650 :
        End If
        '660 :
        sh_Types.Columns(0).Width = objUISettings.Types_Col_Name
        '670 :
        sh_Types.Columns(1).Width = objUISettings.Types_Col_Category
        '680 :
        sh_Types.Columns(2).Width = objUISettings.Types_Col_Rate
        '690 :
        sh_Types.Columns(3).Width = objUISettings.Types_Col_SLA
        '700 :
        sh_Types.Columns(4).Width = objUISettings.Types_Col_Technician
        '710 :
        Me.WindowState = objUISettings.Types_WindowState
        '720 :
        Me.Width = objUISettings.Types_Width
        '730 :
        Me.Height = objUISettings.Types_Height
        '740 :
        splitMain.SplitterDistance = splitMain.Width / 3
        '750 :
        sh_Types = Nothing
        '760 :
        If objTeamSettings.dicProblemCategories.dicList.Count > 0 Then
            '770 :
            fpsParent.ActiveSheet.SetArray(0, 0, CType(objTeamSettings.dicProblemCategories.ToArray(), Object(,)))
            '880 :
        End If
        '890 :
        If objTeamSettings.dicProblemTypes.dicList.Count > 0 Then
            '900 :
            fpsChild.ActiveSheet.SetArray(0, 0, CType(objTeamSettings.dicProblemTypes.ToArray(), Object(,)))
            '780 :
            Dim str1 As String = ""
            '790 :
            For r As Integer = 0 To fpsChild.ActiveSheet.NonEmptyRowCount - 1
                '800 :
                str1 = mCommonCodes.fncNZ(fpsChild.ActiveSheet.GetText(r, 5), VariantType.String)
                '810 :
                btn = New ButtonCellType()
                '820 :
                fpsChild.ActiveSheet.Cells(r, 4).CellType = btn
                '830 :
                btn.Text = LANG_CHOOSE
                '840 :
                If str1 <> "" Then
                    '850 :
                    btn.Text = str1
                    '860 :
                End If
                '870 :
            Next r
            '910 :
        End If
        '920 :
        Me.TopMost = False
        '930 :
        Exit Sub
        '940 :
PROC_ERR:
        ' Any failure stops the build at that step and reports the failing line through Erl, which
        ' can leave the grids partly configured.
        subGlobalErrorHandler(Err, Erl, "cMappings.subSetCaptions", "")
    End Sub
#End Region
#Region "SaveUISettings"
    ''' <summary>
    ''' Resume Next lets every remaining value be stored even if one grid access fails. The window
    ''' state is not stored while minimized, and width and height are not stored while maximized, so
    ''' the saved size stays the normal-window size.
    ''' </summary>
    Private Sub SaveUISettings()
        '10 :
        On Error Resume Next
        '20 :
        With objUISettings
            '30 :
            .Types_Col_Name = fpsChild.ActiveSheet.Columns(0).Width
            '40 :
            .Types_Col_Category = fpsChild.ActiveSheet.Columns(1).Width
            '50 :
            .Types_Col_Rate = fpsChild.ActiveSheet.Columns(2).Width
            '60 :
            .Types_Col_SLA = fpsChild.ActiveSheet.Columns(3).Width
            '70 :
            .Types_Col_Technician = fpsChild.ActiveSheet.Columns(4).Width
            '80 :
            If Me.WindowState <> FormWindowState.Minimized Then
                '90 :
                .Types_WindowState = Me.WindowState
                '100 :
            End If
            '110 :
            If Me.WindowState <> FormWindowState.Maximized Then
                '120 :
                .Types_Width = Me.Width
                '130 :
                .Types_Height = Me.Height
                '140 :
            End If
            '150 :
            .Categories_Col_Name = fpsParent.ActiveSheet.Columns(0).Width
            '160 :
            .Categories_Col_Rate = fpsParent.ActiveSheet.Columns(1).Width
            '170 :
            .SaveProblemsListValues()
            '180 :
        End With
    End Sub
#End Region
#Region "frmManagerList_FormClosing"
    ''' <summary>
    ''' Runs on every close, including Exit and the title-bar close button. Only layout is saved
    ''' here, so grid edits not yet saved with Save or Apply are lost.
    ''' </summary>
    Private Sub frmManagerList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
    End Sub
#End Region
#Region "subSaveSettings"
    ''' <summary>
    ''' The active cell is first moved below the last non-empty row of each grid, so that a cell
    ''' still being edited is left before the grids are read. Categories are stored with
    ''' SaveGlobalSettings(0) and types with SaveGlobalSettings(1), in that order. A setting of 0
    ''' pushes the choice lists without asking, 1 asks first, and any other value skips the push.
    ''' </summary>
    Private Sub subSaveSettings()
        '10 :
        On Error GoTo PROC_ERR
        '20 :
        fpsParent.ActiveSheet.SetActiveCell(fpsParent.ActiveSheet.NonEmptyRowCount + 1, 0)
        '30 :
        fpsChild.ActiveSheet.SetActiveCell(fpsChild.ActiveSheet.NonEmptyRowCount + 1, 0)
        '40 :
        objTeamSettings.dicProblemCategories.ToObject(fpsParent, False)
        '50 :
        objTeamSettings.SaveGlobalSettings(0)
        '60 :
        objTeamSettings.dicProblemTypes.ToObject(fpsChild)
        '70 :
        objTeamSettings.SaveGlobalSettings(1)
        '80 :
        If objTeamSettings.intProblemDropDownAutoUpdateChoiceFields = 0 Then
            '90 :
            objTeamSettings.UpdateChoiceListsToSharePoint(True, True, False, False)
            '100 :
        ElseIf objTeamSettings.intProblemDropDownAutoUpdateChoiceFields = 1 Then
            '110 :
            If MsgBox(LANG_UPDATE_PROBLEMS_LIST_TO_SP_CONFIRMATION, vbQuestion + vbYesNo, "Team Issue Tracker Admin Process") = MsgBoxResult.Yes Then
                '120 :
                objTeamSettings.UpdateChoiceListsToSharePoint(True, True, False, False)
                '130 :
            End If
            '140 :
        End If
        ' Reached only when every step above succeeded; an error jumps past it to PROC_ERR, so
        ' layout is not saved on a failed save.
        SaveUISettings()
        '150 :
        Exit Sub
        '160 :
PROC_ERR:
        ' Reports the error with its line number and ends the save without rethrowing, so callers
        ' carry on afterwards.
        subGlobalErrorHandler(Err, Erl, "ProblemListManager.subSaveSettings", "")
    End Sub
#End Region
#Region "frmListManager_Load"
    Private Sub frmListManager_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = False
        ' All grid setup and data loading happen here rather than in the designer, so the grids
        ' are empty until this runs.
        subSetCaptions()
    End Sub
#End Region
#Region "cmdExit_Click"
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
#End Region
#Region "cmdSave_Click"
    ''' <summary>
    ''' Because subSaveSettings handles its own errors, the message is still sent and the form still
    ''' closes when the save stopped part way. Closing then fires FormClosing, which saves the
    ''' layout a second time.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        subSaveSettings()
        ' The number is sent as text through subSendMessage.
        subSendMessage(CStr(555))
        Me.Close()
    End Sub
#End Region
#Region "cmdApply_Click"
    ''' <summary>
    ''' After saving, the grids are rebuilt from the stored settings, so they show what was actually
    ''' saved, along with the column widths just written.
    ''' </summary>
    Private Sub cmdApply_Click(sender As Object, e As EventArgs) Handles cmdApply.Click
        subSaveSettings()
        subSetCaptions()
    End Sub
#End Region
#Region "Key Up (Can Delete Rows)"
    ''' <summary>
    ''' DeleteRows already reports its own errors; Resume Next here only keeps the key event from
    ''' raising anything further.
    ''' </summary>
    Private Sub fpsCategories_KeyUp(sender As Object, e As KeyEventArgs) Handles fpsParent.KeyUp
        '1 :
        On Error Resume Next
        '2 :
        DeleteRows(e.KeyCode, fpsParent)
        '3 :
        Err.Clear()
    End Sub
#End Region
#Region "Key Up (Can Delete Rows)"
    ''' <summary>
    ''' Same handling as the categories grid, applied to the types grid.
    ''' </summary>
    Private Sub fpsTypes_KeyUp(sender As Object, e As KeyEventArgs) Handles fpsChild.KeyUp
        '1 :
        On Error Resume Next
        '2 :
        DeleteRows(e.KeyCode, fpsChild)
        '3 :
        Err.Clear()
    End Sub
#End Region
#Region "cmdUpdateToKBList_Click"
    Private Sub cmdUpdateToKBList_Click(sender As Object, e As EventArgs) Handles cmdUpdateToKBList.Click
        On Error GoTo PROC_ERR
        ' Passes True to LaunchKBMapping; any error it raises goes to the handler below.
        LaunchKBMapping(True)
        '15 :
        Exit Sub
        '16 :
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "ProblemListManager.cmdUpdateToKBList_Click", "")
    End Sub
#End Region
#Region "FPSChild2_ButtonClicked"
    ''' <summary>
    ''' Only clicks in the technician column (4) are handled. The hidden column 5 holds the
    ''' technicians as text split on "/", for example "A/B". That list is loaded into a cSingleList
    ''' and passed to the chooser. Cancel leaves both columns unchanged. On OK the chosen list is
    ''' joined again with "/" and written to both the button text and column 5; an empty choice
    ''' resets the button to LANG_CHOOSE and clears column 5.
    ''' </summary>
    Private Sub fpsChild_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles fpsChild.ButtonClicked
        On Error GoTo PROC_ERR
        If e.Column = 4 Then
            '390 :
            Dim str As String
            '400 :
            Dim dic As cSingleList = New cSingleList()
            '410 :
            str = Me.fpsChild.ActiveSheet.GetText(e.Row, 5)
            '420 :
            dic.FromString(str, "/")
            '430 :
            Dim frm As frmChooseTechnicians = New frmChooseTechnicians()
            '440 :
            Dim dr As DialogResult = DialogResult.Cancel
            '450 :
            frm.TechniciansList = dic
            '460 :
            dr = frm.ShowDialog()
            '470 :
            If dr = DialogResult.OK Then
                '480 :
                If frm Is Nothing Then
                    Exit Sub
                End If
                '490 :
                str = frm.TechniciansList.ToText("/", False)
                '500 :
                Dim sh As SheetView = Me.fpsChild.ActiveSheet
                '510 :
                Dim btn As ButtonCellType = New ButtonCellType()
                '520 :
                sh.Cells(e.Row, 4).CellType = btn
                '530 :
                If str <> "" Then
                    '540 :
                    btn.Text = str
                    '550 :
                    sh.Cells(e.Row, 5).Text = str
                    '560 :
                Else
                    '570 :
                    btn.Text = LANG_CHOOSE
                    '580 :
                    sh.Cells(e.Row, 5).Text = ""
                    '590 :
                End If
                '600 :
                btn = Nothing
                '610 :
            End If
            '620 :
        End If
        '1280 :
        Exit Sub
        '1290 :
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "fManagerList.FPSCategories2_ButtonClicked", "")
    End Sub
#End Region
#Region "cmdResetColumns_Click"
    ''' <summary>
    ''' Deletes the stored layout key under HKEY_CURRENT_USER and then reads the settings again, so
    ''' ReadProblemsListValues finds no stored values for this key. Only the column widths and the
    ''' splitter are reapplied; window state and size are left as they are.
    ''' </summary>
    Private Sub cmdResetColumns_Click(sender As Object, e As EventArgs) Handles cmdResetColumns.Click
        '10 :
        On Error GoTo PROC_ERR
        '20 :
        mRegistry.DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TIT\ProblemsList")
        '30 :
        objUISettings = New cUISettings()
        '40 :
        objUISettings.ReadProblemsListValues()
        '50 :
        With fpsParent.ActiveSheet
            '60 :
            .Columns(0).Width = objUISettings.Categories_Col_Name
            '70 :
            .Columns(1).Width = objUISettings.Categories_Col_Rate
            '80 :
        End With
        '90 :
        With fpsChild.ActiveSheet
            '100 :
            .Columns(0).Width = objUISettings.Types_Col_Name
            '110 :
            .Columns(1).Width = objUISettings.Types_Col_Category
            '120 :
            .Columns(2).Width = objUISettings.Types_Col_Rate
            '130 :
            .Columns(3).Width = objUISettings.Types_Col_SLA
            '140 :
            .Columns(4).Width = objUISettings.Types_Col_Technician
            '150 :
        End With
        ' As in subSetCaptions, the splitter goes to a third of the width, converted to a whole
        ' number on assignment.
        splitMain.SplitterDistance = splitMain.Width / 3
        Exit Sub
        '160 :
PROC_ERR:
        ' Reports the failing line; widths set before the failure stay applied.
        subGlobalErrorHandler(Err, Erl, "fManagerList.cmdResetColumns_Click", "")
    End Sub
#End Region
End Class
