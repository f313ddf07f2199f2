' Lets an administrator edit one of three lists (projects, members or activities) in a FarPoint
' spreadsheet grid, chosen by the shared iAdminSections value. On load, subSetCaptions shapes the
' sheet and restores saved column widths and window bounds, then subGetSettings fills it from the
' matching collection in mGlobalVariables.objMySettings. Saving runs the other way:
' subSaveSettings has the collection read the grid back through ToObject and persists it, and the
' Apply and Save buttons act only when it returns True. For projects, a hidden column holds a
' color index and the next column shows its name; LoadColorButtons and the double-click color
' picker keep the two in step. For members, an import merges users from GetUsersFromGAL into the
' grid, and layout is written back to objUISettings whenever the form closes.
Imports PeldeNor.PersonalTimeSheetCommonSP

Public Class frmManagerList

#Region "Global Declarations"
    ''' <summary>
    ''' Caption prefix for the projects and activities lists; the members caption repeats the same
    ''' text as a literal.
    ''' </summary>
    Private Const FORM_CAPTION As String = "Administration Panel : "
    Private Const SEPARATOR_CONTROL As Integer = 10
    Private Const SS_BDM_CURRENT_ROW As Integer = 4
#End Region

#Region "Private Variables"
    Private intSelectedColumn As Long
#End Region

