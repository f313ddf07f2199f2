' Hosts a timesheet panel inside an Outlook appointment inspector that lets the user tag the
' appointment with a project, an activity, billable time and extra custom fields, all kept as user
' properties on the item. When a new inspector opens, the form binds to its appointment and
' UserProperties, then LoadFields fills the combos, hour inputs and the spreadsheet grid, either
' from the item or, for an item without an EntryID, from configured defaults. Edits are written
' back to the properties as each control is left or changed, and a full pass over all controls
' runs on the item's first Write before saving. The blnJustLoaded flag mutes those write-back
' handlers while loading, and the item's ReportedID decides the button captions and which inputs
' stay editable.
Imports AddinExpress.OL
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Runtime.InteropServices

Imports PeldeNor.TeamTimeSheetCommon
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread

''' <summary>
''' Every handler in the class shares one bound appointment, its property collection and the load
''' and save flags below, so the form serves one inspector's item at a time until UnloadAllControls
''' releases them.
''' </summary>
Public Class adxAppointmentFormSP
    Inherits AddinExpress.OL.ADXOlForm

    ''' <summary>
    ''' True when the bound item had no EntryID at load, meaning Outlook has not stored it yet;
    ''' LoadFields and setupCustomFields then take project, activity and custom field values from
    ''' configured defaults instead of from the item.
    ''' </summary>
    Private blnNewEmptyTimeSheet As Boolean = False
    ''' <summary>
    ''' Set from a non-empty ReportedID by LoadFields and LoadHours; combined with
    ''' DontAllowChangesToReportedItem it disables the project, activity and hour inputs and makes
    ''' subSaveTimeSheetForm return without writing.
    ''' </summary>
    Private blnReported As Boolean
    Private WithEvents ouiTimeSheetItem As Outlook.AppointmentItem
    Private WithEvents ouiCurrInspector As Outlook.Inspector
    ''' <summary>
    ''' Counts Write events on the item; only the first one runs the full save, so the Save call
    ''' made inside that save pass, which raises Write again, finds a count of 2 and does nothing.
    ''' </summary>
    Private iUnloadCount As Integer = 0
    Private TimeSheetID As String
    Private EntryID As String = ""
    ''' <summary>
    ''' Raised for the length of LoadFields; the Leave and SelectedIndexChanged handlers and
    ''' fps_Change return at once while it is True, so filling the controls from code is not written
    ''' back to the item.
    ''' </summary>
    Private blnJustLoaded As Boolean = False
    ''' <summary>
    ''' Set after the first pass of TagValuesToFieldsSingleItem; nothing in this class sets it back,
    ''' so later calls on the same form instance return at once.
    ''' </summary>
    Private blnSaved As Boolean
    ''' <summary>
    ''' The bound item's UserProperties collection, fetched once per new inspector and used by the
    ''' per-control write-back handlers and the custom field writer.
    ''' </summary>
    Private objFields As Outlook.UserProperties

#Region "Item & inspector events"

    ''' <summary>
    ''' Outlook raises Write before the item is stored. On the first Write that is not already
    ''' cancelled, every form value is pushed into the item's properties; any later Write, including
    ''' the one raised by the save inside that pass, only increments the counter.
    ''' </summary>
    Private Sub ouiTimeSheetItem_Write(ByRef Cancel As Boolean)
        On Error GoTo L0

        iUnloadCount = iUnloadCount + 1

        If iUnloadCount = 1 Then
            If Cancel = False Then
                subSaveTimeSheetForm()
                Exit Sub
            End If
        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.Item.Write", "")
    End Sub

    ''' <summary>
    ''' A change to ReportedID, as made by publishing or withdrawing, only switches the timer on;
    ''' the timer's tick performs the reload after this event handler has returned.
    ''' </summary>
    Private Sub ouiTimeSheetItem_CustomPropertyChange(ByVal Name As String)
        On Error GoTo L0
        If Name = "ReportedID" Then
            timerRefresh.Enabled = True
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.ouiTimeSheetItem_CustomPropertyChange", "")
    End Sub

    ''' <summary>
    ''' Outlook reports Duration in minutes, and that value is copied straight into BillableHours
    ''' and split into the hour box and minutes combo, so the billable time follows the appointment
    ''' length. A 90-minute appointment stores 90 and hands 90 to both split helpers.
    ''' </summary>
    Private Sub ouiTimeSheetItem_PropertyChange(ByVal Name As String)

        On Error GoTo L0

        Select Case Name
            Case "Duration"
                Call TagProjectToItem(ouiTimeSheetItem, "BillableHours", ouiTimeSheetItem.Duration, False)
                txtHours.Text = GetHourPartFromHoursMinutes(ouiTimeSheetItem.Duration)
                cboMinutes.Text = GetMinutesPartFromHoursMinutes(ouiTimeSheetItem.Duration)
                Exit Sub
        End Select

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.objPreviewedItem_PropertyChange", "")

    End Sub

    ''' <summary>
    ''' Closing the inspector drops the COM references the form holds for the item.
    ''' </summary>
    Private Sub ouiCurrInspector_Close()
        On Error GoTo L0
        UnloadAllControls()
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "CaseForm.Inspector.Close", "")
    End Sub

    ''' <summary>
    ''' Releases the property collection before the item, then clears the WithEvents fields, which
    ''' also unhooks the Write, PropertyChange and Close handlers from the old item and inspector.
    ''' Errors are ignored so a partly released state still runs to the end.
    ''' </summary>
    Private Sub UnloadAllControls()
        On Error Resume Next

        ReleaseCOM(objFields)
        objFields = Nothing
        ReleaseCOM(ouiTimeSheetItem)

        ouiTimeSheetItem = Nothing
        ouiCurrInspector = Nothing

        Err.Clear()
        Exit Sub
        Call subGlobalErrorHandler(Err, Erl, "CaseForm.UnloadAllControls", "")
    End Sub
