' Copied from the SharePoint line's client (034) and joined to the database line's library (010).
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports PeldeNor.TeamTimeSheetCommon

''' <summary>
''' Settings panel with two tabs. Load copies objMySettings into the controls and SaveGlobalSettings
''' copies them back. Stored flags are integers, where nonzero means checked.
''' </summary>
Public Class ucMyReportingOptions
    ''' <summary>
    ''' Fills the controls from objMySettings and objUISettings. setupCustomFields needs
    ''' objUISettings for the column widths, so objUISettings is created first. From the switch to
    ''' On Error Resume Next onward, errors are skipped and never reach Err_Handler.
    ''' </summary>
    Private Sub subGetSettings()
10:     On Error GoTo Err_Handler

20:     objUISettings = New cUISettings
30:     objUISettings.ReadDefaultValuesUIValues()


40:     With objMySettings
50:         chkEmbedURL.Checked = (.EmbedURLToItem <> 0)
60:         lblProjectDefaultValue.Text = "Select a " & objMySettings.ProjectTitle & " as its default value"
70:         lblDefaultTaskValue.Text = "Select a " & objMySettings.ActivityTitle & " as its default value"
80:         chkEnableDefaultValueForProjectTask.Text = "Enable default value for " & objMySettings.ProjectTitle & " and " & objMySettings.ActivityTitle & " fields"
90:         chkEnableDefaultValueForProjectTask.Checked = (.EnableDefaultValueForProjectTask <> 0)

100:        Dim objTasksPerProject As cTasksPerProject
            ' Holds the stored project default, which is also the key into MyProjectsTasks. If it
            ' is empty or has no entry, the activity combo is left unpopulated.
            Dim strProjectDefaultValue As String

110:        strProjectDefaultValue = .DefaultValueForProject

            'REM  populate task list for default value project

120:        objMySettings.Projects.PopulateComboList(cboDefaultValueForProject, .DefaultValueForProject, False)

            'REM  retrieve list of tasks for the project selected.
            'REM  done here (rather than when project combo box is click) to save the call to
            'REM  sharepoint for each reload of the form and only populate the task list when the project is selected

140:        On Error Resume Next

150:        If strProjectDefaultValue <> "" Then
160:            objTasksPerProject = objMySettings.MyProjectsTasks.dicList.Item(strProjectDefaultValue)
170:            If Not objTasksPerProject Is Nothing Then
180:                objTasksPerProject.PopulateComboList(cboDefaultValueForActivity, .DefaultValueForActivity, False)
190:            End If
200:        End If

210:        objTasksPerProject = Nothing

220:        setupCustomFields()
230:        chkEnableDefaultValuesCustomFields.Checked = (.EnableDefaultValueForCustomFields <> 0)
240:        chkAllowPrivate.Checked = (objMySettings.AllowPrivate <> 0)
250:        chkAllowRecurring.Checked = (objMySettings.AllowRecurring <> 0)
260:        chkMoveReportedItemsToSubFolder.Checked = (objMySettings.ReportedItemsToSubFolder <> 0)
270:        chkReportIemsOnDueDateLapsedAutomatically.Checked = (objMySettings.ReportIemsOnDueDateLapsedAutomatically <> 0)
280:        chkReportCompletedTaskItemsAutomatically.Checked = (objMySettings.ReportCompletedTaskItemsAutomatically <> 0)
290:        chkMarkCompleteForReportedTasks.Checked = (objMySettings.MarkCompleteForReportedTasks <> 0)
            ' Any nonzero value counts as checked. Flags written by SaveGlobalSettings are -1 or
            ' 0, because CInt(True) is -1.
            chkAskForConfirmationBeforeReporting.Checked = (objMySettings.AskForConfirmationBeforeReporting <> 0)
300:        chkDontAllowMultipleItemsReporting.Checked = (objMySettings.DontAllowMultipleItemsReporting <> 0)
310:        chkDontAllowChangesToReportedItem.Checked = (objMySettings.DontAllowChangesToReportedItem <> 0)

320:        chkEnableDefaultValueForProjectTask_CheckedChanged(Nothing, Nothing)
330:        chkEnableDefaultValuesCustomFields_CheckedChanged(Nothing, Nothing)

        End With
340:    Exit Sub

' Only errors raised before the switch to On Error Resume Next arrive here.
Err_Handler:
350:    subGlobalErrorHandler(Err, Erl, "ucPersonalSettings.subGetSettings", "")
    End Sub

    ''' <summary>
    ''' Writes the control states into objMySettings, then saves the column widths, then saves the
    ''' settings. Returns True only when every step completes. On error the handler runs and the
    ''' function returns False. Any properties already assigned stay changed in memory, but
    ''' SaveSettings is not reached.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo Err_Handler

