' Runs a two-grid editor for problem lists: the parent grid holds problem categories with a rate,
' and the child grid holds problem types with a category dropdown, a currency rate, a
' service-level dropdown, a technician button and a hidden column 5 that stores the chosen
' technicians as slash-separated text. On load, subSetCaptions reads the layout from
' objUISettings, builds both grids and fills them from the shared objTeamSettings lists. Save and
' Apply go through subSaveSettings, which writes the categories before the types and may then push
' the choice lists to SharePoint. Editing the parent grid rebuilds the child's category dropdown,
' the Delete key removes selected rows, and closing the form stores column widths and window size.
Option Explicit On
Imports System.Math
Imports FarPoint.Win
Imports PeldeNor.IssueTrackerHelper

''' <summary>
''' Reads and writes the shared objTeamSettings and objUISettings objects rather than keeping its
''' own copies of the lists, so whatever these grids write is what the rest of the program later
''' sees.
''' </summary>
Public Class frmListManager

    Private Const SEPARATOR_CONTROL As Integer = 10
    Private Const SS_BDM_CURRENT_ROW As Integer = 4
    Private intSelectedColumn As Long


    '===========================================================================
    Private Sub DeleteRows(KeyCode As Integer, ByRef fps As FarPoint.Win.Spread.FpSpread)
1:      On Error GoTo CatchException
2:      '_____________________________________________________________________

3:      If KeyCode = 46 Then 'Delete
4:
5:          Dim cellRangeToDelete As Spread.Model.CellRange = fps.ActiveSheet.GetSelection(0)
6:          Dim intSelectedTotal As Integer = cellRangeToDelete.RowCount
7:          If intSelectedTotal > 0 Then
8:              fps.ActiveSheet.RemoveRows(cellRangeToDelete.Row, intSelectedTotal)
9:          End If
10:     End If

11:     Exit Sub
' Reached if reading the selection or removing rows fails. Only selection range 0 is deleted, so
' with several separate ranges selected only the first goes; a 3-row range starting at row 5
' removes rows 5, 6 and 7, and the rows below move up.
CatchException:
12:     Call subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")

    End Sub

    ''' <summary>
    ''' Makes every cell in column intCol of sheet 0 a currency cell, whichever sheet is active. Any
    ''' error, such as a column index past the column count, is cleared and the column keeps its old
    ''' type.
    ''' </summary>
    Public Sub SetCurrencyField(fpstemp As FarPoint.Win.Spread.FpSpread, intCol As Integer)

10:     On Error Resume Next
20:     fpstemp.Sheets(0).Columns(intCol).CellType() = New Spread.CellType.CurrencyCellType

