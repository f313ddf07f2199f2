' Loads the reporting options from the shared objMySettings into the controls, and writes the
' controls back when SaveGlobalSettings is called. subGetSettings fills the check boxes, the
' project and activity combos, the two repository folder boxes and a FarPoint sheet of
' custom-field default values that setupCustomFields builds. SaveGlobalSettings reads each sheet
' row through UpdateCustomFieldValueToOutlookItem and stores the results as a new
' cGeneralSettings. It then persists objMySettings and saves the sheet column widths through
' objUISettings. Check-box handlers enable or disable the dependent controls, and the two folder
' buttons loop an Outlook folder picker until the user picks a folder of the right item type or
' gives up.
Imports PeldeNor.PersonalTimeSheetCommonSP.mGlobalVariables
Imports PeldeNor.PersonalTimeSheetCommonSP.mCommonCodes
Imports PeldeNor.PersonalTimeSheetCommonSP
Imports Microsoft.Office.Interop
Public Class ucReportingOptions

#Region "Properties"
#End Region

#Region "Methods"

    '______________________________________________________________________________________________________________________________
    Public Sub subGetSettings()
        ' Fills every control from objMySettings and rebuilds the custom-field sheet. Both Load
        ' handlers below call it, so it runs more than once per load. Each run starts from a fresh
        ' objUISettings and redraws the sheet, so it must stay safe to repeat.
        Const strModName As String = "ReportingOptions.GetSettings"
        '______________________________________________________________________

        On Error GoTo ErrorHandler
        Dim objSettings As cMySettings
        Dim projValue As String
        Dim myTasks As cSingleList

        ' A new cUISettings is read here so that setupCustomFields can size the sheet columns from
        ' the saved widths, and SaveUISettings later writes to this same object.
        objUISettings = New cUISettings
        objUISettings.ReadDefaultValuesUIValues()

        ' The "no custom fields" picture takes the sheet's exact bounds, so when setupCustomFields
        ' swaps their visibility the picture shows in the sheet's place.
        picNoCF.Top = FPS.Top
        picNoCF.Left = FPS.Left
        picNoCF.Width = FPS.Width
        picNoCF.Height = FPS.Height
        objSettings = objMySettings
        ' The captions use the configured titles for projects and activities, so the wording
        ' follows whatever the settings call them.
        lblProjectDefaultValue.Text = "Select a " & objMySettings.ProjectTitle & " as its default value"
        lblDefaultTaskValue.Text = "Select a " & objMySettings.ActivityTitle & " as its default value"
        chkEnableDefaultValueForProjectTask.Text = "Enable default value for " & objMySettings.ProjectTitle & " and " & objMySettings.ActivityTitle & " fields"
        With objSettings
            chkEnableDefaultValueForProjectTask.Checked = CBool(.EnableDefaultValueForProjectTask)


            projValue = .DefaultValueForProject

            ' The stored project is passed in as the value to select once the project list is
            ' filled.
            objMySettings.Projects.PopulateComboList(cboDefaultValueForProject, .DefaultValueForProject, False)

            ' From here to the end of the method, a failing statement moves on to the next one
            ' instead of jumping to ErrorHandler. One bad setting therefore does not stop the rest
            ' of the controls from loading.
            On Error Resume Next
            ' The activity combo is filled only when a default project is stored and
            ' AllTasksProjects holds a task list for it. Otherwise the combo keeps its previous
            ' items.
            If projValue <> "" Then
                If objMySettings.AllTasksProjects.ContainsKey(projValue) = True Then
                    myTasks = objMySettings.AllTasksProjects.Item(projValue)
                    If myTasks IsNot Nothing Then
                        myTasks.PopulateComboList(cboDefaultValueForActivity, .DefaultValueForActivity, False)
                    End If
                End If
            End If
            myTasks = Nothing
            chkEnableDefaultValuesCustomFields.Checked = CBool(.EnableDefaultValueForCustomFields)

            chkAllowPrivate.Checked = objMySettings.AllowPrivate
            chkAllowRecurring.Checked = objMySettings.AllowRecurring
            chkMoveReportedItemsToSubFolder.Checked = objMySettings.ReportedItemsToSubFolder
            chkReportIemsOnDueDateLapsedAutomatically.Checked = objMySettings.ReportIemsOnDueDateLapsedAutomatically

            chkReportCompletedTaskItemsAutomatically.Checked = objMySettings.ReportCompletedTaskItemsAutomatically
            chkMarkCompleteForReportedTasks.Checked = objMySettings.MarkCompleteForReportedTasks
            chkAskForConfirmationBeforeReporting.Checked = objMySettings.AskForConfirmationBeforeReporting

            chkDontAllowMultipleItemsReporting.Checked = objMySettings.DontAllowMultipleItemsReporting
            chkDontAllowChangesToReportedItem.Checked = objMySettings.DontAllowChangesToReportedItem
            ' Setting Checked to the value the box already has raises no CheckedChanged event, so
            ' the handlers are called directly here to bring the combos and the sheet into step
            ' with the loaded values.
            chkEnableDefaultValueForProjectTask_CheckedChanged(Nothing, Nothing)
            chkEnableDefaultValuesCustomFields_CheckedChanged(Nothing, Nothing)

            ' Builds the sheet after the enable flag is applied. setupCustomFields only sets
            ' visibility and content, while the enabled state comes from the line above.
            Call setupCustomFields()

            ' A Boolean check box is set straight from the stored intPreventWorkTimeLessThan, and
            ' SaveGlobalSettings writes the Checked value back to that same member.
            chkPreventPostingItemLessThan.Checked = .intPreventWorkTimeLessThan
            txtMinimumPostingWorkTime.Text = CStr(.intMinimumWorkTimeRequired)

            chkAllowUpdateToReportedData.Checked = .AllowUpdateToReportedData
            chkAllowMembersToWithdrawReportedData.Checked = .AllowWithdrawalOfReportedData
            chkReportFromDefaultCalendarOnly.Checked = .UseDefaultCalendarFolderOnly
            chkReportFromDefaultTaskFolderOnly.Checked = .UseDefaultTaskFolderOnly

            chkCopyReportedTaskItemTo.Checked = .CopyReportedTaskToRepository
            txtRepositoryTaskPublicFolder.Text = .TaskRepositoryFolder
            chkCopyReportedAppointmentItemTo.Checked = .CopyReportedAppointmentToRepository
            txtRepositoryAppointmentPublicFolder.Text = .AppointmentRepositoryFolder
            ' The stored code maps 0 to "use from master" and 1 to "use from master only when
            ' empty". Any other value, 2 included, selects the occurrence option.
            ' SaveGlobalSettings writes the same codes back.
            If .FieldsToUseForRecurringItemMaster = 0 Then
                optUseFromMaster.Checked = True
            ElseIf .FieldsToUseForRecurringItemMaster = 1 Then
                optUseFromMasterOnlyEmpty.Checked = True
            Else
                optUseOccurence.Checked = True
            End If

            ' These check boxes are paired with the stored notify members in a crossed order: the
            ' withdrawal box reads the Updates member and the updates box reads the Deletes
            ' member. SaveGlobalSettings uses the same pairing, so both methods must change
            ' together.
            chkNotifyManagerWhenMemberReports.Checked = CBool(.intNotifyManagerWhenMemberReports)
            chkNotifyManagerOnTaskWithdrawal.Checked = CBool(.intNotifyManagerWhenMemberUpdates)
            chkNotifyManagerWhenMemberUpdates.Checked = CBool(.intNotifyManagerWhenMemberDeletes)
            chkEmbedURL.Checked = objSettings.EmbedURLToItem

        End With
        objSettings = Nothing

        txtMinimumPostingWorkTime.Enabled = chkPreventPostingItemLessThan.Checked

        ' Enables or disables each repository text box and its browse button to match the loaded
        ' copy flags.
        Call chkCopyReportedTaskItemTo_Update()
        Call chkCopyReportedAppointmentItemTo_Update()
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, strModName, "")
    End Sub

    '_________________________________________________________________________
    Function SaveGlobalSettings() As Boolean
        ' Copies every control back into objMySettings, rebuilds the custom-field defaults from
        ' the sheet, and then persists both the settings and the sheet column widths. It returns
        ' True on success. On an error it returns Nothing, which a Boolean function yields as
        ' False.
        Const cstrModName As String = "ReportingOptions.SaveGlobalSettings"
        '____________________________________________________________________

        On Error GoTo ErrorHandler
        Dim fieldValue As String = ""

        Dim cGenSet As New cGeneralSettings
        Dim value As Object = Nothing

        Dim objSettings As cMySettings = objMySettings
        With objSettings
            .AllowPrivate = chkAllowPrivate.Checked
            .AllowRecurring = chkAllowRecurring.Checked
            .ReportedItemsToSubFolder = chkMoveReportedItemsToSubFolder.Checked
            .ReportIemsOnDueDateLapsedAutomatically = chkReportIemsOnDueDateLapsedAutomatically.Checked

            .ReportCompletedTaskItemsAutomatically = chkReportCompletedTaskItemsAutomatically.Checked

            .MarkCompleteForReportedTasks = chkMarkCompleteForReportedTasks.Checked
            .EnableDefaultValueForProjectTask = chkEnableDefaultValueForProjectTask.Checked

            .EnableDefaultValueForCustomFields = chkEnableDefaultValuesCustomFields.Checked
            ' The combo text is stored, not the selected index, so a typed value that is not in
            ' the list is saved as is.
            .DefaultValueForProject = cboDefaultValueForProject.Text
            .DefaultValueForActivity = cboDefaultValueForActivity.Text

            FPS.Enabled = chkEnableDefaultValuesCustomFields.Checked
            ' Moves the active cell to one row past the last filled row. For example, with 3
            ' filled rows it goes to row 4, away from every row the loop below reads.
            FPS.ActiveSheet.SetActiveCell(FPS.ActiveSheet.NonEmptyRowCount + 1, 0)
            If FPS.ActiveSheet.RowCount > 0 Then
                With FPS.ActiveSheet
                    If .RowCount > 0 Then
                        Dim ctr As Integer
                        ' Each row whose name cell is not blank is converted to a typed value. A
                        ' value is kept only if it is not Nothing and its text is not empty. If
                        ' two rows share a name, the first row wins because of the ContainsKey
                        ' check. For example, a ticked check-box field is stored as "1" and an
                        ' unticked one as "0", so both are kept.
                        For ctr = 0 To .RowCount - 1
                            fieldValue = .GetText(ctr, 0)
                            If Trim(fieldValue) <> "" Then
                                value = UpdateCustomFieldValueToOutlookItem(ctr)
                                If Not value Is Nothing Then
                                    If CStr(value) <> "" Then
                                        If cGenSet.dicList.ContainsKey(fieldValue) = False Then
                                            cGenSet.SetValue(fieldValue, CStr(value))
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End With
            End If
            ' The whole defaults collection is replaced, so a row left blank drops any default it
            ' had before.
            .DefaultValuesCustomFields = cGenSet
            .AskForConfirmationBeforeReporting = chkAskForConfirmationBeforeReporting.Checked
            .DontAllowMultipleItemsReporting = chkDontAllowMultipleItemsReporting.Checked
            .DontAllowChangesToReportedItem = chkDontAllowChangesToReportedItem.Checked
            .intPreventWorkTimeLessThan = chkPreventPostingItemLessThan.Checked
            ' The minimum work time goes through fNZ before CInt, so the text box content is
            ' converted into an Integer here.
            .intMinimumWorkTimeRequired = CInt(fNZ(txtMinimumPostingWorkTime.Text, VariantType.Integer, False))
            .UseDefaultCalendarFolderOnly = chkReportFromDefaultCalendarOnly.Checked
            .UseDefaultTaskFolderOnly = chkReportFromDefaultTaskFolderOnly.Checked
            .AllowUpdateToReportedData = chkAllowUpdateToReportedData.Checked
            .AllowWithdrawalOfReportedData = chkAllowMembersToWithdrawReportedData.Checked

            .CopyReportedTaskToRepository = chkCopyReportedTaskItemTo.Checked
            .TaskRepositoryFolder = txtRepositoryTaskPublicFolder.Text
            .CopyReportedAppointmentToRepository = chkCopyReportedAppointmentItemTo.Checked
            .AppointmentRepositoryFolder = txtRepositoryAppointmentPublicFolder.Text
            ' If none of the three options is checked, the Integer default of 0 is stored, which
            ' subGetSettings reads back as "use from master".
            Dim lngOptUseFromMaster As Integer
            If optUseFromMaster.Checked = True Then
                lngOptUseFromMaster = 0
            ElseIf optUseFromMasterOnlyEmpty.Checked = True Then
                lngOptUseFromMaster = 1
            ElseIf optUseOccurence.Checked = True Then
                lngOptUseFromMaster = 2
            End If
            .FieldsToUseForRecurringItemMaster = lngOptUseFromMaster

            ' These use the same crossed pairing as subGetSettings: the withdrawal box goes to the
            ' Updates member and the updates box goes to the Deletes member.
            .intNotifyManagerWhenMemberReports = chkNotifyManagerWhenMemberReports.Checked
            .intNotifyManagerWhenMemberUpdates = chkNotifyManagerOnTaskWithdrawal.Checked
            .intNotifyManagerWhenMemberDeletes = chkNotifyManagerWhenMemberUpdates.Checked
            .EmbedURLToItem = chkEmbedURL.Checked
        End With
        ' The settings are saved before the UI widths. A failure in SaveSettings jumps to the
        ' handler, so the widths are not saved on that path.
        objMySettings.SaveSettings()
        SaveUISettings()

        '__________________________________________________________________

        Return True
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, cstrModName, "")
        Return Nothing
    End Function