#Region "Private Procedures"
    ''' <summary>
    ''' Removes the rows covered by the first selection range when KeyCode is the Delete key; any
    ''' other key does nothing. Only the grid changes here; the stored collection is updated when
    ''' subSaveSettings later reads the grid back.
    ''' </summary>
    Private Sub DeleteRows(ByVal KeyCode As Integer, ByRef fps As FarPoint.Win.Spread.FpSpread)
        '''''''''''''''''''''''''''
        'Code: SSS-1205-01
        'Date: 11/22/09
        '''''''''''''''''''''''''''
        Dim lngBottom As Integer
        Dim intRows As Integer

        On Error GoTo L0

        If (KeyCode = Keys.Delete) Then
            Dim SelRange As FarPoint.Win.Spread.Model.CellRange
            ' Only selection 0 is used, so when several blocks are selected only the first block's
            ' rows are removed; an exception raised here goes to the global handler.
            SelRange = fps.ActiveSheet.GetSelection(0)
            lngBottom = SelRange.RowCount

            If (lngBottom > 0) Then
                fps.ActiveSheet.RemoveRows(SelRange.Row, lngBottom)
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")
    End Sub

    ''' <summary>
    ''' Divides the grid width among the visible columns and turns on header sorting for every
    ''' column of sheet 0. Each visible column gets Width / n - 20 * n, where n is the number of
    ''' visible columns: a grid 800 wide with 4 visible columns gives 800 / 4 - 80 = 120 per column.
    ''' With no visible columns the second loop never divides, and On Error Resume Next swallows any
    ''' failure in the width calls.
    ''' </summary>
    Public Sub subResizeSpreadSheets()
        Dim lngTotal As Long
        Dim lngSinVis As Long
        Dim intIndex As Integer
        Dim intSheet As Integer

        On Error Resume Next

        ' The first pass counts the visible columns so that the second pass can size them evenly.
        lngTotal = 0

        If (FPS.ActiveSheet.ColumnCount > 0) Then
            For intIndex = 0 To FPS.ActiveSheet.ColumnCount - 1
                If (FPS.ActiveSheet.GetColumnVisible(intIndex)) Then
                    lngTotal = lngTotal + 1
                End If
            Next intIndex

            For intIndex = 0 To FPS.ActiveSheet.ColumnCount - 1
                If (FPS.ActiveSheet.GetColumnVisible(intIndex)) Then
                    FPS.ActiveSheet.SetColumnWidth(intIndex, CInt(CDbl(FPS.Width) / CDbl(lngTotal) - (20 * lngTotal)))
                End If
            Next intIndex
        End If

        '''''''''''''''''''''''''''
        'Code: SSS-1211-01
        'Date: 11/24/09
        'Note: Set the allowautosort
        '''''''''''''''''''''''''''
        For intSheet = 0 To FPS.Sheets(0).ColumnCount - 1
            FPS.Sheets(0).Columns(intSheet).AllowAutoSort = True
        Next

        Err.Clear()

    End Sub

    Public Sub SetCurrencyField(ByVal intCol As Integer)
        On Error Resume Next

        ' Replaces the column's cell type so its values show and edit as currency; errors are
        ' cleared and ignored.
        FPS.Sheets(0).Columns(intCol).CellType = New FarPoint.Win.Spread.CellType.CurrencyCellType

        Err.Clear()
    End Sub

    ''' <summary>
    ''' Shapes the sheet for the current section: column count, 20000 rows, header texts, saved
    ''' column widths, caption, and the saved window state and size. The Import button and its
    ''' separator are shown only for members. On error the handler runs and Resume L0 leaves through
    ''' Exit Sub.
    ''' </summary>
    Public Sub subSetCaptions()
        Dim intSS As Integer

        On Error GoTo L1

        cmdImport.Visible = False
        sep1.Visible = False

        ' Buttons in cells are drawn for the current row only.
        FPS.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.CurrentRow

        Select Case iAdminSections
            Case eAdminSections.AdminProjects
                With FPS.ActiveSheet
                    ' Loads the saved projects layout before the width assignments below read it.
                    objUISettings.ReadProjectsListUIValues()

                    .ColumnCount = 5
                    .RowCount = 20000

                    .ColumnHeader.Cells(0, 0).Text = mGlobalVariables.objMySettings.ProjectTitle
                    .ColumnHeader.Cells(0, 1).Text = "Manager"
                    .ColumnHeader.Cells(0, 2).Text = "Rate"

                    ' Column 3 keeps the numeric color index and is hidden; column 4 shows the
                    ' color name and is the column where a double-click opens the color picker.
                    .ColumnHeader.Cells(0, 3).Text = "Color Code Index"
                    .Columns(3).Visible = False
                    .ColumnHeader.Cells(0, 4).Text = "Color Code"

                    .Columns(0).Width = objUISettings.Project_Name
                    .Columns(1).Width = objUISettings.Project_Manager
                    .Columns(2).Width = objUISettings.Project_Rate

                    .Columns(4).Width = objUISettings.Project_ColorCode

                End With

                Me.Text = FORM_CAPTION & mGlobalVariables.objMySettings.ProjectTitle & " List"
                cmdImport.Visible = False
                sep1.Visible = False

                ' The saved window state is stored as an integer and cast back to FormWindowState
                ' here; SaveUISettings writes it.
                Me.WindowState = CType(mGlobalVariables.objUISettings.Project_WindowState, FormWindowState)
                Me.Width = mGlobalVariables.objUISettings.Project_Width
                Me.Height = mGlobalVariables.objUISettings.Project_Height

            Case eAdminSections.AdminMembers
                objUISettings.ReadMembersListUIValues()

                With FPS.ActiveSheet
                    .ColumnCount = 4
                    .RowCount = 20000

                    .ColumnHeader.Cells(0, 0).Text = "Name"
                    .ColumnHeader.Cells(0, 1).Text = "Email"
                    .ColumnHeader.Cells(0, 2).Text = "Department"
                    .ColumnHeader.Cells(0, 3).Text = "Rate"

                    .Columns(0).Width = objUISettings.Member_Name
                    .Columns(1).Width = objUISettings.Member_Email
                    .Columns(2).Width = objUISettings.Member_Department
                    .Columns(3).Width = objUISettings.Member_Rate

                End With

                Me.Text = "Administration Panel : Members"
                cmdImport.Visible = True
                sep1.Visible = True

                Me.WindowState = CType(mGlobalVariables.objUISettings.Member_WindowState, FormWindowState)
                Me.Width = mGlobalVariables.objUISettings.Member_Width
                Me.Height = mGlobalVariables.objUISettings.Member_Height

            Case eAdminSections.AdminActivities
                objUISettings.ReadActivitiesListUIValues()

                With FPS.ActiveSheet
                    .ColumnCount = 3
                    .RowCount = 20000

                    .ColumnHeader.Cells(0, 0).Text = mGlobalVariables.objMySettings.ActivityTitle
                    .ColumnHeader.Cells(0, 1).Text = "Project"
                    .ColumnHeader.Cells(0, 2).Text = "Rate"

                    .Columns(0).Width = objUISettings.Activity_Name
                    .Columns(1).Width = objUISettings.Activity_Project
                    .Columns(2).Width = objUISettings.Activity_Rate

                End With

                Me.Text = FORM_CAPTION & mGlobalVariables.objMySettings.ActivityTitle & " List"

                Me.WindowState = CType(mGlobalVariables.objUISettings.Activity_WindowState, FormWindowState)
                Me.Width = mGlobalVariables.objUISettings.Activity_Width
                Me.Height = mGlobalVariables.objUISettings.Activity_Height

        End Select

        '''''''''''''''''''''''''''
        'Code: SSS-1211-01
        'Date: 11/24/09
        'Note: Set the allowautosort
        '''''''''''''''''''''''''''
        For intSS = 0 To FPS.Sheets(0).ColumnCount - 1
            ' Same sort setting as in subResizeSpreadSheets, applied to the column count that was
            ' just set above.
            FPS.Sheets(0).Columns(intSS).AllowAutoSort = True
        Next