30:     Err.Clear()
40:
    End Sub

    ''' <summary>
    ''' Rebuilds the whole form from stored state: it sets captions, re-reads objUISettings, shapes
    ''' both grids to 32000 rows, attaches the dropdown and button cell types, restores widths and
    ''' window size, and loads the category and type arrays. Load calls it, and Apply calls it again
    ''' after saving, so each pass replaces the cell types and re-reads the window size that was
    ''' just saved.
    ''' </summary>
    Private Sub subSetCaptions()

10:     On Error GoTo CatchException
        '______________________________________________________________
20:     Dim lstDropList As ListBox = Nothing
30:     Dim btnList As Spread.CellType.ButtonCellType = Nothing
        '______________________________________________________________

40:     Me.Text = LANG_PROBLEMS_LIST
        '____________________________________________
50:     cmdApply.Text = LANG_APPLY
60:     cmdSave.Text = LANG_SAVE
70:     cmdExit.Text = LANG_EXIT
        ' Caption for the button whose handler clears the stored layout and puts the default
        ' column widths back.
        cmdResetColumns.Text = LANG_RESET_COLUMNS_SIZE
        '____________________________________________
80:     lblProblemTypes.Text = LANG_PROBLEM_TYPES
90:     lblProblemCategories.Text = LANG_PROBLEM_CATEGORIES
        '______________________________________________________________
        objUISettings = New cUISettings
100:    objUISettings.ReadProblemsListValues()
        '____________________________________________________________
110:    With fpsParent.ActiveSheet
            '________________________________________________________
120:        .ColumnCount = 2
130:        .RowCount = 32000
            '_______________________________________________________
140:        .ColumnHeader.Cells(0, 0).Text = LANG_CATEGORY
150:        .ColumnHeader.Cells(0, 1).Text = LANG_RATE
160:        SetCurrencyField(fpsParent, 1)
            '____________________________________________
170:        .Columns(0).Width = objUISettings.Categories_Col_Name
180:        .Columns(1).Width = objUISettings.Categories_Col_Rate
190:    End With
        '_______________________________________________________
200:    With fpsChild.ActiveSheet
            '_______________________________________________________
210:        .ColumnCount = 6
220:        .RowCount = 32000
            '_______________________________________________________
230:        .ColumnHeader.Cells(0, 0).Text = LANG_PROBLEM_TYPES
240:        .ColumnHeader.Cells(0, 1).Text = LANG_PROBLEM_CATEGORIES
250:        .ColumnHeader.Cells(0, 2).Text = LANG_RATE
260:        .ColumnHeader.Cells(0, 3).Text = LANG_SERVICE_LEVEL
270:        .ColumnHeader.Cells(0, 4).Text = LANG_TECHNICIAN
280:        .ColumnHeader.Cells(0, 5).Text = LANG_TECHNICIAN
            ''____________________________________________
290:        .Columns(5).Visible = False
            '____________________________________________
300:        Dim cbCategory As Spread.CellType.ComboBoxCellType = New Spread.CellType.ComboBoxCellType()
310:        .Columns(1).CellType = cbCategory
320:        lstDropList = New ListBox
330:        objTeamSettings.dicProblemCategories.ToListbox(lstDropList)
340:        lstDropList.BackColor = Color.Beige
350:        lstDropList.BorderStyle = BorderStyle.Fixed3D
360:        lstDropList.ForeColor = Color.Red
370:        lstDropList.ItemHeight = 30
380:        cbCategory.ListControl = lstDropList

390:        Call SetCurrencyField(fpsChild, 2)

400:        If objTeamSettings.SLAs.dicList.Count > 0 Then
410:            Dim cbSL = New Spread.CellType.ComboBoxCellType()
420:            .Columns(3).CellType = cbSL
430:            lstDropList = New ListBox
440:            objTeamSettings.SLAs.ToListBox(lstDropList)
450:            lstDropList.BackColor = Color.Beige
460:            lstDropList.BorderStyle = BorderStyle.Fixed3D
470:            lstDropList.ForeColor = Color.Red
480:            lstDropList.ItemHeight = 30
490:            cbSL.ListControl = lstDropList
500:        End If
510:        btnList = New Spread.CellType.ButtonCellType
520:        .Columns(4).CellType = btnList
530:        btnList.Text = LANG_CHOOSE

540:        If objTeamSettings.dicTechnicians.dicList.Count > 0 Then
550:            Dim strTechnicians As String = ""
560:
570:            For iCounter As Integer = 0 To .NonEmptyRowCount - 1
580:                strTechnicians = fncNZ(.GetText(iCounter, 5), VariantType.String)
590:                If strTechnicians <> "" Then
                        '____________________________________________
600:                    btnList = New Spread.CellType.ButtonCellType
610:                    .Cells(iCounter, 4).CellType = btnList
620:                    btnList.Text = strTechnicians
630:                End If
640:            Next iCounter
650:        End If
            '____________________________________________
660:        .Columns(0).Width = objUISettings.Types_Col_Name
670:        .Columns(1).Width = objUISettings.Types_Col_Category
680:        .Columns(2).Width = objUISettings.Types_Col_Rate
690:        .Columns(3).Width = objUISettings.Types_Col_SLA
700:        .Columns(4).Width = objUISettings.Types_Col_Technician
            '____________________________________________
710:        WindowState = objUISettings.Types_WindowState
720:        Width = objUISettings.Types_Width
730:        Height = objUISettings.Types_Height
740:        splitMain.SplitterDistance = splitMain.Width / 3
750:    End With
        '_________________________________________________
760:    If objTeamSettings.dicProblemCategories.dicList.Count > 0 Then
770:        fpsParent.ActiveSheet.SetArray(0, 0, objTeamSettings.dicProblemCategories.ToArray)
880:    End If
        '______________________________________________________________
890:    If objTeamSettings.dicProblemTypes.dicList.Count > 0 Then
            '_____________________________
900:        fpsChild.ActiveSheet.SetArray(0, 0, objTeamSettings.dicProblemTypes.ToArray)
            '_____________________________
780:        Dim strTechnicians As String = ""
790:        For iCounter As Integer = 0 To fpsChild.ActiveSheet.NonEmptyRowCount - 1
                '________________________________________
800:            strTechnicians = fncNZ(fpsChild.ActiveSheet.GetText(iCounter, 5), VariantType.String)
                '________________________________________
810:            btnList = New Spread.CellType.ButtonCellType
820:            fpsChild.ActiveSheet.Cells(iCounter, 4).CellType = btnList
830:            btnList.Text = LANG_CHOOSE
                '________________________________________
840:            If strTechnicians <> "" Then
850:                btnList.Text = strTechnicians
860:            End If
870:        Next iCounter
910:    End If
        '_______________________________________________________
920:    Me.TopMost = False

930:    Exit Sub
' Any error ends setup at the failing step, so everything after it is skipped; a failure while
' building the service-level list, for example, leaves the widths and data unloaded.
CatchException:
940:    Call subGlobalErrorHandler(Err, Erl, "cMappings.subSetCaptions", "")

    End Sub

    ''' <summary>
    ''' Copies the current widths of the five visible child columns and the two parent columns into
    ''' objUISettings and saves them. The window state is not stored while minimized, so the form
    ''' never reopens minimized. The size is not stored while maximized, so the last normal size is
    ''' kept. Under Resume Next, a failing assignment does not stop the ones after it.
    ''' </summary>
    Private Sub SaveUISettings()

10:     On Error Resume Next

20:     With objUISettings
30:         .Types_Col_Name = fpsChild.ActiveSheet.Columns(0).Width
40:         .Types_Col_Category = fpsChild.ActiveSheet.Columns(1).Width
50:         .Types_Col_Rate = fpsChild.ActiveSheet.Columns(2).Width
60:         .Types_Col_SLA = fpsChild.ActiveSheet.Columns(3).Width
70:         .Types_Col_Technician = fpsChild.ActiveSheet.Columns(4).Width
            '____________________________________________
80:         If Me.WindowState <> FormWindowState.Minimized Then
90:             .Types_WindowState = Me.WindowState
100:        End If
110:        If Me.WindowState <> FormWindowState.Maximized Then
120:            .Types_Width = Me.Width
130:            .Types_Height = Me.Height
140:        End If
            '____________________________________________
150:        .Categories_Col_Name = fpsParent.ActiveSheet.Columns(0).Width
160:        .Categories_Col_Rate = fpsParent.ActiveSheet.Columns(1).Width
            '_________________________________________________
170:        .SaveProblemsListValues()
180:    End With

    End Sub

    ''' <summary>
    ''' Runs on every close, including the one after a successful Save, so in that case the layout
    ''' is written a second time after subSaveSettings has already saved it.
    ''' </summary>
    Private Sub frmManagerList_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
    End Sub

    ''' <summary>
    ''' Returns whether the category save succeeded; the types are written and saved only after
    ''' that, and their own save result is ignored. A choice-field setting of 0 pushes the lists to
    ''' SharePoint without asking, 1 asks first, and any other value skips the push. Before reading
    ''' the grids, it sets the active cell one blank row past the data, for example row 11 when 10
    ''' rows are filled.
    ''' </summary>
    Private Function subSaveSettings() As Boolean

