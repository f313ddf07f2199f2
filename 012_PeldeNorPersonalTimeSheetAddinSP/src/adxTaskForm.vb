' Runs an Outlook task-inspector pane that edits time-sheet data kept as user properties on the
' open TaskItem: project, activity, billable minutes and a grid of configured custom fields. When
' an inspector opens, the new-inspector handler captures the task and its UserProperties.
' LoadFields then fills the combos and hours, and through setupCustomFields fills the grid, either
' from the item or, for an unsaved task, from configured defaults. Control events write edits back
' through the shared UserProperties collection, and blnJustLoaded stops that write-back while the
' form is being filled. The item's first Write event stores every value through
' TagValuesToFieldsSingleItem, and the inspector's Close event releases the COM references.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook

Imports Microsoft.Office
Imports Microsoft.Office.Interop.Outlook.OlObjectClass
Imports PeldeNor.PersonalTimeSheetCommonSP
Partial Public Class adxTaskForm
    ''' <summary>
    ''' True when the task has no EntryID yet, meaning Outlook has never stored it. It makes
    ''' LoadFields and setupCustomFields take default project, activity and custom-field values
    ''' instead of reading them from the item.
    ''' </summary>
    Private blnNewEmptyTimeSheet As Boolean = False
    ''' <summary>
    ''' Set from a non-blank ReportedID on the item by LoadFields and LoadHours. Together with
    ''' DontAllowChangesToReportedItem it disables editing and blocks the save in
    ''' subSaveTimeSheetForm.
    ''' </summary>
    Private blnReported As Boolean
    ''' <summary>
    ''' Declared WithEvents so that its Write and CustomPropertyChange handlers run. It is set by
    ''' the new-inspector handler and released and cleared in UnloadAllControls.
    ''' </summary>
    Private WithEvents ouiTimeSheetItem As TaskItem
    ''' <summary>
    ''' Kept only so that its Close event can trigger the release of the item references.
    ''' </summary>
    Private WithEvents ouiCurrInspector As Inspector
    ''' <summary>
    ''' UserProperties of the current task. The leave and selection handlers write single values
    ''' straight into it, without a full save.
    ''' </summary>
    Dim objFields As UserProperties
    ''' <summary>
    ''' Counts Write events for the life of the form. Only the first one runs the full save, so the
    ''' Save call made inside that save, which raises Write again, does not repeat it.
    ''' </summary>
    Dim iUnloadCount As Integer = 0
    Dim TimeSheetID As String
    Dim EntryID As String = ""
    Dim blnInspectorMode As Boolean = False
    ''' <summary>
    ''' Raised for the duration of LoadFields, and also cleared on its error path. Handlers that
    ''' fire while the controls are filled programmatically check it and exit, so loading never
    ''' writes back to the item.
    ''' </summary>
    Dim blnJustLoaded As Boolean = False
    ''' <summary>
    ''' Once True, TagValuesToFieldsSingleItem does nothing more for this form instance.
    ''' </summary>
    Dim blnSaved As Boolean

#Region "Inspector procedures"

    ''' <summary>
    ''' Cancel is checked so that a write already cancelled elsewhere does not store the pane's
    ''' values.
    ''' </summary>
    Private Sub ouiTimeSheetItem_Write(ByRef Cancel As Boolean) Handles ouiTimeSheetItem.Write
        On Error GoTo L0
        iUnloadCount = iUnloadCount + 1
        If iUnloadCount = 1 Then
            If Cancel = False Then
                subSaveTimeSheetForm()
            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.Item.Write", "")
    End Sub
    ''' <summary>
    ''' A change to ReportedID, for example after publishing or withdrawing, only enables the timer.
    ''' The reload then happens on the next tick, outside the property-change event itself.
    ''' </summary>
    Private Sub ouiTimeSheetItem_CustomPropertyChange(Name As String) Handles ouiTimeSheetItem.CustomPropertyChange
        On Error GoTo L0
        If Name = "ReportedID" Then
            Me.timerRefresh.Enabled = True
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.ouiTimeSheetItem_CustomPropertyChange", "")
    End Sub
    ''' <summary>
    ''' The inspector closing is the point where the pane drops its hold on the item.
    ''' </summary>
    Private Sub ouiCurrInspector_Close() Handles ouiCurrInspector.Close
        On Error GoTo L0

        UnloadAllControls()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "CaseForm.Inspector.Close", "")
    End Sub
    ''' <summary>
    ''' Resume Next lets every release step run even if an earlier one fails. The UserProperties
    ''' collection is released before the item it came from.
    ''' </summary>
    Private Sub UnloadAllControls()
        On Error Resume Next
        ReleaseCOM(objFields)
        objFields = Nothing
        ReleaseCOM(Me.ouiTimeSheetItem)
        Me.ouiTimeSheetItem = Nothing
        Err.Clear()

        ' The inspector is only dropped, not passed to ReleaseCOM like the item.
        ouiCurrInspector = Nothing
        Exit Sub
    End Sub

    Private Sub timerRefresh_Tick(sender As Object, e As EventArgs) Handles timerRefresh.Tick
        On Error GoTo L0
        ' The timer is used one-shot: it is disabled first, so each enable from the
        ' property-change handler causes exactly one reload.
        Me.timerRefresh.Enabled = False
        Me.LoadFields()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.timerRefresh_Tick", "")
    End Sub

    Private Sub subSaveTimeSheetForm()
        On Error GoTo L0
        ' blnReported reflects the last LoadFields or LoadHours, so a reported item is left
        ' untouched when the settings forbid changes.
        If blnReported And objMySettings.DontAllowChangesToReportedItem Then
            Exit Sub
        End If
        If Not ouiTimeSheetItem Is Nothing Then
            TagValuesToFieldsSingleItem()
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.subSaveTimeSheetForm", "")
    End Sub
