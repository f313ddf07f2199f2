' Shows and edits timesheet data kept as Outlook user properties on the single task selected in
' the explorer: project, activity, billable time stored as total minutes, extra custom fields in a
' FarPoint Spread grid, and publish state read from the ReportedID property. ADXSelectionChange
' picks the task, remembers its EntryID so a reselection is skipped, caches its UserProperties in
' objFields and calls LoadFields. LoadFields fills the combos, builds the grid through
' setupCustomFields, sets button captions from ReportedID and finishes with LoadHours. User edits
' go back to the item through TagProjectToItem or subSetUserDefinedFieldValue followed by Save,
' and blnJustLoaded keeps the change handlers from writing while the controls are being filled. A
' ReportedID change on the item commits the typed time and schedules a reload through
' timerRefresh.
Imports Microsoft.Office.Interop
Imports AddinExpress.OL
Imports PeldeNor.PersonalTimeSheetCommonSP
Partial Public Class adxTaskPreviewFormSP
    Inherits ADXOlForm
    ''' <summary>
    ''' True when the item has a non-empty ReportedID. LoadFields and LoadHours set it, and each
    ''' combines it with DontAllowChangesToReportedItem to decide whether its controls stay
    ''' editable.
    ''' </summary>
    Dim blnReported As Boolean

    ''' <summary>
    ''' Declared WithEvents so CustomPropertyChange reaches this form. ADXSelectionChange releases
    ''' it and replaces it on every selection change.
    ''' </summary>
    Private WithEvents objPreviewedItem As Outlook.TaskItem
    ''' <summary>
    ''' UserProperties of the previewed task, assigned only in ADXSelectionChange. The Leave
    ''' handlers and CalculateHours compare against it, and UpdateCustomFieldValueToOutlookItem
    ''' writes through it.
    ''' </summary>
    Private objFields As Outlook.UserProperties = Nothing
    Private TimeSheetID As String
    ''' <summary>
    ''' EntryID of the task currently loaded. ADXSelectionChange compares against it to avoid
    ''' rebuilding the pane when the same item is selected again, and ResetControls empties it so
    ''' the next selection always reloads.
    ''' </summary>
    Private EntryID As String = ""
    ''' <summary>
    ''' True while LoadFields fills the controls. The SelectedIndexChanged, Leave and grid Change
    ''' handlers return early while it is set, so values are not written back to the item mid-load.
    ''' </summary>
    Private blnJustLoaded As Boolean = False
    ''' <summary>
    ''' Set by LoadFields when a just-created item has neither project nor activity.
    ''' setupCustomFields then fills the grid from the configured defaults instead of reading the
    ''' item.
    ''' </summary>
    Private blnNewEmptyTimeSheet As Boolean = False

    ''' <summary>
    ''' Only a change to ReportedID matters here. CalculateHours runs first to commit the typed time
    ''' to the item, because LoadFields clears txtHours and cboMinutes. The reload itself is left to
    ''' the next timer tick instead of running inside the Outlook event.
    ''' </summary>
    Private Sub objPreviewedItem_CustomPropertyChange(ByVal Name As String)
        On Error GoTo L0
        If Name = "ReportedID" Then
            CalculateHours()
            timerRefresh.Enabled = True
        End If
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.ouiTimeSheetItem_CustomPropertyChange", "")
    End Sub
    Private Sub timerRefresh_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerRefresh.Tick
        On Error GoTo L0
        ' Disabling the timer before loading makes it one-shot, so each ReportedID change triggers
        ' exactly one LoadFields.
        timerRefresh.Enabled = False
        LoadFields()
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.timerRefresh_Tick", "")
    End Sub


    Private Sub adxTaskPreviewFormSP_ADXBeforeFormShow() Handles Me.ADXBeforeFormShow
        On Error GoTo L0

        Dim objFolder As Object = Nothing

        ' The pane is shown only for folders that IsValidFolder accepts, and it starts with reset
        ' controls. For other folders it is hidden.
        If IsNothing(Me.FolderObj) = False Then
            On Error Resume Next
            objFolder = Me.FolderObj
            If IsValidFolder(objFolder) Then
                Me.Visible = True
                ResetControls(True)
            Else
                Me.Visible = False
            End If
            Err.Clear()
        End If
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm_ADXBeforeFormShow", "")
    End Sub

    Private Sub adxTaskPreviewFormSP_ADXSelectionChange() Handles Me.ADXSelectionChange
        On Error GoTo L1

        ' The previous task's COM reference is released before the field is dropped, so the form
        ' does not keep that item alive.
        ReleaseCOM(objPreviewedItem)
        objPreviewedItem = Nothing


        If IsNothing(Me.OutlookAppObj.ActiveExplorer) = False Then

            Dim objSelection As Outlook.Selection = Nothing
            ' Reading the selection may raise an error. When that happens objSelection stays
            ' Nothing and the pane falls through to ResetControls(True).
            On Error Resume Next
            objSelection = Me.OutlookAppObj.ActiveExplorer.Selection
            Err.Clear()

            On Error GoTo L1

            If (objSelection Is Nothing) = False Then
                If objSelection.Count > 0 Then
                    ' Only a single selected task is loaded. Several selected items reset the pane
                    ' and point the user to group tagging, and an empty selection resets it. A
                    ' single item that is not a task leaves objPreviewedItem Nothing, so the check
                    ' after this block resets the pane.
                    If objSelection.Count = 1 Then
                        If (objSelection.Item(1) Is Nothing) = False Then
                            If objSelection.Item(1).Class = Outlook.OlObjectClass.olTask Then
                                On Error Resume Next
                                objPreviewedItem = objSelection.Item(1)
                                Err.Clear()
                            End If
                        End If
                    Else
                        ResetControls()
                        ' This label is set after ResetControls because ResetControls writes "No
                        ' Task Selected!" into the same label.
                        Me.lblTimeSheetID.Text = "Use 'Group Tagging' button"
                    End If
                Else
                    ResetControls(True)
                End If
            Else
                ResetControls(True)
            End If


            objSelection = Nothing
            ' With the colon both statements sit inside the single-line If, so the routine exits
            ' only when no task was picked.
            If IsNothing(objPreviewedItem) Then ResetControls(True) : Exit Sub

            Me.tlpTimeSheet.Enabled = True

            On Error Resume Next
            ' Reselecting the task already shown exits here without rebuilding the controls. After
            ' a reset EntryID is empty, so the same task loads again.
            If EntryID <> "" Then
                If objPreviewedItem.EntryID = EntryID Then Exit Sub
            End If
            EntryID = objPreviewedItem.EntryID
            Err.Clear()

            ' Reading UserProperties can fail on an Exchange synchronisation conflict. That case
            ' leaves the pane reset and shows the help article, and it stops before LoadFields.
            ' Any other error here is cleared by Resume Next and loading continues.
            If objPreviewedItem IsNot Nothing Then
                objFields = objPreviewedItem.UserProperties
                If Err.Number <> 0 Then
                    If IsExchangeConflict(Err.Description) Then
                        ResetControls()
                        ShowErrorPeldeNorKBSite("https://www.peldenor.example/kb/how-to-fix-the-error-one-or-more-items-in-the-folder-you-synchronized-do-not-match/", Err, Erl, "adxTaskPreviewForm.LoadDataToForm")
                        Err.Clear()
                        Exit Sub
                    End If
                End If
            End If

            LoadFields()
        End If

        Exit Sub
L1: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm_ADXSelectionChange", "")
    End Sub
    ''' <summary>
    ''' Returns the pane to its empty state. It clears the combos, the time fields, the warning and
    ''' the grid values, restores the default button captions and disables the layout panel. It also
    ''' empties EntryID so the next selection is not mistaken for the current item.
    ''' </summary>
    Private Sub ResetControls(Optional ByVal blnUnloadPostItem As Boolean = True)
        On Error Resume Next

        setImageLogo()

        EntryID = ""

        cboActivity.Items.Clear()
        cboActivity.Text = ""

        cboProject.Items.Clear()
        cboProject.Text = ""


        txtHours.Text = ""
        cboMinutes.Text = ""
        Me.lblWarning.Text = ""

        'removing the custom fields
        fps.ActiveSheet.ClearRange(0, 1, fps.ActiveSheet.RowCount, 1, True)

        cbPublish.Text = "Publish"
        cbWithdraw.Text = "Withdraw"
        cbUnlink.Text = "Unlink"

        Me.lblTimeSheetID.Text = "No Task Selected!"

        tlpTimeSheet.Enabled = False

        Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes a single grid row back to the item. Column 0 holds the property name and column 1 the
    ''' value, and the cell type of column 1 decides how the text is converted and which VariantType
    ''' is passed. Rows whose name is blank are skipped.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(ByVal row As Integer)
        On Error GoTo L0
        Dim strCustomField As String = ""
        Dim strValue As String = ""
        Dim dblValue As Double
        Dim datValue As New Date
        Dim blnValue As Boolean
        With fps.ActiveSheet
            strCustomField = .GetText(row, 0)

            If Trim(strCustomField) <> "" Then
                If TypeOf (.Cells(row, 1).CellType) Is FarPoint.Win.Spread.CellType.CurrencyCellType Then
                    On Error Resume Next
                    ' The text is converted implicitly to Double, so "12.50" becomes 12.5. Text
                    ' that fails to convert is caught by Resume Next and written as 0.
                    dblValue = .GetText(row, 1)
                    If Err.Number <> 0 Then dblValue = 0
                    Err.Clear()
                    On Error GoTo L0
                    subSetUserDefinedFieldValue(objFields, strCustomField, dblValue, Microsoft.VisualBasic.VariantType.Currency, False, False)

                ElseIf TypeOf (.Cells(row, 1).CellType) Is FarPoint.Win.Spread.CellType.DateTimeCellType Then
                    strValue = Trim(.GetText(row, 1))
                    ' A blank date cell writes nothing, so the property keeps its earlier value
                    ' instead of being cleared.
                    If strValue <> "" Then
                        datValue = fNZ(.GetText(row, 1), Microsoft.VisualBasic.VariantType.Date, False)
                        subSetUserDefinedFieldValue(objFields, strCustomField, datValue, Microsoft.VisualBasic.VariantType.Date, False, False)
                    End If
                ElseIf TypeOf (.Cells(row, 1).CellType) Is FarPoint.Win.Spread.CellType.CheckBoxCellType Then
                    On Error Resume Next
                    ' Text such as "True" or "False" converts directly. A failed conversion is
                    ' treated as False.
                    blnValue = .GetText(row, 1)
                    If Err.Number <> 0 Then blnValue = False
                    subSetUserDefinedFieldValue(objFields, strCustomField, blnValue, Microsoft.VisualBasic.VariantType.Boolean, False, False)

                ElseIf TypeOf (.Cells(row, 1).CellType) Is FarPoint.Win.Spread.CellType.NumberCellType Then
                    strValue = .GetText(row, 1)
                    ' Numbers are passed as text with a Long type, and a blank cell leaves the
                    ' property unchanged.
                    If strValue <> "" Then
                        'long for usage when exceeding 32,767
                        subSetUserDefinedFieldValue(objFields, strCustomField, strValue, Microsoft.VisualBasic.VariantType.Long, False, False)
                    End If
                Else
                    strValue = Trim(.GetText(row, 1))
                    subSetUserDefinedFieldValue(objFields, strCustomField, strValue, Microsoft.VisualBasic.VariantType.String, False, False)

                End If
            End If
        End With
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.UpdateCustomFieldValueToOutlookItem", "")
    End Sub
    ''' <summary>
    ''' Builds the grid rows: custom lists first, then custom fields, in dictionary order. Only
    ''' entries mapped for tasks are included, found by the keys "CL_" or "CF_" plus the name in
    ''' MappingTasks. Values come from the item, or from DefaultValuesCustomFields when
    ''' blnNewEmptyTimeSheet is set. At the end the row count is trimmed to the rows written, and
    ''' the grid is hidden when there are none.
    ''' </summary>
    Private Sub setupCustomFields()
        On Error GoTo L0

        Dim blnCustomFieldsNotNeeded As Boolean = True
        Dim strValue As String = ""
        Dim dteDateValue As Date
        Dim lngRowCount As Long = 0


        ' The grid is needed when at least one custom field or custom list is defined at all.
        ' Mapping is checked per entry further down.
        If objMySettings.objCustomFields.dicList.Count > 0 Or _
            objMySettings.objCustomLists.DicList.Count > 0 Then
            blnCustomFieldsNotNeeded = False
        End If

        Dim strCustomFieldsTitle As String = Trim(objMySettings.CustomFieldsTitle)
        ' A blank configured title falls back to "Additional Fields".
        If strCustomFieldsTitle = "" Then strCustomFieldsTitle = "Additional Fields"
        Me.lblCustomFields.Text = strCustomFieldsTitle
        If blnCustomFieldsNotNeeded Then
            Me.lblCustomFields.Visible = False
            fps.Visible = False
        Else
            Me.lblCustomFields.Visible = True
            fps.Visible = True
            With fps.ActiveSheet
                .GrayAreaBackColor = Color.Transparent
                .LockBackColor = SystemColors.ButtonFace

                .ColumnCount = 2
                .RowHeaderVisible = False
                .ColumnHeaderVisible = False
                ' 500 rows are allocated while the rows are written, and the count is cut back to
                ' NonEmptyRowCount once they are all filled.
                .RowCount = 500

                .RowHeader.Visible = False
                .ColumnHeader.Visible = False

                .Columns(0).BackColor = Color.Transparent
                fps.BorderStyle = BorderStyle.None
                fps.HorizontalScrollBarPolicy = 0
                fps.VerticalScrollBarPolicy = 0

                '------------CustomLists------------------
                For Each objCustomList As cCustomList In objMySettings.objCustomLists.DicList.Values
                    If objMySettings.MappingTasks.dicList.ContainsKey("CL_" & objCustomList.Name) Then
                        .SetText(lngRowCount, 0, objCustomList.Name)
                        ' Mandatory names are shown in red, the same way LoadFields marks
                        ' mandatory project and activity labels.
                        If objCustomList.Mandatory Then
                            .Cells(lngRowCount, 0).ForeColor = Color.Red
                        End If

                        .Cells(lngRowCount, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

                        ' Each list row gets its own combo cell type. Its drop-down is a ListBox
                        ' filled from the list's values, so rows with different lists offer
                        ' different choices.
                        Dim myComboBox As New FarPoint.Win.Spread.CellType.ComboBoxCellType()
                        .Cells(lngRowCount, 1).CellType = myComboBox

                        Dim lb As New ListBox()

                        objCustomList.objValues.ToListBox(lb)
                        lb.BackColor = Color.Beige
                        lb.BorderStyle = BorderStyle.Fixed3D
                        lb.ForeColor = Color.Red
                        lb.ItemHeight = 30
                        myComboBox.ListControl = lb

                        If blnNewEmptyTimeSheet = False Then
                            strValue = GetFieldValueFromItem(Me.objPreviewedItem, objCustomList.Name, Microsoft.VisualBasic.VariantType.String, False)
                        Else
                            If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomList.Name) Then
                                strValue = objMySettings.DefaultValuesCustomFields.GetValue(objCustomList.Name, Microsoft.VisualBasic.VariantType.String)
                            End If
                        End If
                        .SetText(lngRowCount, 1, strValue)
                        lngRowCount += 1
                    End If
                Next

                '--------CustomFields---------------------
                For Each objCustomField As cCustomField In objMySettings.objCustomFields.dicList.Values
                    If objMySettings.MappingTasks.dicList.ContainsKey("CF_" & objCustomField.Name) Then
                        .SetText(lngRowCount, 0, objCustomField.Name)
                        If objCustomField.Mandatory Then
                            .Cells(lngRowCount, 0).ForeColor = Color.Red
                        End If

                        .Cells(lngRowCount, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

                        ' The cell type comes from the field's type string and is held as Object.
                        ' The adjustments below depend on a "Note" field returning a
                        ' RichTextCellType and a "Numeric" field returning a type with
                        ' DecimalPlaces, which is set late-bound.
                        Dim objCellType As Object = mCustomFields.GetCellTypeFromCustomField(objCustomField.Type)
                        .Cells(lngRowCount, 1).CellType = objCellType

                        If objCustomField.Type = "Note" Then
                            Dim objRichTextCellType As FarPoint.Win.Spread.CellType.RichTextCellType = objCellType
                            ' Note rows are 100 pixels high, multiline with a vertical scrollbar,
                            ' and hold up to 32000 characters.
                            .SetRowHeight(lngRowCount, 100)
                            objRichTextCellType.MaxLength = 32000
                            objRichTextCellType.Multiline = True
                            objRichTextCellType.ScrollBars = RichTextBoxScrollBars.Vertical
                            objRichTextCellType.ShowSubEditor()
                        ElseIf objCustomField.Type = "Currency" Or objCustomField.Type = "Numeric" Then
                            .Cells(lngRowCount, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                            If objCustomField.Type = "Numeric" Then
                                ' DecimalPlaces 0 keeps Numeric fields to whole numbers, while
                                ' Currency keeps the cell type's default.
                                objCellType.DecimalPlaces = 0
                            End If
                        End If

                        If blnNewEmptyTimeSheet = False Then
                            ' The date is first read as text to detect an unset property, and only
                            ' a non-empty value is read again as Date. An empty property therefore
                            ' leaves the cell blank instead of showing a converted empty value.
                            If objCustomField.Type = "Date/Time" Then
                                strValue = GetFieldValueFromItem(Me.objPreviewedItem, objCustomField.Name, Microsoft.VisualBasic.VariantType.String, False)
                                If strValue Is Nothing = False Then
                                    If strValue <> "" Then
                                        'OlUserPropertyType.olDateTime
                                        dteDateValue = GetFieldValueFromItem(Me.objPreviewedItem, objCustomField.Name, Microsoft.VisualBasic.VariantType.Date, False)
                                        .SetText(lngRowCount, 1, dteDateValue)
                                    End If
                                End If
                            ElseIf objCustomField.Type = "Numeric" Then
                                ' A stored value that is not numeric leaves the cell blank.
                                strValue = Trim(GetFieldValueFromItem(Me.objPreviewedItem, objCustomField.Name, Microsoft.VisualBasic.VariantType.String, False))
                                If IsNumeric(strValue) Then
                                    .SetText(lngRowCount, 1, strValue)
                                End If
                            ElseIf objCustomField.Type = "Yes/No" Then
                                'OlUserPropertyType.olYesNo
                                strValue = GetFieldValueFromItem(Me.objPreviewedItem, objCustomField.Name, Microsoft.VisualBasic.VariantType.Boolean, False)
                                If strValue = "" Then
                                    If IsNumeric(strValue) Then
                                        .SetText(lngRowCount, 1, CInt(strValue))
                                    Else
                                        .SetText(lngRowCount, 1, strValue)
                                    End If
                                Else
                                    .SetText(lngRowCount, 1, strValue)
                                End If
                            Else
                                ' Every other field type is shown as its stored text.
                                strValue = GetFieldValueFromItem(Me.objPreviewedItem, objCustomField.Name, Microsoft.VisualBasic.VariantType.String, False)
                                .SetText(lngRowCount, 1, strValue)
                            End If
                        Else
                            ' A field with no configured default stays empty on a new timesheet.
                            If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomField.Name) Then
                                If objCustomField.Type = "Date/Time" Then
                                    strValue = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, Microsoft.VisualBasic.VariantType.String)
                                    If strValue Is Nothing = False Then
                                        If strValue <> "" Then
                                            dteDateValue = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, Microsoft.VisualBasic.VariantType.Date)
                                            .SetText(lngRowCount, 1, dteDateValue)
                                        End If
                                    End If
                                ElseIf objCustomField.Type = "Numeric" Then
                                    strValue = Trim(objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, Microsoft.VisualBasic.VariantType.String))
                                    If IsNumeric(strValue) Then
                                        .SetText(lngRowCount, 1, strValue)
                                    Else
                                        ' Unlike an existing item, which shows a blank cell, a
                                        ' non-numeric default for a Numeric field is shown as "0".
                                        .SetText(lngRowCount, 1, "0")
                                    End If
                                ElseIf objCustomField.Type = "Yes/No" Then
                                    'OlUserPropertyType.olYesNo
                                    strValue = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, Microsoft.VisualBasic.VariantType.String)
                                    If strValue = "" Then
                                        If IsNumeric(strValue) Then
                                            .SetText(lngRowCount, 1, CInt(strValue))
                                        Else
                                            .SetText(lngRowCount, 1, strValue)
                                        End If
                                    Else
                                        .SetText(lngRowCount, 1, strValue)
                                    End If
                                Else
                                    strValue = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, Microsoft.VisualBasic.VariantType.String)
                                    If objCustomField.Type = "Note" Then
                                        .Cells(lngRowCount, 1).Text = strValue
                                    Else
                                        .SetText(lngRowCount, 1, strValue)
                                    End If
                                End If
                            End If
                        End If
                        lngRowCount += 1
                    End If
                Next

                ' Trims the sheet to the rows written. For example, two mapped lists plus one
                ' mapped field leave RowCount at 3. When nothing was mapped the count is 0 and the
                ' grid and its title are hidden.
                .RowCount = .NonEmptyRowCount
                SizeFPS()
                If .RowCount > 0 Then
                    ' Locks column 0 over every row without changing its colour, so only the
                    ' values in column 1 can be edited. The arguments are in LockCells order: col,
                    ' col2, row, row2.
                    Call LockCells(0, 0, 0, .RowCount - 1, True, False)
                Else
                    Me.lblCustomFields.Visible = False
                    fps.Visible = False
                End If

            End With
        End If
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.setupCustomFields", "")
    End Sub
    ''' <summary>
    ''' Column 0 is fixed at 150 pixels and column 1 takes the remaining width less 5. For example,
    ''' a 400-pixel grid gives a 245-pixel value column.
    ''' </summary>
    Sub SizeFPS()
        On Error Resume Next
        With fps.ActiveSheet
            .Columns(0).Width = 150
            .Columns(1).Width = fps.Width - 150 - 5
        End With
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The signature takes columns before rows, but Cells is indexed row first, so the range passed
    ''' is from (Row, Col) to (row2, col2). blnBgColor also paints the range AliceBlue.
    ''' </summary>
    Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean, Optional ByVal blnBgColor As Boolean = True)
        On Error GoTo L0
        fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
        If blnBgColor Then fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = Color.AliceBlue
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.LockCells", "")
    End Sub
    ''' <summary>
    ''' Rebuilds every control from the previewed task. blnJustLoaded is raised first, so the resets
    ''' and selections below do not write back through the change handlers. Default project and
    ''' activity are tagged before setupCustomFields reads blnNewEmptyTimeSheet. Publish state
    ''' decides captions and enabled buttons, the combos are filled, and LoadHours runs last for the
    ''' time fields.
    ''' </summary>
    Sub LoadFields()
        On Error GoTo L0
        Dim strTimeSheetID As String = ""
        Dim strProjectValue As String = ""
        Dim strActivityValue As String = ""
        blnJustLoaded = True

        tlpTimeSheet.Enabled = True

        ' With auto-complete set to No the combos become DropDownList, so typed free text is
        ' impossible. Otherwise typed text is still checked against the list by the Leave
        ' handlers.
        If objMySettings.AllowAutoComplete = AutoCompleteOptions.No Then
            cboProject.DropDownStyle = ComboBoxStyle.DropDownList
            cboActivity.DropDownStyle = ComboBoxStyle.DropDownList
        Else
            cboProject.DropDownStyle = ComboBoxStyle.DropDown
            cboActivity.DropDownStyle = ComboBoxStyle.DropDown
        End If

        fps.Visible = True
        cboActivity.Text = ""
        cboActivity.Items.Clear()
        cboProject.Text = ""
        cboProject.Items.Clear()
        txtHours.Text = ""
        cboMinutes.Text = ""

        fps.ActiveSheet.ClearRange(0, 1, fps.ActiveSheet.RowCount, 1, True)

        blnReported = False

        lblProject.Text = objMySettings.ProjectTitle
        lblActivity.Text = objMySettings.ActivityTitle

        With cboMinutes
            .Items.Clear()
            Dim i As Integer
            ' Minutes are offered from 0 to 59. Selecting index 0 happens while blnJustLoaded is
            ' set, so cboMinutes_SelectedIndexChanged does not recalculate.
            For i = 0 To 59
                .Items.Add(i)
            Next
            .SelectedIndex = 0
        End With
        If objMySettings.ProjectMandatory Then lblProject.ForeColor = Color.Red
        If objMySettings.TaskMandatory Then lblActivity.ForeColor = Color.Red

        ' Without a previewed task the controls stay cleared and nothing is read from the item.
        If objPreviewedItem Is Nothing Then Exit Sub

        Me.lblPublished.Text = GetPublishedInfo(objPreviewedItem)

        strProjectValue = Trim(fNZ(GetFieldValueFromItem(Me.objPreviewedItem, "ProjectValue", Microsoft.VisualBasic.VariantType.String, False), Microsoft.VisualBasic.VariantType.Char, False))
        strActivityValue = fNZ(GetFieldValueFromItem(Me.objPreviewedItem, "ActivityValue", Microsoft.VisualBasic.VariantType.String, False), Microsoft.VisualBasic.VariantType.Char, False)
        'default values
        blnNewEmptyTimeSheet = False
        ' A just-created task with no project and no activity is treated as a new empty timesheet.
        ' The default project and activity are written to the item at once, and setupCustomFields
        ' will use the default custom values.
        If mDataStructure.IsJustCreated(objPreviewedItem) And _
            strProjectValue = "" And _
            strActivityValue = "" Then
            blnNewEmptyTimeSheet = True
            strProjectValue = GetDefaultProjectValue()
            strActivityValue = GetDefaultActivityValue()

            TagProjectToItem(objPreviewedItem, "ProjectValue", strProjectValue, True)
            TagProjectToItem(objPreviewedItem, "ActivityValue", strActivityValue, True)
        End If

        setupCustomFields()

        strTimeSheetID = Trim(fNZ(GetFieldValueFromItem(Me.objPreviewedItem, "ReportedID", Microsoft.VisualBasic.VariantType.String, False), Microsoft.VisualBasic.VariantType.Char, False))

        ' A non-empty ReportedID means the item is published, and the id is put into the captions:
        ' ReportedID "1234" gives "Update #1234", "Withdraw #1234", "Unlink #1234" and "Open
        ' #1234". Update depends on AllowUpdateToReportedData, while Withdraw and Unlink depend on
        ' AllowWithdrawalOfReportedData.
        If strTimeSheetID <> "" Then
            blnReported = True
            Me.lblTimeSheetID.Text = "TimeSheet #" & strTimeSheetID
            Me.cbPublish.Text = "Update #" & strTimeSheetID

            If objMySettings.AllowUpdateToReportedData Then
                Me.cbPublish.Enabled = True
            Else
                Me.cbPublish.Enabled = False
            End If
            Me.cbWithdraw.Text = "Withdraw #" & strTimeSheetID
            Me.cbUnlink.Text = "Unlink #" & strTimeSheetID

            If objMySettings.AllowWithdrawalOfReportedData Then
                Me.cbWithdraw.Enabled = True
                Me.cbUnlink.Enabled = True
            Else
                Me.cbWithdraw.Enabled = False
                Me.cbUnlink.Enabled = False
            End If

            Me.cbOpen.Enabled = True
            Me.cbOpen.Text = "Open #" & strTimeSheetID
        Else
            ' An unpublished item can only be published. Withdraw, Unlink and Open stay disabled.
            Me.lblTimeSheetID.Text = "Not Published Yet!"
            Me.cbPublish.Text = "Publish"
            Me.cbPublish.Enabled = True
            Me.cbWithdraw.Text = "Withdraw"
            Me.cbUnlink.Text = "Unlink"
            Me.cbWithdraw.Enabled = False
            Me.cbUnlink.Enabled = False
            Me.cbOpen.Enabled = False
            Me.cbOpen.Text = "Open"
        End If

        objMySettings.Projects.PopulateComboList(cboProject, strProjectValue, True)

        Dim objSingleList As cSingleList
        ' The activity list depends on the project. AllTasksProjects maps a project value to its
        ' activity list. When the lookup yields Nothing, the stored activity is shown as plain
        ' text. When the project is not a key, the activity combo stays empty.
        If strProjectValue <> "" Then
            If objMySettings.AllTasksProjects.ContainsKey(strProjectValue) Then
                On Error Resume Next
                objSingleList = objMySettings.AllTasksProjects.Item(strProjectValue)
                Err.Clear()
                If objSingleList IsNot Nothing Then
                    objSingleList.PopulateComboList(cboActivity, strActivityValue, True)
                Else
                    cboActivity.Text = strActivityValue
                End If
            End If
        End If
        objSingleList = Nothing

        On Error GoTo L0
        ' Published items are read-only when DontAllowChangesToReportedItem is set. LoadHours
        ' applies the same rule to the time fields.
        If blnReported = True And objMySettings.DontAllowChangesToReportedItem Then
            cboProject.Enabled = False
            cboActivity.Enabled = False
            fps.Enabled = False
        Else
            cboProject.Enabled = True
            cboActivity.Enabled = True
            fps.Enabled = True
        End If

        LoadHours()


        panelBillableHours.Visible = True
        ' The billable time panel is hidden only when both CostBillableOrDuration and
        ' HideBillableHoursInForm are set.
        If objMySettings.CostBillableOrDuration Then
            If objMySettings.HideBillableHoursInForm Then
                panelBillableHours.Visible = False
            End If
        End If
        setImageLogo()
        ' Cleared last, so edits made from now on are written back by the handlers.
        blnJustLoaded = False
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.LoadFields", "")
    End Sub
    Private Sub setImageLogo()
        On Error GoTo L0
        'sets a pic if it's clean
        If picELREVAN.ImageLocation = "" Then
            Dim strUserTemplatesFolder As String = ""
            strUserTemplatesFolder = Trim(objMySettings.strLogoPath)
            If strUserTemplatesFolder <> "" Then
                Me.picELREVAN.ImageLocation = strUserTemplatesFolder
                Me.picELREVAN.Visible = False
                Me.picELREVAN.Visible = True
            End If
        End If
        Exit Sub