10:     On Error GoTo CatchException
        '__________________________________________________________
20:     Dim blnReturn As Boolean = False
        '__________________________________________________________
30:     fpsParent.ActiveSheet.SetActiveCell(fpsParent.ActiveSheet.NonEmptyRowCount + 1, 0)
40:     fpsChild.ActiveSheet.SetActiveCell(fpsChild.ActiveSheet.NonEmptyRowCount + 1, 0)
        '__________________________________________________________
50:     Call objTeamSettings.dicProblemCategories.ToObject(fpsParent, False)
        '_______________________________
60:     blnReturn = objTeamSettings.SaveGlobalSettings(eGlobalSettings.ProblemCategories)
70:     If blnReturn Then
80:         Call objTeamSettings.dicProblemTypes.ToObject(fpsChild)
90:         Call objTeamSettings.SaveGlobalSettings(eGlobalSettings.ProblemTypes)
100:        If objTeamSettings.intProblemDropDownAutoUpdateChoiceFields = 0 Then
110:            objTeamSettings.UpdateChoiceListsToSharePoint(True, True, False, False)
120:        ElseIf objTeamSettings.intProblemDropDownAutoUpdateChoiceFields = 1 Then
130:            If MsgBox(LANG_UPDATE_PROBLEMS_LIST_TO_SP_CONFIRMATION, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "PeldeNor Issue Tracker Admin Process") = MsgBoxResult.Yes Then
140:                objTeamSettings.UpdateChoiceListsToSharePoint(True, True, False, False)
150:            End If
160:        End If
170:    End If
180:    Call SaveUISettings()

        '__________________________________________________________
