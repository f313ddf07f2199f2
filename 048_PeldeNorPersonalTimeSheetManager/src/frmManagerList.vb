' Provides an administration grid for editing one of three global lists: projects, members or
' activities, picked by iAdminSections. On load, subSetCaptions shapes the sheet and restores the
' saved window layout for that section, then subGetSettings sets cell types and fills the rows
' from objGlobalSettings. Apply and Save write the grid back through subSaveSettings, and closing
' the form stores column widths and window size through SaveUISettings. For members, cmdImport
' merges users returned by mSettings.GetUsersFromGAL into the grid. Projects also carry a hidden
' color index column that a picker dialog edits through double-clicks.
Imports ELREVANWebEditNET.GUI.edit_classes
Imports FarPoint.Win.Spread
Imports PeldeNor.PersonalTimeSheetCommon.UserSettings
Imports PeldeNor.PersonalTimeSheetCommon

Public Class frmManagerList
    ''' <summary>
    ''' Prefix for the window title; subSetCaptions appends the section name or the configured
    ''' project or activity title.
    ''' </summary>
    Const FORM_CAPTION = "Administration Panel : "
    Const SEPARATOR_CONTROL = 10
    Const SS_BDM_CURRENT_ROW = 4
    Dim intSelectedColumn As Long

    ''' <summary>
    ''' Removes every row in the first selection range when Delete is pressed, so a selection of
    ''' rows 5 to 7 gives RemoveRows(5, 3). Only the grid changes here; the stored list is rewritten
    ''' only when subSaveSettings runs.
    ''' </summary>
    Private Sub DeleteRows(ByVal KeyCode As Integer, ByRef objSpread As FpSpread)
10:     On Error GoTo L0
30:     If (KeyCode = Keys.Delete) Then
40:         Dim objRange As Model.CellRange
50:         objRange = objSpread.ActiveSheet.GetSelection(0)
60:         Dim intRow As Integer = objRange.RowCount
70:         If (intRow > 0) Then
80:             objSpread.ActiveSheet.RemoveRows(objRange.Row, intRow)
90:         End If
100:    End If

exit_sub:
110:    Exit Sub
' Reports the error with its line label through the shared handler and leaves the grid as it is.
L0:
120:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")
    End Sub

    ''' <summary>
    ''' Splits the grid width over the visible columns and enables header-click sorting; failures
    ''' are ignored because of Resume Next.
    ''' </summary>
    Public Sub subResizeSpreadSheets()
Start:
10:
20:     Dim i As Integer
        Dim VisibleCol As Long = 0
30:     Dim c As Integer
        ' Any failure here, such as the sheet not being ready, is skipped and the method carries
        ' on with the next statement.
        On Error Resume Next
40:     If FPS.ActiveSheet.ColumnCount > 0 Then
            'Get Visible columns
50:         For c = 0 To FPS.ActiveSheet.ColumnCount - 1
60:             If FPS.ActiveSheet.GetColumnVisible(c) = True Then
70:                 VisibleCol = VisibleCol + 1
80:             End If
90:         Next
            'Set Width
100:        For c = 0 To FPS.ActiveSheet.ColumnCount - 1
110:            If FPS.ActiveSheet.GetColumnVisible(c) = True Then
120:                FPS.ActiveSheet.SetColumnWidth(c, CInt(FPS.Width / VisibleCol - (20 * VisibleCol)))
' With an 800-pixel grid and 4 visible columns, each width is 800 / 4 - 20 * 4 = 120. The divisor
' is never zero here because this runs only for a visible column, which means the count is at
' least 1.
Resume_Line_1300:
130:            End If
140:        Next
150:    End If
160:    'We set Allow Auto Sort True to sort any column of any sheet on clicking its Column Header
        'Set Sort Fields
170:    For i = 0 To FPS.Sheets(0).ColumnCount - 1
180:        FPS.Sheets(0).Columns(i).AllowAutoSort = True
190:    Next

Exit_Module:
200:    Err.Clear()
    End Sub
    ''' <summary>
    ''' Formats a whole column of sheet 0 as currency; errors are cleared rather than reported.
    ''' </summary>
    Public Sub SetCurrencyField(ByVal intCol As Integer)