L0:
        Exit Sub
L1:
        subGlobalErrorHandler(Err, Erl, "fManagerList.Initialize", "")
        Resume L0
    End Sub

    ''' <summary>
    ''' Mirror of subSetCaptions: copies the current column widths and window bounds into
    ''' objUISettings for the active section and saves them. For projects, the width of hidden
    ''' column 3 is not stored. Errors go to the global handler and stop the save.
    ''' </summary>
    Private Sub SaveUISettings()
        On Error GoTo L0

        With objUISettings
            Select Case iAdminSections
                Case eAdminSections.AdminProjects
                    .Project_Name = FPS.ActiveSheet.Columns(0).Width
                    .Project_Manager = FPS.ActiveSheet.Columns(1).Width
                    .Project_Rate = FPS.ActiveSheet.Columns(2).Width

                    .Project_ColorCode = FPS.ActiveSheet.Columns(4).Width

                    ' A minimized state is never stored, so the next open uses the last normal or
                    ' maximized state instead.
                    If (Me.WindowState <> FormWindowState.Minimized) Then
                        .Project_WindowState = CType(Me.WindowState, Integer)
                    End If

                    ' Size is stored only when the form is not maximized, so the saved width and
                    ' height are the non-maximized bounds restored on the next open.
                    If (Me.WindowState <> FormWindowState.Maximized) Then
                        .Project_Width = Me.Width
                        .Project_Height = Me.Height
                    End If

                    .SaveProjectsListUIValues()

                Case eAdminSections.AdminActivities
                    .Activity_Name = FPS.ActiveSheet.Columns(0).Width
                    .Activity_Project = FPS.ActiveSheet.Columns(1).Width
                    .Activity_Rate = FPS.ActiveSheet.Columns(2).Width

                    If (Me.WindowState <> FormWindowState.Minimized) Then
                        .Activity_WindowState = CType(Me.WindowState, Integer)
                    End If

                    If (Me.WindowState <> FormWindowState.Maximized) Then
                        .Activity_Width = Me.Width
                        .Activity_Height = Me.Height
                    End If

                    .SaveActivitiesListUIValues()

                Case eAdminSections.AdminMembers
                    .Member_Name = FPS.ActiveSheet.Columns(0).Width
                    .Member_Email = FPS.ActiveSheet.Columns(1).Width
                    .Member_Department = FPS.ActiveSheet.Columns(2).Width
                    .Member_Rate = FPS.ActiveSheet.Columns(3).Width

                    If (Me.WindowState <> FormWindowState.Minimized) Then
                        .Member_WindowState = CType(Me.WindowState, Integer)
                    End If

                    If (Me.WindowState <> FormWindowState.Maximized) Then
                        .Member_Width = Me.Width
                        .Member_Height = Me.Height
                    End If

                    .SaveMembersListUIValues()

            End Select
        End With

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Search.SaveUISettings", "")
    End Sub

    ''' <summary>
    ''' Fills the sheet from the collection that belongs to the active section and sets per-column
    ''' cell types. Projects get a currency rate in column 2 and a combo of member names in column
    ''' 1. Activities get a currency rate in column 2 and a combo of project names in column 1, and
    ''' members get a currency rate in column 3. Data is written from row 0 only when the collection
    ''' is non-empty, so an empty collection leaves the rows untouched.
    ''' </summary>
    Public Sub subGetSettings()

        On Error GoTo L0

        Select Case iAdminSections
            Case eAdminSections.AdminProjects

                SetCurrencyField(2)
                With FPS.ActiveSheet
                    '''''''''''''''''''''''''''
                    'Code: SSS-1206-06
                    'Date: 12/06/09
                    '''''''''''''''''''''''''''
                    Dim cbo As New FarPoint.Win.Spread.CellType.ComboBoxCellType
                    ' The ListBox assigned below becomes the drop-down list for every cell in
                    ' column 1.
                    .Columns(1).CellType = cbo

                    Dim objList As New ListBox
                    mGlobalVariables.objMySettings.Members.ToListBox(objList)

                    objList.BackColor = System.Drawing.Color.Beige
                    objList.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                    objList.ForeColor = System.Drawing.Color.Red
                    objList.ItemHeight = 30
                    cbo.ListControl = objList

                    '''''''''''''''''''''''''''
                End With

                If (mGlobalVariables.objMySettings.Projects.dicList.Count > 0) Then
                    FPS.ActiveSheet.SetArray(0, 0, mGlobalVariables.objMySettings.Projects.ToArray)

                    ' Turns the hidden column 3 index of each loaded row into a color name and
                    ' back color in column 4.
                    LoadColorButtons(3, 4)

                End If

            Case eAdminSections.AdminActivities
                SetCurrencyField(2)

                With FPS.ActiveSheet
                    '''''''''''''''''''''''''''
                    'Code: SSS-1206-06
                    'Date: 12/06/09
                    '''''''''''''''''''''''''''
                    Dim cbo As New FarPoint.Win.Spread.CellType.ComboBoxCellType
                    .Columns(1).CellType = cbo

                    Dim objList As New ListBox
                    mGlobalVariables.objMySettings.Projects.ToListBox(objList)

                    objList.BackColor = System.Drawing.Color.Beige
                    objList.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                    objList.ForeColor = System.Drawing.Color.Red
                    objList.ItemHeight = 30
                    cbo.ListControl = objList

                    '''''''''''''''''''''''''''
                End With

                If (mGlobalVariables.objMySettings.Tasks.dicList.Count > 0) Then
                    FPS.ActiveSheet.SetArray(0, 0, mGlobalVariables.objMySettings.Tasks.ToArray)
                    '''''''''''''''''''''''''''
                    'Code: SSS-1203-03
                    'Date: 11/24/09
                    '''''''''''''''''''''''''''
                End If

            Case eAdminSections.AdminMembers
                SetCurrencyField(3)

                With FPS.ActiveSheet
                End With

                If (mGlobalVariables.objMySettings.Members.dicList.Count > 0) Then
                    FPS.ActiveSheet.SetArray(0, 0, mGlobalVariables.objMySettings.Members.ToArray)
                    '''''''''''''''''''''''''''
                    'Code: SSS-1203-03
                    'Date: 11/24/09
                    '''''''''''''''''''''''''''
                End If

        End Select
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "fManagerList.LoadSettings", "")
    End Sub

    ''' <summary>
    ''' Splits an imported user list against the stored members, matching on Name as the dictionary
    ''' key. Each stored member whose name is also in objUsersList is added to the returned
    ''' collection and removed from objUsersList, so afterwards objUsersList holds only new names.
    ''' Example: stored {A, B} and imported {B, C} returns {B} (the stored object) and leaves {C}.
    ''' Returns Nothing when nothing matches or the store is empty, and also after an error once the
    ''' handler has run. objUsersList is changed in place.
    ''' </summary>
    Private Function GetNewUsersToBeAdded(ByRef objUsersList As cMembers) As cMembers
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Function returns a list of users that already exist in the spreadsheet
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim r As cMember
        Dim colReturnVal As cMembers = Nothing

        On Error GoTo L0
        If (mGlobalVariables.objMySettings.Members.dicList.Count > 0) Then
            For Each r In mGlobalVariables.objMySettings.Members.dicList.Values
                On Error GoTo L0
                If Not (r Is Nothing) Then
                    If (objUsersList.dicList.ContainsKey(r.Name) = True) Then
                        If (colReturnVal Is Nothing) Then
                            colReturnVal = New cMembers
                        End If

                        ' The check keeps Add from raising an exception if the same name is met
                        ' twice.
                        If (colReturnVal.dicList.ContainsKey(r.Name) = False) Then
                            colReturnVal.dicList.Add(r.Name, r)
                        End If

                        objUsersList.dicList.Remove(r.Name)
                    End If
                End If
            Next
        End If

        r = Nothing
        Return colReturnVal
