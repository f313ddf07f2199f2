' Shows and edits the time-sheet tags (project, activity, billable minutes and configurable custom
' fields) of the one appointment selected in Outlook's active explorer, in a pane hosted next to
' it. Selection changes, and changes to the item's ReportedID property, put the selected
' appointment into objPreviewedItem; LoadFields then fills the combos, hour boxes and custom-field
' grid from that item's user fields and from objMySettings. Edits go back the other way: Leave and
' SelectedIndexChanged handlers on the combos and hour boxes, and the grid's Change event, write
' to the item through mActions.TagProjectToItem or subSetUserDefinedFieldValue, and the hour and
' grid paths also save it. blnJustLoaded is true while LoadFields runs, so events raised by
' filling the controls are not written back. EntryID caches the last loaded item so that
' reselecting the same non-recurring appointment skips the reload; the publish, withdraw, unlink,
' delete and copy buttons pass the current item to mActions.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports PeldeNor.PersonalTimeSheetCommon
Imports PeldeNor.PersonalTimeSheetCommon.mGlobalVariables
Imports PeldeNor.PersonalTimeSheetCommon.mOutlookCode
Imports PeldeNor.PersonalTimeSheetCommon.mCommonCodes
Imports PeldeNor.PersonalTimeSheetCommon.modErrorHandling
Imports PeldeNor.PersonalTimeSheetCommon.mErrorKBDialog
Public Class adxAppointmentPreviewFormSP
    Inherits AddinExpress.OL.ADXOlForm
    ''' <summary>
    ''' Replaced on every selection change, so the PropertyChange and CustomPropertyChange handlers
    ''' below only ever fire for the appointment currently shown.
    ''' </summary>
    Private WithEvents objPreviewedItem As Outlook.AppointmentItem
    ''' <summary>
    ''' UserProperties collection of objPreviewedItem, captured when a new item is loaded; the Leave
    ''' handlers and CalculateHours compare against it, and UpdateCustomFieldValueToOutlookItem
    ''' writes into it.
    ''' </summary>
    Private objFields As Outlook.UserProperties = Nothing
    Private TimeSheetID As String
    ''' <summary>
    ''' EntryID of the last item loaded into the form; an empty string means nothing is cached,
    ''' which is why ResetControls clears it to force the next selection to load.
    ''' </summary>
    Private EntryID As String = ""
    ''' <summary>
    ''' True from the start of LoadFields until near its end; every control handler that writes to
    ''' the item exits early while it is set, so filling the controls does not echo values back into
    ''' the item.
    ''' </summary>
    Private blnJustLoaded As Boolean = False
    ''' <summary>
    ''' Billable minutes taken from GetDefaultBillableHours when the item is loaded, and 0 after a
    ''' reset; PropertyChange compares the appointment's Duration against it.
    ''' </summary>
    Private PreviousDuration As Integer = 0
    ''' <summary>
    ''' Set by LoadFields when the item's ReportedID field is non-empty; it controls the button
    ''' captions, whether edits are locked, and whether LoadHours falls back to default hours.
    ''' </summary>
    Private blnReported As Boolean
    ''' <summary>
    ''' True only when LoadFields finds a just-created item whose project and activity are both
    ''' blank; setupCustomFields then fills the grid from the settings' default values instead of
    ''' reading the item.
    ''' </summary>
    Private blnNewEmptyTimeSheet As Boolean = False

#Region "Outlook Events"
    ''' <summary>
    ''' ReportedID changes when the item is published, withdrawn or unlinked. The handler writes the
    ''' hour boxes out, reloads the selection, and starts the one-shot timer. reloadChange returns
    ''' before LoadFields when the same non-recurring item is still selected, so the timer tick is
    ''' what actually refreshes the display in that case.
    ''' </summary>
    Private Sub objPreviewedItem_CustomPropertyChange(ByVal Name As String) Handles objPreviewedItem.CustomPropertyChange
        On Error GoTo err_Renamed
        If Name = "ReportedID" Then
            ' Runs before the reload so that any hours typed into the boxes reach BillableHours
            ' before LoadFields overwrites the boxes.
            CalculateHours()
            reloadChange()
            Me.timerRefresh.Enabled = True
        End If

        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.ouiTimeSheetItem_CustomPropertyChange", "")
    End Sub


    ''' <summary>
    ''' Mirrors a change to the appointment's length into the billable hours field and the two hour
    ''' boxes. Outlook's Duration is in minutes; for example, stretching a meeting to 90 minutes
    ''' writes 90 to BillableHours and splits it into the boxes through the hour and minute helpers.
    ''' </summary>
    Private Sub objPreviewedItem_PropertyChange(ByVal Name As String) Handles objPreviewedItem.PropertyChange

        On Error GoTo err_Renamed
        lblWarning.Text = ""
        If Name = "Duration" Then
            If PreviousDuration <> objPreviewedItem.Duration Then
                ' A Duration of zero is ignored, so the existing billable value is kept.
                ' PreviousDuration is not updated here, so any later change that still differs
                ' from the loaded value is written again.
                If objPreviewedItem.Duration <> 0 Then
                    mActions.TagProjectToItem(objPreviewedItem, "BillableHours", objPreviewedItem.Duration, False)
                    txtHours.Text = GetHourPartFromHoursMinutes(objPreviewedItem.Duration)
                    cboMinutes.Text = GetMinutesPartFromHoursMinutes(objPreviewedItem.Duration)
                End If
            End If
        End If
        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.objPreviewedItem_PropertyChange", "")
    End Sub
