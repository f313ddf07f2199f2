' Copied from the SharePoint line's manager forms (021) and joined to the database line's library (010).
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports PeldeNor.TeamTimeSheetCommon

''' <summary>
''' One form edits three lists, and iAdminSections picks which. It must be set before the form
''' loads, because Load builds the columns from it. Column indexes are fixed per section and shared
''' by subSetCaptions, SaveUISettings, subGetSettings, the click handlers and UpdateUserInfoInGrid,
''' so a column change must touch all of them.
''' </summary>
Public Class frmManagerList
    Inherits System.Windows.Forms.Form

    Const FORM_CAPTION As String = "Administration Panel : "
    ''' <summary>
    ''' Serves both as the project column count and as the member row limit in the limited edition.
    ''' </summary>
    Const SEPARATOR_CONTROL As Integer = 10
    Const SS_BDM_CURRENT_ROW As Integer = 4

    Dim intSelectedColumn As Long

    ''' <summary>
    ''' The Delete key removes only the rows of the first selection range; other ranges of a
    ''' multiple selection stay.
    ''' </summary>
    Private Sub DeleteRows(ByVal KeyCode As Integer, ByRef fps As FpSpread)
        
        On Error GoTo L0

        If KeyCode = 46 Then 'Delete
            Dim mySpR As Model.CellRange = fps.ActiveSheet.GetSelection(0)
            Dim mySpC As Integer = mySpR.RowCount
            If mySpC > 0 Then
                fps.ActiveSheet.RemoveRows(mySpR.Row, mySpC)
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")
    End Sub
    ''' <summary>
    ''' Splits the sheet width evenly over the visible columns, less 20 per visible column. Example:
    ''' width 636 with 4 visible columns gives 636 / 4 - 80 = 79 per column. Errors are ignored.
    ''' </summary>
    Sub subResizeSpreadSheets()
        
        Dim i As Integer
        Dim intNumOfVisibleColumns As Long

        On Error Resume Next

        intNumOfVisibleColumns = 0

        If FPS.ActiveSheet.ColumnCount > 0 Then
            For i = 0 To FPS.ActiveSheet.ColumnCount - 1
                If FPS.ActiveSheet.GetColumnVisible(i) = True Then
                    intNumOfVisibleColumns = intNumOfVisibleColumns + 1
                End If
            Next

            For i = 0 To FPS.ActiveSheet.ColumnCount - 1
                If FPS.ActiveSheet.GetColumnVisible(i) = True Then
                    FPS.ActiveSheet.SetColumnWidth(i, ((FPS.Width) / intNumOfVisibleColumns) - 20 * intNumOfVisibleColumns)
                End If
            Next
        End If

        For i = 0 To FPS.Sheets(0).ColumnCount - 1
            FPS.Sheets(0).Columns(i).AllowAutoSort = True
        Next

        Err.Clear()

    End Sub
    ''' <summary>
    ''' Applies to the whole column; an invalid index is ignored.
    ''' </summary>
    Sub SetCurrencyField(ByVal intCol As Integer)
        On Error Resume Next
        FPS.Sheets(0).Columns(intCol).CellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Builds headers, widths and window size for the current section. It must run before
    ''' subGetSettings, which sets cell types and data on these column indexes.
    ''' </summary>
    Sub subSetCaptions()

        Dim i As Integer

        On Error GoTo L1

        ' Hidden by default; only the Members section shows the address book import.
        cmdImport.Visible = False
        sep1.Visible = False
        FPS.ButtonDrawMode = ButtonDrawModes.CurrentRow

        Select Case iAdminSections
            Case eAdminSections.Projects
                With Me.FPS.ActiveSheet
                    objUISettings.ReadProjectsListUIValues()
                    .ColumnCount = SEPARATOR_CONTROL
                    ' 32000 blank rows give room to type new entries below the data.
                    .RowCount = 32000
                    .ColumnHeader.Cells(0, 0).Text = objGlobalSettings.ProjectTitle
                    .ColumnHeader.Cells(0, 1).Text = "Manager"
                    .ColumnHeader.Cells(0, 2).Text = "Rate"
                    .ColumnHeader.Cells(0, 3).Text = "Start Date"
                    .ColumnHeader.Cells(0, 4).Text = "Finish Date"
                    .ColumnHeader.Cells(0, 5).Text = "Description"
                    .ColumnHeader.Cells(0, 6).Text = "Project Code"
                    .ColumnHeader.Cells(0, 7).Text = "Color Code Index"
                    ' Column 7 holds the numeric colour index read by LoadColorButtons and the
                    ' double-click handler; column 8 shows its name.
                    .Columns(7).Visible = False
                    .ColumnHeader.Cells(0, 8).Text = "Color Code"
                    .ColumnHeader.Cells(0, 9).Text = "Notify To Report"

                    ' Column 7 has no stored width because it stays hidden.
                    .Columns(0).Width = objUISettings.Project_Name
                    .Columns(1).Width = objUISettings.Project_Manager
                    .Columns(2).Width = objUISettings.Project_Rate
                    .Columns(3).Width = objUISettings.Project_StartDate
                    .Columns(4).Width = objUISettings.Project_FinishDate
                    .Columns(5).Width = objUISettings.Project_Description
                    .Columns(6).Width = objUISettings.Project_Code
                    .Columns(8).Width = objUISettings.Project_ColorCode
                    .Columns(9).Width = objUISettings.Project_Notify
                End With

                Me.Text = FORM_CAPTION & objGlobalSettings.ProjectTitle & " List"
                Me.cmdImport.Visible = False
                Me.sep1.Visible = False
                ' Width and height come from the last non-maximized size saved by SaveUISettings.
                Me.WindowState = objUISettings.Project_WindowState
                Me.Width = objUISettings.Project_Width
                Me.Height = objUISettings.Project_Height

            Case eAdminSections.Members
                objUISettings.ReadMembersListUIValues()
                With Me.FPS.ActiveSheet
                    .ColumnCount = 8
                    .RowCount = 32000
                    .ColumnHeader.Cells(0, 0).Text = "Name"
                    .ColumnHeader.Cells(0, 1).Text = "Email"
                    .ColumnHeader.Cells(0, 2).Text = "Department"
                    .ColumnHeader.Cells(0, 3).Text = "Rate"
                    .ColumnHeader.Cells(0, 4).Text = "Admin Access"
                    .ColumnHeader.Cells(0, 4).HorizontalAlignment = CellHorizontalAlignment.Center

                    .ColumnHeader.Cells(0, 5).Text = "Notify To Report"
                    .ColumnHeader.Cells(0, 6).Text = "SharePoint Login Name"
                    .ColumnHeader.Cells(0, 7).Text = "SharePoint User ID"

                    ' Filled only by the imports, and locked and shaded so they are not typed
                    ' over.
                    .Columns(6).Locked = True
                    .Columns(7).Locked = True
                    .Columns(6).BackColor = System.Drawing.Color.Beige
                    .Columns(7).BackColor = System.Drawing.Color.Beige

                    .Columns(0).Width = objUISettings.Member_Name
                    .Columns(1).Width = objUISettings.Member_Email
                    .Columns(2).Width = objUISettings.Member_Department
                    .Columns(3).Width = objUISettings.Member_Rate
                    .Columns(4).Width = objUISettings.Member_AdminAccess
                    .Columns(5).Width = objUISettings.Member_Notify

                    ' Overrides the 32000 rows set above, capping the member list at
                    ' SEPARATOR_CONTROL rows.
                    If mLicense.blnLimitedEdition Then
                        .RowCount = SEPARATOR_CONTROL
                    End If
                End With

                Me.Text = FORM_CAPTION & "Members"
                Me.cmdImport.Visible = True
                Me.sep1.Visible = True
                Me.WindowState = objUISettings.Member_WindowState
                Me.Width = objUISettings.Member_Width
                Me.Height = objUISettings.Member_Height

            Case eAdminSections.Tasks
                objUISettings.ReadActivitiesListUIValues()
                With Me.FPS.ActiveSheet
                    .ColumnCount = 6
                    .RowCount = 32000
                    .ColumnHeader.Cells(0, 0).Text = objGlobalSettings.ActivityTitle
                    .ColumnHeader.Cells(0, 1).Text = "Project"
                    .ColumnHeader.Cells(0, 2).Text = "Rate"
                    .ColumnHeader.Cells(0, 3).Text = "Coordinator"
                    .ColumnHeader.Cells(0, 4).Text = "Due Date"
                    .ColumnHeader.Cells(0, 5).Text = "Notify To Report"

                    .Columns(0).Width = objUISettings.Activity_Name
                    .Columns(1).Width = objUISettings.Activity_Project
                    .Columns(2).Width = objUISettings.Activity_Rate
                    .Columns(3).Width = objUISettings.Activity_Coordinator
                    .Columns(4).Width = objUISettings.Activity_DueDate
                    .Columns(5).Width = objUISettings.Activity_Notify
                End With

                Me.Text = FORM_CAPTION & objGlobalSettings.ActivityTitle & " List"
                Me.WindowState = objUISettings.Activity_WindowState
                Me.Width = objUISettings.Activity_Width
                Me.Height = objUISettings.Activity_Height

        End Select

        For i = 0 To FPS.Sheets(0).ColumnCount - 1
            FPS.Sheets(0).Columns(i).AllowAutoSort = True
        Next

