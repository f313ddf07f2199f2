' Shows the company list in a FarPoint Spread grid where the user edits, deletes and saves
' companies in the shared team settings. On load, subSetCaptions builds the grid: column 0
' company, 1 rate as currency, 2 service level as a combo of the team SLAs, 3 domain, 4 a button
' showing the technicians, and 5 a hidden column holding the same technicians as slash-separated
' text. The button handler keeps columns 4 and 5 in step through the technician chooser dialog.
' Saving copies the whole grid into dicCompanies before writing the global settings. Column widths
' and window size go through objUISettings, are restored on load, stored on every close and
' cleared by the reset button.
Option Explicit On

Imports PeldeNor.IssueTrackerHelper
Imports PeldeNor.IssueTrackerHelper.mLanguages
Imports PeldeNor.IssueTrackerHelper.cSingleList
Imports PeldeNor.IssueTrackerHelper.mCommonCodes
Imports PeldeNor.IssueTrackerHelper.mVariables

Public Class frmCompanies

    ''' <summary>
    ''' Passed unchanged to SaveGlobalSettings when the grid is saved.
    ''' </summary>
    Const SEPARATOR_CONTROL = 10
    Const SS_BDM_CURRENT_ROW = 4

    Dim intSelectedColumn As Long

    ''' <summary>
    ''' Removes every row of the first selection range when the key is Delete, so a block of rows
    ''' can be dropped at once; any other key does nothing.
    ''' </summary>
    Private Sub DeleteRows(ByVal KeyCode As Integer)

10:     On Error GoTo L0

20:
30:     If KeyCode = Keys.Delete Then
40:         Dim c As FarPoint.Win.Spread.Model.CellRange

50:         c = fps.ActiveSheet.GetSelection(0)
60:         Dim RowCount As Integer = c.RowCount

70:         If RowCount > 0 Then
80:             fps.ActiveSheet.RemoveRows(c.Row, RowCount)
90:         End If
100:    End If

110:    Exit Sub
' Erl returns the numeric line label of the failing statement, which is why the procedure bodies
' carry labels; the handler gets it along with the procedure name.
L0:
120:    subGlobalErrorHandler(Err, Erl, "frmCompanies.DeleteRows", "")

    End Sub 'DeleteRows

    ''' <summary>
    ''' Errors are ignored, so a bad column index leaves the column type unchanged instead of
    ''' stopping the caller's grid setup; note it targets Sheets(0), not ActiveSheet.
    ''' </summary>
    Public Sub SetCurrencyField(ByVal intCol As Integer)

10:     On Error Resume Next 'not control

20:     Dim cellType1 As New FarPoint.Win.Spread.CellType.CurrencyCellType
        fps.Sheets(0).Columns.Item(intCol).CellType = cellType1

30:     Err.Clear()

40:     Exit Sub
    End Sub

    ''' <summary>
    ''' Reads the stored UI values first, because the column widths and window size applied below
    ''' come from them.
    ''' </summary>
    Private Sub subSetCaptions()

10:     On Error GoTo L0

20:     Dim cellType1 As New FarPoint.Win.Spread.CellType.ComboBoxCellType
30:     Dim ComboBoxList1 As ListBox = Nothing

        'Set Titles for the form and command buttons
40:     Me.Text = "Companies List"

        'Captions
50:     cmdSave.Text = LANG_SAVE
60:     cmdExit.Text = LANG_EXIT
        cmdResetColumns.Text = LANG_RESET_COLUMNS_SIZE

70:     Dim objColumn As FarPoint.Win.Spread.CellType.ButtonCellType = Nothing

80:     objUISettings.ReadCompaniesListValues()

        ' Used only by the auto-sort loop at the end, which covers all six columns, the hidden one
        ' included.
        Dim i As Integer

90:     With fps.ActiveSheet
            'Set Lenght of spreadsheet
100:        .ColumnCount = 6
110:        .RowCount = 32000

            'Set the captions of the columns
120:        .ColumnHeader.Cells(0, 0).Text = LANG_COMPANY
130:        .ColumnHeader.Cells(0, 1).Text = LANG_RATE
140:        .ColumnHeader.Cells(0, 2).Text = LANG_SERVICE_LEVEL
150:        .ColumnHeader.Cells(0, 3).Text = LANG_DOMAIN
160:        .ColumnHeader.Cells(0, 4).Text = LANG_TECHNICIAN
170:        .ColumnHeader.Cells(0, 5).Text = LANG_TECHNICIAN

180:        .Columns(5).Visible = False

            'SetCurrencyField
190:        SetCurrencyField(1)

200:        If objTeamSettings.SLAs.dicList.Count > 0 Then
210:            cellType1 = New FarPoint.Win.Spread.CellType.ComboBoxCellType
220:            .Columns.Item(2).CellType = cellType1

230:            ComboBoxList1 = New ListBox
240:            objTeamSettings.SLAs.ToListBox(ComboBoxList1)

250:            ComboBoxList1.BackColor = Color.Beige
260:            ComboBoxList1.BorderStyle = BorderStyle.Fixed3D
270:            ComboBoxList1.ForeColor = Color.Red
280:            ComboBoxList1.ItemHeight = 30

290:            cellType1.ListControl = ComboBoxList1
300:        End If

310:        objColumn = New FarPoint.Win.Spread.CellType.ButtonCellType
320:        fps.ActiveSheet.Columns.Item(4).CellType = objColumn

330:        objColumn.ButtonColor = Color.Silver
340:        fps.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.Always
350:        objColumn.Text = LANG_CHOOSE

360:        .Columns(0).Width = objUISettings.Companies_Col_Name
370:        .Columns(1).Width = objUISettings.Companies_Col_Rate
380:        .Columns(2).Width = objUISettings.Companies_Col_SLA
390:        .Columns(3).Width = objUISettings.Companies_Col_Domain
400:        .Columns(4).Width = objUISettings.Companies_Col_Technicians

410:        Me.WindowState = objUISettings.Companies_WindowState
420:        Me.Width = objUISettings.Companies_Width
430:        Me.Height = objUISettings.Companies_Height

440:    End With

450:    If objTeamSettings.dicCompanies.dicList.Count > 0 Then

460:        fps.ActiveSheet.SetArray(0, 0, objTeamSettings.dicCompanies.ToArray())

470:        If objTeamSettings.dicTechnicians.dicList.Count > 0 Then
480:            Dim strTechnician As String
                ' Column 5 comes from the loaded array and holds the raw technician list; it is
                ' the source for each row's button caption.
                Dim strTechniciansList As String

                'If there is already a list of companies, we have to fill this field manually
490:            strTechniciansList = ""

                ' A column-level ButtonCellType has one Text for every row, so each filled row
                ' gets its own button instance to show its own technicians; rows with an empty
                ' company cell keep the shared column button reading LANG_CHOOSE.
                Dim intRow As Integer
500:            For intRow = 0 To fps.ActiveSheet.NonEmptyRowCount - 1

510:                strTechnician = fncNZ(fps.ActiveSheet.GetText(intRow, 0), VariantType.String)
520:                strTechniciansList = fncNZ(fps.ActiveSheet.GetText(intRow, 5), VariantType.String)

530:                If strTechnician <> "" Then

540:                    objColumn = New FarPoint.Win.Spread.CellType.ButtonCellType
550:                    fps.ActiveSheet.Cells.Item(intRow, 4).CellType = objColumn

560:                    objColumn.Text = LANG_CHOOSE

570:                    If strTechniciansList <> "" Then
580:                        objColumn.Text = strTechniciansList
590:                    End If

600:                End If

610:            Next

620:        End If

630:    End If

650:
        '************************************************
        'Allow the users to sort the columns 
        'if they click on the captions
        '************************************************
660:    For i = 0 To fps.Sheets(0).ColumnCount - 1
670:        fps.Sheets(0).Columns.Item(i).AllowAutoSort = True
680:    Next

690:    Exit Sub
' Reports under the name SetCaptions, not subSetCaptions.
L0:
700:    subGlobalErrorHandler(Err, Erl, "frmCompanies.SetCaptions", "")

    End Sub

    ''' <summary>
    ''' A minimized state is never stored, so the form does not reopen minimized, and the size is
    ''' skipped while maximized so the stored size stays the normal window bounds. Errors are
    ''' ignored so a settings failure cannot block closing.
    ''' </summary>
    Private Sub SaveUISettings()