#End Region

#Region "Form events"

    ''' <summary>
    ''' The timer is switched off before reloading, so each enable from a ReportedID change leads to
    ''' a single LoadFields run rather than one per tick.
    ''' </summary>
    Private Sub timerRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerRefresh.Tick

        On Error GoTo L0

        timerRefresh.Enabled = False

        LoadFields()

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.timerRefresh_Tick", "")
    End Sub

    ''' <summary>
    ''' Entry point for the automatic save from Write. A reported item is left untouched when
    ''' settings forbid changes to reported items; otherwise, with an item bound, every control
    ''' value is copied into the item and saved.
    ''' </summary>
    Private Sub subSaveTimeSheetForm()
        On Error GoTo L0

        If blnReported And objMySettings.DontAllowChangesToReportedItem Then
            Exit Sub
        End If

        If Not ouiTimeSheetItem Is Nothing Then
            Call TagValuesToFieldsSingleItem()
        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.subSaveTimeSheetForm", "")
    End Sub

    Public Sub New()
        MyBase.New()

        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' When the panel hides, the current left or right layout is read back from the add-in module
    ''' through late binding and saved with the other UI settings, so the next LoadFields can
    ''' restore it. Skipped while no settings object exists.
    ''' </summary>
    Private Sub adxAppointmentFormSP_ADXAfterFormHide(ByVal sender As Object, ByVal e As AddinExpress.OL.ADXOlForm.ADXAfterFormHideEventArgs) Handles Me.ADXAfterFormHide

        On Error GoTo L0

        If objUISettings Is Nothing = False Then
            With objUISettings

                .AppointmentForm_Layout = CObj(Me.AddinModule).getAppointmentFormLayOut()

                .saveFormUIValues()

            End With
        End If

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.ADXAfterFormHide", "")

    End Sub

    ''' <summary>
    ''' The panel is shown only for folders that IsValidFolder accepts; errors raised during the
    ''' check are cleared rather than reported, and without a folder object the visibility is not
    ''' touched.
    ''' </summary>
    Private Sub adxAppointmentForm_ADXBeforeFormShow() Handles Me.ADXBeforeFormShow
        On Error GoTo L0

        Dim objFolder As Object = Nothing

        If IsNothing(FolderObj) = False Then
            On Error Resume Next
            objFolder = FolderObj
            If IsValidFolder(objFolder) = True Then
                Me.Visible = True
            Else
                Me.Visible = False
            End If
            Err.Clear()
        End If

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm_ADXBeforeFormShow", "")

    End Sub

    ''' <summary>
    ''' Runs for each newly opened inspector: binds the appointment, checks that the item can still
    ''' be read, decides between a new and an existing item from its EntryID, fetches the property
    ''' collection and then loads the controls.
    ''' </summary>
    Private Sub adxAppointmentForm_ADXNewInspector(ByVal sender As System.Object, ByVal args As AddinExpress.OL.ADXOlForm.ADXNewInspectorEventArgs) Handles Me.ADXNewInspector

        On Error GoTo L4

        ' Without loaded settings the form closes itself; most load steps read objMySettings.
        If objMySettings Is Nothing Then
            Me.Close()
        End If

        If IsNothing(InspectorObj) = False Then
            If InspectorObj.CurrentItem.Class = Outlook.OlObjectClass.olAppointment Then

                On Error Resume Next
                ouiTimeSheetItem = InspectorObj.CurrentItem
                '' check if the item is already deleted
                On Error Resume Next
                ' Reading LastModificationTime serves as a probe: when the read fails, as it does
                ' for an item that is already deleted, the form hides and drops the item instead
                ' of loading it.
                Dim dtLastModificationTime As Date
                dtLastModificationTime = ouiTimeSheetItem.LastModificationTime
                If Err.Number <> 0 Then
                    Me.Visible = False
                    ReleaseCOM(ouiTimeSheetItem)
                    ouiTimeSheetItem = Nothing
                    Exit Sub
                End If

                ' The inspector is kept only after the probe succeeds, so its Close event is
                ' handled only for an item that was loaded.
                ouiCurrInspector = InspectorObj
                Err.Clear()

            End If
        End If

        If Not ouiTimeSheetItem Is Nothing Then
            On Error Resume Next
            EntryID = ouiTimeSheetItem.EntryID
            Err.Clear()

            On Error GoTo L4

            ' An empty EntryID means the item has not been stored yet, as with a freshly created
            ' appointment, and selects the defaults during the load.
            If EntryID = "" Then
                blnNewEmptyTimeSheet = True
            Else
                blnNewEmptyTimeSheet = False
            End If

            On Error Resume Next

            ' If fetching UserProperties fails with an Exchange synchronisation conflict, the user
            ' is shown a help page with the error details and loading stops; any other failure
            ' goes to the global handler.
            objFields = ouiTimeSheetItem.UserProperties
            If Err.Number Then
                If IsExchangeConflict(Err.Description) Then
                    ShowErrorPeldeNorKBSite("https://www.peldenor.example/kb/how-to-fix-the-error-one-or-more-items-in-the-folder-you-synchronized-do-not-match/", Err.Description, Err.Number, Erl, "CaseForm.LoadDataToForm")
                    Err.Clear()
                    Exit Sub
                Else
                    GoTo L4
                End If
            End If

            ' LoadFields is reached only once both the item and its property collection are in
            ' place.
            LoadFields()

        End If

        Exit Sub