10:     On Error Resume Next
20:     FPS.Sheets(0).Columns(intCol).CellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
30:     Err.Clear()
40:
    End Sub

    ''' <summary>
    ''' Sets the column count, headers and stored widths for the current section, and restores its
    ''' saved window state and size. Each Read...UIValues call must run before its widths are read
    ''' from objUISettings. The import button is hidden first and shown again only for members.
    ''' </summary>
    Public Sub subSetCaptions()
10:     On Error GoTo L1

20:     cmdImport.Visible = False
30:     sep1.Visible = False
40:     FPS.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.CurrentRow

        Dim c As Integer
        'Form Caption
50:     Select iAdminSections
            ' Projects use five columns. Column 3 holds the numeric color index and is hidden, and
            ' column 4 shows the color name that LoadColorButtons and the double-click picker
            ' derive from it.
            Case eAdminSections.asProjects
                'Save Current Field
                Dim objSheetView As SheetView
60:             objSheetView = FPS.ActiveSheet
70:             objUISettings.ReadProjectsListUIValues()
                'Set Sheet Crieteria
80:             objSheetView.ColumnCount = 5
                ' A fixed 20000 rows are set up so users can type new entries below the loaded
                ' data.
                objSheetView.RowCount = 20000
                'Set Caption Headers
90:             objSheetView.ColumnHeader.Cells(0, 0).Text = objGlobalSettings.ProjectTitle
100:            objSheetView.ColumnHeader.Cells(0, 1).Text = "Manager"
110:            objSheetView.ColumnHeader.Cells(0, 2).Text = "Rate"
160:            objSheetView.ColumnHeader.Cells(0, 3).Text = "Color Code Index"
170:            objSheetView.Columns(3).Visible = False
180:            objSheetView.ColumnHeader.Cells(0, 4).Text = "Color Code"

                'set Column Widths
200:            objSheetView.Columns(0).Width = objUISettings.Project_Name
210:            objSheetView.Columns(1).Width = objUISettings.Project_Manager
220:            objSheetView.Columns(2).Width = objUISettings.Project_Rate
270:            objSheetView.Columns(4).Width = objUISettings.Project_ColorCode

                'Release Worksheet Resources
290:            objSheetView = Nothing
                ' The caption uses the configurable project title, and the same title is the
                ' header of column 0.
                Me.Text = FORM_CAPTION & objGlobalSettings.ProjectTitle & " List"
                'Do not show the import feature
300:            cmdImport.Visible = False
310:            sep1.Visible = False
                'Restore Last WindowState & Size
320:            Me.WindowState = objUISettings.Project_WindowState
330:            Me.Width = objUISettings.Project_Width
340:            Me.Height = objUISettings.Project_Height
350:        Case eAdminSections.asMembers
360:            objUISettings.ReadMembersListUIValues()
                'Load Coumns
                Dim objSheetView As SheetView
370:            objSheetView = FPS.ActiveSheet
                'Set Size
380:            objSheetView.ColumnCount = 4
                ' Member columns are Name, Email, Department and Rate, the order
                ' UpdateUserInfoInGrid writes into.
                objSheetView.RowCount = 20000
                'Set Caption Headers
390:            objSheetView.ColumnHeader.Cells(0, 0).Text = "Name"
400:            objSheetView.ColumnHeader.Cells(0, 1).Text = "Email"
410:            objSheetView.ColumnHeader.Cells(0, 2).Text = "Department"
420:            objSheetView.ColumnHeader.Cells(0, 3).Text = "Rate"
460:            objSheetView.Columns(0).Width = objUISettings.Member_Name
470:            objSheetView.Columns(1).Width = objUISettings.Member_Email
480:            objSheetView.Columns(2).Width = objUISettings.Member_Department
490:            objSheetView.Columns(3).Width = objUISettings.Member_Rate

                'Release Worksheet Resources
550:            objSheetView = Nothing
                ' Members is the only section that shows the import button and its separator.
                Me.Text = FORM_CAPTION & "Members"
560:            cmdImport.Visible = True
570:            sep1.Visible = True
                'Restore Last WindowState & Size
580:            Me.WindowState = objUISettings.Member_WindowState
590:            Me.Width = objUISettings.Member_Width
600:            Me.Height = objUISettings.Member_Height
610:        Case eAdminSections.asActivities
620:            objUISettings.ReadActivitiesListUIValues()
                'Load Coumns
                Dim objSheetView As SheetView
630:            objSheetView = FPS.ActiveSheet
                'Set Size
640:            objSheetView.ColumnCount = 3
                ' Activities use three columns, and column 1 becomes a project drop-down in
                ' subGetSettings.
                objSheetView.RowCount = 20000
                'Set Caption Headers
650:            objSheetView.ColumnHeader.Cells(0, 0).Text = objGlobalSettings.ActivityTitle
660:            objSheetView.ColumnHeader.Cells(0, 1).Text = "Project"
670:            objSheetView.ColumnHeader.Cells(0, 2).Text = "Rate"
710:            objSheetView.Columns(0).Width = objUISettings.Activity_Name
720:            objSheetView.Columns(1).Width = objUISettings.Activity_Project
730:            objSheetView.Columns(2).Width = objUISettings.Activity_Rate

                'Release Worksheet Resources
770:            objSheetView = Nothing
                Me.Text = FORM_CAPTION & objGlobalSettings.ActivityTitle & " List"
                'Restore Last WindowState & Size
780:            Me.WindowState = objUISettings.Activity_WindowState
790:            Me.Width = objUISettings.Activity_Width
800:            Me.Height = objUISettings.Activity_Height
810:    End Select

820:    'We set Allow Auto Sort True to sort any column of any sheet on clicking its Column Header
        'Set Sort Fields
830:    For c = 0 To FPS.Sheets(0).ColumnCount - 1
840:        FPS.Sheets(0).Columns(c).AllowAutoSort = True
850:    Next

L0:
860:    Exit Sub
' After any error the handler reports it and Resume L0 leaves the method, so the later sort setup
' is skipped.
L1:
870:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fManagerList.Initialize", "")
880:    Resume L0
    End Sub

    ''' <summary>
    ''' Saves per-section column widths and window geometry through objUISettings, with the same
    ''' column mapping as subSetCaptions. The hidden project column 3 has no stored width.
    ''' </summary>
    Private Sub SaveUISettings()
10:     On Error GoTo L0
20:     With objUISettings

30:         Select Case iAdminSections
                ' A minimized state is not stored, so the form never reopens minimized. A
                ' maximized size is not stored either, so the last normal size is kept for
                ' restoring.
                Case eAdminSections.asProjects
                    'Write Column Widths
40:                 .Project_Name = CInt(FPS.ActiveSheet.Columns(0).Width)
50:                 .Project_Manager = CInt(FPS.ActiveSheet.Columns(1).Width)
60:                 .Project_Rate = CInt(FPS.ActiveSheet.Columns(2).Width)
110:                .Project_ColorCode = CInt(FPS.ActiveSheet.Columns(4).Width)
120:                'Write Window State
130:                If WindowState <> FormWindowState.Minimized Then
140:                    .Project_WindowState = WindowState
150:                End If
                    'Write Window Posititons
160:                If WindowState <> FormWindowState.Maximized Then
170:                    .Project_Width = Width
180:                    .Project_Height = Height
190:                End If
                    'Save File
200:                .SaveProjectsListUIValues()

210:            Case eAdminSections.asActivities
                    'Write Column Widths
220:                .Activity_Name = CInt(FPS.ActiveSheet.Columns(0).Width)
230:                .Activity_Project = CInt(FPS.ActiveSheet.Columns(1).Width)
240:                .Activity_Rate = CInt(FPS.ActiveSheet.Columns(2).Width)
                    'Write Window State
280:                If WindowState <> FormWindowState.Minimized Then
290:                    .Activity_WindowState = WindowState
300:                End If
                    'Write Window Posititons
310:                If WindowState <> FormWindowState.Maximized Then
320:                    .Activity_Width = Width
330:                    .Activity_Height = Height
340:                End If
                    'Save File
350:                .SaveActivitiesListUIValues()

360:            Case eAdminSections.asMembers
                    'Write Column Widths
370:                .Member_Name = CInt(FPS.ActiveSheet.Columns(0).Width)
380:                .Member_Email = CInt(FPS.ActiveSheet.Columns(1).Width)
390:                .Member_Department = CInt(FPS.ActiveSheet.Columns(2).Width)
400:                .Member_Rate = CInt(FPS.ActiveSheet.Columns(3).Width)
                    'Write Window State
430:                If WindowState <> FormWindowState.Minimized Then
440:                    .Member_WindowState = WindowState
450:                End If
                    'Write Window Posititons
460:                If WindowState <> FormWindowState.Maximized Then
470:                    .Member_Width = Width
480:                    .Member_Height = Height
490:                End If
                    'Save File
500:                .SaveMembersListUIValues()
510:        End Select
        End With
520:    Exit Sub

L0:
530:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.SaveUISettings", "")
    End Sub

    ''' <summary>
    ''' Applies the section's cell types and copies the stored list into the grid from row 0. It
    ''' must run after subSetCaptions has set the column count, because it addresses columns by
    ''' index.
    ''' </summary>
    Public Sub subGetSettings()