20:     Dim defaultName As String = ""
30:     Dim objLocalGeneralSettings As New cGeneralSettings
40:     Dim objValue As Object = Nothing


50:     With objMySettings

60:         .EmbedURLToItem = CInt(chkEmbedURL.Checked)
70:         .AllowPrivate = CInt(chkAllowPrivate.Checked)
80:         .AllowRecurring = CInt(chkAllowRecurring.Checked)
90:         .ReportedItemsToSubFolder = CInt(chkMoveReportedItemsToSubFolder.Checked)
100:        .ReportIemsOnDueDateLapsedAutomatically = CInt(chkReportIemsOnDueDateLapsedAutomatically.Checked)
110:        .ReportCompletedTaskItemsAutomatically = CInt(chkReportCompletedTaskItemsAutomatically.Checked)
120:        .MarkCompleteForReportedTasks = CInt(chkMarkCompleteForReportedTasks.Checked)
130:        .EnableDefaultValueForProjectTask = CInt(chkEnableDefaultValueForProjectTask.Checked)
140:        .EnableDefaultValueForCustomFields = CInt(chkEnableDefaultValuesCustomFields.Checked)
150:        .DefaultValueForProject = cboDefaultValueForProject.Text
160:        .DefaultValueForActivity = cboDefaultValueForActivity.Text

            'REM  store default custom values
            'REM                                     must be done here so that the values are populated to the array
            'REM                                     (unable to find where values are populated)
170:        FPS.Enabled = chkEnableDefaultValuesCustomFields.Checked
180:        FPS.ActiveSheet.SetActiveCell(FPS.ActiveSheet.NonEmptyRowCount + 1, 0)
190:        If FPS.ActiveSheet.RowCount > 0 Then
200:            With FPS.ActiveSheet
                    ' Custom field defaults are rebuilt from scratch on every save and replace the
                    ' whole previous set. A row is skipped when its name is blank or its converted
                    ' value is Nothing or empty, so clearing a cell removes that default. When two
                    ' rows share a name, the first one wins.
                    Dim row As Integer
210:                If .RowCount > 0 Then
220:                    For row = 0 To .RowCount - 1
230:                        defaultName = .GetText(row, 0)
240:                        If Trim(defaultName) <> "" Then
250:                            objValue = UpdateCustomFieldValueToOutlookItem(row)
260:                            If Not objValue Is Nothing Then
270:                                If CStr(objValue) <> "" Then
280:                                    If objLocalGeneralSettings.dicList.ContainsKey(defaultName) = False Then
290:                                        objLocalGeneralSettings.SetValue(defaultName, objValue)
300:                                    End If
310:                                End If
320:                            End If
330:                        End If
340:                    Next
350:                End If
360:            End With
            End If

370:        .DefaultValuesCustomFields = objLocalGeneralSettings
380:        .AskForConfirmationBeforeReporting = CInt(chkAskForConfirmationBeforeReporting.Checked)
390:        .DontAllowMultipleItemsReporting = CInt(chkDontAllowMultipleItemsReporting.Checked)
400:        .DontAllowChangesToReportedItem = CInt(chkDontAllowChangesToReportedItem.Checked)

410:    End With


420:    Call SaveUISettings()

430:    objMySettings.SaveSettings()

        ' Reached only when no error occurred.
        Return True
440:    Exit Function