L4:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.Load", "")

    End Sub

    ''' <summary>
    ''' Returns the panel to its no-item state: clears the combos, the hour inputs and the grid's
    ''' value column, restores the plain button captions and disables the timesheet layout while
    ''' keeping both layout buttons usable.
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

        fps.ActiveSheet.ClearRange(0, 1, fps.ActiveSheet.RowCount, 1, True)

        cbPublish.Text = "Publish"
        cbWithdraw.Text = "Withdraw"
        cbUnlink.Text = "Unlink"

        lblTimeSheetID.Text = "No Appointment Selected!"

        tlpTimeSheet.Enabled = False
        cbRight.Enabled = True
        cbLeft.Enabled = True

        Err.Clear()

    End Sub

#End Region

#Region "main LoadFields & SaveFields"

    ''' <summary>
    ''' Copies the whole form into the item and saves it. Project and activity text go in as shown,
    ''' hours and minutes are combined into one minute total, and each grid row is written through
    ''' UpdateCustomFieldValueToOutlookItem. Nothing is written when the item already carries a
    ''' ReportedID and settings forbid changes to reported items.
    ''' </summary>
    Private Sub TagValuesToFieldsSingleItem()
        On Error GoTo L0

        Dim m_billable_hours As Long
        Dim strReportedId As String

        If blnSaved = True Then Exit Sub

        If objMySettings.DontAllowChangesToReportedItem Then
            strReportedId = Trim(GetFieldValueFromItem(ouiTimeSheetItem, "ReportedID", VariantType.String, False))
            If strReportedId <> "" Then Exit Sub
        End If

        Call TagProjectToItem(ouiTimeSheetItem, "ProjectValue", cboProject.Text, False)
        Call TagProjectToItem(ouiTimeSheetItem, "ActivityValue", cboActivity.Text, False)

        ''''''''''''''''billable hours''''''''''''

        On Error Resume Next
        ' A blank or non-numeric hour box makes CLng fail; the error is skipped and the hour count
        ' stays 0.
        m_billable_hours = CLng(txtHours.Text)
        Err.Clear()

        ' BillableHours is kept in minutes: hours "2" and minutes "15" give 2 * 60 + 15 = 135, and
        ' a blank hour box with minutes "40" gives 40.
        m_billable_hours = m_billable_hours * 60
        If Trim(cboMinutes.Text) <> "" Then m_billable_hours = m_billable_hours + CInt(cboMinutes.Text)
        Call TagProjectToItem(ouiTimeSheetItem, "BillableHours", m_billable_hours, False)

        ''''''''''''''''''''''custom fields'''''''''''''

        fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 0)
        ' Every row is visited, including rows with blank names, which
        ' UpdateCustomFieldValueToOutlookItem skips.
        If fps.ActiveSheet.RowCount > 0 Then

            With fps.ActiveSheet
                If .RowCount > 0 Then
                    For i As Integer = 0 To .RowCount - 1
                        Call UpdateCustomFieldValueToOutlookItem(i)
                    Next
                End If
            End With

        End If
        ' Marked as saved before calling Save, so the Write raised by this Save cannot start a
        ' second pass.
        blnSaved = True

        On Error Resume Next
        ' A failed save, such as one in a folder the user may not write to, shows a message naming
        ' the item's subject instead of raising.
        ouiTimeSheetItem.Save()
        If Err.Number <> 0 Then
            PopupMessage("There seems to be permission issue in saving the item & '" & ouiTimeSheetItem.Subject & "'!" & vbNewLine & "Please review permission and try again!", "Team TimeSheet for Outlook")
        End If

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.TagValuesToFieldsSingleItem", "")

    End Sub

    ''' <summary>
    ''' Writes one grid row into the item's user properties: column 0 holds the property name, and
    ''' the cell type of column 1 decides how its text is converted and which type it is stored as.
    ''' Rows with a blank name are ignored.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(ByVal row As Integer)

        On Error GoTo L0

        Dim strFieldName As String = ""
        Dim strFieldValue As String = ""

        Dim D_Value As Double
        Dim DT_Value As DateTime = Nothing
        Dim B_Value As Boolean

        With fps.ActiveSheet
            strFieldName = .GetText(row, 0)

            If Trim(strFieldName) <> "" Then
                If TypeOf .Cells.Item(row, 1).CellType Is CurrencyCellType Then

                    On Error Resume Next
                    ' Currency text that cannot be converted to a number is stored as 0, so an
                    ' unreadable entry replaces the previous value with zero.
                    D_Value = .GetText(row, 1)
                    If Err.Number Then D_Value = 0
                    Err.Clear()

                    On Error GoTo L0
                    '''''''saving only the currency value'''''''
                    Call subSetUserDefinedFieldValue(objFields, strFieldName, D_Value, VariantType.Currency, False, False)

                ElseIf TypeOf .Cells.Item(row, 1).CellType Is DateTimeCellType Then
                    ' Date cells are written only when they hold text; clearing a date cell leaves
                    ' the previously stored date on the item.
                    strFieldValue = Trim(.GetText(row, 1))
                    If strFieldValue <> "" Then
                        DT_Value = fNZ(.GetText(row, 1), VariantType.Date, False)
                        Call subSetUserDefinedFieldValue(objFields, strFieldName, DT_Value, VariantType.Date, False, False)
                    End If

                ElseIf TypeOf .Cells.Item(row, 1).CellType Is CheckBoxCellType Then
                    On Error Resume Next
                    ' A checkbox whose text cannot be read as a Boolean is stored as False.
                    B_Value = .GetText(row, 1)
                    If Err.Number Then B_Value = False
                    Call subSetUserDefinedFieldValue(objFields, strFieldName, B_Value, VariantType.Boolean, False, False)

                ElseIf TypeOf .Cells.Item(row, 1).CellType Is NumberCellType Then
                    ' Numeric text is passed on as a string with a Long type; an empty cell writes
                    ' nothing, so the previous number stays on the item.
                    strFieldValue = .GetText(row, 1)
                    If strFieldValue <> "" Then
                        Call subSetUserDefinedFieldValue(objFields, strFieldName, strFieldValue, VariantType.Long, False, False)
                    End If
                Else
                    ' Every other cell type, including the list and note cells, is stored as
                    ' trimmed text, and an empty cell does overwrite the stored value with an
                    ' empty string.
                    strFieldValue = Trim(.GetText(row, 1))
                    Call subSetUserDefinedFieldValue(objFields, strFieldName, strFieldValue, VariantType.String, False, False)
                End If

            End If
        End With

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.UpdateCustomFieldValueToOutlookItem", "")

    End Sub