L0:
        subGlobalErrorHandler(Err, Erl, "fManagerList.GetNewUsersToBeAdded", "")

    End Function

    ''' <summary>
    ''' For each user with a non-empty name, searches sheet 0 for the name and writes Email,
    ''' Department and Rate into columns 1 to 3 of the row found. A result of -1 is treated as not
    ''' found and leaves the grid unchanged.
    ''' </summary>
    Private Sub UpdateUserInfoInGrid(ByVal objUserList As cMembers)

        Dim intRow As Integer = -1
        Dim intCol As Integer = -1
        Dim objUser As cMember

        On Error GoTo L0

        If (objUserList.dicList.Count > 0) Then
            For Each objUser In objUserList.dicList.Values
                If Not (objUser Is Nothing) Then
                    If (objUser.Name <> "") Then
                        FPS.Search(0, objUser.Name, False, True, False, False, 0, 0, intRow, intCol)
                        If (intRow <> -1) Then
                            FPS.ActiveSheet.SetText(intRow, 1, objUser.Email)
                            FPS.ActiveSheet.SetText(intRow, 2, objUser.Department)
                            FPS.ActiveSheet.SetText(intRow, 3, CStr(objUser.Rate))

                        End If
                    End If
                End If
            Next
        End If

        objUser = Nothing

        Exit Sub
L0:

        subGlobalErrorHandler(Err, Erl, "fManagerList.UpdateUserInfoInGrid", "")
    End Sub

    ''' <summary>
    ''' Merges the user list from GetUsersFromGAL into the members grid: rows for known names are
    ''' updated in place and the remaining names are appended. Appending starts at NonEmptyRowCount,
    ''' which is the row just after the filled ones when the filled rows have no gaps. Nothing
    ''' happens if the list is Nothing.
    ''' </summary>
    Private Sub subImportFromAD()
        Dim objUsersList As cMembers
        Dim objNewUsers As cMembers

        On Error GoTo L0

        objUsersList = CType(GetUsersFromGAL(), cMembers)

        If Not (objUsersList Is Nothing) Then
            ' Must run before the append below, because it removes the known names from
            ' objUsersList.
            objNewUsers = GetNewUsersToBeAdded(objUsersList)

            If Not (objNewUsers Is Nothing) Then
                UpdateUserInfoInGrid(objNewUsers)
            End If

            If (objUsersList.dicList.Count > 0) Then
                FPS.ActiveSheet.SetArray(FPS.ActiveSheet.NonEmptyRowCount, 0, objUsersList.ToArray)
            End If
        End If

        objUsersList = Nothing

        objUsersList = Nothing

        objNewUsers = Nothing

        Exit Sub
L0:

        subGlobalErrorHandler(Err, Erl, "fManagerList.subImportFromAD", "")
    End Sub

    ''' <summary>
    ''' Sets the back color of every cell in the inclusive block, where Col to col2 are columns and
    ''' Row to row2 are rows. If a start value exceeds its end value, that loop does not run.
    ''' </summary>
    Public Sub SetColorToBlock(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal intColor As Color)

        Dim intY As Integer
        Dim intX As Integer

        On Error GoTo L0
        For intX = CInt(Col) To CInt(col2)
            For intY = CInt(Row) To CInt(row2)
                FPS.ActiveSheet.Cells(intY, intX).BackColor = intColor
            Next intY
        Next intX

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "frmFields.SetColorToBlock", "")
    End Sub

    ''' <summary>
    ''' Returns the trimmed text of objValue; if the conversion raises an error, the assignment is
    ''' skipped and the function returns Nothing.
    ''' </summary>
    Public Function GetStringValue(ByVal objValue As Object) As String
        On Error Resume Next

        GetStringValue = Trim(CStr(objValue))

        Err.Clear()
    End Function

    ''' <summary>
    ''' Writes the grid into the collection of the active section and persists it, returning True on
    ''' success. On any error the handler runs and execution falls off the end, so the function
    ''' returns False and cmdApply and cmdSave skip their follow-up steps.
    ''' </summary>
    Public Function subSaveSettings() As Boolean
        On Error GoTo L0

        ' Moves the active cell to just below the filled rows before the grid is read.
        FPS.ActiveSheet.SetActiveCell(FPS.ActiveSheet.NonEmptyRowCount + 1, 0)

        Select Case iAdminSections
            Case eAdminSections.AdminProjects
                ' Resets the back color of hidden column 3 to white, from row 0 to one row past
                ' the filled ones, before the projects are read.
                SetColorToBlock(3, 3, 0, FPS.ActiveSheet.NonEmptyRowCount + 1, System.Drawing.Color.White)

                mGlobalVariables.objMySettings.Projects.ToObject(FPS)

                ''''''''''''''''''''''''''
                'Code: SSS-0901-01
                'Date: 09/01/09
                ''''''''''''''''''''''''''
                mGlobalVariables.objMySettings.SaveIndividualSettings(iAdminSections)

                ''''''''''''''''''''''''''
                'Code: SSS-1004-02
                'Date: 10/18/09
                'Purpose: Reload the tasks and projects information
                ''''''''''''''''''''''''''
                mGlobalVariables.objMySettings.LoadTasksProjectsCollection()

                ''''''''''''''''''''''''''
                'End Code: SSS-1004-02
                ''''''''''''''''''''''''''

            Case eAdminSections.AdminMembers
                mGlobalVariables.objMySettings.Members.ToObject(FPS)

                mGlobalVariables.objMySettings.SaveIndividualSettings(iAdminSections)

            Case eAdminSections.AdminActivities
                mGlobalVariables.objMySettings.Tasks.ToObject(FPS)

                mGlobalVariables.objMySettings.SaveIndividualSettings(iAdminSections)

        End Select

        Return True