' The function leaves with its default result, False.
Err_Handler:
450:    subGlobalErrorHandler(Err, Erl, "ucPersonalSettings.SaveGlobalSettings", "")
    End Function

    ''' <summary>
    ''' Converts the value cell in the given row into a typed default, based on the cell type. A
    ''' blank name gives Nothing. A currency cell that cannot be parsed becomes 0, so a blank
    ''' currency cell is stored as the default "0". A blank date cell gives Nothing, so no date
    ''' default is stored. A check box gives 1 for True (Math.Abs(-1)) and 0 for False. Number
    ''' cells, custom list combo cells and all other types return the raw text.
    ''' </summary>
    Private Function UpdateCustomFieldValueToOutlookItem(ByVal row As Integer) As Object
10:     On Error GoTo Err_Handler

20:     Dim defaultName As String = ""
30:     Dim strvalue As String = ""
40:     Dim dblValue As Double
50:     Dim datValue As Date = Date.MinValue
60:     Dim blnValue As Boolean
70:     Dim objValue As Object = Nothing

80:     With FPS.ActiveSheet
90:         defaultName = .GetText(row, 0)
100:        If Trim(defaultName) <> "" Then
110:            If TypeOf .Cells(row, 1).CellType Is CurrencyCellType Then
120:                On Error Resume Next
130:                dblValue = .GetText(row, 1)
140:                If Err.Number <> 0 Then
150:                    dblValue = 0
160:                End If
170:                Err.Clear()
180:                On Error GoTo Err_Handler

190:                objValue = dblValue
200:            ElseIf TypeOf .Cells(row, 1).CellType Is DateTimeCellType Then
210:                strvalue = Trim(.GetText(row, 1))
220:                If strvalue <> "" Then
230:                    datValue = fNZ(.GetText(row, 1), VariantType.Date, False)
240:                    objValue = datValue
250:                End If
260:            ElseIf TypeOf .Cells(row, 1).CellType Is CheckBoxCellType Then
270:                On Error Resume Next
280:                blnValue = .GetText(row, 1)
290:                If Err.Number <> 0 Then blnValue = False

300:                objValue = Math.Abs(CInt(blnValue))
310:            ElseIf TypeOf .Cells(row, 1).CellType Is NumberCellType Then
320:                strvalue = .GetText(row, 1)
330:                objValue = strvalue
340:            Else
350:                strvalue = .GetText(row, 1)
360:                objValue = strvalue
370:            End If
380:        End If
390:    End With

400:    UpdateCustomFieldValueToOutlookItem = objValue
410:    Exit Function

' On error the function returns Nothing, and the caller then skips the row.
Err_Handler:

420:    subGlobalErrorHandler(Err, Erl, "frmFields.UpdateCustomFieldValueToOutlookItem", "")
    End Function

    ''' <summary>
    ''' When there are no custom fields and no custom lists, shows the placeholder box and hides the
    ''' grid. Otherwise it builds a two-column grid of name and value, with custom lists first and
    ''' custom fields after, one row each. Mandatory names are shown in red. Rows are allocated at
    ''' 500 and then trimmed to NonEmptyRowCount. The name column is locked.
    ''' </summary>
    Private Sub setupCustomFields()
10:     On Error GoTo Err_Handler

20:     Dim booNoCF As Boolean = True
30:     Dim defaultName As String = ""
40:     Dim datValue As Date
50:     Dim lngRow As Long = 0
60:     Dim lngRecordCount As Integer = 0

70:     lngRecordCount = objMySettings.objCustomFields.dicList.Count + objMySettings.objCustomLists.DicList.Count

80:     If lngRecordCount > 0 Then
90:         booNoCF = False
100:    End If

110:    If booNoCF Then
120:        picNoCF.Visible = True
130:        FPS.Visible = False

140:    Else
150:        picNoCF.Visible = False
160:        FPS.Visible = True

170:        With FPS.ActiveSheet
                ' Each custom list row gets a combo cell whose drop-down is a ListBox filled from
                ' the list's values. A saved default is shown as its text.
                Dim objCustomList As cCustomList
                ' The cell type for each custom field row comes from the field's Type. A Note row
                ' is 100 high and holds up to 32000 characters. A Date/Time default is shown only
                ' when the stored text is non-empty. A stored Numeric value that is not numeric is
                ' shown as "0".
                Dim objCustomField As cCustomField

180:            .ColumnCount = 2
190:            .RowCount = 500

200:            .ColumnHeader.Cells(0, 0).Text = CONST_NAME
210:            .ColumnHeader.Cells(0, 1).Text = CONST_VALUE

220:            .RowHeader.Visible = False
230:            .ColumnHeader.Visible = True

240:            .Columns(0).BackColor = Color.AliceBlue


260:            For Each objCustomList In objMySettings.objCustomLists.DicList.Values

270:                .SetText(lngRow, 0, objCustomList.Name)
280:                If objCustomList.Mandatory Then
290:                    .Cells(lngRow, 0).ForeColor = Color.Red
300:                End If
310:                .Cells(lngRow, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

320:                Dim dictListCustomListDropDown As New ComboBoxCellType
330:                .Cells(lngRow, 1).CellType = dictListCustomListDropDown
340:                Dim lstDictListCustomListDropDown As New ListBox
350:                objCustomList.objValues.ToListBox(lstDictListCustomListDropDown)
360:                lstDictListCustomListDropDown.BackColor = Color.Beige
370:                lstDictListCustomListDropDown.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
380:                lstDictListCustomListDropDown.ForeColor = Color.Red
390:                lstDictListCustomListDropDown.ItemHeight = 30
400:                dictListCustomListDropDown.ListControl = lstDictListCustomListDropDown

410:                If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomList.Name) Then
420:                    defaultName = objMySettings.DefaultValuesCustomFields.GetValue(objCustomList.Name, VariantType.String)
430:                    .SetText(lngRow, 1, defaultName)
440:                End If
450:                lngRow += 1
460:            Next

490:            For Each objCustomField In objMySettings.objCustomFields.dicList.Values

500:                .SetText(lngRow, 0, objCustomField.Name)

510:                If objCustomField.Mandatory Then
520:                    .Cells(lngRow, 0).ForeColor = Color.Red
530:                End If

540:                .Cells(lngRow, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

550:                Dim cellTypeValue As Object = GetCellTypeFromCustomField(objCustomField.Type)
560:                .Cells(lngRow, 1).CellType = cellTypeValue

570:                If objCustomField.Type = "Note" Then
580:                    Dim rtfCellType As RichTextCellType = CType(cellTypeValue, RichTextCellType)
590:                    .SetRowHeight(lngRow, 100)
600:                    rtfCellType.MaxLength = 32000
610:                    rtfCellType.Multiline = True
620:                    rtfCellType.ScrollBars = RichTextBoxScrollBars.Vertical
630:                    rtfCellType.ShowSubEditor()

640:                ElseIf objCustomField.Type = "Currency" Or objCustomField.Type = "Numeric" Then
650:                    .Cells(lngRow, 1).HorizontalAlignment = CellHorizontalAlignment.Left
660:                End If

670:                If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomField.Name) Then
680:                    If objCustomField.Type = "Date/Time" Then
690:                        defaultName = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)
700:                        If defaultName IsNot Nothing Then
710:                            If defaultName <> "" Then
720:                                datValue = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.Date)
730:                                .SetText(lngRow, 1, datValue)
740:                            End If
750:                        End If

760:                    ElseIf objCustomField.Type = "Numeric" Then
770:                        defaultName = Trim(objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String))
780:                        If IsNumeric(defaultName) Then
790:                            .SetText(lngRow, 1, defaultName)
800:                        Else
810:                            .SetText(lngRow, 1, "0")
820:                        End If

830:                    ElseIf objCustomField.Type = "Yes/No" Then
840:                        defaultName = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)
850:                        If defaultName = "" Then
860:                            If IsNumeric(defaultName) Then
870:                                .SetText(lngRow, 1, CInt(defaultName))
880:                            Else
890:                                .SetText(lngRow, 1, defaultName)
900:                            End If
910:                        Else
920:                            .SetText(lngRow, 1, defaultName)
930:                        End If

940:                    Else
950:                        defaultName = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)
960:                        .SetText(lngRow, 1, defaultName)

970:                    End If

980:                End If

990:                lngRow += 1

1000:           Next

1010:           .RowCount = .NonEmptyRowCount

1020:           If .RowCount > 0 Then
1030:               Call LockCells(0, 0, 0, .RowCount - 1, True, False)
1040:           End If

1050:           On Error Resume Next
1060:           .Columns(0).Width = objUISettings.DefaultValues_CustomField_Name
1070:           .Columns(1).Width = objUISettings.DefaultValues_Value
1080:           Err.Clear()
1090:           On Error GoTo Err_Handler

1100:           If objUISettings.DefaultValues_CustomField_Name < 175 Then
1110:               .Columns(0).Width = 175
1120:           End If

1130:           If objUISettings.DefaultValues_Value < 380 Then
1140:               .Columns(1).Width = 380
1150:           End If
1160:       End With
        End If

1170:   Exit Sub

' On error the grid may be left partly built.
Err_Handler:
1180:   subGlobalErrorHandler(Err, Erl, "CaseForm.setupCustomFields", "")
    End Sub

    ''' <summary>
    ''' Column widths are captured only while the grid has rows. Otherwise the previously stored
    ''' widths are kept, and saveDefaultValuesUIValues still runs. Nothing is saved when
    ''' objUISettings was never created.
    ''' </summary>
    Private Sub SaveUISettings()