' The error path resumes here, so the form still opens with whatever was set before the error.
L0:
        Exit Sub

L1:
        subGlobalErrorHandler(Err, Erl, "fManagerList.Initialize", "")
        Resume L0

    End Sub

    ''' <summary>
    ''' Column indexes must match subSetCaptions. A minimized state is never stored, so the form
    ''' does not reopen minimized. Size is stored only when the form is not maximized, so the stored
    ''' size stays the normal one.
    ''' </summary>
    Private Sub SaveUISettings()
        
        On Error GoTo L0
        
        With objUISettings
            Select Case iAdminSections
                Case eAdminSections.Projects
                    .Project_Name = FPS.ActiveSheet.Columns(0).Width
                    .Project_Manager = FPS.ActiveSheet.Columns(1).Width
                    .Project_Rate = FPS.ActiveSheet.Columns(2).Width
                    .Project_StartDate = FPS.ActiveSheet.Columns(3).Width
                    .Project_FinishDate = FPS.ActiveSheet.Columns(4).Width
                    .Project_Description = FPS.ActiveSheet.Columns(5).Width
                    .Project_Code = FPS.ActiveSheet.Columns(6).Width
                    .Project_ColorCode = FPS.ActiveSheet.Columns(8).Width
                    .Project_Notify = FPS.ActiveSheet.Columns(9).Width
                    If Me.WindowState <> FormWindowState.Minimized Then .Project_WindowState = Me.WindowState
                    If Me.WindowState <> FormWindowState.Maximized Then
                        .Project_Width = Me.Width
                        .Project_Height = Me.Height
                    End If
                    .SaveProjectsListUIValues()
                Case eAdminSections.Tasks
                    .Activity_Name = FPS.ActiveSheet.Columns(0).Width
                    .Activity_Project = FPS.ActiveSheet.Columns(1).Width
                    .Activity_Rate = FPS.ActiveSheet.Columns(2).Width
                    .Activity_Coordinator = FPS.ActiveSheet.Columns(3).Width
                    .Activity_DueDate = FPS.ActiveSheet.Columns(4).Width
                    .Activity_Notify = FPS.ActiveSheet.Columns(5).Width
                    If Me.WindowState <> FormWindowState.Minimized Then .Activity_WindowState = Me.WindowState
                    If Me.WindowState <> FormWindowState.Maximized Then
                        .Activity_Width = Me.Width
                        .Activity_Height = Me.Height
                    End If
                    .SaveActivitiesListUIValues()
                Case eAdminSections.Members
                    .Member_Name = FPS.ActiveSheet.Columns(0).Width
                    .Member_Email = FPS.ActiveSheet.Columns(1).Width
                    .Member_Department = FPS.ActiveSheet.Columns(2).Width
                    .Member_Rate = FPS.ActiveSheet.Columns(3).Width
                    .Member_AdminAccess = FPS.ActiveSheet.Columns(4).Width
                    .Member_Notify = FPS.ActiveSheet.Columns(5).Width
                    If Me.WindowState <> FormWindowState.Minimized Then .Member_WindowState = Me.WindowState
                    If Me.WindowState <> FormWindowState.Maximized Then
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
    ''' Sets cell types, then loads the saved list from row 0. An empty list leaves the grid blank.
    ''' </summary>
    Sub subGetSettings()
        
        On Error GoTo L0
        
        Select Case iAdminSections
            Case eAdminSections.Projects
                SetCurrencyField(2)
                With Me.FPS.ActiveSheet

                    Dim objComboCell As New ComboBoxCellType()
                    .Columns(1).CellType = objComboCell

                    Dim objCombo As New System.Windows.Forms.ListBox
                    objGlobalSettings.Members.ToListBox(objCombo)
                    objCombo.BackColor = System.Drawing.Color.Beige
                    objCombo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                    objCombo.ForeColor = System.Drawing.Color.Red
                    objCombo.ItemHeight = 30
                    objComboCell.ListControl = objCombo

                    .Columns(3).CellType = New DateTimeCellType()
                    .Columns(4).CellType = New DateTimeCellType()
                    ' Locked so the colour changes only through the double-click picker.
                    .Columns(8).Locked = True
                    .Columns(9).CellType = New ButtonCellType()
                End With
                
                If objGlobalSettings.Projects.dicList.Count > 0 Then
                    Me.FPS.ActiveSheet.SetArray(0, 0, objGlobalSettings.Projects.ToArray())
                    ' Must follow SetArray, because it reads the colour index that SetArray placed
                    ' in column 7.
                    LoadColorButtons(7, 8)
                    LoadNotifyButtons(9, False)
                End If

            Case eAdminSections.Tasks
                SetCurrencyField(2)
                With Me.FPS.ActiveSheet

                    Dim objComboCell As New ComboBoxCellType()
                    .Columns(1).CellType = objComboCell

                    Dim objCombo As New System.Windows.Forms.ListBox
                    objGlobalSettings.Projects.ToListBox(objCombo)
                    objCombo.BackColor = System.Drawing.Color.Beige
                    objCombo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                    objCombo.ForeColor = System.Drawing.Color.Red
                    objCombo.ItemHeight = 30
                    objComboCell.ListControl = objCombo

                    ' A fresh cell type, so column 1 keeps the project list while column 3 gets
                    ' the member list.
                    objComboCell = New ComboBoxCellType()
                    .Columns(3).CellType = objComboCell

                    Dim objCombo2 As New System.Windows.Forms.ListBox
                    objGlobalSettings.Members.ToListBox(objCombo2)
                    objCombo2.BackColor = System.Drawing.Color.Beige
                    objCombo2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                    objCombo2.ForeColor = System.Drawing.Color.Red
                    objCombo2.ItemHeight = 30
                    objComboCell.ListControl = objCombo2
                    .Columns(4).CellType = New DateTimeCellType()
                    .Columns(5).CellType = New DateTimeCellType()
                End With
                
                If objGlobalSettings.Tasks.dicList.Count > 0 Then
                    Me.FPS.ActiveSheet.SetArray(0, 0, objGlobalSettings.Tasks.ToArray())
                    ' Gives each row from 0 to one past the filled rows its own button cell type
                    ' in column 5.
                    LoadNotifyButtons(5)
                End If

            Case eAdminSections.Members
                SetCurrencyField(3)
                With Me.FPS.ActiveSheet
                    .Columns(4).CellType = New CheckBoxCellType()
                    .Columns(4).HorizontalAlignment = CellHorizontalAlignment.Center
                    .Columns(5).CellType = New ButtonCellType()
                End With
                
                If objGlobalSettings.Members.dicList.Count > 0 Then
                    Me.FPS.ActiveSheet.SetArray(0, 0, objGlobalSettings.Members.ToArray())
                    LoadNotifyButtons(5, True)
                End If

        End Select

        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "fManagerList.LoadSettings", "")
    End Sub
    ''' <summary>
    ''' Returns the imported entries whose Name already exists in objGlobalSettings.Members, and
    ''' removes them from objUsersList, which is passed ByRef and changed in place. Example: Members
    ''' {A, B}, imported {B, C}: the result holds B and objUsersList is left with C. Returns Nothing
    ''' when Members is empty, when no name overlaps, or after an error.
    ''' </summary>
    Private Function GetNewUsersToBeAdded(ByRef objUsersList As cMembers) As cMembers
        
        Dim objNewUsersList As cMembers = Nothing

        On Error GoTo L0

        If objGlobalSettings.Members.dicList.Count > 0 Then
            Dim objUser, objUser1 As cMember
            For Each objUser In objGlobalSettings.Members.dicList.Values
                If Not (objUser Is Nothing) Then
                    If objUsersList.dicList.ContainsKey(objUser.Name) Then
                        objUser1 = objUsersList.dicList(objUser.Name)
                        If objNewUsersList Is Nothing Then objNewUsersList = New cMembers
                        ' Keeps the same name from being added to the result twice.
                        If Not objNewUsersList.dicList.ContainsKey(objUser1.Name) Then
                            objNewUsersList.dicList.Add(objUser1.Name, objUser1)
                        End If
                        ' Removing here leaves only unknown names in the caller's list, which the
                        ' callers then append below the grid data.
                        objUsersList.dicList.Remove(objUser.Name)
                    End If
                End If
            Next
        End If

        Return objNewUsersList

L0:
        subGlobalErrorHandler(Err, Erl, "fManagerList.GetNewUsersToBeAdded", "")
    End Function
    ''' <summary>
    ''' Overwrites Email, Department, Rate and the two SharePoint columns of the row whose column 0
    ''' holds the name. Admin Access (4) and Notify (5) keep their edited values. Names not found in
    ''' the grid are ignored.
    ''' </summary>
    Private Sub UpdateUserInfoInGrid(ByVal objUserList As cMembers)
        
        Dim objUser As cMember
        Dim lCol As Integer = -1
        Dim lRow As Integer = -1

        On Error GoTo L0

        If objUserList.dicList.Count > 0 Then
            For Each objUser In objUserList.dicList.Values
                If Not (objUser Is Nothing) Then
                    If objUser.Name <> "" Then
                        Me.FPS.Search(0, objUser.Name, False, True, False, False, 0, 0, lRow, lCol)
                        ' Search reports -1 when no row matches.
                        If lRow <> -1 Then
                            Me.FPS.ActiveSheet.SetText(lRow, 1, objUser.Email)
                            Me.FPS.ActiveSheet.SetText(lRow, 2, objUser.Department)
                            Me.FPS.ActiveSheet.SetText(lRow, 3, objUser.Rate)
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
    Private Sub subImportFromAD()
        
        Dim objNewUsersList As cMembers

        On Error GoTo L0

        objNewUsersList = mSettings.GetUsersFromGAL()

        Dim objNewUsersList1 As cMembers
        If Not (objNewUsersList Is Nothing) Then

            ' Members already in the list are refreshed in place. The rest stay in objNewUsersList
            ' and are appended.
            objNewUsersList1 = GetNewUsersToBeAdded(objNewUsersList)
            If Not objNewUsersList1 Is Nothing Then
                UpdateUserInfoInGrid(objNewUsersList1)
            End If
            If objNewUsersList.dicList.Count > 0 Then
                ' New users go directly below the filled rows, which assumes the filled rows run
                ' without gaps from row 0. Example: with 5 filled rows, the first imported user
                ' lands on row 5.
                Me.FPS.ActiveSheet.SetArray(Me.FPS.ActiveSheet.NonEmptyRowCount, 0, objNewUsersList.ToArray)
            End If
        End If

        objNewUsersList = Nothing
        objNewUsersList = Nothing
        objNewUsersList1 = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fManagerList.subImportFromAD", "")
    End Sub
    ''' <summary>
    ''' Column and row ranges include both ends.
    ''' </summary>
    Public Sub SetColorToBlock(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal intColor As System.Drawing.Color)
        Dim i As Integer = 0
        Dim j As Integer = 0

        On Error GoTo L0

        For i = Col To col2
            For j = Row To row2
                Me.FPS.ActiveSheet.Cells(j, i).BackColor = intColor
            Next
        Next

        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "frmFields.SetColorToBlock", "")
    End Sub
    ''' <summary>
    ''' Trims the value's text. A conversion error is swallowed and leaves the result Nothing.
    ''' </summary>
    Public Function GetStringValue(ByVal objValue As Object) As String
        On Error Resume Next
        Dim strTemp As String = Trim(objValue)
        Err.Clear()
        Return strTemp
    End Function
    ''' <summary>
    ''' Returns True only when the save completed. A failed date check or an error leaves the
    ''' default False.
    ''' </summary>
    Public Function subSaveSettings() As Boolean
        
        On Error GoTo L0
        
        Me.FPS.ActiveSheet.SetActiveCell(Me.FPS.ActiveSheet.NonEmptyRowCount + 1, 0)

        Select Case iAdminSections
            Case eAdminSections.Projects
                ' Clears red marking left on the Start Date column by an earlier failed check,
                ' from row 0 to one past the filled rows.
                Call SetColorToBlock(3, 3, 0, Me.FPS.ActiveSheet.NonEmptyRowCount + 1, System.Drawing.Color.White)
                ' ToObject returns the index of a row whose start date is later than its finish
                ' date, or a negative value when every row passes.
                Dim lngTemp As Long = objGlobalSettings.Projects.ToObject(Me.FPS)
                If lngTemp >= 0 Then
                    Call SetColorToBlock(3, 3, lngTemp, lngTemp, System.Drawing.Color.Red)
                    Call subSendMessage("The Start date cannot be greater than the Finish date!" & vbCrLf & "Row: " & lngTemp, False)
                    ' Leaves without saving. The result stays False, so Apply does not reload and
                    ' Save does not close.
                    Exit Function
                End If

                objGlobalSettings.SaveGlobalSettings(iAdminSections)

                ' Reloaded after saving so task and project lookups see the edited project list.
                objGlobalSettings.LoadTasksProjectsCollection()

            Case eAdminSections.Members
                objGlobalSettings.Members.ToObject(Me.FPS)
                objGlobalSettings.SaveGlobalSettings(iAdminSections)

            Case eAdminSections.Tasks
                objGlobalSettings.Tasks.ToObject(Me.FPS)
                objGlobalSettings.SaveGlobalSettings(iAdminSections)

        End Select

        subSaveSettings = True

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "fManagerList.SaveSettings", "")
    End Function
    ''' <summary>
    ''' Runs on every close, including Exit without saving data, so column widths and window size
    ''' are always kept. Errors are ignored so closing is never blocked.
    ''' </summary>
    Private Sub frmManagerList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        Call SaveUISettings()
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Order matters: the columns must exist before cell types and data are applied.
    ''' </summary>
    Private Sub frmManagerList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        Call subSetCaptions()
        Call subGetSettings()
        ' the database line has no SharePoint site to import members from
        cmdImportSP.Visible = False
        TopMost = False

        Err.Clear()
    End Sub
    ''' <summary>
    ''' Only the Projects colour cell (column 8) of a row with a name opens the picker. A
    ''' non-numeric stored index starts the picker at 0.
    ''' </summary>
    Private Sub FPS_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles FPS.CellDoubleClick
        Dim intColor As Integer

        On Error GoTo L0

        If iAdminSections <> eAdminSections.Projects Then Exit Sub

        If e.Column = 8 Then
            Dim strTemp As String = Me.FPS.ActiveSheet.GetText(e.Row, 0)

            If Trim(strTemp) <> "" Then
                strTemp = Me.FPS.ActiveSheet.GetText(e.Row, 7)
                If IsNumeric(strTemp) Then
                    intColor = CInt(strTemp)
                End If
                Dim objFieldColorSelect As New fCategoriesColors
                objFieldColorSelect.intSelectedIndex = intColor
                objFieldColorSelect.LoadColors()
                TopMost = False
                With objFieldColorSelect
                    .Left = Cursor.Position.X
                    .Top = Cursor.Position.Y
                    .ShowDialog()
                End With
                TopMost = True

                If Not (objFieldColorSelect Is Nothing) Then
                    ' -1 means no colour was chosen, and the row is left unchanged.
                    If objFieldColorSelect.intSelectedIndex <> -1 Then
                        Me.FPS.ActiveSheet.Cells(e.Row, e.Column).BackColor = objFieldColorSelect.SelectedColor
                        Me.FPS.ActiveSheet.SetText(e.Row, 8, mOutlookCode.GetOutlookCategoryColorName(objFieldColorSelect.intSelectedIndex))
                        ' The index is kept in hidden column 7 so that saving and LoadColorButtons
                        ' read the same value.
                        Me.FPS.ActiveSheet.SetText(e.Row, 7, objFieldColorSelect.intSelectedIndex)
                        Me.FPS.ActiveSheet.Cells(e.Row, e.Column).Locked = True
                    End If

                    On Error Resume Next

                    objFieldColorSelect.Dispose()
                    Err.Clear()
                    objFieldColorSelect = Nothing
                End If
            End If
        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "fManagerList.FPS_CellDoubleClick", "")
    End Sub
    ''' <summary>
    ''' Notify buttons sit in column 9 for Projects and column 5 for Tasks and Members. Recipients
    ''' default to every member email. When tpoAllowSelectionOfMembersToReport is non-zero the
    ''' manager picks them; otherwise a No answer empties the list. An empty list sends nothing.
    ''' </summary>
    Private Sub fps_ButtonClicked(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles FPS.ButtonClicked
        On Error GoTo L0
        Dim strText As String
        Dim strText1 As String
        Dim strText2 As String
        Dim strThings As String

        If iAdminSections = eAdminSections.Projects Then
            If e.Column = 9 Then
                strText = Me.FPS.ActiveSheet.GetText(e.Row, 0)
                strText1 = Trim(strText)

                If strText1 <> "" Then
                    strText2 = objGlobalSettings.Members.AllEmails(True)
                    If objGlobalSettings.GeneralSettings.GetValue("tpoAllowSelectionOfMembersToReport", VariantType.Integer) <> 0 Then

                        TopMost = False
                        fSelectMembers.ShowDialog()
                        strText2 = fSelectMembers.SelectedUsers

                        On Error Resume Next
                        fSelectMembers.Dispose()
                        fSelectMembers = Nothing
                        Err.Clear()
                        TopMost = True
                    Else
                        Dim bln1 As MsgBoxResult = MsgBox("Continue with notification email to all members to report to SharePoint relating to project '" & strText1 & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Team TimeSheet Manager Process (SP)")
                        If bln1 = MsgBoxResult.No Then
                            strText2 = ""
                        End If
                    End If

                    If strText2 <> "" Then

                        Dim objProject As cProject = GetProjectObjectFromName(strText1)
                        If Not objProject Is Nothing Then
                            Call SendEmailToMembersToRequestReportOnAProject(objProject, strText2)
                        End If
                        objProject = Nothing

                    End If
                End If
            End If
        ElseIf iAdminSections = eAdminSections.Tasks Then
            If e.Column = 5 Then
                strText = Me.FPS.ActiveSheet.GetText(e.Row, 0)
                strThings = Trim(strText)
                strText = Me.FPS.ActiveSheet.GetText(e.Row, 1)
                strText1 = Trim(strText)

                ' Both the activity name and its project are required, because the task is looked
                ' up by both.
                If strThings <> "" And strText1 <> "" Then

                    strText2 = objGlobalSettings.Members.AllEmails(True)
                    If objGlobalSettings.GeneralSettings.GetValue("tpoAllowSelectionOfMembersToReport", VariantType.Integer) <> 0 Then

                        TopMost = False
                        fSelectMembers.ShowDialog()
                        strText2 = fSelectMembers.SelectedUsers

                        On Error Resume Next
                        fSelectMembers.Dispose()
                        fSelectMembers = Nothing
                        Err.Clear()
                        TopMost = True

                    Else
                        Dim bln1 As MsgBoxResult = MsgBox("Continue with notification email to all members to report to SharePoint relating to activity '" & strThings & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Team TimeSheet Manager Process (SP)")
                        If bln1 = MsgBoxResult.No Then
                            strText2 = ""
                        End If
                    End If

                    If strText2 <> "" Then

                        Dim objTask As cTask = GetTaskObjectFromName(strText1, strThings)
                        If Not objTask Is Nothing Then
                            Call SendEmailToMembersToRequestReportOnATask(objTask, strText2)
                        End If
                        objTask = Nothing

                    End If
                End If
            End If
        ElseIf iAdminSections = eAdminSections.Members Then
            If e.Column = 5 Then
                Dim blnText3 As String
                strText = Me.FPS.ActiveSheet.GetText(e.Row, 0)
                blnText3 = Trim(strText)
                If blnText3 <> "" Then
                    ' Sends to the one member named in column 0, after a Yes.
                    Dim bln1 As MsgBoxResult = MsgBox("Continue with notification email to member '" & blnText3 & "' to report ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Team TimeSheet Manager Process (SP)")
                    If bln1 = MsgBoxResult.Yes Then
                        SendEmailToMemberToReport(blnText3)
                    End If
                End If
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fManagerList.FPS.ButtonClicked", "")
    End Sub
    ''' <summary>
    ''' For each row with a name, shows the colour name and colour for the index in colColorIndex
    ''' and locks the cell. Rows without a name are skipped.
    ''' </summary>
    Private Sub LoadColorButtons(ByVal colColorIndex As Integer, ByVal colButton As Integer)
        Dim i As Integer = 0
        Dim strTemp As String
        Dim intCat As Integer = 0
        Dim strText As String = ""
        
        On Error GoTo L0

        For i = 0 To Me.FPS.ActiveSheet.NonEmptyRowCount + 1
            strText = Trim(Me.FPS.ActiveSheet.GetText(i, 0))
            If strText <> "" Then
                strTemp = Me.FPS.ActiveSheet.GetText(i, colColorIndex)
                If IsNumeric(strTemp) Then
                    intCat = CInt(strTemp)
                End If
                Me.FPS.ActiveSheet.SetText(i, colButton, mOutlookCode.GetOutlookCategoryColorName(intCat))
                Me.FPS.ActiveSheet.Cells(i, colButton).BackColor = mOutlookCode.GetOleColorFromColorIndex(intCat)
                Me.FPS.ActiveSheet.Cells(i, colButton).Locked = True
            End If
        Next

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fManagerList.LoadColorButtons", "")
    End Sub
    
    ''' <summary>
    ''' Each row from 0 to NonEmptyRowCount + 1 gets its own button, so one or two blank rows below
    ''' the data get one too. Example: 3 filled rows give buttons on rows 0 to 4. Projects and tasks
    ''' use the all-members caption; members use a single Notify.
    ''' </summary>
    Private Sub LoadNotifyButtons(ByVal colButtonIndex As Long, Optional ByVal blnSingleMember As Boolean = False)
        Dim i As Integer
        
        On Error GoTo L0
        
        For i = 0 To Me.FPS.ActiveSheet.NonEmptyRowCount + 1
            Dim objNotify As New ButtonCellType
            Me.FPS.ActiveSheet.Cells(i, colButtonIndex).CellType = objNotify

            objNotify.ButtonColor = System.Drawing.Color.Silver
            Me.FPS.ButtonDrawMode = ButtonDrawModes.CurrentRow

            If blnSingleMember = False Then
                objNotify.Text = "Notify All Members"
            Else
                objNotify.Text = "Notify"
            End If
        Next

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fManagerList.LoadNotifyButtons", "")
        Exit Sub
    End Sub
    ''' <summary>
    ''' Matching in GetNewUsersToBeAdded runs against objGlobalSettings.Members, not the grid. So
    ''' when the grid row count differs from the saved list, the grid is saved first.
    ''' </summary>
    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        On Error GoTo L0

        If Me.FPS.ActiveSheet.NonEmptyRowCount <> objGlobalSettings.Members.dicList.Count Then
            subSaveSettings()
        End If
        subImportFromAD()

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fManagerList.LoadNotifyButtons", "")
    End Sub
    ''' <summary>
    ''' Reloads the grid only after a successful save, so after a failed check the edits stay for
    ''' correction.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        If subSaveSettings() = True Then
            subGetSettings()
        End If
    End Sub
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Closes only after a successful save.
        If subSaveSettings() = True Then
            On Error Resume Next
            Me.Close()
            Me.Dispose()
            Err.Clear()
        End If
    End Sub
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        On Error Resume Next
        Me.Close()
        Me.Dispose()
        Err.Clear()
    End Sub
    Private Sub FPS_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FPS.KeyUp
        On Error Resume Next
        DeleteRows(e.KeyCode, FPS)
        Err.Clear()
    End Sub

End Class
