' Hosts an Outlook appointment-inspector pane that keeps time-sheet data on the appointment as
' user properties: project, activity, billable minutes and a grid of configurable custom fields.
' When a new inspector opens, the item and its UserProperties are captured, and LoadFields fills
' the controls, using configured defaults when the item has no EntryID yet. Control edits are
' written back to the item as they happen, and the first Write event of the item re-tags all form
' values and saves once. A non-empty ReportedID marks the item as published, which changes button
' captions and, depending on settings, locks editing; publish, withdraw, unlink, delete and copy
' are handed to mActions. The flags blnJustLoaded and blnSaved keep loading and saving from
' feeding back into each other.
Imports Microsoft.Office.Interop
Imports PeldeNor.PersonalTimeSheetCommon
Imports AddinExpress.OL
Imports AddinExpress.MSO

'
' Add-in Express Outlook Form Class
'
Public Class adxAppointmentFormSP
    Inherits ADXOlForm
    ''' <summary>
    ''' True when the captured item has an empty EntryID, meaning it has not been stored yet;
    ''' loading then uses default project, activity and custom field values instead of reading them
    ''' from the item.
    ''' </summary>
    Private blnNewEmptyTimeSheet As Boolean = False
    ''' <summary>
    ''' Set when the item carries a non-empty ReportedID; combined with
    ''' DontAllowChangesToReportedItem it disables the editing controls and makes saving skip.
    ''' </summary>
    Private blnReported As Boolean
    ''' <summary>
    ''' Declared WithEvents so the item's Write, PropertyChange and CustomPropertyChange events
    ''' reach the handlers below.
    ''' </summary>
    Private WithEvents ouiTimeSheetItem As Outlook.AppointmentItem
    ''' <summary>
    ''' Held for its Close event, which releases the item references.
    ''' </summary>
    Private WithEvents ouiCurrInspector As Outlook.Inspector
    ''' <summary>
    ''' Counts Write events; only the first one triggers subSaveTimeSheetForm, so the Save inside
    ''' it, which raises Write again, does not save a second time.
    ''' </summary>
    Private iUnloadCount As Integer = 0
    Private TimeSheetID As String
    ''' <summary>
    ''' The item's EntryID; an empty string means the item has not been saved yet.
    ''' </summary>
    Private EntryID As String = ""
    ''' <summary>
    ''' True while LoadFields fills the controls, so the change and leave handlers return early
    ''' instead of writing the values being loaded back to the item.
    ''' </summary>
    Private blnJustLoaded As Boolean = False
    ''' <summary>
    ''' Set by TagValuesToFieldsSingleItem after its first write; from then on later calls on this
    ''' form instance do nothing.
    ''' </summary>
    Private blnSaved As Boolean
    ''' <summary>
    ''' The item's UserProperties collection, read and written by the control handlers and the
    ''' custom field grid; released in UnloadAllControls before the item itself.
    ''' </summary>
    Private objFields As Outlook.UserProperties
#Region "Item&Inspector Events"
    ''' <summary>
    ''' Runs when Outlook writes the item; only on the first Write, and only when no earlier handler
    ''' has cancelled it, are all form values pushed into the item.
    ''' </summary>
    Private Sub ouiTimeSheetItem_Write(ByRef Cancel As Boolean) Handles ouiTimeSheetItem.Write
        On Error GoTo L0
        iUnloadCount = iUnloadCount + 1
        If iUnloadCount = 1 Then
            If Not Cancel Then
                subSaveTimeSheetForm()
            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.Item.Write")
    End Sub
    ''' <summary>
    ''' A change to ReportedID enables timerRefresh, so LoadFields runs later from the timer tick
    ''' instead of inside this item event.
    ''' </summary>
    Private Sub ouiTimeSheetItem_CustomPropertyChange(ByVal Name As String) Handles ouiTimeSheetItem.CustomPropertyChange
        On Error GoTo L0
        If Name = "ReportedID" Then
            timerRefresh.Enabled = True
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.ouiTimeSheetItem_CustomPropertyChange")
    End Sub
    ''' <summary>
    ''' Keeps billable minutes in step with the appointment: when Duration (in minutes) changes, it
    ''' is stored as BillableHours and shown split into its hour and minute parts via mCommonCodes.
    ''' </summary>
    Private Sub ouiTimeSheetItem_PropertyChange(ByVal Name As String) Handles ouiTimeSheetItem.PropertyChange
        On Error GoTo L0
        If Name = "Duration" Then
            mActions.TagProjectToItem(ouiTimeSheetItem, "BillableHours", ouiTimeSheetItem.Duration, False)
            txtHours.Text = mCommonCodes.GetHourPartFromHoursMinutes(ouiTimeSheetItem.Duration)
            cboMinutes.Text = mCommonCodes.GetMinutesPartFromHoursMinutes(ouiTimeSheetItem.Duration)
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.objPreviewedItem_PropertyChange")
    End Sub
    ''' <summary>
    ''' Closing the inspector releases the item and its user properties held by this pane.
    ''' </summary>
    Private Sub ouiCurrInspector_Close() Handles ouiCurrInspector.Close
        On Error GoTo L0

        UnloadAllControls()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "CaseForm.Inspector.Close")
    End Sub
    ''' <summary>
    ''' Releases the UserProperties collection before the item it came from; errors are swallowed so
    ''' every reference still gets cleared. The inspector reference is only dropped, not released.
    ''' </summary>
    Private Sub UnloadAllControls()


        On Error Resume Next
        Call ReleaseCOM(objFields)

        objFields = Nothing

        Call ReleaseCOM(ouiTimeSheetItem)

        ouiTimeSheetItem = Nothing
        ouiCurrInspector = Nothing
        Err.Clear()
        Exit Sub
        subGlobalErrorHandler(Err, Erl, "CaseForm.UnloadAllControls")
    End Sub
    ''' <summary>
    ''' One-shot: the timer disables itself before reloading, so one ReportedID change produces one
    ''' reload.
    ''' </summary>
    Private Sub timerRefresh_Tick(sender As Object, e As EventArgs) Handles timerRefresh.Tick
        On Error GoTo L0
        timerRefresh.Enabled = False
        LoadFields()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.timerRefresh_Tick")
    End Sub
    ''' <summary>
    ''' Skips saving when the item is published and settings forbid changes to published items;
    ''' otherwise writes the form's values into the item, if one is bound.
    ''' </summary>
    Private Sub subSaveTimeSheetForm()
        On Error GoTo L0
        If (blnReported And objMySettings.DontAllowChangesToReportedItem) Then
            Exit Sub
        End If
        If Not ouiTimeSheetItem Is Nothing Then

            Call TagValuesToFieldsSingleItem()

        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.subSaveTimeSheetForm")
    End Sub