L0: blnJustLoaded = False
        subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.setImageLogo", "")
    End Sub
    ''' <summary>
    ''' BillableHours is stored as total minutes, as CalculateHours writes it (1 h 30 min is 90),
    ''' and it is split here into the hour box and the minute combo. An unpublished item with no
    ''' time gets GetDefaultBillableHours instead. Published items stay locked when
    ''' DontAllowChangesToReportedItem is set.
    ''' </summary>
    Sub LoadHours()
        On Error GoTo L0
        Dim strReportedID As String
        Dim lngHours As Long

        blnReported = False

        On Error Resume Next
        ' A missing or unreadable property is skipped by Resume Next and leaves lngHours at 0.
        lngHours = GetFieldValueFromItem(Me.objPreviewedItem, "BillableHours", Microsoft.VisualBasic.VariantType.Long, False)
        Err.Clear()
        On Error GoTo L0
        If lngHours <> 0 Then
            txtHours.Text = GetHourPartFromHoursMinutes(lngHours)
            cboMinutes.Text = GetMinutesPartFromHoursMinutes(lngHours)
        End If
        strReportedID = Trim(GetFieldValueFromItem(Me.objPreviewedItem, "ReportedID", Microsoft.VisualBasic.VariantType.String, False))
        If strReportedID <> "" Then
            blnReported = True
        Else
            ' The default time is used only when the item is unpublished and has no stored time. A
            ' published item with 0 keeps blank time fields.
            If lngHours = 0 Then
                On Error Resume Next
                lngHours = GetDefaultBillableHours(objPreviewedItem)
                txtHours.Text = GetHourPartFromHoursMinutes(lngHours)
                cboMinutes.Text = GetMinutesPartFromHoursMinutes(lngHours)
            End If
        End If

        If blnReported = True And objMySettings.DontAllowChangesToReportedItem Then
            txtHours.Enabled = False
            cboMinutes.Enabled = False
        Else
            txtHours.Enabled = True
            cboMinutes.Enabled = True
        End If

        Err.Clear()
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.LoadHours", "")
    End Sub


    ''' <summary>
    ''' Resizing keeps the grid's value column filling the width.
    ''' </summary>
    Private Sub adxTimeSheetForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        On Error Resume Next
        SizeFPS()
    End Sub

    Private Sub txtHours_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHours.KeyPress
        ' The hours box and the minutes combo use the same filter, so a leading minus can be typed
        ' into either.
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub
    Private Sub cboMinutes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMinutes.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' On leaving the project combo, the trimmed text is compared with the stored ProjectValue. A
    ''' changed value is written only when it matches a list entry exactly. Otherwise the text is
    ''' cleared, which rejects free text typed in DropDown mode.
    ''' </summary>
    Private Sub cboProject_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Leave
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub

        If objPreviewedItem Is Nothing Then Exit Sub
        If Trim(cboProject.Text) <> Trim(funcGetUserDefinedFieldValue(objFields, "ProjectValue", Microsoft.VisualBasic.VariantType.String, "")) Then
            If cboProject.Items.Contains(cboProject.Text) Then
                TagProjectToItem(objPreviewedItem, "ProjectValue", cboProject.Text, True)
            Else
                cboProject.Text = ""
            End If
        End If
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboProject_Leave", "")
    End Sub

    ''' <summary>
    ''' A picked project is written at once, and the activity list is rebuilt for it, keeping the
    ''' previous activity text as the preferred entry. An empty project leaves the activity list
    ''' empty.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.SelectedIndexChanged
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub
        If objPreviewedItem Is Nothing Then Exit Sub

        TagProjectToItem(objPreviewedItem, "ProjectValue", cboProject.Text, True)

        Dim strProjectValue As String
        Dim strActivityValue As String
        strActivityValue = cboActivity.Text
        cboActivity.Items.Clear()
        strProjectValue = cboProject.Text
        If strProjectValue = "" Then Exit Sub
        Dim objSingleList As cSingleList
        If objMySettings.AllTasksProjects.ContainsKey(strProjectValue) Then
            On Error Resume Next
            objSingleList = objMySettings.AllTasksProjects.Item(strProjectValue)
            Err.Clear()
            If (objSingleList Is Nothing) = False Then
                objSingleList.PopulateComboList(cboActivity, strActivityValue, True)
            End If
        End If
        objSingleList = Nothing
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboProject.Click", "")
    End Sub

    Private Sub cboActivity_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActivity.Leave
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub
        If objPreviewedItem Is Nothing Then Exit Sub

        ' Follows the same rule as the project: a changed activity is written only when it matches
        ' a list entry, and otherwise the text is cleared. Any earlier warning is removed first.
        If Trim(cboActivity.Text) <> Trim(funcGetUserDefinedFieldValue(objFields, "ActivityValue", Microsoft.VisualBasic.VariantType.String, "")) Then
            lblWarning.Text = ""
            If cboActivity.Items.Contains(cboActivity.Text) Then
                TagProjectToItem(objPreviewedItem, "ActivityValue", cboActivity.Text, True)
            Else
                cboActivity.Text = ""
            End If
        End If
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboActivity_Leave", "")
    End Sub

    Private Sub cboActivity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActivity.SelectedIndexChanged
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub
        If objPreviewedItem Is Nothing Then Exit Sub
        ' A picked activity is written straight to the item without the list check, since it came
        ' from the list.
        lblWarning.Text = ""
        TagProjectToItem(objPreviewedItem, "ActivityValue", cboActivity.Text, True)
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboActivity_SelectedIndexChanged", "")
    End Sub

    Private Sub txtHours_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHours.Leave
        On Error GoTo L0
        ' Leaving the hours box commits the combined hours and minutes to the item.
        CalculateHours()
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.txtHours_Leave", "")
    End Sub
    ''' <summary>
    ''' Combines the two controls into total minutes. For example, hours "2" and minutes "15" give 2
    ''' × 60 + 15 = 135, and "-1" with 30 gives -30. The item is tagged and saved only when the
    ''' total differs from the stored BillableHours, so unchanged time causes no save. Text that
    ''' fails to convert is skipped by Resume Next and leaves that part at 0.
    ''' </summary>
    Private Sub CalculateHours()
        If objPreviewedItem Is Nothing Then Exit Sub
        Dim lngHours As Long
        Dim lngMinutes As Long
        Dim lngTimeEntered As Long
        On Error Resume Next
        If Trim(txtHours.Text) = "" Then
            lngHours = 0
        Else
            lngHours = Trim(txtHours.Text)
        End If
        If Trim(cboMinutes.Text) <> "" Then
            lngMinutes = CInt(Trim(cboMinutes.Text))
        Else
            lngMinutes = 0
        End If
        lngTimeEntered = lngHours * 60 + lngMinutes
        Dim lngBillableHours As Long
        lngBillableHours = fNZ(funcGetUserDefinedFieldValue(objFields, "BillableHours", Microsoft.VisualBasic.VariantType.Long, ""), Microsoft.VisualBasic.VariantType.Long, False)
        If lngBillableHours <> lngTimeEntered Then
            TagProjectToItem(objPreviewedItem, "BillableHours", lngTimeEntered, False)
            objPreviewedItem.Save()
        End If
        lblWarning.Text = ""
        Exit Sub
    End Sub

    Private Sub cboMinutes_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMinutes.Leave
        On Error GoTo L0

        If objPreviewedItem Is Nothing Then Exit Sub
        If blnJustLoaded Then Exit Sub

        ' Minutes above 59 are reset to "0" with a warning and not written. For example, typing 75
        ' stores nothing. Blank minutes count as 0 and are committed.
        If IsNumeric(cboMinutes.Text) Then
            If CInt(cboMinutes.Text) > 59 Then
                cboMinutes.Text = "0"
                lblWarning.Text = "Minutes should be from 0 to 59"
                Exit Sub
            End If
            CalculateHours()
        ElseIf Trim(cboMinutes.Text) = "" Then
            CalculateHours()
        End If

        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboMinutes_Leave", "")
    End Sub

    ''' <summary>
    ''' Applies the same 0–59 rule when the minutes text changes through selection.
    ''' </summary>
    Private Sub cboMinutes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMinutes.SelectedIndexChanged
        On Error GoTo L0

        If objPreviewedItem Is Nothing Then Exit Sub
        If blnJustLoaded Then Exit Sub

        If IsNumeric(cboMinutes.Text) Then
            If CInt(cboMinutes.Text) > 59 Then
                cboMinutes.Text = "0"
                lblWarning.Text = "Minutes should be from 0 to 59"
                Exit Sub
            End If
            CalculateHours()
        ElseIf Trim(cboMinutes.Text) = "" Then
            CalculateHours()
        End If

        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboMinutes_Leave", "")
    End Sub
    ''' <summary>
    ''' Only the edited row is written, then the item is saved. The handler is skipped while
    ''' LoadFields fills the grid.
    ''' </summary>
    Private Sub fps_Change(sender As Object, e As FarPoint.Win.Spread.ChangeEventArgs) Handles fps.Change
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub
        If objPreviewedItem Is Nothing Then Exit Sub
        If fps.ActiveSheet.RowCount > 0 Then
            UpdateCustomFieldValueToOutlookItem(e.Row)
            objPreviewedItem.Save()
        End If
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.fps_Change", "")
    End Sub
    Private Sub cbSave_Click(sender As Object, e As EventArgs) Handles cbSave.Click
        On Error GoTo L0
        If objPreviewedItem Is Nothing = False Then
            ' Saves the item as it stands. Project, activity, time and grid edits were already
            ' written by their handlers.
            objPreviewedItem.Save()
            lblWarning.Text = "Saved!"
        End If
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cbSave_Click", "")
    End Sub

    Private Sub cbPublish_Click(sender As Object, e As EventArgs) Handles cbPublish.Click
        ' No reload happens here. The captions change only if ReportedID changes on the item,
        ' through objPreviewedItem_CustomPropertyChange.
        ReportItemsToDB(True, objPreviewedItem)
    End Sub

    Private Sub cbWithdraw_Click(sender As Object, e As EventArgs) Handles cbWithdraw.Click
        WithdrawReportFromDB(True, False, objPreviewedItem)
    End Sub

    Private Sub cbUnlink_Click(sender As Object, e As EventArgs) Handles cbUnlink.Click
        On Error GoTo L0
        ' Clears the published tags and then reloads explicitly, so captions and buttons return to
        ' the unpublished state.
        subEmptyPublishedTagsFromOutlookItems(True, objPreviewedItem)
        LoadFields()
        Exit Sub
L0: subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cbUnlink_Click", "")
    End Sub

    Private Sub cbOpen_Click(sender As Object, e As EventArgs) Handles cbOpen.Click
        OpenTimeSheetInWebBrowser(True, objPreviewedItem)
    End Sub

    Private Sub cbDelete_Click(sender As Object, e As EventArgs) Handles cbDelete.Click
        ' Delete uses the withdraw routine with its second flag set to True, while Withdraw passes
        ' False.
        WithdrawReportFromDB(True, True, objPreviewedItem)
    End Sub


    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        ' The copy is made from the task shown in the pane, not from the explorer selection.
        CreateNewCopyItem(objPreviewedItem)
    End Sub
End Class