#Region "method to create fps"

    ''' <summary>
    ''' Builds the two-column custom field grid: column 0 carries field names and column 1 an editor
    ''' whose cell type matches the field. Lists come first, then custom fields, each taking the
    ''' next row, and mandatory names are shown in red. Values come from the item when it has been
    ''' stored before, otherwise from the configured defaults. The grid and its label are hidden
    ''' when there are neither lists nor fields.
    ''' </summary>
    Private Sub setupCustomFields()
        On Error GoTo L0

        Dim blnEmptyCustomFields As Boolean = True
        Dim strValue As String = ""
        Dim dtValue As Date
        Dim Fld_Index As Long = 0

        If objMySettings.objCustomFields.dicList.Count > 0 Or objMySettings.objCustomLists.dicList.Count > 0 Then
            blnEmptyCustomFields = False
        End If

        ''' setting up the fieldnames from the field array

        Dim strCustomFieldTitle As String = ""

        strCustomFieldTitle = Trim(objMySettings.CustomFieldsTitle)
        ' A blank configured title falls back to "Additional Fields".
        If strCustomFieldTitle = "" Then
            strCustomFieldTitle = "Additional Fields"
        End If

        lblCustomFields.Text = strCustomFieldTitle

        If blnEmptyCustomFields Then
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
                ' 500 rows are made available while filling; the row count is cut back to the rows
                ' actually used once all lists and fields are placed.
                .RowCount = 500
                .RowHeader.Visible = False
                .ColumnHeader.Visible = False

                .Columns.Item(0).BackColor = Color.Transparent

                fps.BorderStyle = BorderStyle.None

                '' to load the list values from list object
                Dim objList As cCustomList
                Dim objCF As cCustomField
                Dim objCT


                ' Each list becomes a combo cell whose drop-down is a ListBox filled from the
                ' list's values. With two lists and three fields, the lists take rows 0 and 1 and
                ' the fields rows 2 to 4.
                For Each objList In objMySettings.objCustomLists.dicList.Values

                    .SetText(Fld_Index, 0, objList.Name)

                    If objList.Mandatory Then
                        .Cells.Item(Fld_Index, 0).ForeColor = Color.Red
                    End If

                    .Cells.Item(Fld_Index, 0).HorizontalAlignment = CellHorizontalAlignment.Right

                    Dim cboCellType As New ComboBoxCellType
                    .Cells.Item(Fld_Index, 1).CellType = cboCellType

                    Dim toList As ListBox
                    toList = New ListBox
                    objList.objValues.ToListBox(toList)
                    toList.BackColor = Color.Beige
                    toList.BorderStyle = BorderStyle.Fixed3D
                    toList.ForeColor = Color.Red
                    toList.ItemHeight = 30

                    cboCellType.ListControl = toList

                    ' For a stored item the saved text is shown; for a new item the configured
                    ' default for this name is used when one exists.
                    If blnNewEmptyTimeSheet = False Then
                        strValue = GetFieldValueFromItem(ouiTimeSheetItem, objList.Name, VariantType.String, False)
                    Else
                        If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objList.Name) = True Then
                            strValue = objMySettings.DefaultValuesCustomFields.GetValue(objList.Name, VariantType.String)
                        End If
                    End If
                    .SetText(Fld_Index, 1, strValue)

                    Fld_Index = Fld_Index + 1

                Next

                objList = Nothing


                For Each objCF In objMySettings.objCustomFields.dicList.Values

                    .SetText(Fld_Index, 0, objCF.Name)

                    If objCF.Mandatory Then
                        .Cells.Item(Fld_Index, 0).ForeColor = Color.Red
                    End If
                    .Cells.Item(Fld_Index, 0).HorizontalAlignment = CellHorizontalAlignment.Right

                    ' The cell type comes from the field's type name; "Note", "Currency",
                    ' "Numeric", "Date/Time" and "Yes/No" get extra handling below.
                    objCT = GetCellTypeFromCustomField(objCF.Type)

                    .Cells.Item(Fld_Index, 1).CellType = objCT

                    ' Note fields get a 100-pixel row and a multi-line rich text editor with a
                    ' vertical scroll bar and room for up to 32000 characters.
                    If objCF.Type = "Note" Then

                        With CType(objCT, RichTextCellType)

                            fps.ActiveSheet.SetRowHeight(Fld_Index, 100)

                            .MaxLength = 32000
                            .Multiline = True

                            .ScrollBars = RichTextBoxScrollBars.Vertical

                            .ShowSubEditor()

                        End With

                    ElseIf objCF.Type = "Currency" Or objCF.Type = "Numeric" Then

                        .Cells.Item(Fld_Index, 1).HorizontalAlignment = CellHorizontalAlignment.Left '' left alignment

                        ' Numeric fields set no decimal places, so they hold whole numbers, unlike
                        ' Currency fields.
                        If objCF.Type = "Numeric" Then
                            objCT.DecimalPlaces = 0

                        End If

                    End If


                    '' so now we have to take care of Edit scenario
                    If blnNewEmptyTimeSheet = False Then

                        ' Date values are first read as text so that an empty property leaves the
                        ' cell blank; only non-empty text is read again as a date.
                        If objCF.Type = "Date/Time" Then

                            strValue = GetFieldValueFromItem(ouiTimeSheetItem, objCF.Name, VariantType.String, False)

                            If Not strValue Is Nothing Then
                                If strValue <> "" Then
                                    dtValue = GetFieldValueFromItem(ouiTimeSheetItem, objCF.Name, VariantType.Date, False)
                                    .SetText(Fld_Index, 1, dtValue)
                                End If
                            End If

                        ElseIf objCF.Type = "Numeric" Then
                            ' Stored text that is not numeric is not shown, leaving the cell
                            ' empty.
                            strValue = Trim(GetFieldValueFromItem(ouiTimeSheetItem, objCF.Name, VariantType.String, False))
                            If IsNumeric(strValue) = True Then
                                .SetText(Fld_Index, 1, strValue)
                            End If

                        ElseIf objCF.Type = "Yes/No" Then

                            ' Yes/No values are read with a Boolean type and written to the cell
                            ' as text.
                            strValue = GetFieldValueFromItem(ouiTimeSheetItem, objCF.Name, VariantType.Boolean, False)

                            If strValue = "" Then
                                If IsNumeric(strValue) = True Then
                                    .SetText(Fld_Index, 1, CInt(strValue))
                                Else
                                    .SetText(Fld_Index, 1, strValue)
                                End If
                            Else
                                .SetText(Fld_Index, 1, strValue)
                            End If

                        Else
                            strValue = GetFieldValueFromItem(ouiTimeSheetItem, objCF.Name, VariantType.String, False)
                            .SetText(Fld_Index, 1, strValue)

                        End If

                    Else '' == -- If blnNewEmptyTimeSheet = False Then

                        If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCF.Name) = True Then
                            If objCF.Type = "Date/Time" Then

                                strValue = objMySettings.DefaultValuesCustomFields.GetValue(objCF.Name, VariantType.String)

                                If Not strValue Is Nothing Then
                                    If strValue <> "" Then
                                        dtValue = CDate(objMySettings.DefaultValuesCustomFields.GetValue(objCF.Name, VariantType.Date))
                                        .SetText(Fld_Index, 1, dtValue)
                                    End If
                                End If

                            ElseIf objCF.Type = "Numeric" Then
                                ' A configured numeric default that is not numeric becomes "0".
                                strValue = Trim(objMySettings.DefaultValuesCustomFields.GetValue(objCF.Name, VariantType.String))
                                If IsNumeric(strValue) = True Then
                                    .SetText(Fld_Index, 1, strValue)
                                Else
                                    .SetText(Fld_Index, 1, "0")
                                End If

                            ElseIf objCF.Type = "Yes/No" Then

                                strValue = objMySettings.DefaultValuesCustomFields.GetValue(objCF.Name, VariantType.String)

                                If strValue = "" Then
                                    If IsNumeric(strValue) = True Then
                                        .SetText(Fld_Index, 1, CInt(strValue))
                                    Else
                                        .SetText(Fld_Index, 1, strValue)
                                    End If
                                Else
                                    .SetText(Fld_Index, 1, strValue)
                                End If

                            Else
                                strValue = objMySettings.DefaultValuesCustomFields.GetValue(objCF.Name, VariantType.String)

                                If objCF.Type = "Note" Then
                                    .Cells(Fld_Index, 1).Text = strValue
                                Else
                                    .SetText(Fld_Index, 1, strValue)
                                End If
                            End If
                        End If
                    End If

                    Fld_Index = Fld_Index + 1

                Next

                objCF = Nothing

                ' Cutting back to NonEmptyRowCount drops the unused rows of the 500 made available
                ' earlier, and SizeFPS then fits the two columns to the control's width.
                .RowCount = .NonEmptyRowCount
                SizeFPS()

                If .RowCount > 0 Then
                    ' Arguments are columns first, then rows: column 0 from row 0 to the last row
                    ' is locked so the names cannot be edited, and False leaves their background
                    ' as it is.
                    LockCells(0, 0, 0, .RowCount - 1, True, False)
                End If

            End With


        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.setupCustomFields", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' The name column is fixed at 150 pixels and the value column takes the rest of the control's
    ''' width less 5, so a 400-pixel grid gets a 245-pixel value column. Called again on every form
    ''' resize.
    ''' </summary>
    Public Sub SizeFPS()
        On Error Resume Next
        With fps.ActiveSheet
            .Columns.Item(0).Width = 150
            .Columns.Item(1).Width = fps.Width - 150 - 5
        End With
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Parameters arrive as column, column, row, row, but the range is addressed as start row,
    ''' start column, end row, end column. Locks or unlocks that range and, unless blnBgColor is
    ''' False, tints it AliceBlue.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean, Optional ByVal blnBgColor As Boolean = True)
        On Error GoTo L0
        fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
        If blnBgColor = True Then fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = Color.AliceBlue

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.LockCells", "")
        Exit Sub
    End Sub

#End Region

    ''' <summary>
    ''' Fills every control from the bound item and the settings. Order matters: blnJustLoaded is
    ''' raised first so the change handlers stay quiet, project and activity are chosen before their
    ''' combos are filled, and ReportedID is read after the grid is built to set captions and what
    ''' can be edited. Also reached from the refresh timer and after unlinking.
    ''' </summary>
    Public Sub LoadFields()
        On Error GoTo L0
        Dim ReportedID As String = ""
        Dim m_Project As String = ""
        Dim m_Activity As String = ""

        On Error Resume Next

        ' The saved UI settings are reread on each load; near the end they decide which layout
        ' button is checked.
        objUISettings = New cUISettings
        objUISettings.ReadFormUIValues()

        If objMySettings.AllowAutoComplete = False Then
            cboProject.DropDownStyle = ComboBoxStyle.DropDownList
            cboActivity.DropDownStyle = ComboBoxStyle.DropDownList
        Else
            cboProject.DropDownStyle = ComboBoxStyle.DropDown
            cboActivity.DropDownStyle = ComboBoxStyle.DropDown
        End If

        On Error Resume Next

        blnJustLoaded = True

        blnReported = False

        lblProject.Text = objMySettings.ProjectTitle
        lblActivity.Text = objMySettings.ActivityTitle

        lblPublished.Text = GetPublishedInfo(ouiTimeSheetItem)

        If objMySettings.ProjectMandatory = True Then
            lblProject.ForeColor = Color.Red
        End If

        If objMySettings.TaskMandatory = True Then
            lblActivity.ForeColor = Color.Red
        End If

        With Me.cboMinutes
            ''populating the minutes
            .Items.Clear()
            ' The minutes combo always offers 0 to 59 and starts on 0; LoadHours may then replace
            ' its text with the stored minutes.
            For mins As Integer = 0 To 59
                .Items.Add(mins)
            Next
            .SelectedIndex = 0

        End With

        If blnNewEmptyTimeSheet = True Then
            m_Project = GetDefaultProjectValue()
            m_Activity = GetDefaultActivityValue()
        Else
            m_Project = Trim(GetFieldValueFromItem(ouiTimeSheetItem, "ProjectValue", VariantType.String, False))
            m_Activity = Trim(GetFieldValueFromItem(ouiTimeSheetItem, "ActivityValue", VariantType.String, False))
        End If

        Err.Clear()

        Call setupCustomFields()

        On Error GoTo L0

        ReportedID = Trim(GetFieldValueFromItem(ouiTimeSheetItem, "ReportedID", VariantType.String, False))

        ' A non-empty ReportedID marks the item as published. Publish becomes "Update #id" and is
        ' enabled only when updates to reported data are allowed, while Withdraw and Unlink are
        ' enabled only when withdrawal is allowed. An unpublished item enables Publish and
        ' disables the other two.
        If ReportedID <> "" Then
            blnReported = True
            lblTimeSheetID.Text = "TimeSheet #" & ReportedID
            cbPublish.Text = "Update #" & ReportedID
            If objMySettings.AllowUpdateToReportedData Then
                cbPublish.Enabled = True
            Else
                cbPublish.Enabled = False
            End If

            cbWithdraw.Text = "Withdraw #" & ReportedID
            cbUnlink.Text = "Unlink #" & ReportedID

            If objMySettings.AllowWithdrawalOfReportedData = True Then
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

        ' The project combo is filled first; the activity combo is filled from the chosen
        ' project's task list when one exists for it, and with no project or no matching entry it
        ' is left as it was.
        objMySettings.Projects.PopulateComboList(cboProject, m_Project, True)

        Dim objProject As cTasksPerProject
        If m_Project <> "" Then
            If objMySettings.MyProjectsTasks.dicList.ContainsKey(m_Project) Then
                On Error Resume Next
                objProject = objMySettings.MyProjectsTasks.dicList.Item(m_Project)
                Err.Clear()

                If Not objProject Is Nothing Then
                    objProject.PopulateComboList(cboActivity, m_Activity, True)
                Else
                    cboActivity.Text = m_Activity
                End If

            End If
        End If
        objProject = Nothing

        On Error GoTo L0

        If blnReported = True And objMySettings.DontAllowChangesToReportedItem Then
            cboProject.Enabled = False
            cboActivity.Enabled = False
        Else
            cboProject.Enabled = True
            cboActivity.Enabled = True
        End If

        LoadHours(ouiTimeSheetItem)

        ' The billable-hours panel is shown unless both CostBillableOrDuration and
        ' HideBillableHoursInForm are set.
        panelBillableHours.Visible = True
        If objMySettings.CostBillableOrDuration = True Then
            If objMySettings.HideBillableHoursInForm = True Then
                panelBillableHours.Visible = False
            End If
        End If

        setImageLogo()

        ' Checking a layout button here fires its CheckedChanged handler, which passes the same
        ' layout back to the add-in module.
        If objUISettings.AppointmentForm_Layout Then
            cbRight.Checked = True
        Else
            cbLeft.Checked = True
        End If

        blnJustLoaded = False

        Exit Sub
L0:
        ' The flag is lowered on failure too; otherwise the write-back handlers would stay muted
        ' for this form.
        blnJustLoaded = False
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.LoadFields", "")
    End Sub

    ''' <summary>
    ''' The logo is set only while the picture box has no image location yet, so the configured path
    ''' is applied once per form; an empty path leaves the picture box empty.
    ''' </summary>
    Private Sub setImageLogo()
        On Error GoTo L0
        If picAMT.ImageLocation = "" Then
            Dim CompanyLogoPath As String = ""

            CompanyLogoPath = Trim(objMySettings.strLogoPath)
            If CompanyLogoPath <> "" Then
                picAMT.ImageLocation = CompanyLogoPath
                picAMT.Visible = False
                picAMT.Visible = True

            End If
        End If
        Exit Sub
L0:
        blnJustLoaded = False
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.setImageLogo", "")
    End Sub

    ''' <summary>
    ''' Shows the item's stored BillableHours minute total split into hours and minutes. When the
    ''' item is not reported and holds 0, GetDefaultBillableHours supplies the shown value instead;
    ''' a reported item holding 0 leaves the inputs as they were. Also sets blnReported from
    ''' ReportedID and disables the hour inputs for reported items when changes are forbidden.
    ''' </summary>
    Public Sub LoadHours(ByRef ObjItem)
        On Error GoTo L0
        Dim m_billable_hours As Long
        Dim strReportedId As String

        blnReported = False

        ''' set the Billablehours

        On Error Resume Next

        ' A missing or unreadable value leaves the total at 0, which the steps below treat as not
        ' set.
        m_billable_hours = GetFieldValueFromItem(ObjItem, "BillableHours", VariantType.Long, False)

        Err.Clear()

        On Error GoTo L0

        If m_billable_hours <> 0 Then
            Me.txtHours.Text = GetHourPartFromHoursMinutes(m_billable_hours)
            Me.cboMinutes.Text = GetMinutesPartFromHoursMinutes(m_billable_hours)
        End If

        On Error Resume Next
        strReportedId = Trim(GetFieldValueFromItem(ObjItem, "ReportedID", VariantType.String, False))

        If strReportedId <> "" Then
            blnReported = True
        Else
            If m_billable_hours = 0 Then
                m_billable_hours = GetDefaultBillableHours(ObjItem)
                Me.txtHours.Text = GetHourPartFromHoursMinutes(m_billable_hours)
                Me.cboMinutes.Text = GetMinutesPartFromHoursMinutes(m_billable_hours)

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
L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.LoadHours", "")
    End Sub