#End Region
#Region "Form procedures"
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Once the pane is hidden, the current left/right layout is copied into the UI settings and
    ''' persisted. Nothing is stored if those settings were never created.
    ''' </summary>
    Private Sub adxTaskFormSP_ADXAfterFormHide(ByVal sender As System.Object, ByVal e As AddinExpress.OL.ADXOlForm.ADXAfterFormHideEventArgs) Handles MyBase.ADXAfterFormHide
        On Error GoTo L0
        If Not objUISettings Is Nothing Then
            With objUISettings
                .TaskForm_Layout = Me.AddinModule.getTaskFormLayOut
                .saveFormUIValues()
            End With
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.ADXAfterFormHide", "")
    End Sub

    ''' <summary>
    ''' The pane is shown only for folders that IsValidFolder accepts. When FolderObj is Nothing,
    ''' visibility is left as it was.
    ''' </summary>
    Private Sub adxTaskFormSP_ADXBeforeFormShow() Handles MyBase.ADXBeforeFormShow
        On Error GoTo L0
        Dim obj As Object = Nothing
        If Not IsNothing(Me.FolderObj) Then
            On Error Resume Next
            obj = Me.FolderObj
            If IsValidFolder(obj) Then
                Me.Visible = True
            Else
                Me.Visible = False
            End If
            Err.Clear()
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskFormSP_ADXBeforeFormShow", "")
    End Sub

    Private Sub adxTaskFormSP_ADXNewInspector(sender As Object, args As AddinExpress.OL.ADXOlForm.ADXNewInspectorEventArgs) Handles MyBase.ADXNewInspector
        On Error GoTo L4

        ' Without loaded settings the pane cannot be filled, so it is closed.
        If objMySettings Is Nothing Then
            Me.Close()
        End If

        If Not IsNothing(Me.InspectorObj) Then
            ' Only task items are taken up. Inspectors for other item classes leave
            ' ouiTimeSheetItem unchanged.
            If Me.InspectorObj.CurrentItem.Class = OlObjectClass.olTask Then
                blnInspectorMode = True
                On Error Resume Next
                ouiTimeSheetItem = CType(Me.InspectorObj.CurrentItem, TaskItem)

                'This is to check whether information store is about to close or not
                On Error Resume Next
                ' Reading LastModificationTime serves as a probe: if the information store is
                ' closing, the read fails, and the pane hides itself and releases the item before
                ' touching anything else.
                Dim LastModifyOn As DateTime = ouiTimeSheetItem.LastModificationTime
                If Err.Number <> 0 Then
                    Me.Visible = False
                    ReleaseCOM(Me.ouiTimeSheetItem)
                    Me.ouiTimeSheetItem = Nothing
                    Exit Sub
                End If

                ouiCurrInspector = CType(Me.InspectorObj, Inspector)
                Err.Clear()
            End If
        End If


        ' An empty EntryID, including one that could not be read, marks the task as new and
        ' unsaved.
        If Not ouiTimeSheetItem Is Nothing Then
            On Error Resume Next
            EntryID = ouiTimeSheetItem.EntryID
            Err.Clear()
            On Error GoTo L4
            If EntryID = "" Then
                blnNewEmptyTimeSheet = True
            Else
                blnNewEmptyTimeSheet = False
            End If

            ' Reading UserProperties can fail with an Exchange synchronisation conflict. That case
            ' shows a help page through the shared error helper and leaves the form unloaded,
            ' while any other failure goes to the general handler.
            On Error Resume Next
            objFields = ouiTimeSheetItem.UserProperties
            If Err.Number Then
                If IsExchangeConflict(Err.Description) Then
                    ShowErrorPeldeNorKBSite("https://kb.example/how-to-fix-the-error-one-or-more-items-in-the-folder-you-synchronized-do-not-match/", Err, Erl, "TaskForm.LoadDataToForm")
                    Err.Clear()
                    Exit Sub
                Else
                    GoTo L4
                End If
            End If


            ' Runs only after objFields and blnNewEmptyTimeSheet are set, because LoadFields and
            ' setupCustomFields depend on both.
            LoadFields()


        End If
        Exit Sub
L4:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.Load", "")
    End Sub