#End Region

#Region "Event Handlers To Load/Unload the item(s)"
    ''' <summary>
    ''' Only designer setup happens here; the item is attached later in the ADXNewInspector handler.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' When the pane hides, the current left/right layout is read back from the add-in module and
    ''' persisted with the other form UI settings, provided LoadFields has already created
    ''' objUISettings.
    ''' </summary>
    Private Sub adxAppointmentFormSP_ADXAfterFormHide(sender As Object, e As ADXOlForm.ADXAfterFormHideEventArgs) Handles Me.ADXAfterFormHide
        On Error GoTo L0
        If Not objUISettings Is Nothing Then
            With objUISettings
                .AppointmentForm_Layout = Me.AddinModule.getAppointmentFormLayOut
                .saveFormUIValues()
            End With
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.ADXAfterFormHide")
    End Sub

    ''' <summary>
    ''' Shows the pane only for folders that mActions.IsValidFolder accepts; errors while reading
    ''' the folder are ignored, leaving visibility as it was.
    ''' </summary>
    Private Sub adxAppointmentForm_ADXBeforeFormShow() Handles Me.ADXBeforeFormShow
        On Error GoTo L0
        Dim objTasks As Object = Nothing
        If Not IsNothing(Me.FolderObj) Then
            On Error Resume Next

            objTasks = Me.FolderObj
            If mActions.IsValidFolder(objTasks) Then
                Me.Visible = True
            Else
                Me.Visible = False
            End If
            Err.Clear()
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm_ADXBeforeFormShow")
    End Sub

    ''' <summary>
    ''' Entry point for a new appointment inspector: captures the current item, probes that it is
    ''' readable, records whether it is new, takes its UserProperties and then loads the controls.
    ''' objFields must be set before LoadFields, because the handlers it enables write through it.
    ''' </summary>
    Private Sub adxAppointmentForm_ADXNewInspector(sender As Object, args As ADXOlForm.ADXNewInspectorEventArgs) Handles Me.ADXNewInspector
        On Error GoTo L4

        ' Without loaded settings there is nothing to configure the pane from, so it closes.
        If objMySettings Is Nothing Then
            Me.Close()
        End If
        If Not IsNothing(Me.InspectorObj) Then
            ' Only appointment items are bound; any other item class leaves the pane without an
            ' item to load.
            If Me.InspectorObj.CurrentItem.Class = Outlook.OlObjectClass.olAppointment Then
                On Error Resume Next
                ouiTimeSheetItem = Me.InspectorObj.CurrentItem
                On Error Resume Next
                ' Reading LastModificationTime serves as a probe: if the item cannot be read, the
                ' pane hides and releases the item instead of loading it.
                Dim lmod As DateTime = ouiTimeSheetItem.LastModificationTime
                If Err.Number <> 0 Then
                    Me.Visible = False

                    Call ReleaseCOM(ouiTimeSheetItem)

                    ouiTimeSheetItem = Nothing
                    Exit Sub
                End If
                ouiCurrInspector = Me.InspectorObj
                Err.Clear()
            End If
        End If

        If Not ouiTimeSheetItem Is Nothing Then
            On Error Resume Next
            ' A failed read leaves EntryID unchanged; an empty result marks the item as a new,
            ' unsaved time sheet.
            EntryID = ouiTimeSheetItem.EntryID
            Err.Clear()
            On Error GoTo L4
            If EntryID = "" Then
                blnNewEmptyTimeSheet = True
            Else
                blnNewEmptyTimeSheet = False
            End If

            On Error Resume Next
            objFields = ouiTimeSheetItem.UserProperties
            ' A failure getting UserProperties is tested for an Exchange synchronization conflict;
            ' that case shows a help page with the error details and stops loading, while any
            ' other error goes to the global handler.
            If Err.Number <> 0 Then

                If mOutlookCode.IsExchangeConflict(Err.Description) Then
                    ShowErrorPeldeNorKBSite("https://www.peldenor.example/kb/how-to-fix-the-error-one-or-more-items-in-the-folder-you-synchronized-do-not-match/", Err.Description, Err.Number, Erl, "CaseForm.LoadDataToForm")
                    Err.Clear()
                    Exit Sub
                Else
                    GoTo L4
                End If

            End If
            LoadFields()

        End If
        Exit Sub