#End Region


    ''' <summary>
    ''' Disabling the timer first makes each enable produce exactly one tick and one reload through
    ''' LoadFields, which bypasses the EntryID check used by the selection handlers.
    ''' </summary>
    Private Sub timerRefresh_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerRefresh.Tick
        On Error GoTo err_Renamed
        timerRefresh.Enabled = False
        Me.lblWarning.Text = ""
        LoadFields()
        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.timerRefresh_Tick", "")
    End Sub


    ''' <summary>
    ''' Before the pane is shown, it is hidden for folders that IsValidFolder rejects. For valid
    ''' folders it is shown and reset, so values from a previously viewed item are not displayed
    ''' before a selection arrives.
    ''' </summary>
    Private Sub adxAppointmentPreviewFormSP_ADXBeforeFormShow() Handles MyBase.ADXBeforeFormShow
        On Error GoTo err_Renamed
        Dim objCurrentlySelectedFolder As Object = Nothing
        If Not IsNothing(MyBase.FolderObj) Then
            ' From here on, errors while reading or checking the folder are swallowed, and
            ' Err.Clear discards them before returning.
            On Error Resume Next
            objCurrentlySelectedFolder = MyBase.FolderObj
            If IsValidFolder(objCurrentlySelectedFolder) Then

                Me.Visible = True
                ResetControls()

            Else
                Me.Visible = False
            End If
            Err.Clear()
        End If
        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm_ADXBeforeFormShow", "")
    End Sub

    ''' <summary>
    ''' Loads the form only when exactly one appointment is selected. Several selected items shows
    ''' the group-tagging hint, while zero items, a non-appointment or an unreadable selection
    ''' resets the form.
    ''' </summary>
    Private Sub adxAppointmentPreviewFormSP_ADXSelectionChange() Handles MyBase.ADXSelectionChange
        On Error Resume Next
        ' The COM reference to the previously previewed item is released before the field is
        ' dropped, so Outlook is not left holding the old item.
        ReleaseCOM(objPreviewedItem)
        objPreviewedItem = Nothing


        If Not IsNothing(MyBase.OutlookAppObj.ActiveExplorer()) Then

            Dim objSel As Outlook.Selection = Nothing
            On Error Resume Next
            ' Reading Selection can raise in some explorer states; with Resume Next, objSel simply
            ' stays Nothing and the form is reset further down.
            objSel = MyBase.OutlookAppObj.ActiveExplorer().Selection
            Err.Clear()
            On Error GoTo err_Renamed
            If Not objSel Is Nothing Then
                If objSel.Count > 0 Then
                    If objSel.Count = 1 Then
                        If Not objSel.Item(1) Is Nothing Then
                            ' Only appointments are assigned, because the WithEvents field is
                            ' typed as AppointmentItem; a mail or task item leaves
                            ' objPreviewedItem as Nothing.
                            If objSel.Item(1).Class = Outlook.OlObjectClass.olAppointment Then
                                On Error Resume Next
                                objPreviewedItem = objSel.Item(1)
                                Err.Clear()
                            End If
                        End If
                    Else
                        ResetControls()
                        Me.lblTimeSheetID.Text = "Use 'Group Tagging' button"
                    End If


                Else
                    ResetControls()
                End If
            Else
                ResetControls()
            End If

            objSel = Nothing

            ' Every path that did not capture an appointment ends here and leaves the form cleared
            ' and disabled.
            If IsNothing(objPreviewedItem) Then
                ResetControls()
                Exit Sub
            End If

            Me.tlpTimeSheet.Enabled = True
            On Error Resume Next
            ' Skips the reload when the same non-recurring item is selected again. Recurring items
            ' always reload, so different occurrences of one series are not taken for the cached
            ' item. `And` does not short-circuit, so IsRecurring is read even when the cache is
            ' empty; Resume Next keeps this harmless.
            If EntryID <> "" And objPreviewedItem.IsRecurring = False Then
                If objPreviewedItem.EntryID = EntryID Then
                    Exit Sub
                End If
            End If
            EntryID = objPreviewedItem.EntryID
            Err.Clear()
            On Error GoTo err_Renamed
            If Not objPreviewedItem Is Nothing Then
                On Error Resume Next
                ' Reading UserProperties is done under Resume Next so that the error number can be
                ' inspected immediately afterwards.
                objFields = objPreviewedItem.UserProperties

                If Err.Number <> 0 Then
                    ' When IsExchangeConflict recognises the error text, the form is cleared and a
                    ' help page about the conflict is shown instead of loading fields. Other
                    ' errors fall through to LoadFields.
                    If IsExchangeConflict(Err.Description) Then
                        ResetControls()
                        ShowErrorPeldeNorKBSite("https://www.peldenor.example/kb/how-to-fix-the-error-one-or-more-items-in-the-folder-you-synchronized-do-not-match/", Err.Description, Err.Number, Erl(), "adxAppointmentPreviewForm.LoadDataToForm")
                        Err.Clear()
                        Exit Sub
                    End If
                End If
            End If
            LoadFields()

        End If

        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm_ADXSelectionChange", "")
    End Sub

    ''' <summary>
    ''' Repeats the selection-change steps and is used after ReportedID changes. It differs in that
    ''' UserProperties is read with the error handler at the end active, so an error there is routed
    ''' to subGlobalErrorHandler.
    ''' </summary>
    Private Sub reloadChange()
        On Error GoTo err_Renamed
        ReleaseCOM(objPreviewedItem)
        objPreviewedItem = Nothing


        If Not IsNothing(MyBase.OutlookAppObj.ActiveExplorer()) Then

            Dim objSel As Outlook.Selection = Nothing
            On Error Resume Next
            objSel = MyBase.OutlookAppObj.ActiveExplorer().Selection
            Err.Clear()
            On Error GoTo err_Renamed
            If Not objSel Is Nothing Then
                If objSel.Count > 0 Then
                    If objSel.Count = 1 Then
                        If Not objSel.Item(1) Is Nothing Then
                            If objSel.Item(1).Class = Outlook.OlObjectClass.olAppointment Then
                                On Error Resume Next
                                objPreviewedItem = objSel.Item(1)
                                Err.Clear()
                            End If
                        End If
                    Else
                        ResetControls()
                        Me.lblTimeSheetID.Text = "Use 'Group Tagging' button"
                    End If


                Else
                    ResetControls()
                End If
            Else
                ResetControls()
            End If

            objSel = Nothing

            If IsNothing(objPreviewedItem) Then
                ResetControls()
                Exit Sub
            End If

            Me.tlpTimeSheet.Enabled = True
            On Error Resume Next
            If EntryID <> "" And objPreviewedItem.IsRecurring = False Then
                If objPreviewedItem.EntryID = EntryID Then
                    Exit Sub
                End If
            End If
            EntryID = objPreviewedItem.EntryID
            Err.Clear()
            On Error GoTo err_Renamed
            If Not objPreviewedItem Is Nothing Then
                objFields = objPreviewedItem.UserProperties

                If Err.Number <> 0 Then
                    If IsExchangeConflict(Err.Description) Then
                        ResetControls()
                        ShowErrorPeldeNorKBSite("https://www.peldenor.example/kb/how-to-fix-the-error-one-or-more-items-in-the-folder-you-synchronized-do-not-match/", Err.Description, Err.Number, Erl(), "adxAppointmentPreviewForm.LoadDataToForm")
                        Err.Clear()
                        Exit Sub
                    End If
                End If
            End If
            LoadFields()

        End If

        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "reloadChange", "")
    End Sub

    ''' <summary>
    ''' Returns the form to its "nothing selected" state and disables the layout panel so nothing
    ''' can be edited. Clearing EntryID means the next selection always reloads, even if it is the
    ''' same item.
    ''' </summary>
    Private Sub ResetControls()
        'used on clear controls
        On Error Resume Next


        PreviousDuration = 0
        setImageLogo()
        EntryID = ""
        Me.cboActivity.Items.Clear()
        Me.cboActivity.Text = ""
        Me.cboProject.Items.Clear()
        Me.cboProject.Text = ""
        Me.txtHours.Text = ""
        Me.cboMinutes.Text = ""
        lblWarning.Text = ""
        ' Clears only the values in column 1 of every row; the field names in column 0 stay in
        ' place.
        Me.fps.ActiveSheet.ClearRange(0, 1, Me.fps.ActiveSheet.RowCount, 1, True)
        cbPublish.Text = "Publish"
        cbWithdraw.Text = "Withdraw"
        cbUnlink.Text = "Unlink"
        Me.lblPublished.Text = ""
        Me.lblTimeSheetID.Text = "No Appointment Selected!"
        Me.tlpTimeSheet.Enabled = False
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes one grid row back to the item. The user field name comes from column 0, and the value
    ''' from column 1 is converted according to that cell's editor type. Rows with a blank name are
    ''' skipped.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(ByVal row As Integer)
        On Error GoTo err_Renamed
        Dim strCustomFieldName As String = ""
        Dim strCustomFieldValue As String = ""
        Dim dblCurrency As Double
        Dim dtDate As Date = Nothing
        Dim blnBoolean As Boolean

        Me.fps.ActiveSheet.SetActiveCell(Me.fps.ActiveSheet.NonEmptyRowCount + 1, 0)

        With Me.fps.ActiveSheet
            strCustomFieldName = .GetText(row, 0)
            If Trim(strCustomFieldName) <> "" Then
                ' Currency cells: text that will not convert is stored as 0. For example, "abc" is
                ' saved as 0 rather than raising an error.
                If TypeOf (.Cells(row, 1).CellType) Is CurrencyCellType Then
                    On Error Resume Next
                    dblCurrency = .GetText(row, 1)
                    If Err.Number <> 0 Then
                        dblCurrency = 0
                    End If
                    Err.Clear()
                    On Error GoTo err_Renamed
                    subSetUserDefinedFieldValue(objFields, strCustomFieldName, dblCurrency, VariantType.Currency, False, False)
                ElseIf TypeOf (.Cells(row, 1).CellType) Is DateTimeCellType Then
                    ' Date cells: a blank cell leaves the item's existing field untouched rather
                    ' than storing an empty date.
                    strCustomFieldValue = Trim(.GetText(row, 1))
                    If strCustomFieldValue <> "" Then
                        dtDate = fNZ(.GetText(row, 1), Microsoft.VisualBasic.VariantType.Date, False)
                        subSetUserDefinedFieldValue(objFields, strCustomFieldName, dtDate, Microsoft.VisualBasic.VariantType.Date, False, False)
                    End If
                ElseIf TypeOf (.Cells(row, 1).CellType) Is CheckBoxCellType Then
                    ' Checkbox cells: the cell text is converted to Boolean, and a failed
                    ' conversion is stored as False.
                    On Error Resume Next
                    blnBoolean = .GetText(row, 1)
                    If Err.Number <> 0 Then
                        blnBoolean = False
                    End If
                    subSetUserDefinedFieldValue(objFields, strCustomFieldName, blnBoolean, Microsoft.VisualBasic.VariantType.Boolean, False, False)

                ElseIf TypeOf (.Cells(row, 1).CellType) Is NumberCellType Then
                    ' Number cells: blank is skipped; otherwise the text is passed with the Long
                    ' variant type, and the conversion is left to subSetUserDefinedFieldValue.
                    strCustomFieldValue = .GetText(row, 1)
                    If strCustomFieldValue <> "" Then
                        subSetUserDefinedFieldValue(objFields, strCustomFieldName, strCustomFieldValue, Microsoft.VisualBasic.VariantType.Long, False, False)
                    End If
                Else
                    ' Any other editor, such as combo lists, plain text and notes, is stored as a
                    ' trimmed string; unlike dates and numbers, a blank value is written as an
                    ' empty string.
                    strCustomFieldValue = Trim(.GetText(row, 1))
                    subSetUserDefinedFieldValue(objFields, strCustomFieldName, strCustomFieldValue, Microsoft.VisualBasic.VariantType.String, False, False)

                End If
            End If
        End With
        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.UpdateCustomFieldValueToOutlookItem", "")
    End Sub
    ''' <summary>
    ''' Builds the two-column custom-field grid. Custom lists come first, then custom fields; each
    ''' row has the name in column 0 (red when mandatory) and an editor in column 1. Values are read
    ''' from the item, or taken from the settings' defaults when blnNewEmptyTimeSheet is set. The
    ''' grid and its caption are hidden when neither collection has entries.
    ''' </summary>
    Private Sub setupCustomFields()
        On Error GoTo err_Renamed
        Dim blnNoRow As Boolean = True
        Dim strValue As String = ""
        Dim dtValue As DateTime
        Dim CurrentRow As Long = 0

        'look foreach customfield from settings
        If objMySettings.objCustomFields.dicList.Count > 0 Or objMySettings.objCustomLists.DicList.Count > 0 Then
            blnNoRow = False
        End If
        Dim strFieldTitles As String = Trim(objMySettings.CustomFieldsTitle)
        ' A blank CustomFieldsTitle setting falls back to the caption "Additional Fields".
        If strFieldTitles = "" Then
            strFieldTitles = "Additional Fields"
        End If
        lblCustomFields.Text = strFieldTitles
        If blnNoRow Then

            Me.fps.Visible = False
            lblCustomFields.Visible = False
            Exit Sub
        Else

            lblCustomFields.Visible = True
            Me.fps.Visible = True
        End If
        With Me.fps.ActiveSheet

            .GrayAreaBackColor = System.Drawing.Color.Transparent
            .LockBackColor = System.Drawing.SystemColors.ButtonFace

            .ColumnCount = 2
            .RowHeaderVisible = False
            .ColumnHeaderVisible = False
            ' Rows are pre-allocated generously and trimmed at the end to the number of rows
            ' actually filled.
            .RowCount = 500
            .RowHeader.Visible = False
            .ColumnHeader.Visible = False
            .Columns(0).BackColor = Color.Transparent

            Me.fps.BorderStyle = BorderStyle.None
            Me.fps.HorizontalScrollBarPolicy = ScrollBarPolicy.AsNeeded
            Me.fps.VerticalScrollBarPolicy = ScrollBarPolicy.AsNeeded

            CurrentRow = 0
            Dim objList As cCustomList
            For Each objList In objMySettings.objCustomLists.DicList.Values
                .SetText(CurrentRow, 0, objList.Name)

                If objList.Mandatory Then
                    .Cells(CurrentRow, 0).ForeColor = Color.Red
                End If
                .Cells(CurrentRow, 0).HorizontalAlignment = CellHorizontalAlignment.Right
                ' Each custom list gets a combo-box editor whose drop-down is a ListBox filled
                ' from the list's values.
                Dim cellCustom As New FarPoint.Win.Spread.CellType.ComboBoxCellType()
                .Cells(CurrentRow, 1).CellType = cellCustom
                Dim lbValues As New ListBox
                objList.objValues.ToListBox(lbValues)
                lbValues.BackColor = Color.Beige
                lbValues.BorderStyle = BorderStyle.Fixed3D
                lbValues.ForeColor = Color.Red
                lbValues.ItemHeight = 30
                cellCustom.ListControl = lbValues
                ' For an existing item the stored value is shown. For a new empty time sheet, the
                ' configured default is shown when one exists for this name.
                If Not blnNewEmptyTimeSheet Then
                    strValue = mRedemption.GetFieldValueFromItem(Me.objPreviewedItem, objList.Name, VariantType.String, False)
                Else
                    'default value
                    If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objList.Name) Then
                        strValue = objMySettings.DefaultValuesCustomFields.GetValue(objList.Name, VariantType.String)
                    End If

                End If
                .SetText(CurrentRow, 1, strValue)
                CurrentRow += 1
            Next

            Dim fieldCustomFieldType As Object
            For Each objField As cCustomField In objMySettings.objCustomFields.dicList.Values
                .SetText(CurrentRow, 0, objField.Name)

                If objField.Mandatory Then
                    .Cells(CurrentRow, 0).ForeColor = Color.Red
                End If
                .Cells(CurrentRow, 0).HorizontalAlignment = CellHorizontalAlignment.Right
                ' GetCellTypeFromCustomField chooses the editor from the field's type string. The
                ' Note branch below casts that editor to RichTextCellType and makes the row 100
                ' pixels tall, multi-line, with a vertical scroll bar, up to 32000 characters.
                fieldCustomFieldType = GetCellTypeFromCustomField(objField.Type)
                .Cells(CurrentRow, 1).CellType = fieldCustomFieldType
                If objField.Type = "Note" Then
                    Dim objNote As FarPoint.Win.Spread.CellType.RichTextCellType = fieldCustomFieldType
                    .SetRowHeight(CurrentRow, 100)
                    objNote.MaxLength = 32000
                    objNote.Multiline = True
                    objNote.ScrollBars = RichTextBoxScrollBars.Vertical
                    objNote.ShowSubEditor()
                Else
                    If objField.Type = "Currency" Or objField.Type = "Numeric" Then

                        .Cells(CurrentRow, 1).HorizontalAlignment = CellHorizontalAlignment.Left
                        If objField.Type = "Numeric" Then
                            ' Late-bound on the Object variable; setting DecimalPlaces to 0 makes
                            ' Numeric fields show and accept whole numbers.
                            fieldCustomFieldType.DecimalPlaces = 0
                        End If
                    End If
                End If
                'security issue with not displaying this field to the user. so we need to assign  the default empty value to the field object
                'also causes an error if get value and value is empty
                If Not blnNewEmptyTimeSheet Then
                    If objField.Type = "Date/Time" Then
                        ' The value is read as a string first to test for emptiness; it is read as
                        ' a Date only when non-empty, because an empty date read fails (see the
                        ' comment above).
                        strValue = mRedemption.GetFieldValueFromItem(Me.objPreviewedItem, objField.Name, VariantType.String, False)
                        If Not strValue Is Nothing Then
                            If strValue <> "" Then
                                dtValue = mRedemption.GetFieldValueFromItem(Me.objPreviewedItem, objField.Name, VariantType.Date, False)
                                .SetText(CurrentRow, 1, dtValue)
                            End If
                        End If
                    ElseIf objField.Type = "Numeric" Then
                        strValue = Trim(mRedemption.GetFieldValueFromItem(Me.objPreviewedItem, objField.Name, VariantType.String, False))
                        ' A stored numeric value is shown only if it parses, so non-numeric
                        ' content leaves the cell blank.
                        If IsNumeric(strValue) Then
                            .SetText(CurrentRow, 1, strValue)
                        End If
                    ElseIf objField.Type = "Yes/No" Then
                        ' Yes/No values are read as Boolean into a string and shown as that text,
                        ' which the checkbox editor then interprets.
                        strValue = mRedemption.GetFieldValueFromItem(Me.objPreviewedItem, objField.Name, VariantType.Boolean, False)
                        If strValue = "" Then
                            If IsNumeric(strValue) Then
                                .SetText(CurrentRow, 1, CInt(strValue))
                            Else
                                .SetText(CurrentRow, 1, strValue)

                            End If
                        Else
                            .SetText(CurrentRow, 1, strValue)

                        End If
                    Else
                        strValue = mRedemption.GetFieldValueFromItem(Me.objPreviewedItem, objField.Name, VariantType.String, False)
                        .SetText(CurrentRow, 1, strValue)

                    End If
                Else
                    'empty timesheet
                    If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objField.Name) Then

                        If objField.Type = "Date/Time" Then
                            strValue = objMySettings.DefaultValuesCustomFields.GetValue(objField.Name, VariantType.String)
                            If Not strValue Is Nothing Then
                                If strValue <> "" Then
                                    dtValue = objMySettings.DefaultValuesCustomFields.GetValue(objField.Name, VariantType.Date)
                                    .SetText(CurrentRow, 1, dtValue)
                                End If
                            End If
                        ElseIf objField.Type = "Numeric" Then
                            ' For Numeric defaults, unlike values read from an item, a default
                            ' that does not parse is shown as "0". For example, a default of "n/a"
                            ' appears as 0.
                            strValue = Trim(objMySettings.DefaultValuesCustomFields.GetValue(objField.Name, VariantType.String))
                            If IsNumeric(strValue) Then
                                .SetText(CurrentRow, 1, strValue)
                            Else
                                .SetText(CurrentRow, 1, "0")
                            End If
                        ElseIf objField.Type = "Yes/No" Then
                            strValue = objMySettings.DefaultValuesCustomFields.GetValue(objField.Name, VariantType.String)
                            If strValue = "" Then
                                If IsNumeric(strValue) Then
                                    .SetText(CurrentRow, 1, CInt(strValue))
                                Else
                                    .SetText(CurrentRow, 1, strValue)

                                End If
                            Else
                                .SetText(CurrentRow, 1, strValue)

                            End If
                        Else
                            strValue = objMySettings.DefaultValuesCustomFields.GetValue(objField.Name, VariantType.String)
                            If objField.Type = "Note" Then
                                ' Note defaults are assigned through the cell's Text property
                                ' rather than SetText.
                                .Cells(CurrentRow, 1).Text = strValue
                            Else
                                .SetText(CurrentRow, 1, strValue)
                            End If

                        End If

                    End If

                End If

                CurrentRow += 1
            Next
            ' Trims the 500 pre-allocated rows to the filled ones. For example, 2 lists and 3
            ' fields occupy rows 0 to 4, so RowCount becomes 5, since each of those rows has a
            ' name in column 0.
            .RowCount = .NonEmptyRowCount
            SizeFPS()
            ' Locks the name column (column 0, rows 0 to RowCount-1) without recolouring it, so
            ' only the value column can be edited.
            If .RowCount > 0 Then LockCells(0, 0, 0, .RowCount - 1, True, False)
        End With
        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.setupCustomFields", "")
    End Sub

    ''' <summary>
    ''' The name column is fixed at 150 pixels and the value column takes the remaining width less
    ''' 5. For example, a 400-pixel grid gives the value column 245. It is called on every form
    ''' resize.
    ''' </summary>
    Public Sub SizeFPS()
        On Error Resume Next
        With fps.ActiveSheet
            .Columns(0).Width = 150
            .Columns(1).Width = Me.fps.Width - 150 - 5
        End With
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Takes columns before rows, while Cells(...) takes rows before columns; both ranges are
    ''' inclusive. By default the locked range is also painted AliceBlue.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean, Optional ByVal blnBgColor As Boolean = True)
        On Error GoTo err_Renamed
        Me.fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
        If blnBgColor Then
            Me.fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = System.Drawing.Color.AliceBlue
        End If

        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.LockCells", "")
    End Sub
    ''' <summary>
    ''' Refreshes the whole form from objPreviewedItem. It first applies settings (autocomplete,
    ''' titles, mandatory colours) and clears the controls. Then it reads the item's project and
    ''' activity, handles a new empty time sheet by writing defaults, builds the custom grid, sets
    ''' the publish/withdraw/unlink state from ReportedID, fills the combos, applies edit locking,
    ''' and loads the hours.
    ''' </summary>
    Public Sub LoadFields()
        On Error GoTo err_Renamed
        Dim cboBoxReported As String = ""
        Dim strProjectValue As String = ""
        Dim strActivityValue As String = ""
        blnNewEmptyTimeSheet = False
        blnJustLoaded = True
        Me.tlpTimeSheet.Enabled = True
        ' An AllowAutoComplete value of 0 restricts both combos to list entries; any other value
        ' lets the user type free text, which the Leave handlers then check against the list.
        If objMySettings.AllowAutoComplete = 0 Then
            Me.cboProject.DropDownStyle = ComboBoxStyle.DropDownList
            Me.cboActivity.DropDownStyle = ComboBoxStyle.DropDownList
        Else
            Me.cboProject.DropDownStyle = ComboBoxStyle.DropDown
            Me.cboActivity.DropDownStyle = ComboBoxStyle.DropDown

        End If
        ' Errors while clearing and configuring controls are ignored until the Err.Clear below.
        On Error Resume Next
        Me.fps.Visible = True
        Me.cboActivity.Text = ""
        Me.cboActivity.Items.Clear()
        Me.cboProject.Text = ""
        Me.cboProject.Items.Clear()
        Me.txtHours.Text = ""
        Me.cboMinutes.Text = ""
        Me.fps.ActiveSheet.ClearRange(0, 1, Me.fps.ActiveSheet.RowCount, 1, True)
        blnReported = False
        Me.lblProject.Text = objMySettings.ProjectTitle
        Me.lblActivity.Text = objMySettings.ActivityTitle

        'timespent minutes
        With Me.cboMinutes
            ' The minutes combo offers 0 to 59 and starts at 0.
            For i = 0 To 59
                .Items.Add(i)
            Next
            .SelectedIndex = 0

        End With

        If objMySettings.ProjectMandatory <> 0 Then
            Me.lblProject.ForeColor = Color.Red
        End If
        If objMySettings.TaskMandatory <> 0 Then
            Me.lblActivity.ForeColor = Color.Red
        End If
        Err.Clear()
        ' With no item, only the settings-driven setup above is applied and the form stays blank.
        If objPreviewedItem Is Nothing Then Exit Sub
        'whether reported in db

        Me.lblPublished.Text = GetPublishedInfo(objPreviewedItem)
        strProjectValue = Trim(mRedemption.GetFieldValueFromItem(Me.objPreviewedItem, "ProjectValue", VariantType.String, False))
        strActivityValue = mRedemption.GetFieldValueFromItem(Me.objPreviewedItem, "ActivityValue", VariantType.String, False)


        ' A just-created item with both project and activity blank is treated as a new time sheet.
        ' The default project and activity are written into the item immediately, and the grid is
        ' told to use default values. Both branches then set PreviousDuration and build the grid
        ' the same way.
        If mDataStructure.IsJustCreated(objPreviewedItem) And strProjectValue = "" And strActivityValue = "" Then
            blnNewEmptyTimeSheet = True

            strProjectValue = GetDefaultProjectValue()
            strActivityValue = GetDefaultActivityValue()
            mActions.TagProjectToItem(objPreviewedItem, "ProjectValue", strProjectValue, True)
            mActions.TagProjectToItem(objPreviewedItem, "ActivityValue", strActivityValue, True)
            Me.PreviousDuration = GetDefaultBillableHours(objPreviewedItem)
            setupCustomFields()
        Else
            Me.PreviousDuration = GetDefaultBillableHours(objPreviewedItem)
            setupCustomFields()
        End If

        cboBoxReported = Trim(mRedemption.GetFieldValueFromItem(Me.objPreviewedItem, "ReportedID", VariantType.String, False))



        ' A non-empty ReportedID marks the item as published. For example, ReportedID "1234" shows
        ' "TimeSheet #1234" and "Update #1234", and Update is enabled only when
        ' AllowUpdateToReportedData is non-zero; Withdraw and Unlink depend on
        ' AllowWithdrawalOfReportedData.
        If cboBoxReported <> "" Then
            blnReported = True
            Me.lblTimeSheetID.Text = "TimeSheet #" & cboBoxReported
            Me.cbPublish.Text = "Update #" & cboBoxReported
            If objMySettings.AllowUpdateToReportedData <> 0 Then
                Me.cbPublish.Enabled = True
            Else
                Me.cbPublish.Enabled = False
            End If
            Me.cbWithdraw.Text = "Withdraw #" & cboBoxReported
            Me.cbUnlink.Text = "Unlink #" & cboBoxReported
            If objMySettings.AllowWithdrawalOfReportedData <> 0 Then
                Me.cbWithdraw.Enabled = True
                Me.cbUnlink.Enabled = True
            Else
                Me.cbWithdraw.Enabled = False
                Me.cbUnlink.Enabled = False
            End If
        Else
            ' An unpublished item can always be published but cannot be withdrawn or unlinked.
            Me.lblTimeSheetID.Text = "Not Published Yet!"
            Me.cbPublish.Text = "Publish"
            Me.cbPublish.Enabled = True
            Me.cbWithdraw.Text = "Withdraw"
            Me.cbUnlink.Text = "Unlink"
            Me.cbWithdraw.Enabled = False
            Me.cbUnlink.Enabled = False
        End If
        'populate project combobox with text
        objMySettings.Projects.PopulateComboList(cboProject, strProjectValue, True)
        'populate task with project values
        Dim objProjectTasks As cTasksPerProject = Nothing
        ' The activity list is filled only when the project has an entry in MyProjectsTasks;
        ' otherwise the activity combo stays empty.
        If strProjectValue <> "" Then

            If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProjectValue) Then

                On Error Resume Next
                objProjectTasks = objMySettings.MyProjectsTasks.dicList.Item(strProjectValue)
                Err.Clear()
                If Not objProjectTasks Is Nothing Then


                    objProjectTasks.PopulateComboList(cboActivity, strActivityValue, True)
                Else
                    ' If the dictionary entry is Nothing, the stored activity text is still shown
                    ' even though there is no list to choose from.
                    cboActivity.Text = strActivityValue
                End If
            End If
        End If
        objProjectTasks = Nothing

        On Error GoTo err_Renamed

        ' A published item is made read-only only when DontAllowChangesToReportedItem is non-zero;
        ' LoadHours applies the same rule to the hour boxes.
        If blnReported And objMySettings.DontAllowChangesToReportedItem <> 0 Then
            Me.cboProject.Enabled = False
            Me.cboActivity.Enabled = False
            Me.fps.Enabled = False
        Else
            Me.cboProject.Enabled = True
            Me.cboActivity.Enabled = True
            Me.fps.Enabled = True
        End If
        LoadHours(objPreviewedItem)

        ' The billable-hours panel is hidden only when CostBillableOrDuration and
        ' HideBillableHoursInForm are both non-zero; in all other cases it is shown.
        If objMySettings.CostBillableOrDuration <> 0 Then
            Me.panelBillableHours.Visible = True
            If objMySettings.HideBillableHoursInForm <> 0 Then
                Me.panelBillableHours.Visible = False
            End If

        Else
            Me.panelBillableHours.Visible = True
        End If

        setImageLogo()
        blnJustLoaded = False
        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.LoadFields", "")
    End Sub

    ''' <summary>
    ''' Loads the logo only the first time, while ImageLocation is still empty, from the configured
    ''' path; a blank path leaves the picture as it is. The error path also clears blnJustLoaded.
    ''' </summary>
    Private Sub setImageLogo()
        On Error GoTo err_Renamed
        If picAMT.ImageLocation = "" Then
            Dim strFileLocation As String = ""
            strFileLocation = Trim(objMySettings.strLogoPath)

            If strFileLocation <> "" Then
                picAMT.ImageLocation = strFileLocation
                picAMT.Visible = False
                Me.picAMT.Visible = True
            End If
        End If
        Exit Sub
err_Renamed:
        blnJustLoaded = False
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.setImageLogo", "")
    End Sub
    ''' <summary>
    ''' Fills the hour boxes from the item's BillableHours (in minutes). An unpublished item with no
    ''' value gets GetDefaultBillableHours instead. A published item with zero keeps the boxes blank
    ''' as LoadFields left them. With Resume Next, an unreadable field counts as 0.
    ''' </summary>
    Public Sub LoadHours(ByRef ObjItem As Object)

        On Error GoTo err_Renamed

        'decide on the billable hours
        Dim lngBillableHours As Integer
        On Error Resume Next
        lngBillableHours = mRedemption.GetFieldValueFromItem(ObjItem, "BillableHours", VariantType.Integer, False)


        If lngBillableHours <> 0 Then
            Me.txtHours.Text = GetHourPartFromHoursMinutes(lngBillableHours)
            Me.cboMinutes.Text = GetMinutesPartFromHoursMinutes(lngBillableHours)
        End If
        If Not blnReported Then
            If lngBillableHours = 0 Then
                lngBillableHours = GetDefaultBillableHours(ObjItem)
                Me.txtHours.Text = GetHourPartFromHoursMinutes(lngBillableHours)
                Me.cboMinutes.Text = GetMinutesPartFromHoursMinutes(lngBillableHours)
            End If
        End If


        If blnReported And objMySettings.DontAllowChangesToReportedItem <> 0 Then
            Me.txtHours.Enabled = False
            Me.cboMinutes.Enabled = False
        Else
            Me.txtHours.Enabled = True
            Me.cboMinutes.Enabled = True
        End If


        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.LoadHours", "")
    End Sub


    Private Sub adxTimeSheetForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        SizeFPS()
    End Sub


    ''' <summary>
    ''' Both hour inputs only accept keystrokes that pass AllowOnlyNumericAndMinusInTextBox.
    ''' </summary>
    Private Sub txtHours_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHours.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    Private Sub cboMinutes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMinutes.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)

    End Sub


    ''' <summary>
    ''' When the typed project differs from the stored ProjectValue, it is written only if it
    ''' exactly matches a list entry. Unknown text is cleared from the box without changing the
    ''' item.
    ''' </summary>
    Private Sub cboProject_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Leave

        On Error GoTo err_Renamed
        If blnJustLoaded Then Exit Sub
        If objPreviewedItem Is Nothing Then Exit Sub

        If Trim(Me.cboProject.Text) <> Trim(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "ProjectValue", VariantType.String, "")) Then
            Me.lblWarning.Text = ""
            If Me.cboProject.Items.Contains(Me.cboProject.Text) Then

                mActions.TagProjectToItem(objPreviewedItem, "ProjectValue", cboProject.Text, True)

            Else
                Me.cboProject.Text = ""
            End If
        End If
        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.cboProject_Leave", "")
    End Sub

    ''' <summary>
    ''' Writes the chosen project straight to the item, then rebuilds the activity list for it,
    ''' passing the previous activity text so it can stay selected. A blank project leaves the
    ''' activity list empty.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.SelectedIndexChanged
        On Error GoTo err_Renamed
        If blnJustLoaded Then Exit Sub
        If objPreviewedItem Is Nothing Then Exit Sub


        Dim objTasks As cTasksPerProject
        Dim strProject As String
        Dim strTaskCurrent As String

        mActions.TagProjectToItem(objPreviewedItem, "ProjectValue", cboProject.Text, True)
        strTaskCurrent = cboActivity.Text
        cboActivity.Items.Clear()

        strProject = cboProject.Text
        If strProject = "" Then Exit Sub
        If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProject) Then

            On Error Resume Next
            objTasks = objMySettings.MyProjectsTasks.dicList.Item(strProject)
            Err.Clear()
            If Not objTasks Is Nothing Then
                objTasks.PopulateComboList(cboActivity, strTaskCurrent, True)
            End If

        End If


        objTasks = Nothing
        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.cboProject.Click", "")
    End Sub

    ''' <summary>
    ''' Same check as the project Leave handler, applied to ActivityValue: only text that matches a
    ''' list entry is written, and anything else is cleared from the box.
    ''' </summary>
    Private Sub cboActivity_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActivity.Leave
        On Error GoTo err_Renamed
        If blnJustLoaded Then Exit Sub
        If objPreviewedItem Is Nothing Then Exit Sub

        If Trim(Me.cboActivity.Text) <> Trim(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "ActivityValue", VariantType.String, "")) Then
            Me.lblWarning.Text = ""
            If Me.cboActivity.Items.Contains(Me.cboActivity.Text) Then

                mActions.TagProjectToItem(objPreviewedItem, "ActivityValue", cboActivity.Text, True)

            Else
                Me.cboActivity.Text = ""
            End If
        End If

        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.cboActivity_Leave", "")
    End Sub

    ''' <summary>
    ''' A chosen activity is written to the item immediately, with no list check, since it came from
    ''' the list.
    ''' </summary>
    Private Sub cboActivity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActivity.SelectedIndexChanged
        On Error GoTo err_Renamed
        If blnJustLoaded Then Exit Sub
        If objPreviewedItem Is Nothing Then Exit Sub

        Me.lblWarning.Text = ""
        mActions.TagProjectToItem(objPreviewedItem, "ActivityValue", cboActivity.Text, True)

        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.cboActivity_SelectedIndexChanged", "")
    End Sub


    Private Sub txtHours_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHours.Leave
        On Error GoTo err_Renamed
        If blnJustLoaded Then Exit Sub
        CalculateHours()
        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.txtHours_Leave", "")
    End Sub

    ''' <summary>
    ''' Converts the two hour boxes into total minutes, as hours times 60 plus minutes. For example,
    ''' "2" and "15" give 135, and "-1" and "30" give -30. Blank boxes count as 0, and under Resume
    ''' Next text that fails to convert also leaves the variable at 0.
    ''' </summary>
    Private Sub CalculateHours()
        On Error GoTo err_Renamed
        If objPreviewedItem Is Nothing Then Exit Sub

        Dim dHoursOtl As Integer
        Dim dHoursMinutes As Integer
        Dim lngTotalTime As Integer
        Dim lngExisting As Integer


        On Error Resume Next
        If Trim(Me.txtHours.Text) = "" Then
            dHoursOtl = 0

        Else

            dHoursOtl = Trim(Me.txtHours.Text)

        End If
        If Trim(Me.cboMinutes.Text) <> "" Then

            dHoursMinutes = Trim(Me.cboMinutes.Text)
        Else

            dHoursMinutes = 0
        End If
        lngTotalTime = dHoursOtl * 60 + dHoursMinutes

        ' The stored BillableHours value is normalised to an Integer so the comparison below is
        ' numeric.
        lngExisting = fNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "BillableHours", VariantType.Integer, ""), VariantType.Integer, False)
        ' The item is written and saved only when the total differs from what is stored, so
        ' leaving an unchanged box does not trigger a save.
        If lngExisting <> lngTotalTime Then

            'just write billable hours
            mActions.TagProjectToItem(objPreviewedItem, "BillableHours", lngTotalTime, False)

            On Error Resume Next
            objPreviewedItem.Save()


        End If

        Me.lblWarning.Text = ""

        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.CalculateHours", "")
    End Sub
    ''' <summary>
    ''' Minutes above 59 are reset to "0" with a warning and nothing is written; for example, "75"
    ''' becomes 0. Numeric values up to 59, or a blank box, are written through CalculateHours; any
    ''' other text is ignored.
    ''' </summary>
    Private Sub cboMinutes_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMinutes.Leave

        On Error GoTo err_Renamed
        If objPreviewedItem Is Nothing Then Exit Sub
        If blnJustLoaded Then Exit Sub


        If IsNumeric(cboMinutes.Text) Then
            If CInt(cboMinutes.Text) > 59 Then
                cboMinutes.Text = "0"
                Me.lblWarning.Text = "Minutes should be from 0 to 59"
                Exit Sub
            End If
            CalculateHours()
        Else
            If Trim(cboMinutes.Text) = "" Then
                CalculateHours()
            End If
        End If

        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.cboMinutes_Leave", "")
    End Sub

    ''' <summary>
    ''' Applies the same minutes check as the Leave handler when a value is chosen from the list.
    ''' </summary>
    Private Sub cboMinutes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMinutes.SelectedIndexChanged
        On Error GoTo err_Renamed
        If objPreviewedItem Is Nothing Then Exit Sub
        If blnJustLoaded Then Exit Sub


        If IsNumeric(cboMinutes.Text) Then
            If CInt(cboMinutes.Text) > 59 Then
                cboMinutes.Text = "0"
                Me.lblWarning.Text = "Minutes should be from 0 to 59"
                Exit Sub
            End If
            CalculateHours()
        Else
            If Trim(cboMinutes.Text) = "" Then
                CalculateHours()
            End If
        End If

        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.cboMinutes_Leave", "")
    End Sub


    ''' <summary>
    ''' Writes the edited grid row to the item and saves it at once, ignoring save errors.
    ''' </summary>
    Private Sub fps_Change(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs) Handles fps.Change
        On Error GoTo err_Renamed
        If blnJustLoaded Then Exit Sub
        If objPreviewedItem Is Nothing Then Exit Sub
        Me.lblWarning.Text = ""
        If Me.fps.ActiveSheet.RowCount > 0 Then
            UpdateCustomFieldValueToOutlookItem(e.Row)

            On Error Resume Next
            objPreviewedItem.Save()
            Err.Clear()

        End If
        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.fps_Change", "")
    End Sub

    ''' <summary>
    ''' Saves whatever the handlers have written so far and confirms with "Saved!"; save errors are
    ''' swallowed.
    ''' </summary>
    Private Sub cbSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSave.Click
        On Error GoTo err_Renamed
        If Not objPreviewedItem Is Nothing Then
            On Error Resume Next
            objPreviewedItem.Save()
            lblWarning.Text = "Saved!"
            Err.Clear()
        End If
        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.cbSave_Click", "")
    End Sub

    ''' <summary>
    ''' Passes the current item to mActions.ReportItemsToDB; with no appointment selected, it passes
    ''' Nothing.
    ''' </summary>
    Private Sub cbPublish_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbPublish.Click

        mActions.ReportItemsToDB(True, objPreviewedItem)

    End Sub

    Private Sub cbWithdraw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbWithdraw.Click

        mActions.WithdrawReportFromDB(True, False, objPreviewedItem)

    End Sub

    ''' <summary>
    ''' After the published tags are cleared, the form reloads so the labels and buttons return to
    ''' the unpublished state.
    ''' </summary>
    Private Sub cbUnlink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbUnlink.Click

        On Error GoTo err_Renamed
        mActions.subEmptyPublishedTagsFromOutlookItems(True, objPreviewedItem)

        LoadFields()
        Exit Sub
err_Renamed:
        subGlobalErrorHandler(Err, Erl(), "adxAppointmentPreviewForm.cbUnlink_Click", "")
    End Sub

    ''' <summary>
    ''' Uses the same withdraw routine as cbWithdraw, but with the second flag set to True.
    ''' </summary>
    Private Sub cbDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbDelete.Click

        mActions.WithdrawReportFromDB(True, True, objPreviewedItem)

    End Sub

    ''' <summary>
    ''' Hands the current appointment to mActions.CreateNewCopyItem.
    ''' </summary>
    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        mActions.CreateNewCopyItem(objPreviewedItem)
    End Sub

    Private Sub lblSite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblSite.LinkClicked
        mActions.OpenAMTSite()

    End Sub
End Class