10:     On Error GoTo Err_Handler

20:     If Not objUISettings Is Nothing Then
30:         With objUISettings
40:             If FPS.ActiveSheet.RowCount > 0 Then
50:                 .DefaultValues_CustomField_Name = FPS.ActiveSheet.Columns(0).Width
60:                 .DefaultValues_Value = FPS.ActiveSheet.Columns(1).Width
70:             End If

80:             .saveDefaultValuesUIValues()

90:         End With
        End If

100:    Exit Sub
' Errors are passed to the global handler, and the method returns.
Err_Handler:
110:    subGlobalErrorHandler(Err, Erl, "CaseForm.SaveUISettings", "")
    End Sub

    ''' <summary>
    ''' Arguments are given as Col, col2, Row, row2, but the range is addressed as row, column,
    ''' row2, col2. setupCustomFields passes blnBgColor False because column 0 is already AliceBlue.
    ''' A Long outside the Integer range makes CInt fail, and control passes to the handler.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean, Optional ByVal blnBgColor As Boolean = True)
10:     On Error GoTo Err_Handler

20:     FPS.ActiveSheet.Cells(CInt(Row), CInt(Col), CInt(row2), CInt(col2)).Locked = celllock
30:     If blnBgColor Then
40:         FPS.ActiveSheet.Cells(CInt(Row), CInt(Col), CInt(row2), CInt(col2)).BackColor = Color.AliceBlue
50:     End If