10:     On Error GoTo L0
30:     Select Case iAdminSections
            ' For projects, column 2 is currency and column 1 becomes a drop-down filled with
            ' member names.
            Case eAdminSections.asProjects
40:             SetCurrencyField(2)
                'Get Members
50:             With FPS.ActiveSheet
60:                 Dim objCombo As New FarPoint.Win.Spread.CellType.ComboBoxCellType
70:                 .Columns(1).CellType = objCombo
                    ' A styled ListBox serves as the combo's drop-down list; ToListBox fills it
                    ' with the entries.
                    Dim objListBox As ListBox
80:                 objListBox = New ListBox
90:                 objGlobalSettings.Members.ToListBox(objListBox)
100:                objListBox.BackColor = Color.Beige
110:                objListBox.BorderStyle = BorderStyle.Fixed3D
120:                objListBox.ForeColor = Color.Red
130:                objListBox.ItemHeight = 30
140:                objCombo.ListControl = objListBox
190:            End With
                ' Rows are filled only when the list has entries. The color names in column 4 are
                ' then derived from the indices that were loaded into column 3.
                If objGlobalSettings.Projects.dicList.Count > 0 Then
200:                FPS.ActiveSheet.SetArray(0, 0, objGlobalSettings.Projects.ToArray())
210:                LoadColorButtons(3, 4)
230:            End If
240:        Case eAdminSections.asActivities
250:            SetCurrencyField(2)
260:            With FPS.ActiveSheet
270:                Dim objCombo As New FarPoint.Win.Spread.CellType.ComboBoxCellType
280:                .Columns(1).CellType = objCombo
                    ' For activities, column 1 offers the project list, and the rows come from the
                    ' Tasks collection.
                    Dim objListBox As ListBox