#End Region

    ''' <summary>
    ''' Keeps the grid columns fitted to the panel width whenever the panel is resized.
    ''' </summary>
    Private Sub adxTimeSheetForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        SizeFPS()

        Exit Sub
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.adxTimeSheetForm_SizeChanged", "")
    End Sub

    Private Sub txtHours_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtHours.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    Private Sub cboMinutes_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboMinutes.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' On leaving the project combo, text that differs from the stored ProjectValue is stored only
    ''' if it matches an entry in the list; any other text is cleared from the combo and the stored
    ''' value stays as it was.
    ''' </summary>
    Private Sub cboProject_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Leave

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
    ''' Picking a project stores it at once, then rebuilds the activity list for that project,
    ''' passing along the activity text shown before the change. An empty project leaves the
    ''' activity list empty.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.SelectedIndexChanged
        On Error GoTo L0

        Dim strProject As String
        Dim projectWithActivities As cTasksPerProject
        Dim tempTaskSelected As String

        lblWarning.Text = ""

        If blnJustLoaded Then
            Exit Sub
        End If

        subSetUserDefinedFieldValue(objFields, "ProjectValue", cboProject.Text, VariantType.String, False, False)
        ''''''''''''''''''''' Collecting the ACTIVITY/TASK list '''''''''''''

        tempTaskSelected = cboActivity.Text

        cboActivity.Items.Clear()

        strProject = cboProject.Text

        If strProject = "" Then
            Exit Sub
        End If

        If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProject) Then

            On Error Resume Next

            projectWithActivities = objMySettings.MyProjectsTasks.dicList.Item(strProject)
            Err.Clear()

            If Not projectWithActivities Is Nothing Then
                projectWithActivities.PopulateComboList(cboActivity, tempTaskSelected, False)
            End If

        End If

        projectWithActivities = Nothing

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cboProject.Click", "")
    End Sub

    ''' <summary>
    ''' Same rule as for the project: a changed activity is stored only when it is one of the listed
    ''' entries, otherwise the combo is emptied and the stored value kept.
    ''' </summary>
    Private Sub cboActivity_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActivity.Leave
        On Error GoTo L0

        If blnJustLoaded Then
            Exit Sub
        End If
        lblWarning.Text = ""
        If Trim(cboActivity.Text) <> Trim(funcGetUserDefinedFieldValue(objFields, "ActivityValue", VariantType.String, "")) Then
            If cboActivity.Items.Contains(cboActivity.Text) Then
                subSetUserDefinedFieldValue(objFields, "ActivityValue", cboActivity.Text, VariantType.String, False, False)
            Else
                cboActivity.Text = ""
            End If
        End If

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cboActivity_Leave", "")
    End Sub

    Private Sub cboActivity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActivity.SelectedIndexChanged
        On Error GoTo L0

        If blnJustLoaded Then
            Exit Sub
        End If
        lblWarning.Text = ""
        subSetUserDefinedFieldValue(objFields, "ActivityValue", cboActivity.Text, VariantType.String, False, False)

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cboActivity_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Leaving the hour box recomputes and stores the minute total, except while the form is
    ''' loading.
    ''' </summary>
    Private Sub txtHours_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHours.Leave
        On Error GoTo L0

        If blnJustLoaded Then
            Exit Sub
        End If
        Call CalculateHours()

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.txtHours_Leave", "")
    End Sub

    ''' <summary>
    ''' Turns the hour box and minutes combo into one minute total and writes it to BillableHours
    ''' only when it differs from the stored value. Hours "3" and minutes "5" give 185; if 185 is
    ''' already stored, nothing is written.
    ''' </summary>
    Private Sub CalculateHours()
        Dim lngHours As Long
        Dim lngMinutes As Long
        Dim m_billable_hours As Long
        '''''''''BILLABLE ----
        On Error Resume Next
        If Trim(txtHours.Text) = "" Then
            lngHours = 0
        Else
            ' Hour text that cannot be converted is skipped by the error setting, leaving the
            ' hours at 0.
            lngHours = Trim(txtHours.Text)
        End If
        If Trim(cboMinutes.Text) <> "" Then
            lngMinutes = CInt(Trim(cboMinutes.Text))
        Else
            lngMinutes = 0
        End If
        ''''''BILLABLE likes to save in minutes so in setting value in object form conver hours:minutes into minutes only

        lngHours = ((lngHours * 60) + lngMinutes)

        m_billable_hours = fNZ(funcGetUserDefinedFieldValue(objFields, "BillableHours", VariantType.Long, ""), VariantType.Long, False)

        If m_billable_hours <> lngHours Then
            Call TagProjectToItem(ouiTimeSheetItem, "BillableHours", lngHours, False)
        End If
        lblWarning.Text = ""

        Exit Sub
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.CalculateHours", "")
    End Sub

    ''' <summary>
    ''' Minutes above 59 are reset to "0" with a warning and nothing is stored; a number up to 59 or
    ''' a blank box runs CalculateHours, and any other text is ignored. For example "75" shows the
    ''' warning, while "45" stores hours * 60 + 45.
    ''' </summary>
    Private Sub cboMinutes_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMinutes.Leave
        On Error GoTo L0
        If blnJustLoaded = True Then Exit Sub
        lblWarning.Text = ""

        If IsNumeric(cboMinutes.Text) = True Then
            If CInt(cboMinutes.Text) > 59 Then
                cboMinutes.Text = "0"
                lblWarning.Text = "Minutes should be from 0 to 59"
                Exit Sub
            End If

            Call CalculateHours()

        ElseIf Trim(cboMinutes.Text) = "" Then
            Call CalculateHours()
        End If

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "frmFields.cboMinutes_Leave", "")

    End Sub

    ''' <summary>
    ''' Applies the same 0 to 59 rule as leaving the combo when a minute is picked from the list.
    ''' </summary>
    Private Sub cboMinutes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMinutes.SelectedIndexChanged
        On Error GoTo L0
        If blnJustLoaded = True Then Exit Sub
        lblWarning.Text = ""

        If IsNumeric(cboMinutes.Text) = True Then
            If CInt(cboMinutes.Text) > 59 Then
                cboMinutes.Text = "0"
                lblWarning.Text = "Minutes should be from 0 to 59"
                Exit Sub
            End If

            Call CalculateHours()

        ElseIf Trim(cboMinutes.Text) = "" Then
            Call CalculateHours()
        End If

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cboMinutes_Leave", "")

    End Sub

    ''' <summary>
    ''' Each edited grid cell writes its whole row to the item at once, using the row number carried
    ''' by the change event.
    ''' </summary>
    Private Sub fps_Change(sender As Object, e As FarPoint.Win.Spread.ChangeEventArgs) Handles fps.Change
        On Error GoTo L0
        If blnJustLoaded = True Then Exit Sub
        lblWarning.Text = ""
        Call UpdateCustomFieldValueToOutlookItem(e.Row)

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.fpsCustomFieldsMain_Change", "")
    End Sub

    ''' <summary>
    ''' Saves the item on request and shows either "Saved!" or the error text in the warning label.
    ''' The save raises Write, which runs the full form pass only if no Write has been seen yet.
    ''' </summary>
    Private Sub cbSave_Click(sender As Object, e As EventArgs) Handles cbSave.Click
        On Error GoTo L0

        If Not ouiTimeSheetItem Is Nothing Then
            On Error Resume Next

            ouiTimeSheetItem.Save()

            If Err.Number <> 0 Then
                lblWarning.Text = Err.Description
                Err.Clear()
            Else
                lblWarning.Text = "Saved!"
            End If

        End If

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cbSave_Click", "")
    End Sub


    Private Sub cbPublish_Click(sender As Object, e As EventArgs) Handles cbPublish.Click
        ReportItemsToDB(False, ouiTimeSheetItem)
    End Sub

    ''' <summary>
    ''' Withdraw passes False as the second flag and Delete passes True; publishing, withdrawing and
    ''' deleting are all handed to shared routines along with the bound item.
    ''' </summary>
    Private Sub cbWithdraw_Click(sender As Object, e As EventArgs) Handles cbWithdraw.Click
        WithdrawReportFromDB(False, False, ouiTimeSheetItem)
    End Sub

    ''' <summary>
    ''' After the published tags are cleared, LoadFields runs again so the captions and enabled
    ''' buttons match an unpublished item.
    ''' </summary>
    Private Sub cbUnlink_Click(sender As Object, e As EventArgs) Handles cbUnlink.Click
        On Error GoTo L0
        subEmptyPublishedTagsFromOutlookItems(False, ouiTimeSheetItem)
        LoadFields()

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cbUnlink_Click", "")
    End Sub

    Private Sub cbDelete_Click(sender As Object, e As EventArgs) Handles cbDelete.Click
        WithdrawReportFromDB(False, True, ouiTimeSheetItem)  '' true > delete
    End Sub

#Region "FORM layout"

    ''' <summary>
    ''' The left button sends layout 0 and the right button layout 1 to the add-in module through
    ''' late binding; ADXAfterFormHide later reads the current value back for saving.
    ''' </summary>
    Private Sub cbLeft_CheckedChanged(sender As Object, e As EventArgs) Handles cbLeft.CheckedChanged
        On Error GoTo L0

        CObj(Me.AddinModule).setAppointmentFormLayOut(0)

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cbLeft_CheckedChanged", "")
    End Sub

    Private Sub cbRight_CheckedChanged(sender As Object, e As EventArgs) Handles cbRight.CheckedChanged
        On Error GoTo L0

        CObj(Me.AddinModule).setAppointmentFormLayOut(1)

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cbRight_CheckedChanged", "")
    End Sub

#End Region

    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        CreateNewCopyItem(ouiTimeSheetItem)
    End Sub

    Private Sub lblSite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblSite.LinkClicked
        OpenAMTSite()
    End Sub
End Class