10:     On Error Resume Next

20:     With objUISettings
30:         .Companies_Col_Name = fps.ActiveSheet.Columns.Item(0).Width
40:         .Companies_Col_Rate = fps.ActiveSheet.Columns.Item(1).Width
50:         .Companies_Col_SLA = fps.ActiveSheet.Columns.Item(2).Width
60:         .Companies_Col_Domain = fps.ActiveSheet.Columns.Item(3).Width
70:         .Companies_Col_Technicians = fps.ActiveSheet.Columns.Item(4).Width

100:        If Me.WindowState <> FormWindowState.Minimized Then .Companies_WindowState = Me.WindowState

130:        If Me.WindowState <> FormWindowState.Maximized Then
140:            .Companies_Width = Me.Width
150:            .Companies_Height = Me.Height
160:        End If

170:        .SaveCompaniesListValues()
180:    End With

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Returns False when an error is raised, because the function result is never set on that
    ''' path.
    ''' </summary>
    Private Function subSaveSettings() As Boolean

10:     On Error GoTo L0

20:     fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 0)

30:     objTeamSettings.dicCompanies.ToObject(fps)

40:     subSaveSettings = objTeamSettings.SaveGlobalSettings(SEPARATOR_CONTROL)

        ' UI settings are stored and message 555 is sent only after the global save succeeds.
        If subSaveSettings = True Then
50:         SaveUISettings()
60:         subSendMessage(555)
        End If

        Exit Function