L0:
        subGlobalErrorHandler(Err, Erl, "fManagerList.SaveSettings", "")
    End Function

#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Saves column widths and window bounds on every close, whether it comes through Save or Exit;
    ''' grid data is not saved here.
    ''' </summary>
    Private Sub frmManagerList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        SaveUISettings()
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Captions must come before settings so that the sheet has its columns and rows before data
    ''' and cell types are applied.
    ''' </summary>
    Private Sub frmManagerList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Call subSetCaptions()
        Call subGetSettings()
        TopMost = False

        Err.Clear()
    End Sub

    ''' <summary>
    ''' For projects only, a double-click on column 4 of a row that has a name opens the color
    ''' picker at the mouse pointer. The picker is preselected with the index in hidden column 3, or
    ''' 0 if that cell is not numeric. A chosen index updates the color and name in column 4 and the
    ''' index in column 3; -1 means the dialog was cancelled and nothing changes.
    ''' </summary>
    Private Sub FPS_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles FPS.CellDoubleClick
        ''''''''''''''''''''''''''''''''''''''
        'Code: SSS-1218-01
        'Date: 12/18/09
        'Purpose: Open the Colors alone
        ''''''''''''''''''''''''''''''''''''''
        Dim strValue As String
        Dim intColorIndex As Integer

        On Error GoTo L0

        If (iAdminSections = PeldeNor.PersonalTimeSheetCommonSP.eAdminSections.AdminProjects) Then
            With FPS.ActiveSheet
                If (e.Column = 4) Then
                    strValue = .GetText(e.Row, 0)

                    If (Trim(strValue) <> "") Then
                        strValue = .GetText(e.Row, 3)

                        If (IsNumeric(strValue)) Then
                            intColorIndex = CInt(strValue)
                        End If

                        Dim objColor As New fCategoriesColors
                        objColor.intSelectedIndex = intColorIndex
                        objColor.LoadColors()

                        ' TopMost is dropped so the modal picker can appear above this form, and
                        ' it is restored after the picker closes.
                        Me.TopMost = False
                        With objColor
                            .Left = Windows.Forms.Cursor.Position.X
                            .Top = Windows.Forms.Cursor.Position.Y
                            .ShowDialog()
                        End With
                        Me.TopMost = True
                        ''''''''''''''''''''''''''''''''''''''''''
                        'Code: SSS-0909-09
                        'Date: 09/09/09
                        'Purpose: Check whether he has pressed
                        'ABORT(x) button or user has pressed
                        'CANCEL button. incase of Cancel button
                        'its value will be -1. So, handled it
                        ''''''''''''''''''''''''''''''''''''''''''
                        If (Not objColor Is Nothing) Then
                            If (objColor.intSelectedIndex <> -1) Then
                                FPS.ActiveSheet.Cells(e.Row, e.Column).BackColor = objColor.SelectedColor
                                FPS.ActiveSheet.SetText(e.Row, 4, mOutlookCode.GetOutlookCategoryColorName(objColor.intSelectedIndex))
                                FPS.ActiveSheet.SetText(e.Row, 3, CStr(objColor.intSelectedIndex))
                                ' Marks the color cell Locked, as LoadColorButtons does for loaded
                                ' rows.
                                FPS.ActiveSheet.Cells(e.Row, e.Column).Locked = True
                            End If
                            ' Errors from Dispose are cleared and ignored; this On Error also
                            ' replaces the L0 handler for the rest of the method.
                            On Error Resume Next
                            objColor.Dispose()
                            Err.Clear()
                            objColor = Nothing
                        End If
                    End If
                End If
            End With
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fManagerList.FPS_CellDoubleClick", "")
    End Sub

    ''' <summary>
    ''' For each row from 0 to NonEmptyRowCount + 1 that has a non-empty name, reads the color index
    ''' from colColorIndex and writes its name and color into colButton, then marks that cell
    ''' Locked. Rows with an empty name are skipped, and the loop runs two rows past the filled
    ''' count.
    ''' </summary>
    Private Sub LoadColorButtons(ByVal colColorIndex As Integer, ByVal colButton As Integer)
        Dim intCount As Integer
        Dim strColorIndex As String
        Dim intColorIndex As Integer
        Dim strExportValue As String = ""

        On Error GoTo L0

        With FPS.ActiveSheet
            For intCount = 0 To (FPS.ActiveSheet.NonEmptyRowCount + 1)
                strExportValue = Trim(.GetText(intCount, 0))

                If (strExportValue <> "") Then
                    strColorIndex = .GetText(intCount, colColorIndex)

                    If (IsNumeric(strColorIndex)) Then
                        intColorIndex = CInt(strColorIndex)
                    End If
                    .SetText(intCount, colButton, mOutlookCode.GetOutlookCategoryColorName(intColorIndex))
                    .Cells(intCount, colButton).BackColor = mOutlookCode.GetOleColorFromColorIndex(intColorIndex)
                    .Cells(intCount, colButton).Locked = True
                End If
            Next
        End With

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fManagerList.LoadColorButtons", "")
    End Sub

    ''' <summary>
    ''' If the grid row count differs from the stored member count, the grid is saved first so the
    ''' import compares against what is on screen. Example: 5 stored members and 6 filled rows
    ''' triggers a save before the import.
    ''' </summary>
    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        On Error GoTo L0

        If (FPS.ActiveSheet.NonEmptyRowCount <> mGlobalVariables.objMySettings.Members.dicList.Count) Then
            Call subSaveSettings()
        End If

        Call subImportFromAD()

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fManagerList.LoadNotifyButtons", "")
    End Sub

    ''' <summary>
    ''' Saves and then reloads the grid from the saved collection; after a failed save the grid is
    ''' left as it is.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        If (subSaveSettings() = True) Then
            subGetSettings()
        End If
    End Sub

    ''' <summary>
    ''' Saves, calls subSendMessage("0") and closes the form; nothing happens after a failed save.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If (subSaveSettings() = True) Then
            subSendMessage("0")
            On Error Resume Next

            Me.Close()

            Err.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Closes without saving the grid; FormClosing still stores the layout.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        On Error Resume Next

        Me.Close()

        Err.Clear()
    End Sub

    ''' <summary>
    ''' Every key release is passed on; DeleteRows itself ignores keys other than Delete.
    ''' </summary>
    Private Sub FPS_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FPS.KeyUp
        On Error Resume Next

        DeleteRows(e.KeyCode, FPS)

        Err.Clear()
    End Sub

#End Region

End Class