#End Region

    ''' <summary>
    ''' Puts the controls back to a "no task" state and disables the main layout panel. ClearRange
    ''' empties column 1, the values, across all rows and leaves the field names in column 0.
    ''' </summary>
    Private Sub ResetControls()
        On Error Resume Next
        setImageLogo()
        ouiTimeSheetItem = Nothing
        EntryID = ""
        cboActivity.Items.Clear()
        cboActivity.Text = ""
        cboProject.Items.Clear()
        cboProject.Text = ""
        txtHours.Text = ""
        cboMinutes.Text = ""

        lblWarning.Text = ""
        Me.fps.ActiveSheet.ClearRange(0, 1, Me.fps.ActiveSheet.RowCount, 1, True)
        cbPublish.Text = "Publish"
        cbWithdraw.Text = "Withdraw"
        cbUnlink.Text = "Unlink"
        lblTimeSheetID.Text = "No Task Selected!"
        tlpTimeSheet.Enabled = False
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes every pane value to the item and saves it, at most once per form through blnSaved.
    ''' </summary>
    Private Sub TagValuesToFieldsSingleItem()
        On Error GoTo L0

        If Not blnSaved Then
            If objMySettings.DontAllowChangesToReportedItem Then
                Dim strReportingID As String
                ' ReportedID is read again from the item instead of trusting blnReported, so an
                ' item published since the last load is also protected.
                strReportingID = Trim(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ReportedID", VariantType.String, False))
                If strReportingID <> "" Then
                    Exit Sub
                End If
            End If

            TagProjectToItem(ouiTimeSheetItem, "ProjectValue", cboProject.Text, False)
            TagProjectToItem(ouiTimeSheetItem, "ActivityValue", cboActivity.Text, False)

            ' BillableHours actually holds total minutes. For example, hours "2" and minutes "15"
            ' give 2*60+15 = 135. If the hours text is not numeric, the Resume Next leaves
            ' lngHours at 0 and only the minutes count.
            Dim lngHours As Long
            On Error Resume Next
            lngHours = txtHours.Text
            Err.Clear()
            If Trim(cboMinutes.Text) = "" Then
                lngHours = lngHours * 60
            Else
                lngHours = lngHours * 60 + CInt(cboMinutes.Text)
            End If
            TagProjectToItem(ouiTimeSheetItem, "BillableHours", lngHours, False)
            Me.fps.ActiveSheet.SetActiveCell(Me.fps.ActiveSheet.NonEmptyRowCount + 1, 0)

            ' Every grid row is passed on. Rows whose name cell is blank are skipped inside
            ' UpdateCustomFieldValueToOutlookItem.
            If fps.ActiveSheet.RowCount > 0 Then
                With Me.fps.ActiveSheet
                    If .RowCount > 0 Then
                        For i As Integer = 0 To .RowCount - 1
                            UpdateCustomFieldValueToOutlookItem(i)
                        Next
                    End If


                End With
            End If

            ' Set before Save, so a Write event raised by this Save cannot start a second pass.
            blnSaved = True
            On Error Resume Next
            ouiTimeSheetItem.Save()
            ' A failed Save is reported to the user as a permission problem and names the item's
            ' subject.
            If Err.Number <> 0 Then
                PopupMessage("There seems to be permission issue in saving the item & '" & ouiTimeSheetItem.Subject & "'!" & vbNewLine & "Please review permission and try again!", "Personal TimeSheet Common Library")
            End If
        End If


        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.TagValuesToFieldsSingleItem", "")
    End Sub

    ''' <summary>
    ''' Stores one grid row as a user property. Column 0 holds the field name and column 1 the
    ''' value, and the cell type of column 1 decides the stored type. Currency that cannot be parsed
    ''' becomes 0, and an unreadable checkbox becomes False. Blank dates and blank numbers are not
    ''' written at all. Every other cell type, such as list combos or rich text, is stored as
    ''' trimmed text, even when empty.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(ByVal row As Integer)
        Dim Name As String = ""
        Dim strContent As String = ""
        Dim dbl As Double
        Dim dt As DateTime = Nothing
        Dim bln As Boolean

        On Error GoTo L0
        With Me.fps.ActiveSheet

            Name = .GetText(row, 0)

            If Trim(Name) <> "" Then
                If TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.CurrencyCellType Then
                    On Error Resume Next

                    dbl = .GetText(row, 1)
                    If Err.Number <> 0 Then
                        dbl = 0
                    End If

                    Err.Clear()
                    On Error GoTo L0
                    subSetUserDefinedFieldValue(objFields, Name, dbl, VariantType.Currency, False, False)
                    Exit Sub
                End If
                If TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.DateTimeCellType Then
                    strContent = Trim(.GetText(row, 1))
                    If strContent <> "" Then
                        dt = fNZ(.GetText(row, 1), VariantType.Date, False)
                        subSetUserDefinedFieldValue(objFields, Name, dt, VariantType.Date, False, False)
                    End If
                    Exit Sub
                End If
                If TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.CheckBoxCellType Then
                    On Error Resume Next
                    bln = .GetText(row, 1)
                    If Err.Number <> 0 Then
                        bln = False
                    End If
                    subSetUserDefinedFieldValue(objFields, Name, bln, VariantType.Boolean, False, False)
                    Exit Sub
                End If
                If TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.NumberCellType Then
                    strContent = .GetText(row, 1)

                    If strContent <> "" Then
                        subSetUserDefinedFieldValue(objFields, Name, strContent, VariantType.Long, False, False)
                    End If
                Else
                    strContent = Trim(.GetText(row, 1))
                    subSetUserDefinedFieldValue(objFields, Name, strContent, VariantType.String, False, False)
                End If


            End If
        End With

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.UpdateCustomFieldValueToOutlookItem", "")
    End Sub


    ''' <summary>
    ''' Builds the custom-field grid: mapped custom lists come first, then mapped custom fields. An
    ''' entry is mapped when MappingTasks holds its name with the prefix "CL_" or "CF_", and i
    ''' tracks the next free row. For example, 2 mapped lists and 3 mapped fields fill rows 0-1 and
    ''' 2-4, and the grid is then cut down to 5 rows.
    ''' </summary>
    Private Sub setupCustomFields()
        On Error GoTo L0
        Dim blnHideCustomFields As Boolean = True
        Dim strValue As String = ""
        ' The UI settings are re-created and re-read on every call.
        objUISettings = New cUISettings
        objUISettings.ReadFormUIValues()
        Dim dateDate As Date
        Dim i As Long = 0
        ' The grid stays hidden only when both the list and field dictionaries are empty. If
        ' entries exist but none is mapped, it is hidden later instead, once the row count ends at
        ' 0.
        If objMySettings.objCustomFields.dicList.Count > 0 Or objMySettings.objCustomLists.DicList.Count > 0 Then
            blnHideCustomFields = False
        End If

        Dim strCustomFieldsTitle As String
        strCustomFieldsTitle = Trim(objMySettings.CustomFieldsTitle)
        If strCustomFieldsTitle = "" Then
            strCustomFieldsTitle = "Additional Fields"
        End If
        Me.lblCustomFields.Text = strCustomFieldsTitle
        If blnHideCustomFields Then
            Me.lblCustomFields.Visible = False
            Me.fps.Visible = False
        Else
            Me.lblCustomFields.Visible = True
            Me.fps.Visible = True
            With Me.fps.ActiveSheet
                .GrayAreaBackColor = Color.Transparent
                .LockBackColor = SystemColors.ButtonFace
                .ColumnCount = 2
                .RowHeaderVisible = False
                .ColumnHeaderVisible = False
                ' Rows are preallocated here and trimmed to the used count after both loops.
                .RowCount = 500
                .RowHeader.Visible = False
                .ColumnHeader.Visible = False
                .Columns(0).BackColor = Color.Transparent
                Me.fps.BorderStyle = System.Windows.Forms.BorderStyle.None

                ' Each mapped list becomes a combo cell whose drop-down is a ListBox filled with
                ' that list's values. Mandatory names are shown in red.
                For Each objBit In objMySettings.objCustomLists.DicList.Values

                    If objMySettings.MappingTasks.dicList.ContainsKey("CL_" & objBit.Name) Then
                        .SetText(i, 0, objBit.Name)

                        If objBit.Mandatory = True Then
                            .Cells(i, 0).ForeColor = Color.Red
                        End If

                        .Cells(i, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                        Dim ct As New FarPoint.Win.Spread.CellType.ComboBoxCellType
                        .Cells(i, 1).CellType = ct
                        Dim lstBox As New System.Windows.Forms.ListBox
                        objBit.objValues.ToListBox(lstBox)
                        lstBox.BackColor = Color.Beige
                        lstBox.BorderStyle = BorderStyle.Fixed3D
                        lstBox.ForeColor = Color.Red
                        lstBox.ItemHeight = 30
                        ct.ListControl = lstBox

                        ' Lists take no defaults: on a new task their value cells stay empty.
                        If blnNewEmptyTimeSheet = False Then
                            strValue = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objBit.Name, VariantType.String, False)
                            .SetText(i, 1, strValue)
                        End If
                        i = i + 1
                    End If
                Next

                For Each objBit In objMySettings.objCustomFields.dicList.Values

                    If objMySettings.MappingTasks.dicList.ContainsKey("CF_" & objBit.Name) Then
                        .SetText(i, 0, objBit.Name)

                        If objBit.Mandatory = True Then
                            .Cells(i, 0).ForeColor = Color.Red
                        End If

                        .Cells(i, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

                        Dim obj As Object
                        ' The cell type comes from the field's type text. For Numeric it is used
                        ' late-bound below to set DecimalPlaces.
                        obj = GetCellTypeFromCustomField(objBit.Type)
                        .Cells(i, 1).CellType = CType(obj, FarPoint.Win.Spread.CellType.ICellType)


                        ' Note fields get a 100-high, multi-line rich-text cell that scrolls
                        ' vertically.
                        If objBit.Type = "Note" Then
                            Dim ct = CType(obj, FarPoint.Win.Spread.CellType.RichTextCellType)
                            .SetRowHeight(i, 100)
                            ct.MaxLength = 32000
                            ct.Multiline = True
                            ct.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
                            ct.ShowSubEditor()
                        ElseIf objBit.Type = "Currency" Or objBit.Type = "Numeric" Then
                            .Cells(i, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                            If objBit.Type = "Numeric" Then
                                ' Numeric fields show no decimals, while Currency keeps the cell
                                ' type's own setting.
                                obj.DecimalPlaces = 0
                            End If
                        End If

                        If blnNewEmptyTimeSheet = False Then
                            ' A date is first read as text, and only read as a Date when that text
                            ' is non-empty, so an unset field leaves the cell blank instead of
                            ' showing a default date.
                            If objBit.Type = "Date/Time" Then
                                strValue = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objBit.Name, VariantType.String, False)

                                If Not strValue Is Nothing Then
                                    If strValue <> "" Then
                                        dateDate = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objBit.Name, VariantType.Date, False)
                                        .SetText(i, 1, dateDate)
                                    End If
                                End If

                            ElseIf objBit.Type = "Numeric" Then
                                strValue = Trim(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objBit.Name, VariantType.String, False))
                                ' A stored numeric value that is not numeric text is not shown at
                                ' all.
                                If IsNumeric(strValue) Then
                                    .SetText(i, 1, strValue)
                                End If
                            ElseIf objBit.Type = "Yes/No" Then
                                strValue = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objBit.Name, VariantType.Boolean, False)
                                If strValue = "" Then
                                    If IsNumeric(strValue) Then
                                        .SetText(i, 1, CInt(strValue))
                                    Else
                                        .SetText(i, 1, strValue)
                                    End If
                                Else
                                    .SetText(i, 1, strValue)
                                End If
                            Else
                                strValue = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objBit.Name, VariantType.String, False)
                                .SetText(i, 1, strValue)
                            End If
                        Else
                            ' On a new task a field is pre-filled only when
                            ' DefaultValuesCustomFields has an entry for its name. A Numeric
                            ' default that is not numeric is shown as "0".
                            If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objBit.Name) Then
                                If objBit.Type = "Date/Time" Then
                                    strValue = objMySettings.DefaultValuesCustomFields.GetValue(objBit.Name, VariantType.String)

                                    If Not strValue Is Nothing Then
                                        If strValue <> "" Then
                                            dateDate = objMySettings.DefaultValuesCustomFields.GetValue(objBit.Name, VariantType.Date)
                                            .SetText(i, 1, dateDate)
                                        End If
                                    End If

                                ElseIf objBit.Type = "Numeric" Then
                                    strValue = Trim(objMySettings.DefaultValuesCustomFields.GetValue(objBit.Name, VariantType.String))
                                    If IsNumeric(strValue) Then
                                        .SetText(i, 1, strValue)
                                    Else
                                        .SetText(i, 1, "0")
                                    End If
                                ElseIf objBit.Type = "Yes/No" Then
                                    strValue = objMySettings.DefaultValuesCustomFields.GetValue(objBit.Name, VariantType.String)
                                    If strValue = "" Then
                                        If IsNumeric(strValue) Then
                                            .SetText(i, 1, CInt(strValue))
                                        Else
                                            .SetText(i, 1, strValue)
                                        End If
                                    Else
                                        .SetText(i, 1, strValue)
                                    End If
                                Else
                                    strValue = objMySettings.DefaultValuesCustomFields.GetValue(objBit.Name, VariantType.String)
                                    ' Note values are assigned through Cells().Text, while the
                                    ' other types use SetText.
                                    If objBit.Type = "Note" Then
                                        .Cells(i, 1).Text = strValue
                                    Else
                                        .SetText(i, 1, strValue)
                                    End If

                                End If
                            End If
                        End If
                        i = i + 1
                    End If
                Next
                ' Unused preallocated rows are dropped. Since rows are filled from 0 upward, the
                ' non-empty count equals the number of mapped entries.
                .RowCount = .NonEmptyRowCount
                SizeFPS()
                If .RowCount > 0 Then
                    ' Column 0, the field names, is locked for all rows with no background colour,
                    ' so only the value column stays editable.
                    LockCells(0, 0, 0, .RowCount - 1, True, False)
                Else
                    lblCustomFields.Visible = False
                    fps.Visible = False
                End If

            End With
        End If


        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.setupCustomFields", "")
    End Sub

    ''' <summary>
    ''' The arguments come as column, column2, row, row2, while Cells takes row, column, row2,
    ''' column2, and that call reorders them. blnBgColor, True by default, also paints the range
    ''' AliceBlue.
    ''' </summary>
    Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean, Optional ByVal blnBgColor As Boolean = True)
        On Error GoTo L0

        Me.fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock

        If blnBgColor Then
            Me.fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = Color.AliceBlue
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.LockCells", "")
    End Sub

    'Loading values for visible fields
    Sub LoadFields()
        ' Fills the whole pane from the item. Project and activity values come from defaults for a
        ' new task and from the item otherwise. The grid, publish buttons, combos, hours, logo and
        ' layout follow in that order, and blnJustLoaded stays raised the whole time so that
        ' control events do not write back.
        On Error GoTo L0
        Dim strReportingID As String = ""
        Dim strProjectValue As String = ""
        Dim strActivityValue As String = ""
        objUISettings = New cUISettings
        objUISettings.ReadFormUIValues()

        ' An AllowAutoComplete of 0 limits both combos to their listed values. Any other value
        ' allows free text, which the leave handlers still clear when it is not in the list.
        If objMySettings.AllowAutoComplete = 0 Then
            cboProject.DropDownStyle = ComboBoxStyle.DropDownList
            cboActivity.DropDownStyle = ComboBoxStyle.DropDownList
        Else
            cboProject.DropDownStyle = ComboBoxStyle.DropDown
            cboActivity.DropDownStyle = ComboBoxStyle.DropDown
        End If

        blnJustLoaded = True
        blnReported = False

        Me.lblProject.Text = objMySettings.ProjectTitle
        Me.lblActivity.Text = objMySettings.ActivityTitle

        Me.lblPublished.Text = GetPublishedInfo(ouiTimeSheetItem)

        If objMySettings.ProjectMandatory Then
            lblProject.ForeColor = Color.Red
        End If

        If objMySettings.TaskMandatory Then
            lblActivity.ForeColor = Color.Red
        End If


        ' The minutes combo always offers 0-59. Selecting index 0 here does not write, because
        ' blnJustLoaded is already raised.
        With cboMinutes
            Dim i As Integer
            .Items.Clear()
            For i = 0 To 59
                .Items.Add(i)
            Next
            .SelectedIndex = 0

        End With

        If blnNewEmptyTimeSheet Then
            strProjectValue = GetDefaultProjectValue()
            strActivityValue = GetDefaultActivityValue()

        Else
            strProjectValue = Trim(fNZ(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ProjectValue", VariantType.String, False), VariantType.Char, False))
            strActivityValue = fNZ(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ActivityValue", VariantType.String, False), VariantType.Char, False)
        End If

        ' Called after blnNewEmptyTimeSheet is known, since the grid chooses between stored and
        ' default values with it. The error target is re-armed afterwards.
        setupCustomFields()
        On Error GoTo L0
        strReportingID = Trim(fNZ(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ReportedID", VariantType.String, False), VariantType.Char, False))


        ' A non-blank ReportedID marks the item as published. For ReportedID "42", the captions
        ' become "TimeSheet #42", "Update #42", "Withdraw #42", "Unlink #42" and "Open #42", and
        ' Update and Withdraw/Unlink are enabled only as the settings allow.
        If strReportingID <> "" Then
            blnReported = True
            Me.lblTimeSheetID.Text = "TimeSheet #" & strReportingID
            Me.cbPublish.Text = "Update #" & strReportingID

            If objMySettings.AllowUpdateToReportedData Then
                Me.cbPublish.Enabled = True
            Else
                Me.cbPublish.Enabled = False
            End If

            Me.cbWithdraw.Text = "Withdraw #" & strReportingID
            Me.cbUnlink.Text = "Unlink #" & strReportingID

            If objMySettings.AllowWithdrawalOfReportedData Then
                Me.cbWithdraw.Enabled = True
                Me.cbUnlink.Enabled = True
            Else
                Me.cbWithdraw.Enabled = False
                Me.cbUnlink.Enabled = False
            End If
            Me.cbOpen.Enabled = True
            Me.cbOpen.Text = "Open #" & strReportingID
        Else
            ' An unpublished item can only be published: withdraw, unlink and open are disabled.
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
        Dim objTask As cSingleList

        ' The activity list is built only when the project has an entry in AllTasksProjects. If
        ' that entry is Nothing, the stored activity is shown as plain text.
        If strProjectValue <> "" Then
            If objMySettings.AllTasksProjects.ContainsKey(strProjectValue) Then

                On Error Resume Next
                objTask = objMySettings.AllTasksProjects(strProjectValue)
                Err.Clear()
                If Not objTask Is Nothing Then
                    objTask.PopulateComboList(cboActivity, strActivityValue, True)
                Else
                    cboActivity.Text = strActivityValue
                End If

            End If
        End If
        objTask = Nothing

        On Error GoTo L0

        If blnReported And objMySettings.DontAllowChangesToReportedItem Then
            cboProject.Enabled = False
            cboActivity.Enabled = False
        Else
            cboProject.Enabled = True
            cboActivity.Enabled = True
        End If


        ' LoadHours sets blnReported again from the item and applies the same reported lock to the
        ' hours controls.
        LoadHours(ouiTimeSheetItem)
        Me.panelBillableHours.Visible = True
        ' The billable panel is hidden only when both CostBillableOrDuration and
        ' HideBillableHoursInForm are set.
        If objMySettings.CostBillableOrDuration Then
            If objMySettings.HideBillableHoursInForm Then
                Me.panelBillableHours.Visible = False
            End If
        End If

        setImageLogo()

        ' Checking a radio here raises its CheckedChanged handler, which does not test
        ' blnJustLoaded, so loading also re-applies the layout to the add-in module.
        If objUISettings.TaskForm_Layout Then
            Me.cbRight.Checked = True
        Else
            Me.cbLeft.Checked = True
        End If

        blnJustLoaded = False
        Exit Sub
L0:
        ' Cleared on the error path too, otherwise every later edit would be ignored.
        blnJustLoaded = False
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.LoadFields", "")
    End Sub
    Private Sub setImageLogo()
        On Error GoTo L0
        ' The logo is loaded only while no image location is set, so later reloads keep the first
        ' path that was found.
        If picAMT.ImageLocation = "" Then
            Dim strPath As String = ""
            strPath = Trim(objMySettings.strLogoPath)
            If strPath <> "" Then
                picAMT.ImageLocation = strPath
                picAMT.Visible = False
                picAMT.Visible = True
            End If
        End If
        Exit Sub
L0:
        blnJustLoaded = False
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.setImageLogo", "")
    End Sub


    ''' <summary>
    ''' BillableHours is total minutes, and it is split into the hours box and the minutes combo by
    ''' the shared helpers.
    ''' </summary>
    Public Sub LoadHours(ByRef ObjItem As Object)
        Dim lngHours As Long
        Dim strReportedID As String
        On Error GoTo L0

        blnReported = False

        On Error Resume Next
        ' A missing or unreadable value leaves lngHours at 0.
        lngHours = mRedemption.GetFieldValueFromItem(ObjItem, "BillableHours", VariantType.Long, False)
        Err.Clear()


        On Error GoTo L0

        ' Only a non-zero stored value is shown here. An unreported item with 0 minutes takes
        ' GetDefaultBillableHours below, while a reported one keeps whatever the boxes held.
        If lngHours Then
            Me.txtHours.Text = GetHourPartFromHoursMinutes(lngHours)
            Me.cboMinutes.Text = GetMinutesPartFromHoursMinutes(lngHours)

        End If

        strReportedID = Trim(mRedemption.GetFieldValueFromItem(ObjItem, "ReportedID", VariantType.String, False))

        If strReportedID <> "" Then
            blnReported = True
        Else
            If lngHours = 0 Then
                lngHours = GetDefaultBillableHours(ObjItem)
                Me.txtHours.Text = GetHourPartFromHoursMinutes(lngHours)
                Me.cboMinutes.Text = GetMinutesPartFromHoursMinutes(lngHours)
            End If
        End If

        'if reported then 
        If blnReported And objMySettings.DontAllowChangesToReportedItem Then
            Me.txtHours.Enabled = False
            Me.cboMinutes.Enabled = False
        Else
            Me.txtHours.Enabled = True
            Me.cboMinutes.Enabled = True
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.LoadFields", "")
    End Sub


    ''' <summary>
    ''' Each resize recomputes the grid's column widths.
    ''' </summary>
    Private Sub adxTimeSheetForm_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        On Error Resume Next

        SizeFPS()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Column 0 is fixed at 150 and column 1 takes the rest minus 5. For example, a 400-wide grid
    ''' gives column 1 a width of 245.
    ''' </summary>
    Public Sub SizeFPS()
        On Error Resume Next
        With Me.fps.ActiveSheet
            .Columns(0).Width = 150
            .Columns(1).Width = Me.fps.Width - 150 - 5
        End With
        Err.Clear()

    End Sub

#Region "TextBox controls & procedures"
    Private Sub txtHours_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtHours.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    Private Sub cboMinutes_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboMinutes.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub


    ''' <summary>
    ''' Only a project that is in the list is stored. Typed text that is not in the list is cleared,
    ''' and unchanged text, compared trimmed, is not written again.
    ''' </summary>
    Private Sub cboProject_Leave(sender As Object, e As EventArgs) Handles cboProject.Leave
        On Error Resume Next

        If blnJustLoaded Then Exit Sub

        lblWarning.Text = ""
        If Trim(cboProject.Text) <> Trim(funcGetUserDefinedFieldValue(objFields, "ProjectValue", VariantType.String, "")) Then
            If cboProject.Items.Contains(cboProject.Text) Then
                subSetUserDefinedFieldValue(objFields, "ProjectValue", Me.cboProject.Text, VariantType.String, False, False)
            Else
                cboProject.Text = ""
            End If
        End If

        Err.Clear()
    End Sub

    ''' <summary>
    ''' Selecting a project stores it at once, then rebuilds the activity list for that project from
    ''' AllTasksProjects and passes the previous activity text as the value to keep. When the
    ''' project is blank, the activity list stays empty.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProject.SelectedIndexChanged

        On Error GoTo L0
        If blnJustLoaded Then Exit Sub

        Dim strCurrentValue As String
        Dim strProjectOver As String

        lblWarning.Text = ""
        subSetUserDefinedFieldValue(objFields, "ProjectValue", Me.cboProject.Text, VariantType.String, False, False)
        strCurrentValue = Me.cboActivity.Text
        Me.cboActivity.Items.Clear()

        strProjectOver = Me.cboProject.Text

        If strProjectOver = "" Then
            Exit Sub
        End If
        Dim objTask As cSingleList

        If objMySettings.AllTasksProjects.ContainsKey(strProjectOver) Then

            objTask = objMySettings.AllTasksProjects(strProjectOver)
            objTask.PopulateComboList(cboActivity, strCurrentValue, False)

        End If
        objTask = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.cboProject.Click", "")
    End Sub

    Private Sub cboActivity_Leave(sender As Object, e As EventArgs) Handles cboActivity.Leave
        On Error GoTo L0

        If blnJustLoaded Then Exit Sub
        lblWarning.Text = ""
        ' Leaving with the same trimmed text as the stored value writes nothing. Text that is not
        ' in the list is cleared.
        If Trim(cboActivity.Text) = Trim(funcGetUserDefinedFieldValue(objFields, "ActivityValue", VariantType.String, "")) Then Exit Sub
        If cboActivity.Items.Contains(cboActivity.Text) Then
            subSetUserDefinedFieldValue(objFields, "ActivityValue", cboActivity.Text, VariantType.String, False, False)
        Else
            cboActivity.Text = ""
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.cboActivity_Leave", "")
    End Sub

    Private Sub cboActivity_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboActivity.SelectedIndexChanged
        On Error GoTo L0

        If blnJustLoaded Then Exit Sub
        lblWarning.Text = ""
        subSetUserDefinedFieldValue(objFields, "ActivityValue", cboActivity.Text, VariantType.String, False, False)


        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.cboActivity_SelectedIndexChanged", "")
    End Sub

    Private Sub txtHours_Leave(sender As Object, e As EventArgs) Handles txtHours.Leave
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub

        lblWarning.Text = ""
        ' Recomputes and stores the minutes total whenever the hours box loses focus.
        CalculateHours()


        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.txtHours_Leave", "")
    End Sub

    ''' <summary>
    ''' Combines the hours box and the minutes combo into total minutes and writes them only when
    ''' they differ from the stored BillableHours. For example, "1" and "30" give 90, and nothing is
    ''' written when 90 is already stored. Blank boxes count as 0.
    ''' </summary>
    Private Sub CalculateHours()
        Dim lngHours As Long
        Dim lngMinutes As Long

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

        lngHours = lngHours * 60 + lngMinutes

        Dim lngHoursOld As Long
        lngHoursOld = fNZ(funcGetUserDefinedFieldValue(objFields, "BillableHours", VariantType.Long, ""), VariantType.Long, False)


        If lngHoursOld <> lngHours Then
            TagProjectToItem(objFields, "BillableHours", lngHours, False)

        End If
        Me.lblWarning.Text = ""
        Exit Sub
    End Sub


    Private Sub cboMinutes_Leave(sender As Object, e As EventArgs) Handles cboMinutes.Leave
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub
        lblWarning.Text = ""

        ' Values above 59 are reset to "0" with a warning and are not stored. Non-numeric text
        ' that is not blank is ignored, and a blank value is stored as 0 minutes.
        If IsNumeric(cboMinutes.Text) Then
            If CInt(cboMinutes.Text) > 59 Then
                cboMinutes.Text = "0"
                lblWarning.Text = "Minutes should be from 0 to 59"
                Exit Sub
            End If

            CalculateHours()
        Else
            If Trim(cboMinutes.Text) = "" Then
                CalculateHours()
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.cboMinutes_Leave", "")
    End Sub

    Private Sub cboMinutes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMinutes.SelectedIndexChanged
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub
        lblWarning.Text = ""

        ' Applies the same rule as the leave handler, but on selection.
        If IsNumeric(cboMinutes.Text) Then
            If CInt(cboMinutes.Text) > 59 Then
                cboMinutes.Text = "0"
                lblWarning.Text = "Minutes should be from 0 to 59"
                Exit Sub
            End If


            CalculateHours()

        Else
            If Trim(cboMinutes.Text) = "" Then
                CalculateHours()
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.cboMinutes_Leave", "")
    End Sub
#End Region


    ''' <summary>
    ''' A grid edit writes only the changed row, using the same conversion as the full save.
    ''' </summary>
    Private Sub fps_Change(sender As Object, e As FarPoint.Win.Spread.ChangeEventArgs) Handles fps.Change
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub
        lblWarning.Text = ""
        UpdateCustomFieldValueToOutlookItem(e.Row)

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.fpsCustomFieldsMain_Change", "")
    End Sub

    Private Sub cbSave_Click(sender As Object, e As EventArgs) Handles cbSave.Click
        On Error GoTo L0
        ' An explicit save. The first Write event it raises runs the full store of the pane's
        ' values.
        If Not ouiTimeSheetItem Is Nothing Then
            On Error Resume Next
            ouiTimeSheetItem.Save()
            Me.lblWarning.Text = "Saved!"
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.cbSave_Click", "")
    End Sub

    Private Sub cbPublish_Click(sender As Object, e As EventArgs) Handles cbPublish.Click
        ' Publishing is handed entirely to the shared routine. Any later change to ReportedID on
        ' the item makes the pane reload through the timer.
        ReportItemsToDB(False, ouiTimeSheetItem)
    End Sub

    Private Sub cbWithdraw_Click(sender As Object, e As EventArgs) Handles cbWithdraw.Click
        ' Withdraw and delete use the same routine: withdraw passes False as the second flag and
        ' delete passes True.
        WithdrawReportFromDB(False, False, ouiTimeSheetItem)
    End Sub

    Private Sub cbUnlink_Click(sender As Object, e As EventArgs) Handles cbUnlink.Click
        On Error GoTo L0

        ' Clears the publish tags on the item, then reloads so the buttons return to the
        ' unpublished state.
        subEmptyPublishedTagsFromOutlookItems(False, ouiTimeSheetItem)
        LoadFields()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.cbUnlink_Click", "")
    End Sub

    Private Sub cbLeft_CheckedChanged(sender As Object, e As EventArgs) Handles cbLeft.CheckedChanged
        On Error GoTo L0

        ' Layout 0 is the left side and 1 the right, matching TaskForm_Layout being False or True
        ' in LoadFields.
        Me.AddinModule.setTaskFormLayOut(0)
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.cbLeft_CheckedChanged", "")
    End Sub

    Private Sub cbRight_CheckedChanged(sender As Object, e As EventArgs) Handles cbRight.CheckedChanged
        On Error GoTo L0

        Me.AddinModule.setTaskFormLayOut(1)
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxTaskForm.cbRight_CheckedChanged", "")
    End Sub

    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        ' Creates a copy of the current task through the shared routine.
        CreateNewCopyItem(ouiTimeSheetItem)
    End Sub

    Private Sub cbOpen_Click(sender As Object, e As EventArgs) Handles cbOpen.Click
        ' Opens the item's published time sheet in the web browser through the shared routine. The
        ' button is enabled only when a ReportedID exists.
        OpenTimeSheetInWebBrowser(False, Me.ouiTimeSheetItem)
    End Sub

    Private Sub cbDelete_Click(sender As Object, e As EventArgs) Handles cbDelete.Click
        WithdrawReportFromDB(False, True, Me.ouiTimeSheetItem)
    End Sub
End Class