290:                objListBox = New ListBox
300:                objGlobalSettings.Projects.ToListBox(objListBox)
310:                objListBox.BackColor = Color.Beige
320:                objListBox.BorderStyle = BorderStyle.Fixed3D
330:                objListBox.ForeColor = Color.Red
340:                objListBox.ItemHeight = 30
350:                objCombo.ListControl = objListBox
470:            End With
                ' Activities are stored in the Tasks collection.
                If objGlobalSettings.Tasks.dicList.Count > 0 Then
480:                FPS.ActiveSheet.SetArray(0, 0, objGlobalSettings.Tasks.ToArray())

500:            End If
510:        Case eAdminSections.asMembers
520:            SetCurrencyField(3)
530:            With FPS.ActiveSheet

570:            End With

                ' Members have no combo columns; only the Rate column, column 3, gets currency
                ' formatting.
                If objGlobalSettings.Members.dicList.Count > 0 Then
580:                FPS.ActiveSheet.SetArray(0, 0, objGlobalSettings.Members.ToArray())


600:            End If
610:    End Select
620:    Exit Sub
L0:
630:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fManagerList.LoadSettings", "")
    End Sub

    ''' <summary>
    ''' Splits an imported user list by name against the stored members. Each stored member whose
    ''' name also appears in objUsersList is copied into the returned list and removed from
    ''' objUsersList, which is passed ByRef. The caller is left holding only names not yet stored.
    ''' For example, stored {A, B} and imported {A, C} return {A}, and objUsersList becomes {C}. The
    ''' returned entries are the stored cMember objects. Nothing is returned when there is no
    ''' overlap or when an error occurs.
    ''' </summary>
    Private Function GetNewUsersToBeAdded(ByRef objUsersList As cMembers) As cMembers
