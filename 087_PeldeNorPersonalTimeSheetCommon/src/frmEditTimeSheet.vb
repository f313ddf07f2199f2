' Lets the user edit one reported time-sheet row and write it back with a single UPDATE statement.
' ToEditForm must be called first: it stores the record in objData, fills the project and activity
' combos, and splits the billable time into hours and minutes. It then calls setupCustomFields,
' which builds a two-column grid of custom list and custom field names and their current values.
' cmdSave_Click reads the controls and that grid back and builds the SET clause. It picks
' tReportedAppointments or tReportedTasks from blnAppointmentMode, runs the statement and hides
' the form with a DialogResult for the caller.
Imports FarPoint.Win.Spread.CellType

Public Class frmEditTimeSheet

    ''' <summary>
    ''' Late-bound record being edited, read by ToEditForm and setupCustomFields. It must expose
    ''' ProjectValue, ActivityValue, ReportID, TotalCost, BillableHoursMins and dicCustomFields.
    ''' </summary>
    Public objData
    Sub ToEditForm(ByVal objTempData)

        On Error GoTo L0

        objData = objTempData

        'Determine auto complete seetting
        If objMySettings.AllowAutoComplete = 0 Then
            cboProject.DropDownStyle = ComboBoxStyle.DropDownList
            cboActivity.DropDownStyle = ComboBoxStyle.DropDownList
        Else
            cboProject.DropDownStyle = ComboBoxStyle.DropDown
            cboActivity.DropDownStyle = ComboBoxStyle.DropDown
        End If

        Dim sProjectValue As String = objData.ProjectValue
        Dim sActivityValue As String = objData.ActivityValue

        ' Fills the project list, passing the stored project so the list can take it into account.
        objMySettings.Projects.PopulateComboList(cboProject, sProjectValue, True)

        Dim objTasks As cTasksPerProject
        ' The activity list is filled only when a project is set and has a task list in
        ' MyProjectsTasks. Otherwise it stays empty.
        If sProjectValue <> "" Then
            If objMySettings.MyProjectsTasks.dicList.ContainsKey(sProjectValue) Then
                ' From here to the end of the method, errors are skipped instead of jumping to L0.
                On Error Resume Next
                objTasks = objMySettings.MyProjectsTasks.dicList.Item(sProjectValue)
                objTasks.PopulateComboList(cboActivity, sActivityValue, True)
            End If
        End If
        objTasks = Nothing
        ' The ID shown here becomes the WHERE ID value of the UPDATE in cmdSave_Click.
        txtReportedID.Text = objData.ReportID

        cboProject.Text = sProjectValue
        cboActivity.Text = sActivityValue

        tbCost.Text = objData.TotalCost

        ' cmdSave_Click recombines these two parts as hours * 60 + minutes. For example, 2 and 30
        ' are saved as BillableHours = 150.
        txtHours.Text = GetHourPartFromHoursMinutes(objData.BillableHoursMins)
        cboMinutes.Text = GetMinutesPartFromHoursMinutes(objData.BillableHoursMins)


        ' Must run after objData is assigned, because it reads objData.dicCustomFields.
        setupCustomFields()


        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "frmEditTimeSheet.ToEditForm", "")
    End Sub


    Private Sub setupCustomFields()

        On Error GoTo L0


        ' True means no custom fields or lists are defined. It is set to False as soon as either
        ' collection has entries, and then the grid is shown instead of picNoCF.
        Dim blnCustomFields As Boolean = True

        Dim sValue As String = ""
        Dim sTemp As String
        Dim dtTemp As Date
        Dim lngRowCount As Long = 0
        If objMySettings.objCustomFields.dicList.Count > 0 Or objMySettings.objCustomLists.DicList.Count > 0 Then
            blnCustomFields = False
        End If

        If blnCustomFields Then
            picNoCF.Visible = True
            fps.Visible = False
        Else
            picNoCF.Visible = False
            fps.Visible = True

            With fps.ActiveSheet

                .ColumnCount = 2
                ' 500 rows is a working upper bound. After filling, RowCount is cut back to
                ' NonEmptyRowCount.
                .RowCount = 500

                .ColumnHeader.Cells(0, 0).Text = CONST_NAME
                .ColumnHeader.Cells(0, 1).Text = CONST_VALUE

                .RowHeader.Visible = False
                .ColumnHeader.Visible = True
                .Columns(0).BackColor = Color.AliceBlue

                .GrayAreaBackColor = SystemColors.ButtonFace
                .LockBackColor = SystemColors.ButtonFace

                .RowHeaderVisible = False
                .ColumnHeaderVisible = False

                fps.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
                fps.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never

                .ColumnHeader.Cells(0, 0).BackColor = SystemColors.ButtonFace
                .ColumnHeader.Cells(0, 1).BackColor = SystemColors.ButtonFace


                Dim objCustomList As cCustomList
                Dim objCellType

                ' Custom lists take the first rows and custom fields follow. lngRowCount runs on
                ' across both loops, so each definition gets its own row. Column 0 holds the name,
                ' which cmdSave_Click later uses as the database column name.
                For Each objCustomList In objMySettings.objCustomLists.DicList.Values
                    .SetText(lngRowCount, 0, objCustomList.Name)
                    If objCustomList.Mandatory Then
                        .Cells(lngRowCount, 0).ForeColor = Color.Red
                    End If
                    .Cells(lngRowCount, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                    ' Each list row gets its own combo cell whose drop-down is a ListBox filled
                    ' from that list's values.
                    Dim cbt As New ComboBoxCellType
                    .Cells(lngRowCount, 1).CellType = cbt
                    Dim listBox As New ListBox
                    objCustomList.objValues.ToListBox(listBox)
                    listBox.BackColor = Color.Beige
                    listBox.BorderStyle = BorderStyle.Fixed3D
                    listBox.ForeColor = Color.Red
                    listBox.ItemHeight = 30
                    cbt.ListControl = listBox
                    ' The stored value for this list is looked up by the list's name.
                    sValue = objData.dicCustomFields.Item(objCustomList.Name)
                    .SetText(lngRowCount, 1, sValue)
                    lngRowCount += 1
                Next objCustomList



                Dim objCF As cCustomField
                For Each objCF In objMySettings.objCustomFields.dicList.Values

                    .SetText(lngRowCount, 0, objCF.Name)
                    If objCF.Mandatory Then
                        .Cells(lngRowCount, 0).ForeColor = Color.Red
                    End If
                    .Cells(lngRowCount, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                    ' The cell type comes from the field's type string. cmdSave_Click later
                    ' branches on this cell type to decide how each value is written into the SQL.
                    objCellType = GetCellTypeFromCustomField(objCF.Type)
                    .Cells(lngRowCount, 1).CellType = objCellType
                    If objCF.Type = "Note" Then
                        ' Note fields get a tall multiline rich-text cell that holds up to 32000
                        ' characters.
                        Dim MyCellType As RichTextCellType = objCellType
                        .SetRowHeight(lngRowCount, 100)

                        MyCellType.MaxLength = 32000
                        MyCellType.Multiline = True
                        MyCellType.ScrollBars = RichTextBoxScrollBars.Vertical
                        MyCellType.ShowSubEditor()

                    ElseIf objCF.Type = "Currency" Or objCF.Type = "Numeric" Then
                        ''prepare cell
                        .Cells(lngRowCount, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        ' Numeric fields are shown with no decimal places. Currency keeps the cell
                        ' type's default.
                        If objCF.Type = "Numeric" Then
                            objCellType.DecimalPlaces = 0
                        End If
                    End If
                    ' Date/Time values are written only when the stored text is non-empty, after
                    ' conversion through fNZ to a Date.
                    If objCF.Type = "Date/Time" Then

                        sTemp = objData.dicCustomFields.Item(objCF.Name)

                        If Not sTemp Is Nothing Then
                            If sTemp <> "" Then
                                dtTemp = fNZ(objData.dicCustomFields.Item(objCF.Name), VariantType.Date, False)
                                .SetText(lngRowCount, 1, dtTemp)
                            End If
                        End If
                    ElseIf objCF.Type = "Numeric" Then
                        ' A stored numeric value is shown only when its trimmed text is numeric,
                        ' so the cell stays empty otherwise.
                        sValue = objData.dicCustomFields.Item(objCF.Name)
                        sValue = Trim(sValue)
                        If IsNumeric(sValue) Then
                            .SetText(lngRowCount, 1, sValue)
                        End If
                    ElseIf objCF.Type = "Yes/No" Then

                        ' The stored value goes through fNZ as a Boolean and is then held as text.
                        ' When that text is empty, IsNumeric returns False, so the empty text is
                        ' written as it is.
                        sValue = fNZ(objData.dicCustomFields.Item(objCF.Name), VariantType.Boolean, False)
                        If sValue = "" Then
                            If IsNumeric(sValue) Then
                                .SetText(lngRowCount, 1, CInt(sValue))
                            Else
                                .SetText(lngRowCount, 1, sValue)
                            End If
                        Else
                            .SetText(lngRowCount, 1, sValue)
                        End If
                    Else
                        sValue = objData.dicCustomFields.Item(objCF.Name)
                        ' Errors from here to the end of the method are skipped rather than
                        ' reported through L0.
                        On Error Resume Next
                        .SetText(lngRowCount, 1, sValue)
                        Err.Clear()

                    End If
                    lngRowCount += 1
                Next objCF
                ' Drops the unused rows of the 500, so cmdSave_Click loops only over rows that
                ' were filled.
                .RowCount = .NonEmptyRowCount
                If .RowCount > 0 Then
                    ' Arguments are column range 0 to 0 and row range 0 to RowCount - 1. This
                    ' locks every name cell without recolouring it, since column 0 is already
                    ' AliceBlue.
                    Call LockCells(0, 0, 0, .RowCount - 1, True, False)
                End If
                'now set the column width
                On Error Resume Next
                .Columns(0).Width = 150
                .Columns(1).Width = 300
                Err.Clear()
            End With


        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "frmEditTimeSheet.setupCustomFields", "")
    End Sub


    ''' <summary>
    ''' Sets Locked on the block from (Row, Col) to (row2, col2) of the grid. Column arguments come
    ''' before row arguments. By default the block is also coloured AliceBlue.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, _
            ByVal row2 As Long, ByVal celllock As Boolean, Optional ByVal blnBgColor As Boolean = True)
        ' description:  locks cells so that data cannot be changed

        On Error GoTo L0

        With Me.fps.ActiveSheet
            .Cells(Row, Col, row2, col2).Locked = celllock
            If blnBgColor Then
                .Cells(Row, Col, row2, col2).BackColor = Color.AliceBlue
            End If
        End With

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "frmEditTimeSheet.LockCells", "")

    End Sub

    ''' <summary>
    ''' The form is hidden, not closed, so the caller can still read DialogResult and the form
    ''' afterwards.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()

    End Sub


    ''' <summary>
    ''' Each key typed into the hours box is passed to AllowOnlyNumericAndMinusInTextBox before it
    ''' is accepted.
    ''' </summary>
    Private Sub txtHours_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHours.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    Private Sub cboMinutes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMinutes.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        On Error GoTo L0

        Dim stemp As String = ""
        Dim sTempMsg As String
        Dim sSQL As String
        Dim sTable As String
        Dim lngHours As Long
        Dim dblCost As Double
        Dim sFields As String = ""

        On Error Resume Next
        ' If the hours text does not convert, the error is cleared and the hours count as 0.
        lngHours = CLng(txtHours.Text)
        Err.Clear()
        lngHours = lngHours * 60 + CInt(cboMinutes.Text)
        ' Appointment mode and task mode store their rows in different tables, with the same
        ' column layout used below.
        If blnAppointmentMode Then
            sTable = "tReportedAppointments"
        Else
            sTable = "tReportedTasks"
        End If

        Dim sFieldName As String = ""
        Dim sData As String = ""
        Dim dblData As Double
        Dim blnData As Boolean
        Dim dtTemp As Date = Nothing

        'String
        'DateTime
        'Numeric (Currency)
        'Boolean

        Me.fps.ActiveSheet.SetActiveCell(Me.fps.ActiveSheet.NonEmptyRowCount + 1, 0)


        'get custom fields
        If Me.fps.ActiveSheet.RowCount > 0 Then
            With Me.fps.ActiveSheet
                If .RowCount > 0 Then
                    ' Each row with a non-blank name adds one "[name] = value" part to sFields.
                    ' Parts are joined with ", ". The value's form depends on the cell type of
                    ' column 1.
                    For lngRow As Integer = 0 To .RowCount - 1
                        sFieldName = .GetText(lngRow, 0)
                        If Trim(sFieldName) <> "" Then

                            ' Currency text that fails to convert is written as 0.
                            If TypeOf .Cells(lngRow, 1).CellType Is CurrencyCellType Then

                                On Error Resume Next
                                dblData = .GetText(lngRow, 1)
                                If Err.Number <> 0 Then
                                    dblData = 0
                                End If
                                Err.Clear()
                                If sFields = "" Then
                                    sFields = "[" & sFieldName & "] = " & dblData
                                Else
                                    sFields = sFields & ", " & "[" & sFieldName & "] = " & dblData
                                End If

                            ElseIf TypeOf .Cells(lngRow, 1).CellType Is DateTimeCellType Then

                                ' An empty date is left out, so that column is not updated.
                                ' Otherwise the date is rebuilt as year-month-day with no zero
                                ' padding. Access gets a #...# literal of CDate of that text, and
                                ' other databases get CAST(... AS DATETIME).
                                sData = Trim(.GetText(lngRow, 1))

                                If sData <> "" Then
                                    dtTemp = fNZ(.GetText(lngRow, 1), VariantType.Date, False)
                                    sTempMsg = Year(dtTemp) & "-" & Month(dtTemp) & "-" & DateAndTime.Day(dtTemp)
                                    If objMySettings.DBChoice = enReportTo.ReportToAccess Then
                                        If sFields = "" Then
                                            sFields = "[" & sFieldName & "] = #" & CDate(sTempMsg) & "#"
                                        Else
                                            sFields = sFields & ", " & "[" & sFieldName & "] = #" & CDate(sTempMsg) & "#"
                                        End If
                                    Else
                                        If sFields = "" Then
                                            sFields = "[" & sFieldName & "] = CAST('" & sTempMsg & "' AS DATETIME)"
                                        Else
                                            sFields = sFields & ", " & "[" & sFieldName & "] = CAST('" & sTempMsg & "' AS DATETIME)"
                                        End If

                                    End If
                                End If
                            ElseIf TypeOf .Cells(lngRow, 1).CellType Is CheckBoxCellType Then
                                ' CInt of a VB Boolean gives -1 for True and 0 for False, so a
                                ' checked box is written as -1.
                                On Error Resume Next
                                blnData = .GetText(lngRow, 1)
                                If Err.Number <> 0 Then
                                    blnData = False
                                End If
                                If sFields = "" Then
                                    sFields = "[" & sFieldName & "] = " & CInt(blnData)
                                Else
                                    sFields = sFields & ", " & "[" & sFieldName & "] = " & CInt(blnData)
                                End If
                            ElseIf TypeOf .Cells(lngRow, 1).CellType Is NumberCellType Then
                                ' An empty or non-numeric number is left out, so that column keeps
                                ' its stored value.
                                stemp = Trim(.GetText(lngRow, 1))
                                If stemp <> "" AndAlso IsNumeric(stemp) Then
                                    dblData = CDbl(stemp)

                                    If sFields = "" Then
                                        sFields = "[" & sFieldName & "] = " & dblData
                                    Else
                                        sFields = sFields & ", " & "[" & sFieldName & "] = " & dblData
                                    End If

                                End If
                            Else
                                ' Any other cell type is written as a quoted string with single
                                ' quotes doubled. For example, it's becomes 'it''s'.
                                stemp = Replace(Trim(.GetText(lngRow, 1)), "'", "''")
                                If sFields = "" Then
                                    sFields = "[" & sFieldName & "] = '" & stemp & "'"
                                Else
                                    sFields = sFields & ", " & "[" & sFieldName & "] = '" & stemp & "'"
                                End If
                            End If
                        End If

                    Next lngRow

                End If
            End With
        End If

        On Error Resume Next

        ' Errors while converting the cost text are cleared.
        dblCost = fNZ(tbCost.Text, VariantType.Double, False)
        Err.Clear()

        On Error GoTo L0


        ' Quotes in the project and activity text are doubled in the same way as for text custom
        ' fields.
        sSQL = "ProjectValue = '" & Replace(cboProject.Text, "'", "''") & "', ActivityValue = '" & Replace(cboActivity.Text, "'", "''") & "'"

        If sSQL <> "" Then
            sSQL = sSQL & ", TotalCost = " & dblCost
        Else
            sSQL = "TotalCost = " & dblCost
        End If

        If sSQL <> "" Then
            sSQL = sSQL & ", BillableHours = " & lngHours
        Else
            sSQL = "BillableHours = " & lngHours
        End If

        ' When no custom field produced a part, nothing more is added.
        If sFields = "" Then
        ElseIf sSQL <> "" Then
            sSQL = sSQL & ", " & sFields
        Else
            sSQL = sFields
        End If

        sSQL = "UPDATE " & sTable & " SET " & sSQL & " WHERE ID = " & Me.txtReportedID.Text
        ' The caller gets OK only when ExecuteSQLCommand returns True, and Cancel otherwise.
        If ExecuteSQLCommand(sSQL) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Hide()
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "frmEditTimeSheet.cmdSave_Click", "")

    End Sub

    Private Sub tbCost_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbCost.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' A new project clears the activity list and refills it from that project's tasks, passing the
    ''' previously shown activity text. An empty project leaves the list empty.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProject.SelectedIndexChanged

        On Error GoTo L0

        'reset combobox
        Dim objTasks As cTasksPerProject
        Dim sProject As String
        Dim sCurrentTask As String

        sCurrentTask = Me.cboActivity.Text
        cboActivity.Items.Clear()
        sProject = cboProject.Text

        If sProject = "" Then
            Exit Sub
        End If
        If objMySettings.MyProjectsTasks.dicList.ContainsKey(sProject) Then
            objTasks = CType(objMySettings.MyProjectsTasks.dicList.Item(sProject), cTasksPerProject)
            objTasks.PopulateComboList(cboActivity, sCurrentTask, False)
        End If
        objTasks = Nothing

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "frmFields.cboProject.Click", "")
    End Sub

    ''' <summary>
    ''' Typed text that matches no project in the list is cleared, so only a listed project can be
    ''' saved.
    ''' </summary>
    Private Sub cboProject_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Leave

        On Error GoTo L0

        If Trim(cboProject.Text) <> "" Then

            If cboProject.Items.Contains(cboProject.Text) = False Then
                cboProject.Text = ""
            End If

        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "frmFields.cboProject_Leave", "")
    End Sub

    ''' <summary>
    ''' Typed text that matches no activity in the list is cleared, in the same way as for the
    ''' project combo.
    ''' </summary>
    Private Sub cboActivity_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActivity.Leave

        On Error GoTo L0

        If Trim(cboActivity.Text) <> "" Then

            If cboActivity.Items.Contains(cboActivity.Text) = False Then
                cboActivity.Text = ""
            End If
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "frmFields.cboActivity_Leave", "")
    End Sub
End Class