190:    Return blnReturn

' The function ends here without a Return, so it yields the Boolean default False, and both Save
' and Apply then show their failure message.
CatchException:
210:    Call subGlobalErrorHandler(Err, Erl, "ProblemListManager.subSaveSettings", "")

    End Function

    ''' <summary>
    ''' Grid setup and data loading happen here, once the designer controls exist.
    ''' </summary>
    Private Sub frmListManager_Load(sender As Object, e As EventArgs) Handles Me.Load

        TopMost = False
        subSetCaptions()

    End Sub

    ''' <summary>
    ''' Closes the form without writing the grids to objTeamSettings, so unsaved list edits are
    ''' lost, though FormClosing still saves the layout.
    ''' </summary>
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click

        Me.Close()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Closes the form only after a successful save, so on failure the user keeps the unsaved grid
    ''' contents and sees the failure message.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click

10:     On Error GoTo CatchException
        '__________________________________________________________

20:     If subSaveSettings() Then
30:         subSendMessage(CStr(555))
40:         Me.Close()
50:     Else
60:         subSendMessage("Couldn't save the Settings.")
70:     End If

80:     Exit Sub
' Routes any error from the save or close path to the shared handler, with the numbered line from
' Erl.
CatchException:
90:     Call subGlobalErrorHandler(Err, Erl, "ProblemListManager.cmdSave_Click", "")

    End Sub

    ''' <summary>
    ''' Saves without closing, then calls subSetCaptions so both grids reload from the lists just
    ''' saved and the dropdowns and technician buttons are rebuilt.
    ''' </summary>
    Private Sub cmdApply_Click(sender As Object, e As EventArgs) Handles cmdApply.Click

10:     On Error GoTo CatchException
        '__________________________________________________________

20:     If subSaveSettings() Then
            '____________________
30:         Call subSetCaptions()
40:     Else
50:         subSendMessage("Couldn't save the Settings.")
60:     End If