10:     Dim objNewUsersList As cMembers = Nothing
20:     Const rdoFirst As Integer = 0
        Const rdoSecond As Integer = 1
        ' Filled from the stored member list, not from the imported one.
        Dim objMember As cMember

30:     On Error GoTo L0

        'Check if list is empty
40:     If objGlobalSettings.Members.dicList.Count > 0 Then
            'Loop to find all the already existing items
50:         For Each objMember In objGlobalSettings.Members.dicList.Values
60:             On Error GoTo L0

70:             If Not objMember Is Nothing Then
                    'Check if named already exists
80:                 If objUsersList.dicList.ContainsKey(objMember.Name) Then
                        'Add users if not added
90:                     If objNewUsersList Is Nothing Then
100:                        objNewUsersList = New cMembers()
110:                    End If
                        'Save member
120:                    If objNewUsersList.dicList.ContainsKey(objMember.Name) = False Then
130:                        objNewUsersList.dicList.Add(objMember.Name, objMember)
140:                    End If
                        'Remove Item from list
150:                    objUsersList.dicList.Remove(objMember.Name)
160:                End If
170:            End If
180:        Next
220:    End If

exit_sub:
230:    objMember = Nothing
240:    Return objNewUsersList


' On error the handler runs and the function ends without a value, so the caller gets Nothing and
' skips the update step.
L0:
260:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fManagerList.GetNewUsersToBeAdded", "")

    End Function

    ''' <summary>
    ''' For each member, finds the grid row whose text matches the name and overwrites Email,
    ''' Department and Rate in columns 1 to 3. Names that are empty or not found leave the grid
    ''' unchanged.
    ''' </summary>
    Private Sub UpdateUserInfoInGrid(ByVal objUserList As cMembers)
10:     Const rdoFirst As Integer = 0
        Const rdoSecond As Integer = 1
        ' Search reports the found row and column through these by reference, and -1 means nothing
        ' was found.
        Dim objMember As cMember
20:     Dim lngRow As Integer = -1
30:     Dim lngCol As Integer = -1
40:     On Error GoTo L0

        'Check if list is empty
50:     If objUserList.dicList.Count > 0 Then

            'Loop to update each item in the grid
60:         For Each objMember In objUserList.dicList.Values
70:             If Not objMember Is Nothing Then
80:                 If objMember.Name <> "" Then
90:                     FPS.Search(0, objMember.Name, False, True, False, False, 0, 0, lngRow, lngCol)
100:                    If lngRow <> -1 Then
110:                        FPS.ActiveSheet.SetText(lngRow, 1, objMember.Email)
120:                        FPS.ActiveSheet.SetText(lngRow, 2, objMember.Department)
130:                        FPS.ActiveSheet.SetText(lngRow, 3, objMember.Rate)
140:                    End If
150:                End If
160:            End If
170:        Next
180:    End If
190:    objMember = Nothing

exit_sub:
200:    Exit Sub

L0:
210:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fManagerList.UpdateUserInfoInGrid", "")

    End Sub

    ''' <summary>
    ''' Import flow: fetch users, separate names that are already stored, refresh their grid rows,
    ''' then append the rest below the existing data.
    ''' </summary>
    Private Sub subImportFromAD()
10:     Dim objUsersList As cMembers
20:     Dim objNewUsersList As cMembers
30:     On Error GoTo L0

40:     objUsersList = mSettings.GetUsersFromGAL()
50:     If Not objUsersList Is Nothing Then
            'Remove already existing items
60:         objNewUsersList = GetNewUsersToBeAdded(objUsersList)
            'Load already existing items for update
70:         If Not objNewUsersList Is Nothing Then
80:             UpdateUserInfoInGrid(objNewUsersList)
90:         End If
100:        If objUsersList.dicList.Count > 0 Then
110:            FPS.ActiveSheet.SetArray(FPS.ActiveSheet.NonEmptyRowCount, 0, objUsersList.ToArray())
120:        End If
130:    End If

' Releases the local list references.
exit_sub:
140:    objUsersList = Nothing
150:    objUsersList = Nothing
160:    objNewUsersList = Nothing
170:    Exit Sub

L0:
180:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fManagerList.subImportFromAD", "")

    End Sub

    ''' <summary>
    ''' Sets the back color of every cell in an inclusive column and row block of the active sheet,
    ''' with columns in the outer loop.
    ''' </summary>
    Sub SetColorToBlock(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal intColor As Color)
10:     On Error GoTo L0
20:     Dim c As Integer
30:     Dim r As Integer
40:     For c = Col To col2
50:         For r = Row To row2
60:             FPS.ActiveSheet.Cells(r, c).BackColor = intColor
70:         Next
80:     Next
exit_sub:
90:     Exit Sub
L0:
100:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "frmFields.SetColorToBlock", "")
    End Sub

    ''' <summary>
    ''' Returns the trimmed text of any value. If the conversion fails, the function's default value
    ''' is returned instead of raising.
    ''' </summary>
    Function GetStringValue(ByVal objValue As Object) As String
10:     On Error Resume Next
20:     GetStringValue = Trim(objValue)
30:     Err.Clear()
    End Function

    ''' <summary>
    ''' Writes the grid back into the matching global collection and saves it, returning True on
    ''' success and False after a reported error. Callers use that result to decide whether to
    ''' reload or close.
    ''' </summary>
    Public Function subSaveSettings() As Boolean