L4:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.Load")
    End Sub

    ''' <summary>
    ''' Returns the pane to an unbound state: clears the combos, hours, the custom field values and
    ''' publish captions, and disables the entry panel.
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

        ' Clears only the value column (column 1) across all rows; the field names in column 0
        ' stay.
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
    ''' <summary>
    ''' Writes project, activity, billable minutes and every custom field row into the item and
    ''' saves it. This happens at most once per form instance because of blnSaved, and not at all
    ''' when DontAllowChangesToReportedItem is set and the item has a ReportedID.
    ''' </summary>
    Private Sub TagValuesToFieldsSingleItem()
        On Error GoTo L0
        Dim strData As String
        Dim lHours As Long
        If Not blnSaved Then

            If objMySettings.DontAllowChangesToReportedItem Then
                strData = Trim(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ReportedID", vbString))
                If strData <> "" Then
                    Exit Sub
                End If
            End If
            mActions.TagProjectToItem(ouiTimeSheetItem, "ProjectValue", cboProject.Text, False)
            mActions.TagProjectToItem(ouiTimeSheetItem, "ActivityValue", cboActivity.Text, False)

            ' Hours text that does not convert leaves lHours at 0; the total is hours * 60 +
            ' minutes, so 2 hours and 15 minutes are stored as 135.
            On Error Resume Next
            lHours = CLng(txtHours.Text)
            Err.Clear()
            lHours = lHours * 60 + CInt(cboMinutes.Text)
            mActions.TagProjectToItem(ouiTimeSheetItem, "BillableHours", lHours, False)

            fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 0)
            If fps.ActiveSheet.RowCount > 0 Then
                With fps.ActiveSheet
                    If .RowCount > 0 Then
                        ' Each grid row is pushed to its user property; rows without a field name
                        ' are skipped inside UpdateCustomFieldValueToOutlookItem.
                        For intRow As Integer = 0 To .RowCount - 1
                            UpdateCustomFieldValueToOutlookItem(intRow)
                        Next intRow
                    End If
                End With
            End If

            ' Set before Save so that any re-entry through the item's Write event finds the work
            ' already done.
            blnSaved = True
            On Error Resume Next
            ouiTimeSheetItem.Save()
            ' A failed save is reported to the user as a permission problem with the item's
            ' subject rather than going to the global handler.
            If Err.Number <> 0 Then
                mCommonCodes.PopupMessage("There seems to be permission issue in saving the item & '" & ouiTimeSheetItem.Subject & "'!" & vbCrLf & "Please review permission and try again!", "Personal TimeSheet Common Library")
            End If

        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.TagValuesToFieldsSingleItem")

    End Sub
    ''' <summary>
    ''' Turns one grid row into a typed user property: the name comes from column 0 and the stored
    ''' type from the cell type of column 1. Currency text that does not convert becomes 0, checkbox
    ''' text that does not convert becomes False, empty date and numeric cells leave the item
    ''' untouched, and every other cell type, including list combos and notes, is stored as trimmed
    ''' text.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(ByVal row As Integer)
        On Error GoTo L0
        Dim strCustomField As String = ""
        Dim strData As String = ""
        Dim dblData As Double
        Dim dtData As Date = Nothing
        Dim blnBool As Boolean
        With fps.ActiveSheet
            ' Rows whose name cell is blank are ignored.
            strCustomField = .GetText(row, 0)
            If Trim(strCustomField) <> "" Then
                If TypeOf (.Cells(row, 1).CellType) Is FarPoint.Win.Spread.CellType.CurrencyCellType Then
                    On Error Resume Next
                    dblData = .GetText(row, 1)
                    If Err.Number <> 0 Then
                        dblData = 0
                    End If
                    Err.Clear()
                    On Error GoTo L0
                    mOutlookCode.subSetUserDefinedFieldValue(objFields, strCustomField, dblData, VariantType.Currency)
                ElseIf TypeOf (.Cells(row, 1).CellType) Is FarPoint.Win.Spread.CellType.DateTimeCellType Then
                    strData = Trim(.GetText(row, 1))
                    If strData <> "" Then
                        dtData = mCommonCodes.fNZ(.GetText(row, 1), vbDate)
                        mOutlookCode.subSetUserDefinedFieldValue(objFields, strCustomField, dtData, vbDate)
                    End If
                ElseIf TypeOf (.Cells(row, 1).CellType) Is FarPoint.Win.Spread.CellType.CheckBoxCellType Then
                    On Error Resume Next
                    blnBool = CBool(.GetText(row, 1))
                    If Err.Number <> 0 Then
                        blnBool = False
                    End If
                    mOutlookCode.subSetUserDefinedFieldValue(objFields, strCustomField, blnBool, vbBoolean)
                ElseIf TypeOf (.Cells(row, 1).CellType) Is FarPoint.Win.Spread.CellType.NumberCellType Then
                    strData = .GetText(row, 1)
                    If strData <> "" Then
                        mOutlookCode.subSetUserDefinedFieldValue(objFields, strCustomField, strData, vbLong)
                    End If
                Else
                    strData = Trim(.GetText(row, 1))
                    mOutlookCode.subSetUserDefinedFieldValue(objFields, strCustomField, strData, vbString)
                End If
            End If
        End With
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.UpdateCustomFieldValueToOutlookItem")
    End Sub

    ''' <summary>
    ''' Builds the two-column custom field grid: one combo row per custom list first, then one row
    ''' per custom field, with the label in column 0 (red when mandatory) and an editor suited to
    ''' the type in column 1. Existing items supply their stored values; new items take the
    ''' configured defaults where present. Finally the sheet is cut to its filled rows, sized, and
    ''' the label column locked.
    ''' </summary>
    Private Sub setupCustomFields()
        On Error GoTo L0
        Dim blnCustomFieldsGridVisible As Boolean = True
        Dim strData As String = ""
        Dim dtData As Date
        Dim i As Long = 0
        ' The grid is shown only when at least one custom field or custom list is configured; the
        ' flag being True means the grid stays hidden.
        If (objMySettings.objCustomFields.dicList.Count > 0) Or (objMySettings.objCustomLists.DicList.Count > 0) Then
            blnCustomFieldsGridVisible = False
        End If
        Dim strCustomFieldsTitle As String
        strCustomFieldsTitle = Trim(objMySettings.CustomFieldsTitle)
        If strCustomFieldsTitle = "" Then
            strCustomFieldsTitle = "Additional Fields"
        End If
        lblCustomFields.Text = strCustomFieldsTitle

        If blnCustomFieldsGridVisible Then
            lblCustomFields.Visible = False
            fps.Visible = False
        Else
            'Unhide the Grid
            lblCustomFields.Visible = True
            fps.Visible = True
            With fps.ActiveSheet
                .GrayAreaBackColor = Color.Transparent
                .LockBackColor = SystemColors.ButtonFace
                .ColumnCount = 2
                .RowHeaderVisible = False
                .ColumnHeaderVisible = False
                ' 500 rows are allocated up front as room for all lists and fields; the surplus is
                ' cut back after filling.
                .RowCount = 500
                .RowHeader.Visible = False
                .ColumnHeader.Visible = False
                .Columns(0).BackColor = Color.Transparent
                fps.BorderStyle = BorderStyle.None
                Dim objCustomList As cCustomList
                For Each objCustomList In objMySettings.objCustomLists.DicList.Values

                    .SetText(i, 0, objCustomList.Name)
                    If objCustomList.Mandatory Then
                        .Cells(i, 0).ForeColor = Color.Red
                    End If
                    .Cells(i, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

                    ' A new combo cell type per list, each with its own ListBox as drop-down, so
                    ' every row offers only the values of its own list.
                    Dim cboType As New FarPoint.Win.Spread.CellType.ComboBoxCellType
                    .Cells(i, 1).CellType = cboType

                    Dim finalList As New ListBox
                    objCustomList.objValues.ToListBox(finalList)
                    finalList.BackColor = Color.Beige
                    finalList.BorderStyle = BorderStyle.Fixed3D
                    finalList.ForeColor = Color.Red
                    finalList.ItemHeight = 30
                    cboType.ListControl = finalList
                    If Not blnNewEmptyTimeSheet Then
                        strData = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objCustomList.Name, vbString)
                    Else
                        If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomList.Name) Then
                            strData = objMySettings.DefaultValuesCustomFields.GetValue(objCustomList.Name, vbString)

                        End If
                    End If
                    .SetText(i, 1, strData)
                    i = i + 1
                Next

                Dim objCustomField As cCustomField
                Dim cboType2 As Object
                For Each objCustomField In objMySettings.objCustomFields.dicList.Values
                    .SetText(i, 0, objCustomField.Name)
                    If objCustomField.Mandatory Then
                        .Cells(i, 0).ForeColor = Color.Red
                    End If
                    .Cells(i, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                    ' The cell type comes from the field's type string via mCustomFields; the
                    ' tweaks below treat a "Note" result as a RichTextCellType and a "Numeric"
                    ' result as a type with DecimalPlaces.
                    cboType2 = mCustomFields.GetCellTypeFromCustomField(objCustomField.Type)
                    .Cells(i, 1).CellType = cboType2
                    ' Note rows are 100 pixels tall, multiline, scroll vertically and accept up to
                    ' 32000 characters.
                    If objCustomField.Type = "Note" Then
                        Dim txtType As FarPoint.Win.Spread.CellType.RichTextCellType
                        txtType = cboType2
                        fps.ActiveSheet.SetRowHeight(i, 100)
                        txtType.MaxLength = 32000
                        txtType.Multiline = True
                        txtType.ScrollBars = RichTextBoxScrollBars.Vertical
                        txtType.ShowSubEditor()
                    ElseIf (objCustomField.Type = "Currency") Or (objCustomField.Type = "Numeric") Then
                        .Cells(i, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        ' Numeric fields show 0 decimal places; Currency keeps its cell type's
                        ' default.
                        If objCustomField.Type = "Numeric" Then
                            cboType2.DecimalPlaces = 0
                        End If
                    End If
                    If Not blnNewEmptyTimeSheet Then
                        ' Dates are read first as text so an empty value leaves the cell blank;
                        ' only a non-empty value is read again as a Date.
                        If objCustomField.Type = "Date/Time" Then
                            strData = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objCustomField.Name, vbString)
                            If Not strData Is Nothing Then
                                If strData <> "" Then
                                    dtData = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objCustomField.Name, vbDate)
                                    .SetText(i, 1, dtData)
                                End If
                            End If
                        ElseIf objCustomField.Type = "Numeric" Then
                            ' Stored values that are not numeric after trimming leave the cell
                            ' blank.
                            strData = Trim(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objCustomField.Name, vbString))
                            If IsNumeric(strData) Then
                                .SetText(i, 1, strData)
                            End If
                        ElseIf objCustomField.Type = "Yes/No" Then
                            strData = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objCustomField.Name, vbBoolean)
                            If strData = "" Then
                                If IsNumeric(strData) Then
                                    .SetText(i, 1, CInt(strData))
                                Else
                                    .SetText(i, 1, strData)
                                End If
                            Else
                                .SetText(i, 1, strData)
                            End If

                        Else


                            strData = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objCustomField.Name, vbString)
                            .SetText(i, 1, strData)
                        End If
                    Else
                        ' For a new item only fields with a configured default get a value; a
                        ' non-numeric default for a Numeric field is shown as "0".
                        If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomField.Name) Then

                            If objCustomField.Type = "Date/Time" Then
                                strData = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, vbString)
                                If Not strData Is Nothing Then
                                    If strData <> "" Then
                                        dtData = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, vbDate)
                                        .SetText(i, 1, dtData)
                                    End If
                                End If
                            ElseIf objCustomField.Type = "Numeric" Then
                                strData = Trim(objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, vbString))
                                If IsNumeric(strData) Then
                                    .SetText(i, 1, strData)
                                Else
                                    .SetText(i, 1, "0")
                                End If

                            ElseIf objCustomField.Type = "Yes/No" Then
                                strData = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, vbString)
                                If strData = "" Then
                                    If IsNumeric(strData) Then
                                        .SetText(i, 1, CInt(strData))
                                    Else
                                        .SetText(i, 1, strData)
                                    End If

                                Else
                                    .SetText(i, 1, strData)
                                End If
                            Else
                                strData = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, vbString)
                                If objCustomField.Type = "Note" Then
                                    .Cells(i, 1).Text = strData
                                Else
                                    .SetText(i, 1, strData)
                                End If
                            End If


                        End If
                    End If

                    i = i + 1
                Next

                ' Cuts the 500 pre-allocated rows down to the rows that received content.
                .RowCount = .NonEmptyRowCount
                Call SizeFPS()
                If .RowCount > 0 Then
                    ' Locks column 0 for every remaining row without the AliceBlue background.
                    LockCells(0, 0, 0, .RowCount - 1, True, False)
                End If
            End With
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.setupCustomFields")
    End Sub

    ''' <summary>
    ''' The label column is fixed at 150 pixels and the value column takes the rest of the control
    ''' width less 5, so a 400-pixel grid gives a 245-pixel value column.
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
    ''' Arguments are the column range first and then the row range, the reverse of the Cells(row,
    ''' col, row2, col2) call they feed; blnBgColor also paints the range AliceBlue.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean, Optional ByVal blnBgColor As Boolean = True)
        On Error GoTo L0
        fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
        If blnBgColor Then
            fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = Color.AliceBlue
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.LockCells")
    End Sub
    ''' <summary>
    ''' Fills the controls from settings and the bound item: combo styles, titles and mandatory
    ''' colors, minutes 0–59, project and activity, the custom field grid, publish state, hours and
    ''' the layout buttons. blnJustLoaded stays True throughout so change handlers do not write
    ''' back, and is cleared on both the normal and error exits. It also runs again after a
    ''' ReportedID change and after unlinking.
    ''' </summary>
    Public Sub LoadFields()
        On Error GoTo L0
        Dim strReportedID As String = ""
        Dim strProject As String = ""
        Dim strActivity As String = ""
        On Error Resume Next
        ' UI settings are re-read on each load; the layout flag read here picks the Left or Right
        ' button at the end.
        objUISettings = New cUISettings()
        objUISettings.ReadFormUIValues()


        ' An AllowAutoComplete of 0 restricts project and activity to list items; any other value
        ' also allows typed text.
        If objMySettings.AllowAutoComplete = 0 Then
            cboProject.DropDownStyle = ComboBoxStyle.DropDownList
            cboActivity.DropDownStyle = ComboBoxStyle.DropDownList
        Else
            cboProject.DropDownStyle = ComboBoxStyle.DropDown
            cboActivity.DropDownStyle = ComboBoxStyle.DropDown
        End If
        On Error Resume Next
        blnJustLoaded = True


        ' Reset here and recomputed from ReportedID below; LoadHours resets and recomputes it once
        ' more.
        blnReported = False
        lblProject.Text = objMySettings.ProjectTitle
        lblActivity.Text = objMySettings.ActivityTitle

        lblPublished.Text = mActions.GetPublishedInfo(ouiTimeSheetItem)
        If objMySettings.ProjectMandatory Then
            lblProject.ForeColor = Color.Red
        End If
        If objMySettings.TaskMandatory Then
            lblActivity.ForeColor = Color.Red
        End If

        Dim objActivities As cTasksPerProject
        With cboMinutes
            Dim i As Integer
            .Items.Clear()
            For i = 0 To 59
                .Items.Add(i)
            Next
            .SelectedIndex = 0
        End With
        ' A new item takes the default project and activity; an existing one uses its stored
        ' ProjectValue and ActivityValue.
        If blnNewEmptyTimeSheet Then
            strProject = GetDefaultProjectValue()
            strActivity = GetDefaultActivityValue()

        Else
            strProject = Trim(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ProjectValue"))
            strActivity = Trim(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ActivityValue"))
        End If
        Err.Clear()
        ' The grid relies on blnNewEmptyTimeSheet, set by the inspector handler before this runs.
        Call setupCustomFields()

        On Error GoTo L0

        ' For a published item the captions carry the report number, so a ReportedID of 42 gives
        ' "TimeSheet #42", "Update #42", "Withdraw #42" and "Unlink #42", with buttons enabled per
        ' the update and withdrawal settings; an unpublished item enables only Publish.
        strReportedID = Trim(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ReportedID"))
        If strReportedID <> "" Then
            blnReported = True
            lblTimeSheetID.Text = "TimeSheet #" & strReportedID
            cbPublish.Text = "Update #" & strReportedID
            If objMySettings.AllowUpdateToReportedData Then
                cbPublish.Enabled = True
            Else
                cbPublish.Enabled = False
            End If

            cbWithdraw.Text = "Withdraw #" & strReportedID
            cbUnlink.Text = "Unlink #" & strReportedID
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
        ' Fills the project list and selects strProject; the activity list is filled only when
        ' that project has an entry in MyProjectsTasks, otherwise the activity combo is left as it
        ' is.
        objMySettings.Projects.PopulateComboList(cboProject, strProject, True)

        If strProject <> "" Then
            If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProject) Then
                On Error Resume Next
                objActivities = objMySettings.MyProjectsTasks.dicList(strProject)
                Err.Clear()
                If Not objActivities Is Nothing Then
                    objActivities.PopulateComboList(cboActivity, strActivity, True)
                Else
                    cboActivity.Text = strActivity
                End If
            End If
        End If
        objActivities = Nothing

        On Error GoTo L0
        ' Project and activity become read-only only for a published item when
        ' DontAllowChangesToReportedItem is set.
        If (blnReported And objMySettings.DontAllowChangesToReportedItem) Then
            cboProject.Enabled = False
            cboActivity.Enabled = False

        Else
            cboProject.Enabled = True
            cboActivity.Enabled = True

        End If

        LoadHours(ouiTimeSheetItem)
        panelBillableHours.Visible = True
        ' The billable hours panel is hidden only when both CostBillableOrDuration and
        ' HideBillableHoursInForm are set.
        If objMySettings.CostBillableOrDuration Then
            If objMySettings.HideBillableHoursInForm Then
                panelBillableHours.Visible = False
            End If
        End If
        setImageLogo()

        'Left/Right
        If objUISettings.AppointmentForm_Layout Then
            cbRight.Checked = True
        Else
            cbLeft.Checked = True
        End If
        blnJustLoaded = False
        Exit Sub
L0:
        blnJustLoaded = False
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.LoadFields")
    End Sub
    ''' <summary>
    ''' Loads the logo from the configured path only while no image location has been set, so it is
    ''' assigned once per form.
    ''' </summary>
    Private Sub setImageLogo()
        On Error GoTo L0
        If picAMT.ImageLocation = "" Then
            Dim strCorpLogo As String = ""
            strCorpLogo = Trim(objMySettings.strLogoPath)
            If strCorpLogo <> "" Then
                picAMT.ImageLocation = strCorpLogo
                picAMT.Visible = False
                picAMT.Visible = True
            End If
        End If
        Exit Sub
L0:
        blnJustLoaded = False
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.setImageLogo")
    End Sub
    ''' <summary>
    ''' Shows the stored BillableHours (minutes) split into hours and minutes. When nothing is
    ''' stored and the item is not published, a default from mCommonCodes.GetDefaultBillableHours is
    ''' shown; a published item with 0 stays empty. The hours controls are disabled for published
    ''' items when changes to them are forbidden.
    ''' </summary>
    Public Sub LoadHours(ByRef ObjItem)
        On Error GoTo L0

        blnReported = False
        Dim lHours As Long
        On Error Resume Next
        ' A failed read leaves lHours at 0, which counts as nothing stored.
        lHours = mRedemption.GetFieldValueFromItem(ObjItem, "BillableHours", vbLong)
        Err.Clear()
        On Error GoTo L0
        If lHours <> 0 Then
            txtHours.Text = mCommonCodes.GetHourPartFromHoursMinutes(lHours)
            cboMinutes.Text = mCommonCodes.GetMinutesPartFromHoursMinutes(lHours)
        End If

        On Error Resume Next
        Dim strReportedID As String = ""
        strReportedID = Trim(mRedemption.GetFieldValueFromItem(ObjItem, "ReportedID"))
        If strReportedID <> "" Then
            blnReported = True

        Else
            If lHours = 0 Then
                lHours = mCommonCodes.GetDefaultBillableHours(ObjItem)

                txtHours.Text = mCommonCodes.GetHourPartFromHoursMinutes(lHours)
                cboMinutes.Text = mCommonCodes.GetMinutesPartFromHoursMinutes(lHours)
            End If

        End If
        If (blnReported And objMySettings.DontAllowChangesToReportedItem) Then
            txtHours.Enabled = False
            cboMinutes.Enabled = False
        Else
            txtHours.Enabled = True
            cboMinutes.Enabled = True
        End If
        Err.Clear()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.LoadHours")
    End Sub

    ''' <summary>
    ''' Each resize recomputes the value column width so it fills the grid.
    ''' </summary>
    Private Sub adxTimeSheetForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        SizeFPS()
        Exit Sub
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.adxTimeSheetForm_SizeChanged")
    End Sub

    ''' <summary>
    ''' Typed characters are passed through the mCommonCodes numeric filter; the minutes combo uses
    ''' the same filter.
    ''' </summary>
    Private Sub txtHours_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtHours.KeyPress
        mCommonCodes.AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub
    Private Sub cboMinutes_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cboMinutes.KeyPress
        mCommonCodes.AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' On leaving the project box, text that differs from the stored ProjectValue is stored only if
    ''' it matches a list item; otherwise the box is cleared and the item keeps its old value.
    ''' </summary>
    Private Sub cboProject_Leave(sender As Object, e As System.EventArgs) Handles cboProject.Leave
        On Error Resume Next
        If blnJustLoaded Then
            Exit Sub
        End If
        lblWarning.Text = ""
        If Trim(cboProject.Text) <> Trim(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "ProjectValue", vbString, "")) Then
            If cboProject.Items.Contains(cboProject.Text) Then
                mOutlookCode.subSetUserDefinedFieldValue(objFields, "ProjectValue", cboProject.Text, vbString)
            Else
                cboProject.Text = ""
            End If
        End If
        Err.Clear()
    End Sub
    ''' <summary>
    ''' A picked project is stored right away, then the activity list is rebuilt for that project
    ''' while trying to keep the current activity text; an empty project leaves the activity list
    ''' empty.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProject.SelectedIndexChanged
        On Error GoTo L0
        lblWarning.Text = ""
        If blnJustLoaded Then
            Exit Sub
        End If
        mOutlookCode.subSetUserDefinedFieldValue(objFields, "ProjectValue", cboProject.Text, vbString)
        Dim objActivities As cTasksPerProject
        Dim strActivity As String = cboActivity.Text
        cboActivity.Items.Clear()
        Dim strProject As String = cboProject.Text
        If strProject = "" Then
            Exit Sub
        End If
        If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProject) Then
            On Error Resume Next
            objActivities = objMySettings.MyProjectsTasks.dicList(strProject)
            Err.Clear()
            If Not objActivities Is Nothing Then
                objActivities.PopulateComboList(cboActivity, strActivity, False)
            End If
        End If
        objActivities = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cboProject.Click")
    End Sub
    ''' <summary>
    ''' Same rule as for the project box, checked against ActivityValue.
    ''' </summary>
    Private Sub cboActivity_Leave(sender As Object, e As System.EventArgs) Handles cboActivity.Leave
        On Error GoTo L0
        If blnJustLoaded Then
            Exit Sub
        End If
        lblWarning.Text = ""

        If Trim(cboActivity.Text) <> Trim(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "ActivityValue", vbString, "")) Then
            If cboActivity.Items.Contains(cboActivity.Text) Then
                mOutlookCode.subSetUserDefinedFieldValue(objFields, "ActivityValue", cboActivity.Text, vbString)
            Else
                cboActivity.Text = ""

            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cboActivity_Leave")
    End Sub
    ''' <summary>
    ''' A picked activity is stored right away.
    ''' </summary>
    Private Sub cboActivity_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboActivity.SelectedIndexChanged
        On Error GoTo L0
        If blnJustLoaded Then
            Exit Sub
        End If
        lblWarning.Text = ""

        mOutlookCode.subSetUserDefinedFieldValue(objFields, "ActivityValue", cboActivity.Text, vbString)
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cboActivity_SelectedIndexChanged")
    End Sub
    ''' <summary>
    ''' Leaving the hours box recomputes and stores the billable minutes.
    ''' </summary>
    Private Sub txtHours_Leave(sender As Object, e As EventArgs) Handles txtHours.Leave
        On Error GoTo L0
        If blnJustLoaded Then
            Exit Sub
        End If
        Call CalculateHours()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.txtHours_Leave")
    End Sub
    ''' <summary>
    ''' Combines hours and minutes into total minutes and writes BillableHours only when that
    ''' differs from the stored value: 1 hour and 45 minutes give 105, and if 105 is already stored
    ''' nothing is written. Errors are swallowed, so hours text that does not convert counts as 0.
    ''' </summary>
    Private Sub CalculateHours()
        On Error Resume Next
        Dim lHours As Long
        Dim lMinutes As Long
        Dim lHoursMinutes As Long
        If Trim(txtHours.Text) = "" Then
            lHours = 0
        Else
            lHours = Trim(txtHours.Text)
        End If
        If Trim(cboMinutes.Text) <> "" Then
            lMinutes = CInt(Trim(cboMinutes.Text))
        Else
            lMinutes = 0
        End If
        lHoursMinutes = lHours * 60 + lMinutes
        Dim lExistingHoursMinutes As Long
        ' The stored value goes through fNZ so an unset property compares as a number.
        lExistingHoursMinutes = mCommonCodes.fNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "BillableHours", vbLong, ""), vbLong)
        If lExistingHoursMinutes <> lHoursMinutes Then
            mActions.TagProjectToItem(ouiTimeSheetItem, "BillableHours", lHoursMinutes, False)

        End If
        lblWarning.Text = ""
        Exit Sub
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.CalculateHours")
    End Sub
    ''' <summary>
    ''' Minutes above 59 are reset to 0 with a warning and not stored; a numeric value or an empty
    ''' box triggers CalculateHours, and any other text is ignored.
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
            Else
                Call CalculateHours()
            End If

        ElseIf Trim(cboMinutes.Text) = "" Then
            Call CalculateHours()
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "frmFields.cboMinutes_Leave")
    End Sub
    ''' <summary>
    ''' Same checks as when leaving the minutes box, applied when a value is picked from the list.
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
            Else
                Call CalculateHours()
            End If

        ElseIf Trim(cboMinutes.Text) = "" Then
            Call CalculateHours()
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cboMinutes_Leave")
    End Sub

    ''' <summary>
    ''' Each edited grid cell is written to its user property right away, by row.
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
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.fpsCustomFieldsMain_Change")
    End Sub

    ''' <summary>
    ''' Saves the item directly and shows the result in the warning label; the Save raises the
    ''' item's Write event, whose handler tags the form values on its first run.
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
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cbSave_Click")
    End Sub