L0:
80:     subGlobalErrorHandler(Err, Erl, "frmCompanies.SaveSettings", "")

    End Function

    ''' <summary>
    ''' The grid must be built here, before the user touches it, since every later handler assumes
    ''' the six-column layout.
    ''' </summary>
    Private Sub frmListManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False
        subSetCaptions()
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The form closes only on a successful save; on failure it stays open with the user's edits
    ''' intact.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If subSaveSettings() = True Then
            Me.Close()
        Else
            subSendMessage("Couldn't save the Settings.")
        End If
    End Sub

    ''' <summary>
    ''' Runs on every close, including the one after a successful save, so in that case the UI
    ''' settings are written twice.
    ''' </summary>
    Private Sub frmManagerList_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
    End Sub

    ''' <summary>
    ''' Errors are swallowed so a failed delete never shows a message on a key release.
    ''' </summary>
    Private Sub fps_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fps.KeyUp

1:      On Error Resume Next

2:      DeleteRows(e.KeyCode)

3:      Err.Clear()

    End Sub

    ''' <summary>
    ''' Only clicks on the technician button column are handled. The current list is read from
    ''' hidden column 5 and split on "/" before being handed to the chooser dialog.
    ''' </summary>
    Private Sub fps_ButtonClicked(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles fps.ButtonClicked
        On Error GoTo L0

        If e.Column = 4 Then

390:        Dim strFilter As String
400:        Dim objDictionary As New cSingleList

            '********************************
            'Read the text of the technicians
            '********************************
410:        strFilter = fps.ActiveSheet.GetText(e.Row, 5)
420:        objDictionary.FromString(strFilter, "/")

            '********************************
            'Show the form
            '********************************
430:        Dim objFormChooseTechnicians As New frmChooseTechnicians
440:        Dim OK As DialogResult
            ' Starts as Cancel, so nothing is written back unless the dialog explicitly returns
            ' OK.
            OK = DialogResult.Cancel

450:        objFormChooseTechnicians.TechniciansList = objDictionary
460:        OK = objFormChooseTechnicians.ShowDialog()

            '********************************
            'Save The selection made by the user
            'to a list to save it to the database later
            '********************************

470:        If OK = DialogResult.OK Then
480:            If objFormChooseTechnicians Is Nothing Then Return

490:            strFilter = objFormChooseTechnicians.TechniciansList.ToText("/", False)

                'Write the result on the spreadsheet
500:            Dim objSheet As FarPoint.Win.Spread.SheetView = Nothing
                objSheet = fps.ActiveSheet

510:            Dim objColumn As FarPoint.Win.Spread.CellType.ButtonCellType = Nothing
                ' A new cell type is made for this cell only, so other rows keep their own
                ' captions. Column 5 is updated together with the caption because it, not the
                ' button text, is what the next dialog and the save read. For example, choosing
                ' two technicians gives one text with the two entries joined by "/", and choosing
                ' none sets the caption to LANG_CHOOSE and clears column 5.
                objColumn = New FarPoint.Win.Spread.CellType.ButtonCellType

520:            fps.ActiveSheet.Cells.Item(e.Row, 4).CellType = objColumn
530:            If strFilter <> "" Then
540:                objColumn.Text = strFilter
550:                fps.ActiveSheet.Cells.Item(e.Row, 5).Text = strFilter
560:            Else
570:                objColumn.Text = LANG_CHOOSE
580:                fps.ActiveSheet.Cells.Item(e.Row, 5).Text = ""
590:            End If

600:            objColumn = Nothing
610:            objSheet = Nothing
            End If

620:    End If

1280:   Exit Sub
L0:
1290:   subGlobalErrorHandler(Err, Erl, "frmCompanies.fps_ButtonClicked", "")

    End Sub

    ''' <summary>
    ''' Deletes the stored registry key and reads the values again into a fresh settings object, so
    ''' the column widths fall back to what ReadCompaniesListValues yields without that key. Window
    ''' state and size are not reapplied here.
    ''' </summary>
    Private Sub cmdResetColumns_Click(sender As Object, e As EventArgs) Handles cmdResetColumns.Click
10:     On Error GoTo L0

        '************************************************
        'When the user clicks this button again, forget 
        'all the settings that he has placed previously
        '************************************************
20:     mRegistry.DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TIT\CompaniesList")
30:     objUISettings = New cUISettings()

40:     objUISettings.ReadCompaniesListValues()

50:     With fps.ActiveSheet
360:        .Columns(0).Width = objUISettings.Companies_Col_Name
370:        .Columns(1).Width = objUISettings.Companies_Col_Rate
380:        .Columns(2).Width = objUISettings.Companies_Col_SLA
390:        .Columns(3).Width = objUISettings.Companies_Col_Domain
400:        .Columns(4).Width = objUISettings.Companies_Col_Technicians
80:     End With

        '************************************************
        Exit Sub
' Reports under the name fCompaniesList, which differs from the form's class name.
L0:
160:    subGlobalErrorHandler(Err, Erl, "fCompaniesList.cmdResetColumns_Click", "")
    End Sub
End Class