20:     On Error GoTo L0
30:     FPS.ActiveSheet.SetActiveCell(FPS.ActiveSheet.NonEmptyRowCount + 1, 0)
40:     Select Case iAdminSections
            ' Column 3 of the data rows is painted white before the grid is read into Projects.
            ' After saving, the task and project collections are reloaded so other lists pick up
            ' the changes.
            Case eAdminSections.asProjects
50:             Call SetColorToBlock(3, 3, 0, FPS.ActiveSheet.NonEmptyRowCount + 1, Color.White)
60:             objGlobalSettings.Projects.ToObject(FPS)
120:            objGlobalSettings.SaveGlobalSettings(iAdminSections)

140:            objGlobalSettings.LoadTasksProjectsCollection()


150:        Case eAdminSections.asMembers
160:            objGlobalSettings.Members.ToObject(FPS)
170:            objGlobalSettings.SaveGlobalSettings(iAdminSections)

180:        Case eAdminSections.asActivities
190:            objGlobalSettings.Tasks.ToObject(FPS)
200:            objGlobalSettings.SaveGlobalSettings(iAdminSections)

210:    End Select

230:    Return True
L0:
250:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fManagerList.SaveSettings", "")
        ' Reached only through the error label, so a failed save leaves the form open in both
        ' Apply and Save.
        Return False
    End Function

    ''' <summary>
    ''' Stores layout settings on every close, whichever button or path closed the form.
    ''' </summary>
    Private Sub frmManagerList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
220:    Call SaveUISettings()
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Order matters: captions and column counts first, then cell types and data. TopMost is
    ''' cleared so the form does not stay above other windows.
    ''' </summary>
    Private Sub frmManagerList_Load(sender As Object, e As EventArgs) Handles Me.Load
10:     On Error Resume Next
20:     subSetCaptions()
30:     subGetSettings()
        Me.TopMost = False
40:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Opens the color picker for column 4 of a project row that has a name. The current index is
    ''' read from hidden column 3 and is 0 when that cell is not numeric. A chosen index other than
    ''' -1 updates the cell color, the color name and the stored index, and locks the cell so it is
    ''' edited only through the picker.
    ''' </summary>
    Private Sub FPS_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles FPS.CellDoubleClick
10:     On Error GoTo L0
20:     Dim intSelectedColor As Integer
40:     If iAdminSections = eAdminSections.asProjects Then
50:         If e.Column = 4 Then
                Dim strProjectName As String
60:             strProjectName = FPS.ActiveSheet.GetText(e.Row, 0)
70:             If Trim(strProjectName) <> "" Then
80:                 strProjectName = FPS.ActiveSheet.GetText(e.Row, 3)
90:                 If IsNumeric(strProjectName) Then
100:                    intSelectedColor = CInt(strProjectName)
110:                End If
120:                Dim objCC As New fCategoriesColors
130:                objCC.intSelectedIndex = intSelectedColor
140:                objCC.LoadColors()
150:                Me.TopMost = False
                    ' The dialog is placed at the mouse position; TopMost is turned off while it
                    ' is open and turned back on afterwards.
                    With objCC
160:                    .Left = Cursor.Position.X
170:                    .Top = Cursor.Position.Y
180:                    .ShowDialog()
190:                End With
                    Me.TopMost = True
200:                If Not objCC Is Nothing Then
210:                    If objCC.intSelectedIndex <> -1 Then
220:                        FPS.ActiveSheet.Cells(e.Row, e.Column).BackColor = objCC.SelectedColor
230:                        FPS.ActiveSheet.SetText(e.Row, 4, GetOutlookCategoryColorName(objCC.intSelectedIndex))
240:                        FPS.ActiveSheet.SetText(e.Row, 3, objCC.intSelectedIndex)
250:                        FPS.ActiveSheet.Cells(e.Row, e.Column).Locked = True
260:                    End If

270:                    On Error Resume Next
280:                    objCC.Dispose()
290:                    Err.Clear()
300:                    objCC = Nothing
310:                End If
320:            End If
330:        End If
340:    End If

exit_sub:
350:    Exit Sub

L0:
360:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fManagerList.FPS_CellDoubleClick", "")

    End Sub

    ''' <summary>
    ''' For each named row from 0 through NonEmptyRowCount + 1, converts the numeric index in
    ''' colColorIndex into a color name and back color in colButton, and locks that cell.
    ''' </summary>
    Private Sub LoadColorButtons(ByVal colColorIndex As Integer, ByVal colButton As Integer)
10:     Dim intSelectedColorIndex As Integer
20:     Dim strColorIndex As String
30:     Dim strProjectName As String = ""
40:     Dim Row As Integer
50:     On Error GoTo L0
60:     For Row = 0 To FPS.ActiveSheet.NonEmptyRowCount + 1
70:         strProjectName = Trim(FPS.ActiveSheet.GetText(Row, 0))
80:         If strProjectName <> "" Then
90:             strColorIndex = FPS.ActiveSheet.GetText(Row, colColorIndex)
100:            If IsNumeric(strColorIndex) Then
110:                intSelectedColorIndex = CInt(strColorIndex)
120:            End If
130:            FPS.ActiveSheet.SetText(Row, colButton, GetOutlookCategoryColorName(intSelectedColorIndex))
140:            FPS.ActiveSheet.Cells(Row, colButton).BackColor = GetOleColorFromColorIndex(intSelectedColorIndex)
150:            FPS.ActiveSheet.Cells(Row, colButton).Locked = True
160:        End If
170:    Next
180:    Exit Sub
L0:
190:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fManagerList.LoadColorButtons", "")
    End Sub

    ''' <summary>
    ''' If the grid row count differs from the stored member count, the grid is saved first.
    ''' GetNewUsersToBeAdded compares against the stored list, so rows typed but not yet saved are
    ''' treated as existing members.
    ''' </summary>
    Private Sub cmdImport_Click(sender As Object, e As EventArgs) Handles cmdImport.Click