#End Region

#Region "Publishing&Withdrawal & Unlink"
    ''' <summary>
    ''' Publishing, withdrawing and deleting are handed to mActions for just the bound item.
    ''' </summary>
    Private Sub cbPublish_Click(sender As Object, e As EventArgs) Handles cbPublish.Click
        mActions.ReportItemsToDB(False, ouiTimeSheetItem)
    End Sub

    Private Sub cbWithdraw_Click(sender As Object, e As EventArgs) Handles cbWithdraw.Click
        mActions.WithdrawReportFromDB(False, False, ouiTimeSheetItem)
    End Sub

    ''' <summary>
    ''' Clears the published tags, then reloads the form so captions and lock states match an
    ''' unpublished item.
    ''' </summary>
    Private Sub cbUnlink_Click(sender As Object, e As EventArgs) Handles cbUnlink.Click
        On Error GoTo L0
        mActions.subEmptyPublishedTagsFromOutlookItems(False, ouiTimeSheetItem)
        LoadFields()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cbUnlink_Click")
    End Sub

    ''' <summary>
    ''' Delete goes through the same withdrawal routine as Withdraw, differing only in its second
    ''' argument.
    ''' </summary>
    Private Sub cbDelete_Click(sender As Object, e As EventArgs) Handles cbDelete.Click
        mActions.WithdrawReportFromDB(False, True, ouiTimeSheetItem)
    End Sub
#End Region
    ''' <summary>
    ''' Left stores layout 0 and Right stores layout 1 in the add-in module; CheckedChanged also
    ''' fires when a button is unchecked.
    ''' </summary>
    Private Sub cbLeft_CheckedChanged(sender As Object, e As EventArgs) Handles cbLeft.CheckedChanged
        On Error GoTo L0

        Me.AddinModule.setAppointmentFormLayOut(0)

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cbLeft_CheckedChanged")
    End Sub

    Private Sub cbRight_CheckedChanged(sender As Object, e As EventArgs) Handles cbRight.CheckedChanged
        On Error GoTo L0

        Me.AddinModule.setAppointmentFormLayOut(1)

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cbRight_CheckedChanged")
    End Sub


    ''' <summary>
    ''' Creating a copy of the bound item is handed to mActions.
    ''' </summary>
    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        mActions.CreateNewCopyItem(ouiTimeSheetItem)
    End Sub

    ''' <summary>
    ''' Opening the site is handed to mActions.
    ''' </summary>
    Private Sub lblSite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblSite.LinkClicked
        mActions.OpenAMTSite()
    End Sub
End Class
