' Shows and edits time-sheet data kept as user properties on an Outlook appointment: project,
' activity, billable minutes, and configurable custom fields and lists laid out in a two-column
' FarPoint Spread grid. ADXNewInspector captures the inspector's appointment and its
' UserProperties, then LoadFields fills every control from the item, or from configured defaults
' when the item has never been saved, calling setupCustomFields and LoadHours along the way. Edits
' made in the controls are written back to the item as they happen, and the item's first Write
' event runs TagValuesToFieldsSingleItem to push every value again and save. The blnJustLoaded
' flag stops the change handlers from writing back values that LoadFields is still setting.
' Closing the inspector releases the held COM references, and the publish, withdraw, unlink, open
' and copy buttons hand the item to shared library routines.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports Microsoft.Office.Interop.Outlook
Imports System.Drawing.Color
Imports System.Drawing
Imports PeldeNor.PersonalTimeSheetCommonSP
Imports PeldeNor.PersonalTimeSheetCommonSP.mRedemption
Imports PeldeNor.PersonalTimeSheetCommonSP.modErrorHandling
Imports PeldeNor.PersonalTimeSheetCommonSP.mErrorKBDialog
Imports PeldeNor.PersonalTimeSheetCommonSP.mOutlookCode
Imports PeldeNor.PersonalTimeSheetCommonSP.mCommonCodes
Imports PeldeNor.PersonalTimeSheetCommonSP.mGlobalVariables
Imports PeldeNor.PersonalTimeSheetCommonSP.mCustomFields