10:     On Error GoTo L0
20:     If FPS.ActiveSheet.NonEmptyRowCount <> objGlobalSettings.Members.dicList.Count Then
30:         subSaveSettings()
40:     End If
        'Load Users From GAL
50:     Call subImportFromAD()
exit_sub:
60:     Exit Sub
L0:
70:     Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fManagerList.LoadNotifyButtons", "")
    End Sub


    ''' <summary>
    ''' After a successful save, the grid is reloaded from the saved collections.
    ''' </summary>
    Private Sub cmdApply_Click(sender As Object, e As EventArgs) Handles cmdApply.Click
33100:  If Me.subSaveSettings() = True Then
33200:      Me.subGetSettings()
33300:  End If
    End Sub

    ''' <summary>
    ''' Saves, sends a "0" message through subSendMessage, and closes; nothing happens if the save
    ''' fails.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
10:     If Me.subSaveSettings() = True Then
            subSendMessage("0")
20:         On Error Resume Next
30:         Me.Close()
50:         Err.Clear()
60:     End If
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
10:     On Error Resume Next
20:     Me.Close()
40:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Delete key handling runs on key release, and errors are ignored.
    ''' </summary>
    Private Sub FPS_KeyUp(sender As Object, e As KeyEventArgs) Handles FPS.KeyUp
10:     On Error Resume Next
20:     Call DeleteRows(e.KeyCode, FPS)
30:     Err.Clear()
    End Sub
End Class
