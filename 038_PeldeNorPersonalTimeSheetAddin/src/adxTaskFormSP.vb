' Adds an Outlook task-inspector form that edits time-sheet data kept as user properties on the
' open task: project, activity, billable time and a grid of configured custom fields.
' ADXNewInspector captures the inspector's task item and its UserProperties, then calls
' LoadFields, which fills the controls from the item (or from defaults for a never-saved item) and
' calls setupCustomFields to build the grid. While the form is open, the Leave,
' SelectedIndexChanged and grid Change handlers write each edit straight back to the item's
' properties; blnJustLoaded keeps them silent while LoadFields is filling the controls. On the
' item's first Write event, TagValuesToFieldsSingleItem writes every value again and saves, unless
' the item is already reported and the settings forbid changes. A ReportedID property change
' triggers a reload through the timer, and closing the inspector releases the COM references.
Imports Microsoft.Office.Interop
Imports PeldeNor.PersonalTimeSheetCommon
Public Class adxTaskFormSP

    ''' <summary>
    ''' True when the item has no EntryID yet (never stored). LoadFields then uses the default
    ''' project and activity, and setupCustomFields uses configured default values instead of
    ''' reading the item.
    ''' </summary>
    Dim blnNewEmptyTimeSheet As Boolean = False
    ''' <summary>
    ''' Set when the item carries a non-empty ReportedID. Together with
    ''' DontAllowChangesToReportedItem, it disables the editing controls and makes
    ''' subSaveTimeSheetForm skip saving.
    ''' </summary>
    Dim blnReported As Boolean


    ''' <summary>
    ''' Declared WithEvents so the item's Write and CustomPropertyChange events reach this form. It
    ''' is assigned from the inspector's CurrentItem only when that item is a task.
    ''' </summary>
    Private WithEvents ouiTimeSheetItem As Outlook.TaskItem

    ''' <summary>
    ''' Kept so the inspector's Close event can release the item and field references held by this
    ''' form.
    ''' </summary>
    Private WithEvents ouiCurrInspector As Outlook.Inspector

    ''' <summary>
    ''' UserProperties collection of the current item. It is the target of the per-control writes
    ''' made in the Leave, SelectedIndexChanged and grid Change handlers.
    ''' </summary>
    Dim objFields As Outlook.UserProperties
    ''' <summary>
    ''' Counts Write events for this form instance. Only the first one runs the full save, so the
    ''' Save call made during that save, which raises Write again, does not start another pass.
    ''' </summary>
    Dim iUnloadCount As Integer = 0

    Dim TimeSheetID As String

    ''' <summary>
    ''' Empty string when the item has never been stored; ADXNewInspector uses this to set
    ''' blnNewEmptyTimeSheet.
    ''' </summary>
    Dim EntryID As String = ""

    Dim blnInspectorMode As Boolean

    ''' <summary>
    ''' Runs the full write-back only on the first Write, and only if an earlier handler has not
    ''' already set Cancel.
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
' Any error jumps here and is passed, with the failing line from Erl and the routine's name, to
' the shared error handler; the same pattern is used throughout the class.
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.Item.Write", "")


    End Sub
    ''' <summary>
    ''' A change to ReportedID means the item was published, withdrawn or unlinked. The reload is
    ''' deferred to the timer's next tick instead of running inside the item event.
    ''' </summary>
    Private Sub ouiTimeSheetItem_CustomPropertyChange(Name As String) Handles ouiTimeSheetItem.CustomPropertyChange
        On Error GoTo L0

        If Name = "ReportedID" Then
            timerRefresh.Enabled = True
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.ouiTimeSheetItem_CustomPropertyChange", "")


    End Sub

    ''' <summary>
    ''' Closing the inspector drops the item, its properties and the inspector reference held here.
    ''' </summary>
    Private Sub ouiCurrInspector_Close() Handles ouiCurrInspector.Close
        On Error GoTo L0

        UnloadAllControls()

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.Inspector.Close", "")
    End Sub

    Private blnJustLoaded As Boolean = False

    ''' <summary>
    ''' Resume Next lets every release step run even if an earlier one fails. Assigning Nothing to
    ''' the WithEvents fields also unhooks their event handlers.
    ''' </summary>
    Private Sub UnloadAllControls()
        On Error Resume Next
        ReleaseCOM(objFields)

        objFields = Nothing

        ReleaseCOM(ouiTimeSheetItem)
        ouiTimeSheetItem = Nothing

        Err.Clear()

        ouiCurrInspector = Nothing


        Exit Sub
    End Sub
    ''' <summary>
    ''' The timer is switched off first so it acts as a one-shot: each ReportedID change causes one
    ''' reload.
    ''' </summary>
    Private Sub timerRefresh_Tick(sender As Object, e As EventArgs) Handles timerRefresh.Tick
        On Error GoTo L0

        timerRefresh.Enabled = False

        LoadFields()

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.timerRefresh_Tick", "")
    End Sub
    ''' <summary>
    ''' The early exit here uses the blnReported value cached by the last load.
    ''' TagValuesToFieldsSingleItem checks ReportedID on the item again before writing.
    ''' </summary>
    Private Sub subSaveTimeSheetForm()


        On Error GoTo L0
        If blnReported And objMySettings.DontAllowChangesToReportedItem <> 0 Then
            Exit Sub
        End If

        If Not ouiTimeSheetItem Is Nothing Then


            TagValuesToFieldsSingleItem()

        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.subSaveTimeSheetForm", "")
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' When the form hides, the current task-form layout is stored in the UI settings and
    ''' persisted.
    ''' </summary>
    Private Sub adxTaskFormSP_ADXAfterFormHide(sender As Object, e As AddinExpress.OL.ADXOlForm.ADXAfterFormHideEventArgs) Handles MyBase.ADXAfterFormHide
        On Error GoTo L0

        If Not objUISettings Is Nothing Then

            With objUISettings
                .TaskForm_Layout = AddinModule.getTaskFormLayOut()
                .saveFormUIValues()
            End With

        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.ADXAfterFormHide", "")
    End Sub


    ''' <summary>
    ''' Form visibility follows IsValidFolder on the form's folder. Errors from that check are
    ''' swallowed and cleared, so they never reach the shared handler.
    ''' </summary>
    Private Sub adxTaskFormSP_ADXBeforeFormShow() Handles MyBase.ADXBeforeFormShow
        On Error GoTo L0
        Dim objFolder
        objFolder = Nothing
        If Not IsNothing(Me.FolderObj) Then ' since this event is called with Me.FolderObj for Task and Inspector Mode, we choose to check this


            On Error Resume Next
            objFolder = Me.FolderObj
            If mActions.IsValidFolder(objFolder) Then
                Me.Visible = True

            Else
                Me.Visible = False
            End If
            Err.Clear()

        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTimeSheetForm_ADXBeforeFormShow", "")
    End Sub

    ''' <summary>
    ''' Sets up the form for a newly opened inspector. It captures a task item, probes it, records
    ''' whether it is new, grabs its UserProperties and loads the controls.
    ''' </summary>
    Private Sub adxTaskFormSP_ADXNewInspector(sender As Object, args As AddinExpress.OL.ADXOlForm.ADXNewInspectorEventArgs) Handles MyBase.ADXNewInspector

        On Error GoTo L0

        ' Without loaded settings the form is closed, because nearly every later step reads
        ' objMySettings.
        If objMySettings Is Nothing Then
            Me.Close()
        End If
        If Not IsNothing(InspectorObj) Then

            ' Only task items are taken. For any other item class, ouiTimeSheetItem stays as it
            ' was.
            If InspectorObj.CurrentItem.Class = Microsoft.Office.Interop.Outlook.OlObjectClass.olTask Then

                blnInspectorMode = True
                On Error Resume Next
                ouiTimeSheetItem = InspectorObj.CurrentItem


                On Error Resume Next
                ' Reading LastModificationTime probes whether the item can be accessed. If the
                ' read raises an error, the form hides and releases the item without loading
                ' anything.
                Dim LastModificationTime As Date = ouiTimeSheetItem.LastModificationTime

                If Err.Number Then
                    Me.Visible = False
                    ReleaseCOM(ouiTimeSheetItem)
                    ouiTimeSheetItem = Nothing
                    Exit Sub
                End If


                ouiCurrInspector = InspectorObj

                Err.Clear()


            End If

        End If
        If Not ouiTimeSheetItem Is Nothing Then

            On Error Resume Next
            EntryID = ouiTimeSheetItem.EntryID
            Err.Clear()

            On Error GoTo L0

            ' An empty EntryID (never stored, or an unreadable ID swallowed above) marks the item
            ' as a new, empty time sheet.
            If EntryID = "" Then
                blnNewEmptyTimeSheet = True
            Else
                blnNewEmptyTimeSheet = False
            End If

            On Error Resume Next
            ' If UserProperties cannot be read and the error is an Exchange synchronization
            ' conflict, a help page is shown and loading stops. Any other error goes to the shared
            ' handler.
            objFields = ouiTimeSheetItem.UserProperties
            If Err.Number Then
                If IsExchangeConflict(Err.Description) Then
                    ShowErrorPeldeNorKBSite("https://www.timesheet-vendor.example/kb/how-to-fix-the-error-one-or-more-items-in-the-folder-you-synchronized-do-not-match/", Err.Description, Err.Number, Erl(), "CaseForm.LoadDataToForm")
                    Err.Clear()
                    Exit Sub
                Else
                    GoTo L0
                End If
            End If

            LoadFields()
        End If


        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.Load", "")

    End Sub
    ''' <summary>
    ''' Returns the controls to a "no task" state. It clears both combos, the hours and minutes, and
    ''' the value column of every grid row, restores the button captions, and disables the
    ''' time-sheet panel.
    ''' </summary>
    Private Sub ResetControls()
        On Error Resume Next

        setImageLogo()
        EntryID = ""

        cboActivity.Items.Clear()
        cboActivity.Text = ""

        cboProject.Items.Clear()
        cboProject.Text = ""

        txtHours.Text = ""
        cboMinutes.Text = ""

        ' ClearRange starting at column 1 with a width of one column clears only the values; the
        ' field names in column 0 stay.
        fps.ActiveSheet.ClearRange(0, 1, fps.ActiveSheet.RowCount, 1, True)


        cbPublish.Text = "Publish"

        cbWithdraw.Text = "Withdraw"

        cbUnlink.Text = "Unlink"

        lblTimeSheetID.Text = "No Task Selected!"


        tlpTimeSheet.Enabled = False


        cbRight.Enabled = True
        cbLeft.Enabled = True

        Err.Clear()

    End Sub
    ''' <summary>
    ''' Once set, TagValuesToFieldsSingleItem returns at once for this form instance, so the full
    ''' write and save happen at most once.
    ''' </summary>
    Dim blnSaved As Boolean
    ''' <summary>
    ''' Writes project, activity, billable minutes and every grid row to the item, then saves it.
    ''' The billable value is total minutes, for example hours "2" and minutes "30" give 2*60+30 =
    ''' 150, stored as the string "150".
    ''' </summary>
    Private Sub TagValuesToFieldsSingleItem()
        On Error GoTo L0
        If blnSaved Then
            Exit Sub

        End If
        Dim lngBillableHours As Long

        Dim ReportdID As String

        ' When reported items are locked, the item's own ReportedID decides; a non-empty value
        ' stops the write entirely.
        If (objMySettings.DontAllowChangesToReportedItem <> 0) Then
            ReportdID = Trim(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ReportedID", VariantType.String, False))
            If ReportdID <> "" Then
                Exit Sub
            End If
        End If

        mActions.TagProjectToItem(ouiTimeSheetItem, "ProjectValue", cboProject.Text, False)
        mActions.TagProjectToItem(ouiTimeSheetItem, "ActivityValue", cboActivity.Text, False)


        ' A non-numeric hours text leaves lngBillableHours at its initial 0, and the error is
        ' cleared before the minutes are added.
        On Error Resume Next

        lngBillableHours = CLng(txtHours.Text)
        Err.Clear()

        lngBillableHours = lngBillableHours * 60 + CInt(cboMinutes.Text)

        mActions.TagProjectToItem(ouiTimeSheetItem, "BillableHours", CStr(lngBillableHours), False)


        fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 0)

        If fps.ActiveSheet.RowCount > 0 Then
            With fps.ActiveSheet
                If .RowCount > 0 Then

                    ' Every grid row is pushed to the item; rows whose name cell is blank are
                    ' ignored inside UpdateCustomFieldValueToOutlookItem.
                    For row As Integer = 0 To .RowCount - 1
                        UpdateCustomFieldValueToOutlookItem(row)
                    Next

                End If
            End With
        End If
        ' Set before Save, because Save raises Write again and this method must not repeat.
        blnSaved = True


        On Error Resume Next
        ouiTimeSheetItem.Save()
        ' A failed Save is reported to the user as a permission problem, and the item stays
        ' unsaved.
        If Err.Number Then

            PopupMessage("There seems to be permission issue in saving the item & '" & ouiTimeSheetItem.Subject & "'!" & vbCrLf & "Please review permission and try again!", "Personal TimeSheet Common Library")


        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.TagValuesToFieldsSingleItem", "")

    End Sub
    ''' <summary>
    ''' Stores one grid row as a user property. Column 0 holds the property name and column 1 the
    ''' value. The stored type is chosen from the cell type that setupCustomFields gave column 1:
    ''' currency, date, check box, number, or string for everything else.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(row As Integer)

        On Error GoTo L0

        Dim strFieldName As String = ""
        Dim StrFieldValue As String = ""

        StrFieldValue = ""
        Dim dblValue As Double = Nothing
        Dim datevalue As Date = Nothing

        Dim blnValue As Boolean

        With fps.ActiveSheet

            strFieldName = .GetText(row, 0)

            If Trim(strFieldName) <> "" Then

                If TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.CurrencyCellType Then


                    On Error Resume Next

                    ' A currency text that will not convert is stored as 0 rather than skipped.
                    dblValue = CDbl(.GetText(row, 1))

                    If Err.Number Then
                        dblValue = 0
                    End If
                    Err.Clear()
                    On Error GoTo L0

                    subSetUserDefinedFieldValue(objFields, strFieldName, dblValue, VariantType.Currency, False, False)


                ElseIf TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.DateTimeCellType Then

                    StrFieldValue = Trim(.GetText(row, 1))


                    ' A blank date cell writes nothing, so any earlier date on the item is kept.
                    If StrFieldValue <> "" Then

                        datevalue = fNZ(.GetText(row, 1), VariantType.Date, False)

                        subSetUserDefinedFieldValue(objFields, strFieldName, datevalue, VariantType.Date, False, False)
                    End If

                Else
                    If TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.CheckBoxCellType Then

                        On Error Resume Next
                        ' The check-box cell text is converted to Boolean; if the conversion
                        ' fails, False is stored.
                        blnValue = .GetText(row, 1)
                        If Err.Number Then
                            blnValue = False
                        End If
                        subSetUserDefinedFieldValue(objFields, strFieldName, blnValue, VariantType.Boolean, False, False)

                    ElseIf TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.NumberCellType Then

                        StrFieldValue = .GetText(row, 1)
                        ' A blank number cell writes nothing; a non-blank value is stored with the
                        ' Long variant type.
                        If StrFieldValue <> "" Then

                            subSetUserDefinedFieldValue(objFields, strFieldName, StrFieldValue, VariantType.Long, False, False)
                        End If

                    Else

                        ' List combos, notes and plain text are stored as trimmed strings, and
                        ' blank values are written too.
                        StrFieldValue = Trim(.GetText(row, 1))


                        subSetUserDefinedFieldValue(objFields, strFieldName, StrFieldValue, VariantType.String, False, False)
                    End If

                End If

            End If

        End With
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.UpdateCustomFieldValueToOutlookItem", "")

    End Sub
    ''' <summary>
    ''' Builds the custom-field grid. Custom lists come first, then custom fields, and intCount is
    ''' the running row index for both. Each row gets its name, the mandatory colour, a cell type,
    ''' and a value from the item or from the defaults. Finally the sheet is trimmed, sized and its
    ''' name column locked.
    ''' </summary>
    Private Sub setupCustomFields()

        On Error GoTo L0

        Dim blnCustomFieldsEmpty As Boolean = True

        Dim strValue As String = ""

        ' Reloads the saved UI settings into a fresh object each time the grid is built.
        objUISettings = New cUISettings
        objUISettings.ReadFormUIValues()


        Dim successDate As Date


        Dim intCount As Long = 0

        ' The grid and its label are hidden when there are no custom lists and no custom fields.
        If objMySettings.objCustomFields.dicList.Count > 0 Or objMySettings.objCustomLists.DicList.Count > 0 Then
            blnCustomFieldsEmpty = False
        End If

        Dim customFieldsTitle As String

        customFieldsTitle = Trim(objMySettings.CustomFieldsTitle)

        If customFieldsTitle = "" Then
            customFieldsTitle = "Additional Fields"
        End If

        lblCustomFields.Text = customFieldsTitle

        If blnCustomFieldsEmpty Then
            lblCustomFields.Visible = False
            fps.Visible = False

        Else
            lblCustomFields.Visible = True
            fps.Visible = True
            With fps.ActiveSheet

                .GrayAreaBackColor = Color.Transparent
                .LockBackColor = SystemColors.ButtonFace

                .ColumnCount = 2

                .RowHeaderVisible = False
                .ColumnHeaderVisible = False
                ' 500 rows are allocated up front and trimmed to the rows actually used once both
                ' loops finish.
                .RowCount = 500

                .RowHeader.Visible = False
                .ColumnHeader.Visible = False
                .Columns(0).BackColor = Color.Transparent
                fps.BorderStyle = Windows.Forms.BorderStyle.None


                Dim fps_lst As cCustomList

                Dim fps_cust As cCustomField
                Dim ctlCellType
                Dim lst_Combo As FarPoint.Win.Spread.CellType.ComboBoxCellType
                Dim ComboList As ListBox

                For Each fps_lst In objMySettings.objCustomLists.DicList.Values
                    .SetText(intCount, 0, fps_lst.Name)

                    ' Names of mandatory lists and fields are shown in red.
                    If fps_lst.Mandatory Then
                        .Cells(intCount, 0).ForeColor = System.Drawing.Color.Red

                    End If
                    .Cells(intCount, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

                    ' Each list row gets its own combo cell type, backed by a ListBox filled from
                    ' that list's values.
                    lst_Combo = New FarPoint.Win.Spread.CellType.ComboBoxCellType

                    .Cells(intCount, 1).CellType = lst_Combo

                    ComboList = New ListBox
                    fps_lst.objValues.ToListBox(ComboList)

                    ComboList.BackColor = Color.Beige ' The background color.

                    ComboList.BorderStyle = BorderStyle.Fixed3D ' The border style.

                    ComboList.ForeColor = System.Drawing.Color.Red ' The Color.
                    ComboList.ItemHeight = 30

                    lst_Combo.ListControl = ComboList

                    ' For an existing item, the stored string is shown. A new item shows an empty
                    ' combo, because no defaults are applied to lists.
                    If Not blnNewEmptyTimeSheet Then
                        strValue = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, fps_lst.Name, VariantType.String, False)
                        .SetText(intCount, 1, strValue)
                    End If
                    intCount = intCount + 1


                Next

                For Each fps_cust In objMySettings.objCustomFields.dicList.Values

                    .SetText(intCount, 0, fps_cust.Name)
                    If fps_cust.Mandatory Then
                        .Cells(intCount, 0).ForeColor = System.Drawing.Color.Red
                    End If
                    .Cells(intCount, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

                    ctlCellType = GetCellTypeFromCustomField(fps_cust.Type)
                    .Cells(intCount, 1).CellType = ctlCellType

                    ' Note fields get a 100-pixel row and a multiline rich-text cell of up to
                    ' 32000 characters with a vertical scroll bar.
                    If fps_cust.Type = "Note" Then
                        With DirectCast(ctlCellType, FarPoint.Win.Spread.CellType.RichTextCellType)
                            fps.ActiveSheet.SetRowHeight(intCount, 100)
                            .MaxLength = 32000

                            .Multiline = True
                            .ScrollBars = Windows.Forms.RichTextBoxScrollBars.Vertical
                            .ShowSubEditor()


                        End With
                    ElseIf fps_cust.Type = "Currency" Or fps_cust.Type = "Numeric" Then
                        .Cells(intCount, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        If fps_cust.Type = "Numeric" Then

                            ' Numeric fields show no decimals; Currency keeps its cell type's own
                            ' setting. Both are left-aligned.
                            ctlCellType.DecimalPlaces = 0

                        End If
                    End If

                    If Not blnNewEmptyTimeSheet Then


                        ' The value is read as a string first so an empty property is skipped.
                        ' Only a non-empty one is read again as a date.
                        If fps_cust.Type = "Date/Time" Then

                            strValue = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, fps_cust.Name, VariantType.String, False)
                            If Not strValue Is Nothing Then
                                If strValue <> "" Then
                                    successDate = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, fps_cust.Name, VariantType.Date, False)

                                    .SetText(intCount, 1, successDate)

                                End If

                            End If
                        ElseIf fps_cust.Type = "Numeric" Then
                            ' A stored numeric value is shown only if it parses as a number;
                            ' otherwise the cell stays blank.
                            strValue = Trim(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, fps_cust.Name, VariantType.String, False))
                            If IsNumeric(strValue) Then
                                .SetText(intCount, 1, strValue)

                            End If
                        Else
                            If fps_cust.Type = "Yes/No" Then
                                strValue = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, fps_cust.Name, VariantType.Boolean, False)

                                If strValue = "" Then
                                    If IsNumeric(strValue) Then
                                        .SetText(intCount, 1, CInt(strValue))
                                    Else
                                        .SetText(intCount, 1, strValue)
                                    End If

                                Else
                                    .SetText(intCount, 1, strValue)
                                End If
                            Else
                                strValue = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, fps_cust.Name, VariantType.String, False)
                                .SetText(intCount, 1, strValue)
                            End If

                        End If
                    Else

                        ' For a new item, a field gets a value only when the configured defaults
                        ' contain its name. A non-numeric default for a Numeric field shows "0".
                        If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(fps_cust.Name) Then


                            If fps_cust.Type = "Date/Time" Then

                                strValue = objMySettings.DefaultValuesCustomFields.GetValue(fps_cust.Name, VariantType.String)
                                If Not strValue Is Nothing Then
                                    If strValue <> "" Then
                                        successDate = objMySettings.DefaultValuesCustomFields.GetValue(fps_cust.Name, VariantType.Date)

                                        .SetText(intCount, 1, successDate)

                                    End If

                                End If
                            ElseIf fps_cust.Type = "Numeric" Then
                                strValue = Trim(objMySettings.DefaultValuesCustomFields.GetValue(fps_cust.Name, VariantType.String))
                                If IsNumeric(strValue) Then
                                    .SetText(intCount, 1, strValue)

                                Else
                                    .SetText(intCount, 1, "0")
                                End If
                            Else
                                If fps_cust.Type = "Yes/No" Then
                                    strValue = objMySettings.DefaultValuesCustomFields.GetValue(fps_cust.Name, VariantType.String)

                                    If strValue = "" Then
                                        If IsNumeric(strValue) Then
                                            .SetText(intCount, 1, CInt(strValue))
                                        Else
                                            .SetText(intCount, 1, strValue)
                                        End If

                                    Else
                                        .SetText(intCount, 1, strValue)
                                    End If
                                Else
                                    strValue = objMySettings.DefaultValuesCustomFields.GetValue(fps_cust.Name, VariantType.String)
                                    If fps_cust.Type = "Note" Then
                                        .Cells(intCount, 1).Text = strValue
                                    Else
                                        .SetText(intCount, 1, strValue)
                                    End If
                                End If

                            End If

                        End If

                    End If
                    intCount = intCount + 1

                Next

                ' Trims the sheet to the rows that were filled. Every used row has a name in
                ' column 0, so 2 lists plus 3 fields leave 5 rows.
                .RowCount = .NonEmptyRowCount

                SizeFPS()
                ' Locks the name column for all rows without recolouring it, so only the value
                ' column can be edited.
                If .RowCount > 0 Then LockCells(0, 0, 0, .RowCount - 1, True, False)
            End With

        End If


        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.setupCustomFields", "")
    End Sub
    ''' <summary>
    ''' Locks or unlocks the block from (Row, Col) to (row2, col2). Note that the column arguments
    ''' come before the row arguments. It optionally paints the block AliceBlue.
    ''' </summary>
    Public Sub LockCells(Col As Long, col2 As Long, Row As Long, row2 As Long, celllock As Boolean, Optional blnBgColor As Boolean = True)
        On Error GoTo L0
        fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
        If blnBgColor Then
            fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = System.Drawing.Color.AliceBlue
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.LockCells", "")
    End Sub
    ''' <summary>
    ''' Fills every control from the current item, or from defaults for a new item. It also sets the
    ''' publish, withdraw and unlink states from ReportedID, and locks editing for reported items
    ''' when the settings require it. blnJustLoaded is true for the whole run so change handlers do
    ''' not write partial values back.
    ''' </summary>
    Public Sub LoadFields()

        On Error GoTo L0


        Dim ReportdID As String = ""

        Dim strProject As String = ""
        Dim strActivity As String = ""

        objUISettings = New cUISettings
        objUISettings.ReadFormUIValues()

        ' With AllowAutoComplete at 0, the combos accept only list entries; otherwise free typing
        ' is allowed.
        If objMySettings.AllowAutoComplete = 0 Then
            cboProject.DropDownStyle = ComboBoxStyle.DropDownList
            cboActivity.DropDownStyle = ComboBoxStyle.DropDownList
        Else
            cboProject.DropDownStyle = ComboBoxStyle.DropDown
            cboActivity.DropDownStyle = ComboBoxStyle.DropDown
        End If


        On Error Resume Next


        ' Raised before any control is touched and cleared at the end and in the error path. If it
        ' stayed set, every later user edit would be ignored.
        blnJustLoaded = True
        blnReported = False


        lblProject.Text = objMySettings.ProjectTitle
        lblActivity.Text = objMySettings.ActivityTitle

        lblPublished.Text = GetPublishedInfo(ouiTimeSheetItem)
        If objMySettings.ProjectMandatory Then
            lblProject.ForeColor = Color.Red
        End If
        If objMySettings.TaskMandatory Then
            lblActivity.ForeColor = Color.Red
        End If
        Dim i As Integer

        With cboMinutes
            .Items.Clear()
            ' Minutes are offered from 0 to 59, with 0 selected until LoadHours sets the stored
            ' value.
            For i = 0 To 59

                .Items.Add(i)
            Next

            .SelectedIndex = 0

        End With


        If blnNewEmptyTimeSheet Then

            strProject = GetDefaultProjectValue()
            strActivity = GetDefaultActivityValue()

        Else
            strProject = Trim(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ProjectValue", VariantType.String, False))
            strActivity = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ActivityValue", VariantType.String, False)
        End If
        Err.Clear()

        setupCustomFields()

        On Error GoTo L0

        ReportdID = Trim(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ReportedID", VariantType.String, False))

        ' For a reported item, the labels show the ID. Publish becomes "Update #id", enabled only
        ' if updates to reported data are allowed, and Withdraw and Unlink are enabled only if
        ' withdrawal is allowed. An unreported item can only be published.
        If ReportdID <> "" Then
            blnReported = True
            lblTimeSheetID.Text = "TimeSheet #" & ReportdID
            cbPublish.Text = "Update #" & ReportdID
            If objMySettings.AllowUpdateToReportedData Then
                cbPublish.Enabled = True
            Else
                cbPublish.Enabled = False
            End If

            cbWithdraw.Text = "Withdraw #" & ReportdID
            cbUnlink.Text = "Unlink #" & ReportdID
            If objMySettings.AllowWithdrawalOfReportedData Then
                cbWithdraw.Enabled = True
                cbUnlink.Enabled = True
            Else
                cbWithdraw.Enabled = False
                cbUnlink.Enabled = False
            End If

        Else
            lblTimeSheetID.Text = "Not Published Yet!"
            cbPublish.Text = "Publish"
            cbPublish.Enabled = True
            cbWithdraw.Text = "Withdraw"
            cbUnlink.Text = "Unlink"
            cbWithdraw.Enabled = False
            cbUnlink.Enabled = False

        End If


        objMySettings.Projects.PopulateComboList(cboProject, strProject, True)

        Dim objMyProjectTasks As cTasksPerProject

        If Not strProject = "" Then


            ' The activity list is filled only when the project has an entry in the project-task
            ' map. A present key with no task object just sets the activity text, and an empty or
            ' unknown project leaves the activity list untouched.
            If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProject) Then

                On Error Resume Next


                objMyProjectTasks = objMySettings.MyProjectsTasks.dicList.Item(strProject)

                Err.Clear()

                If Not objMyProjectTasks Is Nothing Then


                    objMyProjectTasks.PopulateComboList(cboActivity, strActivity, True)


                Else
                    cboActivity.Text = strActivity

                End If
            End If

        End If


        objMyProjectTasks = Nothing

        On Error GoTo L0

        If blnReported And objMySettings.DontAllowChangesToReportedItem <> 0 Then
            cboProject.Enabled = False
            cboActivity.Enabled = False
        Else
            cboProject.Enabled = True
            cboActivity.Enabled = True
        End If

        ' LoadHours reads ReportedID again and resets blnReported itself, then fills and locks the
        ' hour and minute controls.
        LoadHours(ouiTimeSheetItem)

        panelBillableHours.Visible = True


        ' The billable-hours panel is hidden only when both CostBillableOrDuration and
        ' HideBillableHoursInForm are set.
        If objMySettings.CostBillableOrDuration Then

            If objMySettings.HideBillableHoursInForm Then
                panelBillableHours.Visible = False
            End If

        End If

        setImageLogo()

        ' Checking either option raises its CheckedChanged handler, which writes the layout back
        ' to AddinModule. Those handlers do not check blnJustLoaded.
        If objUISettings.TaskForm_Layout Then
            cbRight.Checked = True
        Else
            cbLeft.Checked = True
        End If

        blnJustLoaded = False
        Exit Sub
L0:
        blnJustLoaded = False
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.LoadFields", "")

    End Sub
    ''' <summary>
    ''' Loads the logo only while the picture box has no image location yet, so the configured path
    ''' is applied once per form.
    ''' </summary>
    Private Sub setImageLogo()
        On Error GoTo L0
        If picAMT.ImageLocation = "" Then
            Dim imagepath As String = ""
            imagepath = Trim(objMySettings.strLogoPath)
            If (imagepath <> "") Then

                picAMT.ImageLocation = imagepath
                picAMT.Visible = False
                picAMT.Visible = True
            End If
        End If
        Exit Sub
L0:
        blnJustLoaded = False
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.setImageLogo", "")
    End Sub
    ''' <summary>
    ''' Fills the hour and minute controls from BillableHours, which holds total minutes as written
    ''' by TagValuesToFieldsSingleItem and CalculateHours.
    ''' </summary>
    Public Sub LoadHours(ByRef ObjItem)


        On Error GoTo L0


        Dim lngBillableHours As Long

        Dim ReportdID As String

        blnReported = False

        On Error Resume Next

        lngBillableHours = mRedemption.GetFieldValueFromItem(ObjItem, "BillableHours", VariantType.Long, False)
        Err.Clear()
        On Error GoTo L0


        ' Zero or an unreadable value leaves the controls as they are. An unreported item with
        ' zero then takes GetDefaultBillableHours for the item instead.
        If lngBillableHours Then

            txtHours.Text = GetHourPartFromHoursMinutes(lngBillableHours)
            cboMinutes.Text = GetMinutesPartFromHoursMinutes(lngBillableHours)

        End If


        ReportdID = Trim(mRedemption.GetFieldValueFromItem(ObjItem, "ReportedID", VariantType.String, False))

        If ReportdID <> "" Then
            blnReported = True
        Else
            If lngBillableHours = 0 Then
                lngBillableHours = GetDefaultBillableHours(ObjItem)
                txtHours.Text = GetHourPartFromHoursMinutes(lngBillableHours)
                cboMinutes.Text = GetMinutesPartFromHoursMinutes(lngBillableHours)
            End If
        End If
        ' Hours and minutes are disabled only for a reported item when changes to reported items
        ' are forbidden.
        If blnReported And objMySettings.DontAllowChangesToReportedItem <> 0 Then
            txtHours.Enabled = False
            cboMinutes.Enabled = False
        Else
            txtHours.Enabled = True
            cboMinutes.Enabled = True

        End If


        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.LoadFields", "")
    End Sub
    Private Sub adxTimeSheetForm_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged

        On Error Resume Next
        SizeFPS()

        Exit Sub

    End Sub

    ''' <summary>
    ''' The name column is fixed at 150 pixels and the value column takes the rest minus 5. For
    ''' example, a grid 400 pixels wide gives a value column of 245.
    ''' </summary>
    Public Sub SizeFPS()

        On Error Resume Next
        With fps.ActiveSheet
            .Columns(0).Width = 150
            .Columns(1).Width = fps.Width - 150 - 5

        End With
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Keystrokes in hours and minutes go through the shared numeric-and-minus filter.
    ''' </summary>
    Private Sub txtHours_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtHours.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    Private Sub cboMinutes_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboMinutes.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' When the text differs from the stored ProjectValue, it is saved only if it matches a list
    ''' entry. Typed text that is not in the list is blanked instead.
    ''' </summary>
    Private Sub cboProject_Leave(sender As Object, e As EventArgs) Handles cboProject.Leave

        On Error Resume Next

        If blnJustLoaded Then
            Exit Sub
        End If

        lblWarning.Text = ""


        If Trim(cboProject.Text) <> Trim(funcGetUserDefinedFieldValue(objFields, "ProjectValue", VariantType.String, "")) Then
            If cboProject.Items.Contains(cboProject.Text) Then

                subSetUserDefinedFieldValue(objFields, "ProjectValue", cboProject.Text, VariantType.String, False, False)

            Else
                cboProject.Text = ""
            End If

        End If

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Stores the chosen project at once and rebuilds the activity list for it, passing the
    ''' previous activity text as the preferred selection. An empty project leaves the activity list
    ''' cleared.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProject.SelectedIndexChanged
        Dim objMyProjectTasks As cTasksPerProject
        On Error GoTo L0

        If blnJustLoaded Then
            Exit Sub
        End If

        lblWarning.Text = ""


        subSetUserDefinedFieldValue(objFields, "ProjectValue", cboProject.Text, VariantType.String, False, False)


        Dim strTemp As String = cboActivity.Text
        Dim strProjectTitle As String

        cboActivity.Items.Clear()

        strProjectTitle = cboProject.Text

        If strProjectTitle = "" Then
            Exit Sub

        End If

        If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProjectTitle) Then


            objMyProjectTasks = objMySettings.MyProjectsTasks.dicList.Item(strProjectTitle)

            objMyProjectTasks.PopulateComboList(cboActivity, strTemp, False)

        End If


        objMyProjectTasks = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.cboProject.Click", "")
    End Sub
    Private Sub cboActivity_Leave(sender As Object, e As EventArgs) Handles cboActivity.Leave

        On Error GoTo L0

        If blnJustLoaded Then
            Exit Sub
        End If


        lblWarning.Text = ""

        ' Same rule as for the project: a changed activity is stored only if it is one of the
        ' listed entries, otherwise the text is cleared.
        If Trim(cboActivity.Text) <> Trim(funcGetUserDefinedFieldValue(objFields, "ActivityValue", VariantType.String, "")) Then
            If cboActivity.Items.Contains(cboActivity.Text) Then
                subSetUserDefinedFieldValue(objFields, "ActivityValue", cboActivity.Text, VariantType.String, False, False)
            Else
                cboActivity.Text = ""
            End If

        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.cboActivity_Leave", "")
    End Sub


    ''' <summary>
    ''' A picked activity is stored at once, without the list-membership check used on Leave.
    ''' </summary>
    Private Sub cboActivity_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboActivity.SelectedIndexChanged

        On Error GoTo L0

        If blnJustLoaded Then
            Exit Sub
        End If


        lblWarning.Text = ""
        subSetUserDefinedFieldValue(objFields, "ActivityValue", cboActivity.Text, VariantType.String, False, False)

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.cboActivity_SelectedIndexChanged", "")
    End Sub
    Private Sub txtHours_Leave(sender As Object, e As EventArgs) Handles txtHours.Leave

        On Error GoTo L0


        If blnJustLoaded Then
            Exit Sub
        End If

        lblWarning.Text = ""

        CalculateHours()


        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.txtHours_Leave", "")
    End Sub
    ''' <summary>
    ''' Converts the hours and minutes text to total minutes and writes BillableHours only when the
    ''' value differs from the stored one. For example, "1" and "45" give 1*60+45 = 105.
    ''' </summary>
    Private Sub CalculateHours()
        On Error Resume Next

        Dim lngBillableHours As Long

        Dim lngHours As Long
        Dim lngMinutes As Long

        If Trim(txtHours.Text) = "" Then
            lngHours = 0
        Else
            lngHours = CLng(Trim(txtHours.Text))

        End If

        If Trim(cboMinutes.Text) <> "" Then
            lngMinutes = CInt(Trim(cboMinutes.Text))
        Else
            lngMinutes = 0
        End If

        lngHours = lngHours * 60 + lngMinutes


        lngBillableHours = CLng(fNZ(funcGetUserDefinedFieldValue(objFields, "BillableHours", VariantType.Long, ""), VariantType.Long, False))

        If lngBillableHours <> lngHours Then
            TagProjectToItem(objFields, "BillableHours", CStr(lngHours), False)
        End If

        lblWarning.Text = ""

        Exit Sub

    End Sub

    ''' <summary>
    ''' Minutes above 59 are reset to "0" with a warning, and no recalculation happens. A blank
    ''' value recalculates with 0 minutes, and other non-numeric text is ignored.
    ''' </summary>
    Private Sub cboMinutes_Leave(sender As Object, e As EventArgs) Handles cboMinutes.Leave

        On Error GoTo L0


        If blnJustLoaded Then
            Exit Sub
        End If

        lblWarning.Text = ""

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
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.cboMinutes_Leave", "")
    End Sub

    ''' <summary>
    ''' Applies the same 0–59 check and recalculation as cboMinutes_Leave when a value is picked
    ''' from the list.
    ''' </summary>
    Private Sub cboMinutes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMinutes.SelectedIndexChanged

        On Error GoTo L0


        If blnJustLoaded Then
            Exit Sub
        End If

        lblWarning.Text = ""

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
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.cboMinutes_Leave", "")
    End Sub

    ''' <summary>
    ''' Each edited grid cell is written to the item at once, one row at a time.
    ''' </summary>
    Private Sub fps_Change(sender As Object, e As FarPoint.Win.Spread.ChangeEventArgs) Handles fps.Change
        On Error GoTo L0
        If blnJustLoaded Then
            Exit Sub
        End If

        lblWarning.Text = ""

        UpdateCustomFieldValueToOutlookItem(e.Row)

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.fpsCustomFieldsMain_Change", "")

    End Sub

    ''' <summary>
    ''' Save raises the item's Write event, so the first save from this button also runs the full
    ''' write-back through subSaveTimeSheetForm.
    ''' </summary>
    Private Sub cbSave_Click(sender As Object, e As EventArgs) Handles cbSave.Click
        On Error GoTo L0

        If Not ouiTimeSheetItem Is Nothing Then
            On Error Resume Next
            ouiTimeSheetItem.Save()
            lblWarning.Text = "Saved!"
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.cbSave_Click", "")
    End Sub

    ''' <summary>
    ''' Publishing is handed to ReportItemsToDB with the current item.
    ''' </summary>
    Private Sub cbPublish_Click(sender As Object, e As EventArgs) Handles cbPublish.Click
        ReportItemsToDB(False, ouiTimeSheetItem)
    End Sub

    ''' <summary>
    ''' Withdraw and Delete call the same routine and differ only in its second argument, which is
    ''' True for Delete.
    ''' </summary>
    Private Sub cbWithdraw_Click(sender As Object, e As EventArgs) Handles cbWithdraw.Click
        mActions.WithdrawReportFromDB(False, False, ouiTimeSheetItem)

    End Sub

    ''' <summary>
    ''' Clears the published tags on the item, then reloads so the ID labels and button states show
    ''' it as unreported.
    ''' </summary>
    Private Sub cbUnlink_Click(sender As Object, e As EventArgs) Handles cbUnlink.Click


        On Error GoTo L0


        subEmptyPublishedTagsFromOutlookItems(False, ouiTimeSheetItem)

        LoadFields()

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.cbUnlink_Click", "")
    End Sub

    Private Sub cbDelete_Click(sender As Object, e As EventArgs) Handles cbDelete.Click

        mActions.WithdrawReportFromDB(False, True, ouiTimeSheetItem)
    End Sub


    ''' <summary>
    ''' The layout is stored as 0 for left and 1 for right; ADXAfterFormHide reads it back to
    ''' persist it.
    ''' </summary>
    Private Sub cbLeft_CheckedChanged(sender As Object, e As EventArgs) Handles cbLeft.CheckedChanged
        On Error GoTo L0
        AddinModule.setTaskFormLayOut(0)


        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.cbLeft_CheckedChanged", "")
    End Sub


    Private Sub cbRight_CheckedChanged(sender As Object, e As EventArgs) Handles cbRight.CheckedChanged
        On Error GoTo L0
        AddinModule.setTaskFormLayOut(1)

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "adxTaskForm.cbRight_CheckedChanged", "")
    End Sub

    ''' <summary>
    ''' Creates a new item copied from the current task.
    ''' </summary>
    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        CreateNewCopyItem(ouiTimeSheetItem)
    End Sub

    Private Sub lblSite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblSite.LinkClicked
        mActions.OpenAMTSite()
    End Sub

End Class