Public Class adxAppointmentForm

    ''' <summary>
    ''' True when the appointment has no EntryID yet, meaning it has never been saved.
    ''' ADXNewInspector sets it, and LoadFields and setupCustomFields then use configured defaults
    ''' instead of stored values.
    ''' </summary>
    Dim blnNewEmptyTimeSheet As Boolean = False
    ''' <summary>
    ''' Set when a non-empty ReportedID is found on the item. Together with
    ''' DontAllowChangesToReportedItem it disables the editing controls and makes
    ''' subSaveTimeSheetForm return without writing.
    ''' </summary>
    Dim blnReported As Boolean
    ''' <summary>
    ''' The appointment being edited. It is declared WithEvents so that Write, PropertyChange and
    ''' CustomPropertyChange reach this form, and UnloadAllControls releases it.
    ''' </summary>
    Private WithEvents ouiTimeSheetItem As AppointmentItem
    ''' <summary>
    ''' Held WithEvents only so that the inspector's Close event can trigger UnloadAllControls.
    ''' </summary>
    Private WithEvents ouiCurrInspector As Inspector
    ''' <summary>
    ''' Counts Write events on the item. Only the first one seen by this form instance starts the
    ''' full save pass.
    ''' </summary>
    Dim iUnloadCount As Integer = 0
    Dim TimeSheetID As String
    Dim EntryID As String = ""
    Dim blnInspectorMode As Boolean = False
    ''' <summary>
    ''' True while LoadFields is filling controls. The Leave, SelectedIndexChanged and grid Change
    ''' handlers exit early while it is set, so loaded values are not written straight back to the
    ''' item.
    ''' </summary>
    Dim blnJustLoaded As Boolean = False
    ''' <summary>
    ''' Set after TagValuesToFieldsSingleItem finishes its pass. While it is True, later calls skip
    ''' the whole write-and-save sequence.
    ''' </summary>
    Dim blnSaved As Boolean
    ''' <summary>
    ''' UserProperties collection of the current appointment, obtained in ADXNewInspector. The
    ''' per-control handlers and UpdateCustomFieldValueToOutlookItem read and write individual
    ''' fields through it.
    ''' </summary>
    Dim objFields As UserProperties

    ''' <summary>
    ''' Outlook raises Write before the item is stored. Only the first Write, and only if nothing
    ''' has cancelled it, copies the form's values onto the item. A later Write, including the one
    ''' raised by the Save inside that pass, only increments the counter.
    ''' </summary>
    Private Sub ouiTimeSheetItem_Write(ByRef Cancel As Boolean)
        On Error GoTo L0
        iUnloadCount += 1
        If iUnloadCount = 1 Then
            If Cancel = False Then
                subSaveTimeSheetForm()
            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.Item.Write", "")
    End Sub
    Private Sub ouiTimeSheetItem_CustomPropertyChange(ByVal Name As String)
        On Error GoTo L0

        ' A ReportedID change means the item was published, withdrawn or unlinked elsewhere.
        ' Enabling the timer defers the reload to its next tick, outside this event, where the
        ' timer switches itself off and calls LoadFields.
        If Name = "ReportedID" Then timerRefresh.Enabled = True

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.ouiTimeSheetItem_CustomPropertyChange", "")
    End Sub
    Private Sub ouiTimeSheetItem_PropertyChange(ByVal Name As String)
        On Error GoTo L0
        ' Keeps BillableHours in step when Outlook's own Duration changes. Duration is a minute
        ' count, the same unit CalculateHours stores, and the two helpers split it back into the
        ' hours box and minutes combo for display.
        If Name = "Duration" Then

            TagProjectToItem(ouiTimeSheetItem, "BillableHours", ouiTimeSheetItem.Duration, False)
            txtHours.Text = GetHourPartFromHoursMinutes(ouiTimeSheetItem.Duration)
            cboMinutes.Text = GetMinutesPartFromHoursMinutes(ouiTimeSheetItem.Duration)

        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.objPreviewedItem_PropertyChange", "")
    End Sub

    Private Sub ouiCurrInspector_Close()
        On Error GoTo L0

        ' The form drops its COM references when the inspector closes, so the appointment is not
        ' kept alive after its window is gone.
        Call UnloadAllControls()

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "CaseForm.Inspector.Close", "")
    End Sub
    ''' <summary>
    ''' Releases the UserProperties collection before the item that owns it, then clears the
    ''' inspector reference, which also detaches its WithEvents handlers. Errors are ignored so
    ''' teardown always completes.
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
        subGlobalErrorHandler(Err, Erl, "CaseForm.UnloadAllControls", "")
    End Sub
    Private Sub timerRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerRefresh.Tick
        On Error GoTo L0
        ' Switched off first so the tick acts as a one-shot and does not fire again while
        ' LoadFields runs.
        timerRefresh.Enabled = False

        Call LoadFields()

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.timerRefresh_Tick", "")
    End Sub
    Private Sub subSaveTimeSheetForm()
        On Error GoTo L0

        ' A reported item under the no-changes setting is left exactly as stored. No field is
        ' rewritten and no save is issued.
        If blnReported And mGlobalVariables.objMySettings.DontAllowChangesToReportedItem Then Exit Sub

        If ouiTimeSheetItem IsNot Nothing Then
            Call TagValuesToFieldsSingleItem()

        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.subSaveTimeSheetForm", "")
    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' After the form hides, the current left or right layout is read from AddinModule and
    ''' persisted through objUISettings, so the choice survives the next load.
    ''' </summary>
    Private Sub adxAppointmentForm_ADXAfterFormHide(ByVal sender As Object, ByVal e As AddinExpress.OL.ADXOlForm.ADXAfterFormHideEventArgs) Handles Me.ADXAfterFormHide
        On Error GoTo L0

        If mGlobalVariables.objUISettings Is Nothing = False Then
            With mGlobalVariables.objUISettings
                .AppointmentForm_Layout = AddinModule.getAppointmentFormLayOut
                .saveFormUIValues()
            End With
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.ADXAfterFormHide", "")
    End Sub
    ''' <summary>
    ''' Before showing, the form stays visible only for folders that IsValidFolder accepts. With no
    ''' folder object it returns and leaves visibility unchanged.
    ''' </summary>
    Private Sub adxTimeSheetForm_ADXBeforeFormShow() Handles Me.ADXBeforeFormShow
        On Error GoTo L0

        Dim objFolderID As Object = Nothing


        If IsNothing(FolderObj) Then
            Exit Sub
        Else

            On Error Resume Next
            objFolderID = FolderObj

            If IsValidFolder(objFolderID) Then
                Me.Visible = True
            Else
                Me.Visible = False
            End If
            Err.Clear()
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm_ADXBeforeFormShow", "")
    End Sub
    ''' <summary>
    ''' Entry point for each new appointment inspector. It captures the item and inspector, decides
    ''' whether the item is new, gets its UserProperties and loads the form. Any unexpected error
    ''' ends in the global handler.
    ''' </summary>
    Private Sub adxAppointmentForm_ADXNewInspector(ByVal sender As Object, ByVal args As AddinExpress.OL.ADXOlForm.ADXNewInspectorEventArgs) Handles Me.ADXNewInspector
        On Error GoTo L4

        ' Without loaded settings the form has nothing to show, so it is closed.
        If objMySettings Is Nothing Then
            Me.Close()
        End If

        If IsNothing(InspectorObj) = False Then
            ' Only appointment items are bound to this form. Other item classes leave
            ' ouiTimeSheetItem unset, so nothing below loads.
            If InspectorObj.CurrentItem.Class = OlObjectClass.olAppointment Then
                On Error Resume Next
                ouiTimeSheetItem = InspectorObj.CurrentItem

                On Error Resume Next
                ' Reading LastModificationTime probes whether the item can actually be accessed.
                ' If it fails, the form hides and releases the item instead of loading a broken
                ' reference.
                Dim dtmModified As Date = ouiTimeSheetItem.LastModificationTime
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

        If ouiTimeSheetItem IsNot Nothing Then
            On Error Resume Next
            ' EntryID is read under Resume Next. An item that has not been saved yet yields an
            ' empty string, which marks it as a new time sheet.
            EntryID = ouiTimeSheetItem.EntryID
            Err.Clear()

            On Error GoTo L4
            If EntryID = "" Then
                blnNewEmptyTimeSheet = True
            Else
                blnNewEmptyTimeSheet = False
            End If

            On Error Resume Next
            ' Getting UserProperties can fail on an Exchange synchronisation conflict. That case
            ' shows a help page and returns without loading, while any other error goes to the
            ' global handler.
            objFields = ouiTimeSheetItem.UserProperties
            If Err.Number Then
                If IsExchangeConflict(Err.Description) Then
                    ShowErrorPeldeNorKBSite("https://support.example/kb/how-to-fix-the-error-one-or-more-items-in-the-folder-you-synchronized-do-not-match/", Err, Erl, "AppointmentForm.LoadDataToForm")
                    Err.Clear()
                    Return
                Else
                    GoTo L4
                End If
            End If

            Call LoadFields()
        End If

        Exit Sub
L4:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.Load", "")
    End Sub

    Private Sub ResetControls()
        On Error Resume Next

        setImageLogo()

        ouiTimeSheetItem = Nothing

        EntryID = ""
        cboActivity.Items.Clear()
        cboActivity.Text = ""
        cboProject.Items.Clear()
        cboProject.Text = ""

        lblWarning.Text = ""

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
    ''' <summary>
    ''' Pushes the whole form onto the item in one pass: project, activity, billable minutes, then
    ''' every custom-field grid row, followed by a save. It runs only while blnSaved is False, and
    ''' on a reported item it skips everything when changes are not allowed.
    ''' </summary>
    Private Sub TagValuesToFieldsSingleItem()
        On Error GoTo L0

        Dim LngHours As Long
        Dim ReportedID As String

        If blnSaved = False Then
            If mGlobalVariables.objMySettings.DontAllowChangesToReportedItem Then
                'Skip the item if it has already been reported
                ReportedID = Trim(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ReportedID", VariantType.String, False))

                If ReportedID <> "" Then Exit Sub
            End If

            TagProjectToItem(ouiTimeSheetItem, "ProjectValue", cboProject.Text, False)
            TagProjectToItem(ouiTimeSheetItem, "ActivityValue", cboActivity.Text, False)

            ' Hours text that fails to convert leaves LngHours at 0 because the error is
            ' swallowed. The stored total is in minutes: hours "2" with minutes "15" gives 2 * 60
            ' + 15 = 135.
            On Error Resume Next
            LngHours = txtHours.Text


            Err.Clear()

            LngHours = LngHours * 60 + CInt(cboMinutes.Text)

            TagProjectToItem(ouiTimeSheetItem, "BillableHours", LngHours, False)

            fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 0)

            If fps.ActiveSheet.RowCount > 0 Then
                With fps.ActiveSheet
                    If .RowCount > 0 Then
                        ' Every grid row is offered for writing.
                        ' UpdateCustomFieldValueToOutlookItem skips rows whose label column is
                        ' blank.
                        For lngRow As Integer = 0 To .RowCount - 1

                            Call UpdateCustomFieldValueToOutlookItem(lngRow)

                        Next
                    End If
                End With
            End If

            ' Flagged before Save, because Save raises Write again. That second Write and any
            ' later call find this pass already done.
            blnSaved = True

            On Error Resume Next
            ouiTimeSheetItem.Save()

            If Err.Number Then
                ' A failed Save is reported as a permission problem, naming the item's subject.
                PopupMessage("There seems to be permission issue in saving the item & '" & ouiTimeSheetItem.Subject & "'!" & vbNewLine & "Please review permission and try again!", "Personal TimeSheet Common Library")
            End If

        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.TagValuesToFieldsSingleItem", "")
    End Sub

    ''' <summary>
    ''' Writes one grid row to the item's user properties. Column 0 holds the field name and column
    ''' 1 the value, and column 1's cell type decides the conversion. Currency text that won't
    ''' convert becomes 0, and a checkbox that won't convert becomes False. A blank date or number
    ''' is skipped so the stored value stays. Any other cell type is stored as trimmed text, blank
    ''' included.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(ByVal row As Integer)
        On Error GoTo L0
        Dim strFieldText As String = ""
        Dim strCustomFieldType As String = ""
        Dim dblCurrency As Double
        Dim dtmDate As Date = Nothing
        Dim blnValue As Boolean


        With fps.ActiveSheet
            strFieldText = .GetText(row, 0)
            If Trim(strFieldText) = "" Then Exit Sub

            If TypeOf .Cells(row, 1).CellType Is CurrencyCellType Then

                On Error Resume Next
                dblCurrency = CDbl(.GetText(row, 1))
                If Err.Number Then dblCurrency = 0
                Err.Clear()
                On Error GoTo L0
                subSetUserDefinedFieldValue(objFields, strFieldText, dblCurrency, VariantType.Currency, False, False)

            ElseIf TypeOf .Cells(row, 1).CellType Is DateTimeCellType Then
                strCustomFieldType = Trim(.GetText(row, 1))
                If strCustomFieldType <> "" Then
                    ' Only a non-blank date cell is converted and written.
                    dtmDate = fNZ(.GetText(row, 1), VariantType.Date, False)
                    subSetUserDefinedFieldValue(objFields, strFieldText, dtmDate, VariantType.Date, False, False)
                End If

            ElseIf TypeOf .Cells(row, 1).CellType Is CheckBoxCellType Then
                On Error Resume Next
                ' Checkbox text such as "True" converts to True. Text that does not convert stores
                ' False instead of raising an error.
                blnValue = CBool(.GetText(row, 1))
                If Err.Number Then
                    blnValue = False
                End If

                subSetUserDefinedFieldValue(objFields, strFieldText, blnValue, VariantType.Boolean, False, False)

            ElseIf TypeOf .Cells(row, 1).CellType Is NumberCellType Then

                strCustomFieldType = .GetText(row, 1)

                If strCustomFieldType <> "" Then

                    ' The number cell's text is passed unchanged, tagged as a Long value.
                    subSetUserDefinedFieldValue(objFields, strFieldText, strCustomFieldType, VariantType.Long, False, False)

                End If
            Else
                strCustomFieldType = Trim(.GetText(row, 1))

                subSetUserDefinedFieldValue(objFields, strFieldText, strCustomFieldType, VariantType.String, False, False)

            End If
        End With

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.UpdateCustomFieldValueToOutlookItem", "")
    End Sub

    ''' <summary>
    ''' Builds the custom-field grid. Custom lists come first as combo-box rows, then custom fields
    ''' with their own cell types, and only entries mapped for appointments under the key "CL_" or
    ''' "CF_" plus the name are included. Each value comes from the item, or from defaults for a new
    ''' time sheet. Finally the sheet is trimmed to its filled rows and the label column is locked.
    ''' </summary>
    Private Sub setupCustomFields()
        On Error GoTo L0

        Dim blnEmpty As Boolean = True
        Dim strValue As String = ""
        Dim dtmValue As Date
        Dim lngRow As Long = 0

        ' The grid is needed if either custom fields or custom lists are defined. Otherwise the
        ' title label and grid are hidden and nothing is built.
        If objMySettings.objCustomFields.dicList.Count > 0 Or objMySettings.objCustomLists.DicList.Count > 0 Then blnEmpty = False

        Dim strTitle As String = Trim(objMySettings.CustomFieldsTitle)

        If strTitle = "" Then strTitle = "Additional Fields"

        lblCustomFields.Text = strTitle

        If blnEmpty Then
            lblCustomFields.Visible = False
            Me.fps.Visible = False
            Exit Sub
        Else
            lblCustomFields.Visible = True
            Me.fps.Visible = True
        End If

        With Me.fps.ActiveSheet
            .GrayAreaBackColor = Color.Transparent
            .LockBackColor = SystemColors.ButtonFace
            .ColumnCount = 2
            .RowHeaderVisible = False
            .ColumnHeaderVisible = False

            ' Rows are pre-allocated generously and cut back to the rows actually filled once both
            ' loops finish.
            .RowCount = 500

            .RowHeader.Visible = False
            .ColumnHeader.Visible = False

            .Columns(0).BackColor = Transparent

            Me.fps.BorderStyle = System.Windows.Forms.BorderStyle.None


            'If there are lists in side the fields add them in first lines
            Dim objCustomList As cCustomList
            Dim objCustomField As cCustomField
            Dim objCellType As Object

            'rows are being counted on a global basis, because the fields append in the same order as they come
            For Each objCustomList In objMySettings.objCustomLists.DicList.Values
                ' A list appears only if the appointment mapping contains "CL_" plus its name. A
                ' mandatory list gets a red label.
                If objMySettings.MappingAppointments.dicList.ContainsKey("CL_" & objCustomList.Name) Then
                    .SetText(lngRow, 0, objCustomList.Name)

                    If objCustomList.Mandatory Then
                        .Cells(lngRow, 0).ForeColor = Color.Red
                    End If

                    .Cells(lngRow, 0).HorizontalAlignment = CellHorizontalAlignment.Right

                    ' Each list row gets its own ComboBoxCellType whose drop-down is a ListBox
                    ' filled from the list's values.
                    Dim objCCBT As New FarPoint.Win.Spread.CellType.ComboBoxCellType

                    .Cells(lngRow, 1).CellType = objCCBT

                    Dim objLB As New ListBox
                    objCustomList.objValues.ToListBox(objLB)

                    objLB.BackColor = Beige
                    objLB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                    objLB.ForeColor = Red
                    objLB.ItemHeight = 30
                    objCCBT.ListControl = objLB

                    strValue = ""
                    ' A saved item shows its stored text. A new one shows the configured default,
                    ' or stays blank if there is none.
                    If blnNewEmptyTimeSheet = False Then
                        strValue = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objCustomList.Name, VariantType.String, False)
                    Else
                        If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomList.Name) Then
                            strValue = objMySettings.DefaultValuesCustomFields.GetValue(objCustomList.Name, VariantType.String)
                        End If
                    End If

                    .SetText(lngRow, 1, strValue)

                    lngRow += 1


                End If
            Next objCustomList

            'Now lets add the regular custom fields

            For Each objCustomField In objMySettings.objCustomFields.dicList.Values

                If objMySettings.MappingAppointments.dicList.ContainsKey("CF_" & objCustomField.Name) Then

                    .SetText(lngRow, 0, objCustomField.Name)

                    If objCustomField.Mandatory Then
                        .Cells(lngRow, 0).ForeColor = Color.Red
                    End If

                    .Cells(lngRow, 0).HorizontalAlignment = CellHorizontalAlignment.Right
                    ' The cell type comes from the field's type string. The Note branch below
                    ' casts it to RichTextCellType, and the Numeric branch sets DecimalPlaces on
                    ' it late-bound.
                    objCellType = GetCellTypeFromCustomField(objCustomField.Type)
                    .Cells(lngRow, 1).CellType = objCellType

                    'If custom field type = "Note" then set row height to 100 and turn on multiline editing
                    If objCustomField.Type = "Note" Then
                        Dim objRTCT As FarPoint.Win.Spread.CellType.RichTextCellType = objCellType
                        ' Note rows are 100 pixels tall and edit multiline text up to 32000
                        ' characters with a vertical scrollbar.
                        .SetRowHeight(lngRow, 100)
                        objRTCT.MaxLength = 32000
                        objRTCT.Multiline = True
                        objRTCT.ScrollBars = RichTextBoxScrollBars.Vertical
                        objRTCT.ShowSubEditor()
                    ElseIf objCustomField.Type = "Currency" Or objCustomField.Type = "Numeric" Then
                        .Cells(lngRow, 1).HorizontalAlignment = CellHorizontalAlignment.Left
                        ' Numeric fields show no decimals, while Currency keeps its cell type's
                        ' default.
                        If objCustomField.Type = "Numeric" Then objCellType.DecimalPlaces = 0
                    End If

                    If blnNewEmptyTimeSheet = False Then
                        ' A date is first read as text to detect an empty value. Only a non-empty
                        ' value is read as a Date and shown, so an unset field stays blank instead
                        ' of showing a default date.
                        If objCustomField.Type = "Date/Time" Then
                            strValue = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objCustomField.Name, VariantType.String, False)
                            If strValue IsNot Nothing Then
                                If strValue <> "" Then
                                    dtmValue = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objCustomField.Name, VariantType.Date, False)
                                    .SetText(lngRow, 1, dtmValue)
                                End If
                            End If

                        ElseIf objCustomField.Type = "Numeric" Then
                            ' A stored numeric value is shown only when it is numeric. Anything
                            ' else leaves the cell empty.
                            strValue = Trim(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objCustomField.Name, VariantType.String, False))
                            If IsNumeric(strValue) Then
                                .SetText(lngRow, 1, strValue)
                            End If

                        ElseIf objCustomField.Type = "Yes/No" Then
                            ' Yes/No values are read as Boolean and shown through the cell's text.
                            strValue = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objCustomField.Name, VariantType.Boolean, False)

                            If strValue = "" Then
                                If IsNumeric(strValue) Then
                                    .SetText(lngRow, 1, CInt(strValue))
                                Else
                                    .SetText(lngRow, 1, strValue)
                                End If
                            Else
                                .SetText(lngRow, 1, strValue)
                            End If
                        Else


                            strValue = mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, objCustomField.Name, VariantType.String, False)
                            .SetText(lngRow, 1, strValue)

                        End If
                    Else
                        ' Defaults apply only to fields that have an entry in
                        ' DefaultValuesCustomFields. Otherwise the value cell stays empty.
                        If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomField.Name) Then


                            If objCustomField.Type = "Date/Time" Then
                                strValue = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)
                                If strValue IsNot Nothing Then
                                    If strValue <> "" Then
                                        dtmValue = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.Date)
                                        .SetText(lngRow, 1, dtmValue)
                                    End If
                                End If
                            ElseIf objCustomField.Type = "Numeric" Then
                                strValue = Trim(objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String))

                                If IsNumeric(strValue) Then
                                    .SetText(lngRow, 1, strValue)
                                Else
                                    ' A numeric default that is not numeric is shown as "0".
                                    .SetText(lngRow, 1, "0")
                                End If
                            ElseIf objCustomField.Type = "Yes/No" Then
                                strValue = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)
                                If strValue = "" Then
                                    If IsNumeric(strValue) Then
                                        .SetText(lngRow, 1, CInt(strValue))
                                    Else
                                        .SetText(lngRow, 1, strValue)
                                    End If
                                Else
                                    .SetText(lngRow, 1, strValue)
                                End If

                            Else
                                strValue = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)

                                If objCustomField.Type = "Note" Then
                                    ' Note defaults go into the cell's Text property rather than
                                    ' through SetText.
                                    .Cells(lngRow, 1).Text = strValue
                                Else
                                    .SetText(lngRow, 1, strValue)
                                End If
                            End If
                        End If
                    End If
                    lngRow += 1
                End If
            Next
            ' Trims the 500 pre-allocated rows to the filled ones. For example, 2 mapped lists and
            ' 3 mapped fields fill rows 0 to 4, so RowCount becomes 5.
            .RowCount = .NonEmptyRowCount
            Call SizeFPS()

            If .RowCount > 0 Then
                ' Locks only column 0 across all rows, so names can't be edited but values can.
                ' The background colour is left unchanged.
                Call LockCells(0, 0, 0, .RowCount - 1, True, False)
            Else
                ' Settings may define fields, but none is mapped for appointments, so the grid
                ' would be empty and is hidden.
                lblCustomFields.Visible = False
                Me.fps.Visible = False
            End If

        End With


        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.setupCustomFields", "")
    End Sub
    ''' <summary>
    ''' Column 0 is fixed at 150 pixels and column 1 takes the rest minus a 5-pixel margin. A grid
    ''' 400 pixels wide gives a value column of 245.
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
    ''' Arguments are column range first, then row range, but the cell range is addressed as rows
    ''' then columns. Locking and the optional AliceBlue fill apply to the same block.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean, Optional ByVal blnBgColor As Boolean = True)
        On Error GoTo L0

        fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock

        If blnBgColor Then
            fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = Color.AliceBlue
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.LockCells", "")
    End Sub

    ''' <summary>
    ''' Refreshes the whole form from the item. It is called when an inspector opens, from the
    ''' refresh timer after a ReportedID change, and after unlinking. It fills the settings-driven
    ''' labels, the minutes list, project and activity values, the custom grid, the reported state
    ''' of the buttons, the project and task lists and the hours, then restores the layout.
    ''' </summary>
    Public Sub LoadFields()
        On Error GoTo L0

        Dim ProjectValue As String = ""
        Dim ActivityValue As String = ""

        Dim ReportedID As String = ""

        ' Failures in this first part, from reading UI settings up to building the custom grid,
        ' are ignored. Full error handling resumes before ReportedID is read.
        On Error Resume Next
        objUISettings = New cUISettings
        objUISettings.ReadFormUIValues()


        ' With auto-complete off, both combos become drop-down lists, so the user can only pick
        ' listed values.
        If objMySettings.AllowAutoComplete = 0 Then
            cboProject.DropDownStyle = ComboBoxStyle.DropDownList
            cboActivity.DropDownStyle = ComboBoxStyle.DropDownList
        Else
            cboProject.DropDownStyle = ComboBoxStyle.DropDown
            cboActivity.DropDownStyle = ComboBoxStyle.DropDown
        End If

        ' Stays True until the end of the load, and the error path also clears it, so the
        ' suppressed handlers never stay blocked.
        blnJustLoaded = True
        blnReported = False

        lblProject.Text = objMySettings.ProjectTitle
        lblActivity.Text = objMySettings.ActivityTitle

        lblPublished.Text = GetPublishedInfo(ouiTimeSheetItem)

        If objMySettings.ProjectMandatory Then lblProject.ForeColor = Color.Red
        If objMySettings.TaskMandatory Then lblActivity.ForeColor = Color.Red

        Dim lngMin As Integer
        ' Minutes are offered from 0 to 59 with 0 selected, so a new item starts at zero minutes.
        With cboMinutes
            .Items.Clear()
            For lngMin = 0 To 59
                .Items.Add(lngMin)
            Next
            .SelectedIndex = 0
        End With

        If blnNewEmptyTimeSheet Then
            ProjectValue = GetDefaultProjectValue()
            ActivityValue = GetDefaultActivityValue()
        Else
            ProjectValue = Trim(fNZ(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ProjectValue", VariantType.String, False), VariantType.Char, False))
            ActivityValue = Trim(fNZ(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ActivityValue", VariantType.String, False), VariantType.Char, False))
        End If

        setupCustomFields()

        On Error GoTo L0
        ReportedID = Trim(fNZ(mRedemption.GetFieldValueFromItem(ouiTimeSheetItem, "ReportedID", VariantType.String, False), VariantType.Char, False))

        ' A reported item shows its time-sheet number on the buttons. Update, withdraw and unlink
        ' are enabled by their settings, and open is always enabled.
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


            If objMySettings.AllowWithdrawalOfReportedData Then
                cbWithdraw.Enabled = True
                cbUnlink.Enabled = True
            Else
                cbWithdraw.Enabled = False
                cbUnlink.Enabled = False
            End If
            cbOpen.Enabled = True
            cbOpen.Text = "Open #" & ReportedID
        Else
            lblTimeSheetID.Text = "Not Published Yet!"
            cbPublish.Text = "Publish"
            cbPublish.Enabled = True
            cbWithdraw.Text = "Withdraw"
            cbUnlink.Text = "Unlink"
            cbWithdraw.Enabled = False
            cbUnlink.Enabled = False
            cbOpen.Enabled = False
            cbOpen.Text = "Open"
        End If

        objMySettings.Projects.PopulateComboList(cboProject, ProjectValue, True)


        Dim objTasks As cSingleList

        ' The activity list is filled only for a project that has an entry in AllTasksProjects. If
        ' that entry is Nothing, the stored activity is put in as plain text.
        If ProjectValue <> "" Then
            If objMySettings.AllTasksProjects.ContainsKey(ProjectValue) Then
                On Error Resume Next
                objTasks = objMySettings.AllTasksProjects(ProjectValue)
                Err.Clear()
                If objTasks Is Nothing = False Then
                    objTasks.PopulateComboList(cboActivity, ActivityValue, True)
                Else
                    cboActivity.Text = ActivityValue
                End If

            End If
        End If

        objTasks = Nothing
        On Error GoTo L0
        ' A reported item under the no-changes setting has both selectors disabled. Otherwise they
        ' are re-enabled, because an earlier load may have disabled them.
        If blnReported And objMySettings.DontAllowChangesToReportedItem Then
            cboProject.Enabled = False
            cboActivity.Enabled = False
        Else
            cboProject.Enabled = True
            cboActivity.Enabled = True
        End If

        Call LoadHours(ouiTimeSheetItem)

        panelBillableHours.Visible = True
        ' The billable-hours panel is hidden only when both CostBillableOrDuration and
        ' HideBillableHoursInForm are set.
        If objMySettings.CostBillableOrDuration Then
            If objMySettings.HideBillableHoursInForm Then
                panelBillableHours.Visible = False
            End If
        End If

        Call setImageLogo()

        ' Setting Checked raises that checkbox's CheckedChanged handler, which applies the layout
        ' through AddinModule. Those handlers do not check blnJustLoaded.
        If objUISettings.AppointmentForm_Layout Then
            cbRight.Checked = True
        Else
            cbLeft.Checked = True
        End If

        blnJustLoaded = False
        Exit Sub
L0:
        blnJustLoaded = False
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.LoadFields", "")
    End Sub
    ''' <summary>
    ''' Loads the logo only while the picture box has no image location yet, so later loads keep the
    ''' first image. Toggling Visible makes the box redraw with the new image.
    ''' </summary>
    Private Sub setImageLogo()
        On Error GoTo L0


        If picELREVAN.ImageLocation = "" Then

            Dim strImageLocation As String = ""
            strImageLocation = Trim(objMySettings.strLogoPath)
            If strImageLocation <> "" Then
                picELREVAN.ImageLocation = strImageLocation
                picELREVAN.Visible = False
                picELREVAN.Visible = True
            End If
        End If

        Exit Sub
L0:
        blnJustLoaded = False
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.setImageLogo", "")
    End Sub
    ''' <summary>
    ''' Shows the item's billable time, stored as minutes, split into hours and minutes. A stored
    ''' zero on an unreported item is replaced by GetDefaultBillableHours. A reported item under the
    ''' no-changes setting gets both inputs disabled.
    ''' </summary>
    Public Sub LoadHours(ByRef ObjItem As Object)
        On Error GoTo L0

        Dim LngHours As Long

        blnReported = False

        On Error Resume Next
        LngHours = mRedemption.GetFieldValueFromItem(ObjItem, "BillableHours", VariantType.Long, False)

        Err.Clear()
        On Error GoTo L0
        ' A stored zero leaves the boxes as they are at this point. The default below fills them
        ' only when the item is not reported.
        If LngHours <> 0 Then
            txtHours.Text = GetHourPartFromHoursMinutes(LngHours)
            cboMinutes.Text = GetMinutesPartFromHoursMinutes(LngHours)
        End If

        On Error Resume Next
        Dim strReportedTimeSheetID As String = Trim(mRedemption.GetFieldValueFromItem(ObjItem, "ReportedID", VariantType.String, False))

        If strReportedTimeSheetID <> "" Then
            blnReported = True
        ElseIf LngHours = 0 Then
            LngHours = GetDefaultBillableHours(ObjItem)
            txtHours.Text = GetHourPartFromHoursMinutes(LngHours)
            cboMinutes.Text = GetMinutesPartFromHoursMinutes(LngHours)
        End If

        If blnReported And objMySettings.DontAllowChangesToReportedItem Then
            txtHours.Enabled = False
            cboMinutes.Enabled = False
        Else
            txtHours.Enabled = True
            cboMinutes.Enabled = True
        End If

        Err.Clear()

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.LoadHours", "")
    End Sub
    ''' <summary>
    ''' Resizing the form resizes the grid's value column to match.
    ''' </summary>
    Private Sub adxTimeSheetForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        Call SizeFPS()

        Exit Sub
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.adxTimeSheetForm_SizeChanged", "")
    End Sub

    ''' <summary>
    ''' Keystrokes pass through AllowOnlyNumericAndMinusInTextBox, the same filter used for the
    ''' minutes combo.
    ''' </summary>
    Private Sub txtHours_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHours.KeyPress
        Call AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    Private Sub cboMinutes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMinutes.KeyPress
        On Error Resume Next
        Call AllowOnlyNumericAndMinusInTextBox(e.KeyChar)

    End Sub

    ''' <summary>
    ''' When the typed project differs from the stored ProjectValue, it is saved only if it exactly
    ''' matches a listed item. Otherwise the text is cleared, so free text never reaches the item.
    ''' </summary>
    Private Sub cboProject_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Leave
        On Error Resume Next

        If blnJustLoaded Then Exit Sub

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
    ''' Stores the newly selected project, then rebuilds the activity list for it. The previous
    ''' activity text is passed to PopulateComboList. An empty project, or one without tasks, leaves
    ''' the activity list empty.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.SelectedIndexChanged
        Dim objTasks As cSingleList
        Dim lngSelectedItemLocation As Long
        Dim strTaskValue As String
        Dim strProjectValue As String
        Dim strTaskText As String

        On Error GoTo L0
        lblWarning.Text = ""
        If blnJustLoaded Then Exit Sub

        subSetUserDefinedFieldValue(objFields, "ProjectValue", cboProject.Text, VariantType.String, False, False)
        strTaskText = cboActivity.Text
        cboActivity.Items.Clear()

        strProjectValue = cboProject.Text
        If strProjectValue = "" Then Exit Sub

        If objMySettings.AllTasksProjects.ContainsKey(strProjectValue) Then
            On Error Resume Next
            objTasks = objMySettings.AllTasksProjects(strProjectValue)
            Err.Clear()
            If objTasks Is Nothing = False Then
                objTasks.PopulateComboList(cboActivity, strTaskText, False)
            End If
        End If


        objTasks = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cboProject.Click", "")

    End Sub
    ''' <summary>
    ''' Each activity selection is written straight to the ActivityValue property.
    ''' </summary>
    Private Sub cboActivity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboActivity.SelectedIndexChanged
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub
        lblWarning.Text = ""
        subSetUserDefinedFieldValue(objFields, "ActivityValue", cboActivity.Text, VariantType.String, False, False)
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cboActivity_SelectedIndexChanged", "")
    End Sub
    ''' <summary>
    ''' Same rule as for the project: differing text is stored only if it is a listed activity, and
    ''' otherwise it is cleared.
    ''' </summary>
    Private Sub cboActivity_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActivity.Leave
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub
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
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cboActivity_Leave", "")
    End Sub

    ''' <summary>
    ''' Leaving the hours box recomputes the total minutes and stores them if they changed.
    ''' </summary>
    Private Sub txtHours_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHours.Leave
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub

        Call CalculateHours()

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.txtHours_Leave", "")
    End Sub
    ''' <summary>
    ''' Combines the hours box and minutes combo into total minutes, with blank or unconvertible
    ''' parts counting as 0. Hours "3" with minutes "45" gives 225. BillableHours is written only
    ''' when the total differs from the stored value.
    ''' </summary>
    Private Sub CalculateHours()
        Dim LngHours As Long
        Dim LngMinutes As Long
        Dim LngBillableHoursOld As Long

        On Error Resume Next
        If Trim(txtHours.Text) = "" Then
            LngHours = 0
        Else
            LngHours = CLng(Trim(txtHours.Text))
        End If

        If Trim(cboMinutes.Text) <> "" Then
            LngMinutes = CInt(Trim(cboMinutes.Text))
        Else
            LngMinutes = 0
        End If
        LngHours = LngHours * 60 + LngMinutes

        'Check if value has changed or not
        LngBillableHoursOld = fNZ(funcGetUserDefinedFieldValue(objFields, "BillableHours", VariantType.Long, ""), VariantType.Long, False)

        If LngBillableHoursOld <> LngHours Then
            TagProjectToItem(ouiTimeSheetItem, "BillableHours", LngHours, False)
        End If

        lblWarning.Text = ""

        Exit Sub

        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.CalculateHours", "")

    End Sub

    ''' <summary>
    ''' Minutes above 59 are reset to "0" with a warning and nothing is stored. Numeric values up to
    ''' 59, or a blank, trigger CalculateHours. Other non-numeric text is ignored.
    ''' </summary>
    Private Sub cboMinutes_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMinutes.Leave
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub

        If IsNumeric(cboMinutes.Text) Then

            If CInt(cboMinutes.Text) > 59 Then
                cboMinutes.Text = "0"
                lblWarning.Text = "Minutes should be between 0 to 59"
                Exit Sub
            Else
                Call CalculateHours()
            End If
        Else
            If Trim(cboMinutes.Text) = "" Then
                Call CalculateHours()
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "frmFields.cboMinutes_Leave", "")
    End Sub

    ''' <summary>
    ''' Applies the same minutes rule when a value is picked from the list, so the total is stored
    ''' without waiting for focus to leave.
    ''' </summary>
    Private Sub cboMinutes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMinutes.SelectedIndexChanged
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub


        If IsNumeric(cboMinutes.Text) Then

            If CInt(cboMinutes.Text) > 59 Then
                cboMinutes.Text = "0"
                lblWarning.Text = "Minutes should be from 0 to 59"
                Exit Sub
            Else
                Call CalculateHours()
            End If
        Else
            If Trim(cboMinutes.Text) = "" Then
                Call CalculateHours()
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cboMinutes_Leave", "")
    End Sub

    ''' <summary>
    ''' Each edited grid cell is written to the item at once, one row per change.
    ''' </summary>
    Private Sub fps_Change(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs) Handles fps.Change
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub
        lblWarning.Text = ""
        Call UpdateCustomFieldValueToOutlookItem(e.Row)


        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.fpsCustomFieldsMain_Change", "")
    End Sub
    ''' <summary>
    ''' Saves the item directly and reports the outcome in the warning label. The save raises Write,
    ''' which runs the full save pass only if it is the first Write this form has seen.
    ''' </summary>
    Private Sub cbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSave.Click
        On Error GoTo L0

        If ouiTimeSheetItem IsNot Nothing Then
            On Error Resume Next
            ouiTimeSheetItem.Save()

            If Err.Number Then
                lblWarning.Text = Err.Description
                Err.Clear()
            Else
                lblWarning.Text = "Saved!"
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cbSave_Click", "")
    End Sub

    ''' <summary>
    ''' Publishing is delegated to ReportItemsToDB for this single item.
    ''' </summary>
    Private Sub cbPublish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPublish.Click

        Call ReportItemsToDB(False, ouiTimeSheetItem)

    End Sub

    ''' <summary>
    ''' Withdrawal is delegated to WithdrawReportFromDB for this single item.
    ''' </summary>
    Private Sub cbWithdraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbWithdraw.Click
        WithdrawReportFromDB(False, False, ouiTimeSheetItem)

    End Sub

    Private Sub cbUnlink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbUnlink.Click
        On Error GoTo L0


        ' Clears the published tags on the item, then reloads so the buttons and labels return to
        ' the unpublished state.
        subEmptyPublishedTagsFromOutlookItems(False, ouiTimeSheetItem)

        Call LoadFields()


        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cbUnlink_Click", "")
    End Sub

    ''' <summary>
    ''' Opening the reported time sheet is delegated to OpenTimeSheetInWebBrowser.
    ''' </summary>
    Private Sub cbOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOpen.Click
        Call OpenTimeSheetInWebBrowser(False, ouiTimeSheetItem)

    End Sub

    Private Sub cbLeft_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbLeft.CheckedChanged
        On Error GoTo L0

        ' Layout value 0 is left and 1 is right. When the form hides, the current value is read
        ' back through getAppointmentFormLayOut and saved.
        AddinModule.setAppointmentFormLayOut(0)

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cbLeft_CheckedChanged", "")
    End Sub

    Private Sub cbRight_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbRight.CheckedChanged
        On Error GoTo L0

        AddinModule.setAppointmentFormLayOut(1)

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxAppointmentForm.cbRight_CheckedChanged", "")

    End Sub

    Private Sub cmdCopy_Click(ByVal sender As Object, _
                              ByVal e As System.EventArgs) Handles cmdCopy.Click

        ' Copying the appointment is delegated to CreateNewCopyItem.
        Call CreateNewCopyItem(ouiTimeSheetItem)

    End Sub

End Class