#End Region

#Region "Private Methods"
    Private Sub chkPreventPostingItemLessThan_CheckedChanged(sender As Object, e As EventArgs) Handles chkPreventPostingItemLessThan.CheckedChanged
        Me.txtMinimumPostingWorkTime.Enabled = chkPreventPostingItemLessThan.Checked
    End Sub

    ''' <summary>
    ''' Repeats the folder picker until the chosen folder's default item type is appointments, the
    ''' user cancels, or the user answers No to picking again. A valid pick writes the folder path
    ''' into the text box.
    ''' </summary>
    Private Sub cmdRepositoryAppointmentPublicFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRepositoryAppointmentPublicFolder.Click
        Const cstrModName As String = "ReportingOptions.cmdRepositoryAppointmentPublicFolder.Click"
        '____________________________________________________________
        On Error GoTo ErrorHandler
        Dim objFolder As Object = Nothing
        Do
            On Error Resume Next
            ' The settings form is taken off TopMost so the picker is not held beneath it. Any
            ' error from the picker is cleared, and TopMost is restored before normal error
            ' handling resumes.
            frmManagerSettings.TopMost = False
            objFolder = funcPickOutlookFolderRDO(frmManagerSettings, True)
            Err.Clear()
            frmManagerSettings.TopMost = True
            On Error GoTo ErrorHandler
            ' A Nothing result, for example from a cancelled picker, ends the loop and leaves the
            ' text box unchanged.
            If objFolder IsNot Nothing Then
                If objFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Then
                    Me.txtRepositoryAppointmentPublicFolder.Text = objFolder.FolderPath
                    Exit Do
                Else
                    ' Answering Yes falls through to the next pass of the loop, which opens the
                    ' picker again.
                    If MsgBox("'" & objFolder.Name _
                                     & "' is not a calendar folder! Do you want to pick another folder?", vbQuestion + vbYesNo, "Personal TimeSheet Manager (SP)") = vbYes Then
                        'Continue
                    Else
                        Exit Do
                    End If
                End If
            Else
                Exit Do
            End If
        Loop
        objFolder = Nothing

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, cstrModName, "")
    End Sub

    ''' <summary>
    ''' Works the same way as the appointment button, but accepts only folders whose default item
    ''' type is tasks and passes False to the picker instead of True.
    ''' </summary>
    Private Sub cmdRepositoryTaskPublicFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRepositoryTaskPublicFolder.Click
        Const cstrModName As String = "ReportingOptions.cmdRepositoryTaskPublicFolder.Click"
        '____________________________________________________________
        On Error GoTo ErrorHandler
        Dim objFolder As Object = Nothing
        Do
            frmManagerSettings.TopMost = False
            On Error Resume Next
            objFolder = funcPickOutlookFolderRDO(frmManagerSettings, False)
            Err.Clear()
            frmManagerSettings.TopMost = True
            On Error GoTo ErrorHandler
            If objFolder IsNot Nothing Then
                If objFolder.DefaultItemType = Outlook.OlItemType.olTaskItem Then
                    Me.txtRepositoryTaskPublicFolder.Text = objFolder.FolderPath
                    Exit Do
                Else
                    If MsgBox("'" & objFolder.Name _
                                     & "' is not a task folder! Do you want to pick another folder?", vbQuestion + vbYesNo, "Personal TimeSheet Manager (SP)") = vbYes Then
                        'Continue
                    Else
                        Exit Do
                    End If
                End If
            Else
                Exit Do
            End If
        Loop
        objFolder = Nothing

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, cstrModName, "")
    End Sub

    Private Sub txtMinimumPostingWorkTime_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMinimumPostingWorkTime.KeyPress
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    Private Sub txtWorkingHoursMonth_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Swallows any error from loading so the control still appears. subGetSettings also reports
    ''' its own errors through its handler.
    ''' </summary>
    Private Sub ucReportingOptions_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error Resume Next
        subGetSettings()
        Err.Clear()
    End Sub

    Private Sub chkCopyReportedTaskItemTo_CheckedChanged(sender As Object, e As EventArgs) Handles chkCopyReportedTaskItemTo.CheckedChanged
        Call chkCopyReportedTaskItemTo_Update()
    End Sub

    ''' <summary>
    ''' The text box and its browse button are enabled only while their copy flag is checked, so no
    ''' folder can be picked while copying is off.
    ''' </summary>
    Private Sub chkCopyReportedAppointmentItemTo_Update()
        If chkCopyReportedAppointmentItemTo.Checked Then
            txtRepositoryAppointmentPublicFolder.Enabled = True
            cmdRepositoryAppointmentPublicFolder.Enabled = True
        Else
            txtRepositoryAppointmentPublicFolder.Enabled = False
            cmdRepositoryAppointmentPublicFolder.Enabled = False
        End If
    End Sub
    Private Sub chkCopyReportedTaskItemTo_Update()
        If chkCopyReportedTaskItemTo.Checked Then
            txtRepositoryTaskPublicFolder.Enabled = True
            cmdRepositoryTaskPublicFolder.Enabled = True
        Else
            txtRepositoryTaskPublicFolder.Enabled = False
            cmdRepositoryTaskPublicFolder.Enabled = False
        End If
    End Sub


    Private Sub chkCopyReportedAppointmentItemTo_CheckedChanged(sender As Object, e As EventArgs) Handles chkCopyReportedAppointmentItemTo.CheckedChanged
        Call chkCopyReportedAppointmentItemTo_Update()
    End Sub

#End Region

#Region "Default Custom Fields"

    ''' <summary>
    ''' Turns the value cell of one sheet row into a typed object, based on the cell type in column
    ''' 1. It returns Nothing when the name in column 0 is blank, or when a date cell is empty.
    ''' </summary>
    Private Function UpdateCustomFieldValueToOutlookItem(row As Integer) As Object
        Const cstrModName As String = "frmFields.UpdateCustomFieldValueToOutlookItem"
        On Error GoTo ErrorHandler

        Dim outlookValue As String = ""
        Dim outlookValueTemp As String = ""
        Dim hours As Double
        Dim dtActionDate As Date = Nothing
        Dim IsError As Boolean
        Dim outlookProject As Object = Nothing

        With FPS.ActiveSheet

            outlookValue = .GetText(row, 0)

            If Trim(outlookValue) <> "" Then

                ' Currency cells give a Double. Text that will not convert becomes 0, so a
                ' currency field is always saved, as "0" if nothing else.
                If TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.CurrencyCellType Then
                    On Error Resume Next
                    hours = CDbl(.GetText(row, 1))
                    If Err.Number <> 0 Then
                        hours = 0
                    End If
                    Err.Clear()
                    On Error GoTo ErrorHandler
                    outlookProject = hours
                ElseIf TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.DateTimeCellType Then
                    ' Date cells are converted through fNZ only when their text is not blank, so
                    ' an empty date gives back Nothing and SaveGlobalSettings skips the row.
                    outlookValueTemp = Trim(.GetText(row, 1))
                    If outlookValueTemp <> "" Then
                        dtActionDate = CDate(fNZ(.GetText(row, 1), VariantType.Date, False))
                        outlookProject = dtActionDate
                    End If
                ElseIf TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.CheckBoxCellType Then
                    ' Check-box text is read as a Boolean, with False on any conversion error.
                    ' CInt(True) is -1, so Math.Abs turns a ticked box into 1 and an unticked one
                    ' into 0. Errors stay resumed from this point on.
                    On Error Resume Next
                    IsError = CBool(.GetText(row, 1))
                    If Err.Number <> 0 Then IsError = False
                    outlookProject = Math.Abs(CInt(IsError))
                ElseIf TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.NumberCellType Then
                    ' Number cells and every other cell type, including combo and rich-text cells,
                    ' are returned as their raw text.
                    outlookValueTemp = .GetText(row, 1)
                    outlookProject = outlookValueTemp
                Else
                    outlookValueTemp = .GetText(row, 1)
                    outlookProject = outlookValueTemp
                End If

            End If
        End With

        ' Returning here keeps the normal path from falling into ErrorHandler.
        Return outlookProject

ErrorHandler:
        subGlobalErrorHandler(Err, Erl, cstrModName, "")
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the two-column sheet of custom-list and custom-field names with their stored default
    ''' values, or shows the placeholder picture when there are none. Column 0 holds the name and
    ''' column 1 holds an editor typed for that entry.
    ''' </summary>
    Private Sub setupCustomFields()
        Const cstrModName As String = "CaseForm.setupCustomFields"
        On Error GoTo ErrorHandler

        Dim emptyCF As Boolean = True
        Dim outlookValue As String = ""
        Dim dtActionDate0 As Date
        Dim ctr As Integer = 0
        Dim row As Long = 0


        ' The sheet is needed if there is at least one custom field or one custom list. When both
        ' counts are zero, the placeholder picture is shown instead.
        ctr = objMySettings.objCustomFields.dicList.Count + _
            objMySettings.objCustomLists.DicList.Count
        If ctr > 0 Then
            emptyCF = False
        End If

        If emptyCF Then
            picNoCF.Visible = True
            FPS.Visible = False
        Else
            picNoCF.Visible = False
            FPS.Visible = True
            With FPS.ActiveSheet
                .GrayAreaBackColor = Color.Transparent
                .LockBackColor = SystemColors.ButtonFace
                .ColumnCount = 2
                ' Rows are set to 500 up front and trimmed to the filled count at the end. The
                ' header texts are set even though both headers are then hidden.
                .RowCount = 500
                .RowHeaderVisible = False
                .ColumnHeaderVisible = False
                .ColumnHeader.Cells(0, 0).Text = CONST_NAME
                .ColumnHeader.Cells(0, 1).Text = CONST_VALUE
                .RowHeader.Visible = False
                .ColumnHeader.Visible = False
                .Columns(0).BackColor = Color.Transparent
                FPS.BorderStyle = BorderStyle.None

                Dim cCList As cCustomList
                Dim cFld As cCustomField


                ' Custom lists come first, one row each. Their value cell is a combo box whose
                ' drop-down is a ListBox filled from the list's values. Mandatory names are shown
                ' in red.
                For Each cCList In objMySettings.objCustomLists.DicList.Values

                    .SetText(row, 0, cCList.Name)
                    If cCList.Mandatory Then
                        .Cells(row, 0).ForeColor = Color.Red
                    End If
                    .Cells(row, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                    Dim cbo As New FarPoint.Win.Spread.CellType.ComboBoxCellType
                    .Cells(row, 1).CellType = cbo

                    Dim lb As New ListBox
                    cCList.objValues.ToListBox(lb)
                    lb.BackColor = Color.Beige
                    lb.BorderStyle = BorderStyle.Fixed3D
                    lb.ForeColor = Color.Red
                    lb.ItemHeight = 30
                    cbo.ListControl = lb

                    ' A stored default is written only when its name is a key in
                    ' DefaultValuesCustomFields. Other rows keep an empty value cell.
                    If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(cCList.Name) Then
                        outlookValue = CStr(objMySettings.DefaultValuesCustomFields.GetValue(cCList.Name, VariantType.String))
                        .SetText(row, 1, outlookValue)

                    End If
                    row = row + 1

                Next

                ' Custom fields follow on from the row after the last list. For example, 3 lists
                ' and 4 fields fill rows 0 to 2 with lists and rows 3 to 6 with fields.
                For Each cFld In objMySettings.objCustomFields.dicList.Values
                    .SetText(row, 0, cFld.Name)
                    If cFld.Mandatory Then
                        .Cells(row, 0).ForeColor = Color.Red
                    End If
                    .Cells(row, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                    Dim cstrType As Object = GetCellTypeFromCustomField(cFld.Type)
                    .Cells(row, 1).CellType = cstrType
                    ' For a Note field, the cell type returned for it is cast to a rich-text cell,
                    ' so GetCellTypeFromCustomField must return that type for "Note", or the cast
                    ' fails into the handler. The row is made 100 high for multi-line text.
                    If cFld.Type = "Note" Then
                        Dim cell = CType(cstrType, FarPoint.Win.Spread.CellType.RichTextCellType)
                        .SetRowHeight(row, 100)
                        cell.MaxLength = 32000
                        cell.Multiline = True
                        cell.ScrollBars = RichTextBoxScrollBars.Vertical
                        cell.ShowSubEditor()
                    ElseIf cFld.Type = "Currency" Or cFld.Type = "Numeric" Then
                        .Cells(row, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                    End If
                    If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(cFld.Name) Then
                        ' A stored date is read again as a Date and written with CStr, so it is
                        ' shown in the current culture's date format.
                        If cFld.Type = "Date/Time" Then
                            outlookValue = CStr(objMySettings.DefaultValuesCustomFields.GetValue(cFld.Name, VariantType.String))
                            If Not outlookValue Is Nothing Then
                                If outlookValue <> "" Then
                                    dtActionDate0 = CDate(objMySettings.DefaultValuesCustomFields.GetValue(cFld.Name, VariantType.Date))
                                    .SetText(row, 1, CStr(dtActionDate0))
                                End If
                            End If
                        ElseIf cFld.Type = "Numeric" Then
                            ' A stored numeric value that is not numeric after trimming is shown
                            ' as "0".
                            outlookValue = Trim(CStr(objMySettings.DefaultValuesCustomFields.GetValue(cFld.Name, VariantType.String)))
                            If IsNumeric(outlookValue) Then
                                .SetText(row, 1, outlookValue)
                            Else
                                .SetText(row, 1, "0")
                            End If
                        ElseIf cFld.Type = "Yes/No" Then
                            outlookValue = CStr(objMySettings.DefaultValuesCustomFields.GetValue(cFld.Name, VariantType.String))
                            ' An empty stored value fails IsNumeric, so every path in this branch
                            ' writes the stored text unchanged.
                            If outlookValue = "" Then
                                If IsNumeric(outlookValue) Then
                                    .SetText(row, 1, CStr(CInt(outlookValue)))
                                Else
                                    .SetText(row, 1, outlookValue)
                                End If
                            Else
                                .SetText(row, 1, outlookValue)
                            End If
                        Else
                            outlookValue = CStr(objMySettings.DefaultValuesCustomFields.GetValue(cFld.Name, VariantType.String))
                            ' Note cells take the text through the cell's Text property. All other
                            ' types use SetText.
                            If cFld.Type = "Note" Then
                                .Cells(row, 1).Text = outlookValue
                            Else
                                .SetText(row, 1, outlookValue)
                            End If
                        End If
                    End If
                    row = row + 1

                Next
                ' Trims the 500 pre-sized rows down to those that hold data.
                .RowCount = .NonEmptyRowCount

                If .RowCount > 0 Then
                    ' Locks only the name column, from row 0 to the last row, and passes False so
                    ' it keeps its transparent background instead of the AliceBlue fill.
                    Call LockCells(0, 0, 0, .RowCount - 1, True, False)
                End If
                ' Saved widths are applied with errors ignored. Widths under 175 for names or 200
                ' for values are then raised to those minimums. For example, a saved name width of
                ' 120 shows as 175.
                On Error Resume Next
                .Columns(0).Width = objUISettings.DefaultValues_CustomField_Name
                .Columns(1).Width = objUISettings.DefaultValues_Value
                Err.Clear()
                On Error GoTo ErrorHandler
                If objUISettings.DefaultValues_CustomField_Name < 175 Then
                    .Columns(0).Width = 175
                End If
                If objUISettings.DefaultValues_Value < 200 Then
                    .Columns(1).Width = 200
                End If
            End With
        End If

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, cstrModName, "")

    End Sub

    ''' <summary>
    ''' Stores the current sheet column widths in objUISettings and saves them. Widths are captured
    ''' only when the sheet has rows, but the save runs in either case. If objUISettings was never
    ''' created, nothing happens.
    ''' </summary>
    Private Sub SaveUISettings()
        Const cstrModName As String = "CaseForm.SaveUISettings"
        On Error GoTo ErrorHandler

        If Not objUISettings Is Nothing Then
            With objUISettings
                If Me.FPS.ActiveSheet.RowCount > 0 Then
                    .DefaultValues_CustomField_Name = CInt(Me.FPS.ActiveSheet.Columns(0).Width)
                    .DefaultValues_Value = CInt(Me.FPS.ActiveSheet.Columns(1).Width)
                End If
                .saveDefaultValuesUIValues()
            End With
        End If

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, cstrModName, "")
    End Sub

    ''' <summary>
    ''' Sets the lock flag on the rectangle of cells from (Row, Col) to (row2, col2), casting the
    ''' Long bounds to Integer. It paints the rectangle AliceBlue unless blnBgColor is passed as
    ''' False.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean, Optional ByVal blnBgColor As Boolean = True)
        Const cstrModName As String = "fNewIssue.LockCells"
        On Error GoTo ErrorHandler

        FPS.ActiveSheet.Cells(CInt(Row), CInt(Col), CInt(row2), CInt(col2)).Locked = celllock

        If blnBgColor Then
            FPS.ActiveSheet.Cells(CInt(Row), CInt(Col), CInt(row2), CInt(col2)).BackColor = Color.AliceBlue
        End If

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, cstrModName, "")
    End Sub

    ''' <summary>
    ''' When the project changes, the activity combo is refilled from that project's task list and
    ''' tries to keep the current activity text selected. An empty project, or one not in
    ''' AllTasksProjects, leaves the activity list as it is.
    ''' </summary>
    Private Sub cboDefaultValueForProject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDefaultValueForProject.SelectedIndexChanged
        Const cstrModName As String = "MySettings.cboDefaultValueForProject.Click"
        On Error GoTo ErrorHandler
        Dim myTasks As cSingleList
        Dim projValue As String

        projValue = cboDefaultValueForProject.Text
        If projValue <> "" Then

            If objMySettings.AllTasksProjects.ContainsKey(projValue) = True Then
                myTasks = objMySettings.AllTasksProjects.Item(projValue)
                myTasks.PopulateComboList(cboDefaultValueForActivity, cboDefaultValueForActivity.Text, False)
                myTasks = Nothing
            End If
        End If

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, cstrModName, "")

    End Sub

    ''' <summary>
    ''' A second Load handler, so subGetSettings runs again on the same load, this time with errors
    ''' reported through its own handler.
    ''' </summary>
    Private Sub ucMySettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        subGetSettings()
    End Sub


    ''' <summary>
    ''' The project and activity combos are enabled or disabled together, following the single check
    ''' box.
    ''' </summary>
    Private Sub chkEnableDefaultValueForProjectTask_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableDefaultValueForProjectTask.CheckedChanged
        cboDefaultValueForProject.Enabled = chkEnableDefaultValueForProjectTask.Checked
        cboDefaultValueForActivity.Enabled = chkEnableDefaultValueForProjectTask.Checked
    End Sub

    ''' <summary>
    ''' Enabling the check box enables the whole custom-field sheet, and SaveGlobalSettings applies
    ''' the same rule when saving.
    ''' </summary>
    Private Sub chkEnableDefaultValuesCustomFields_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableDefaultValuesCustomFields.CheckedChanged
        FPS.Enabled = chkEnableDefaultValuesCustomFields.Checked
    End Sub


#End Region

End Class