60:     Exit Sub

Err_Handler:
70:     subGlobalErrorHandler(Err, Erl, "fNewIssue.LockCells", "")
    End Sub

    ''' <summary>
    ''' Reloads the activity list for the chosen project and keeps the current activity text as the
    ''' selection. The ContainsKey check prevents a missing-key error. A project with no entry
    ''' leaves the activity list as it is.
    ''' </summary>
    Private Sub cboDefaultValueForProject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDefaultValueForProject.SelectedIndexChanged
10:     On Error GoTo Err_Handler

30:     Dim objTasksPerProject As cTasksPerProject
40:     Dim strProjectDefaultValue As String = cboDefaultValueForProject.Text

        'REM  retrieve list of tasks for the project selected.
        'REM  done here (rather than when project combo box is click) to save the call to
        'REM  sharepoint for each reload of the form and only populate the task list when the project is selected

50:     If strProjectDefaultValue <> "" Then
60:         If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProjectDefaultValue) Then
                'REM  now that there is a list of Tasks in the array for the combo list
70:             objTasksPerProject = objMySettings.MyProjectsTasks.dicList.Item(strProjectDefaultValue)
80:             objTasksPerProject.PopulateComboList(cboDefaultValueForActivity, cboDefaultValueForActivity.Text, False)
90:             objTasksPerProject = Nothing
100:        End If
110:    End If

120:    Exit Sub

Err_Handler:
130:    subGlobalErrorHandler(Err, Erl, "MySettings.cboDefaultValueForProject.Click", "")
    End Sub

    ''' <summary>
    ''' Settings are read again each time the control loads.
    ''' </summary>
    Private Sub ucMySettings_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        subGetSettings()
    End Sub

    ''' <summary>
    ''' subGetSettings also calls this directly with Nothing arguments. The body must not use sender
    ''' or e.
    ''' </summary>
    Private Sub chkEnableDefaultValueForProjectTask_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkEnableDefaultValueForProjectTask.CheckedChanged
        cboDefaultValueForProject.Enabled = chkEnableDefaultValueForProjectTask.Checked
        cboDefaultValueForActivity.Enabled = chkEnableDefaultValueForProjectTask.Checked
    End Sub

    ''' <summary>
    ''' Also called directly from subGetSettings with Nothing arguments. Setting Checked to its
    ''' current value does not raise CheckedChanged, so the direct call keeps the grid's Enabled
    ''' state in sync.
    ''' </summary>
    Private Sub chkEnableDefaultValuesCustomFields_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkEnableDefaultValuesCustomFields.CheckedChanged
        FPS.Enabled = chkEnableDefaultValuesCustomFields.Checked
    End Sub
End Class