70:     Exit Sub

CatchException:
80:     Call subGlobalErrorHandler(Err, Erl, "ProblemListManager.cmdApply_Click", "")

    End Sub
    ''' <summary>
    ''' Delete on the categories grid removes the selected rows; errors from DeleteRows are cleared
    ''' so a key press never stops the form.
    ''' </summary>
    Private Sub fpsCategories_KeyUp(sender As Object, e As KeyEventArgs) Handles fpsParent.KeyUp
1:      On Error Resume Next
2:      Call DeleteRows(e.KeyCode, fpsParent)
3:      Err.Clear()
    End Sub

    ''' <summary>
    ''' Rows are removed whole, so deleting a type also drops its hidden technicians text in column
    ''' 5.
    ''' </summary>
    Private Sub fpsTypes_KeyUp(sender As Object, e As KeyEventArgs) Handles fpsChild.KeyUp
10:     On Error Resume Next
20:     Call DeleteRows(e.KeyCode, fpsChild)
30:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Errors from starting the mapping are routed to the shared handler, with the numbered line
    ''' from Erl.
    ''' </summary>
    Private Sub cmdUpdateToKBList_Click(sender As Object, e As EventArgs) Handles cmdUpdateToKBList.Click
        On Error GoTo CatchException
        LaunchKBMapping(True)

15:     Exit Sub
CatchException:
16:     Call subGlobalErrorHandler(Err, Erl, "ProblemListManager.cmdUpdateToKBList_Click", "")
    End Sub
    ''' <summary>
    ''' Opens the technician chooser for one type row. The hidden column 5 text is split on "/" into
    ''' the list shown in the dialog, and on OK the choice is joined back with "/". For example,
    ''' "T1/T2" becomes a two-entry list, and choosing only T1 writes "T1" to both the button
    ''' caption and column 5. Cancel leaves the row unchanged.
    ''' </summary>
    Private Sub fpsChild_ButtonClicked(sender As Object, e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles fpsChild.ButtonClicked

        On Error GoTo CatchException

        ' Only column 4 holds the technician buttons, so clicks from any other column are ignored.
        If e.Column = 4 Then
390:        Dim strTechnicians As String
            '________________________________________________
400:        Dim objChosenTechnicians As New cSingleList
            '________________________________________________
410:        strTechnicians = fpsChild.ActiveSheet.GetText(e.Row, 5)
            '__________________________________________________________
420:        objChosenTechnicians.FromString(strTechnicians, "/")
            '__________________________________________________________
430:        Dim frmChooseTechnicians As New frmChooseTechnicians
            '__________________________________________________________
440:        Dim drChoice As DialogResult = DialogResult.Cancel
            '__________________________________________________________
450:        frmChooseTechnicians.TechniciansList = objChosenTechnicians
460:        drChoice = frmChooseTechnicians.ShowDialog
470:        If drChoice = DialogResult.OK Then
480:            If frmChooseTechnicians Is Nothing Then Exit Sub
                '_____________________________________
490:            strTechnicians = frmChooseTechnicians.TechniciansList.ToText("/", False)
                '_____________________________________
500:            With fpsChild.ActiveSheet
                    '_____________________________________
510:                Dim btnList As New FarPoint.Win.Spread.CellType.ButtonCellType()
520:                fpsChild.ActiveSheet.Cells(e.Row, 4).CellType = btnList
                    '_____________________________________
530:                If strTechnicians <> "" Then
540:                    btnList.Text = strTechnicians
                        '________________________________________________
550:                    fpsChild.ActiveSheet.Cells(e.Row, 5).Text = strTechnicians
560:                Else
570:                    btnList.Text = LANG_CHOOSE
                        '________________________________________________
580:                    fpsChild.ActiveSheet.Cells(e.Row, 5).Text = ""
590:                End If
600:                btnList = Nothing
                    '_____________________________________
610:            End With
            End If
620:    End If

1280:   Exit Sub
' Routes any error from the dialog or from the cell updates to the shared handler.
CatchException:
1290:   Call subGlobalErrorHandler(Err, Erl, "fManagerList.FPSCategories2_ButtonClicked", "")

    End Sub

    ''' <summary>
    ''' Removes the stored layout key under HKCU, re-reads the settings and applies the column
    ''' widths again; the window size and state are not touched here.
    ''' </summary>
    Private Sub cmdResetColumns_Click(sender As Object, e As EventArgs) Handles cmdResetColumns.Click

10:     On Error GoTo CatchException
        '__________________________________________________________
20:     mRegistry.DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TIT\ProblemsList")
30:     objUISettings = New cUISettings
40:     objUISettings.ReadProblemsListValues()
        '____________________________________________________________
50:     With fpsParent.ActiveSheet
60:         .Columns(0).Width = objUISettings.Categories_Col_Name
70:         .Columns(1).Width = objUISettings.Categories_Col_Rate
80:     End With
        '____________________________________________
90:     With fpsChild.ActiveSheet
100:        .Columns(0).Width = objUISettings.Types_Col_Name
110:        .Columns(1).Width = objUISettings.Types_Col_Category
120:        .Columns(2).Width = objUISettings.Types_Col_Rate
130:        .Columns(3).Width = objUISettings.Types_Col_SLA
140:        .Columns(4).Width = objUISettings.Types_Col_Technician
150:    End With
        ' The Double quotient is converted to an Integer distance, so a 1000-pixel split container
        ' gives 333.33, stored as 333.
        splitMain.SplitterDistance = splitMain.Width / 3
        ' Leaves before the handler so a successful reset doesn't report an error.
        Exit Sub

CatchException:
160:    Call subGlobalErrorHandler(Err, Erl, "fManagerList.cmdResetColumns_Click", "")
    End Sub

    Private Sub fpsParent_CellClick(sender As Object, e As Spread.CellClickEventArgs) Handles fpsParent.CellClick

    End Sub

    ''' <summary>
    ''' Each edit in the categories grid rebuilds the child's category dropdown, so a newly typed
    ''' category can be chosen for a type before anything is saved.
    ''' </summary>
    Private Sub fpsParent_Change(sender As Object, e As Spread.ChangeEventArgs) Handles fpsParent.Change
        PopulateDropDownsToChildGrid()
    End Sub
    ''' <summary>
    ''' Builds a fresh list from the parent grid's current rows and, if it has any entries, replaces
    ''' column 1's combo box with a new one that uses that list. When the parent grid is empty, the
    ''' child keeps its previous dropdown, so removed categories stay selectable.
    ''' </summary>
    Private Sub PopulateDropDownsToChildGrid()
10:     On Error GoTo CatchException

20:     Dim objCategories As New cSingleList
30:     Call objCategories.ToObject(fpsParent)
40:     If objCategories.dicList.Count > 0 Then
50:         With fpsChild.ActiveSheet
60:             Dim cbCategory As Spread.CellType.ComboBoxCellType = New Spread.CellType.ComboBoxCellType()
70:             .Columns(1).CellType = cbCategory
80:             Dim lstDropList As New ListBox
90:             objCategories.ToListbox(lstDropList)
100:            lstDropList.BackColor = Color.Beige
110:            lstDropList.BorderStyle = BorderStyle.Fixed3D
120:            lstDropList.ForeColor = Color.Red
130:            lstDropList.ItemHeight = 30
140:            cbCategory.ListControl = lstDropList
150:        End With
        End If

160:    Exit Sub
' Errors while reading the parent grid or building the list go to the shared handler, and the old
' dropdown stays in place.
CatchException:
170:    Call subGlobalErrorHandler(Err, Erl, "frmListManager.PopulateDropDownsToChildGrid", "")
    End Sub

End Class
