' Shows and edits timesheet data kept as user properties on the appointment selected in an Outlook
' explorer, inside an Outlook-hosted form. A selection change fetches the single selected
' appointment, remembers its EntryID and calls LoadFields. LoadFields fills the project and
' activity combos, the hour and minute boxes, a two-column grid of configured custom lists and
' fields, and the publish, withdraw and unlink buttons from the item's properties and the global
' settings. Edits flow the other way: the combo, hour, minute and grid handlers write properties
' through TagProjectToItem or the grid updater, and several of them save the item. blnJustLoaded
' stays True while LoadFields runs, so those handlers ignore the events raised as the controls are
' filled, and the item's own property-change events schedule a reload through timerRefresh.
Imports Microsoft.Office.Interop
Imports PeldeNor.TeamTimeSheetCommon

''' <summary>
''' Built on the add-in framework's Outlook form base, which supplies FolderObj, OutlookAppObj and
''' the ADXBeforeFormShow and ADXSelectionChange events that drive this form.
''' </summary>
Public Class adxAppointmentPreviewFormSP
    Inherits AddinExpress.OL.ADXOlForm

    '*****************************************************************************************
    '*                                                                                       *
    '*  Notes:                                                                               *
    '*    Use ADXOlForm control to create new Outlook Form (both Item and Page form types)   *
    '*	  The Page form type can be simply compared to a normal form (MSForm).				 *
    '*    The Item form type can be compared to CreateItemFromTemplate in the OOM.           *
    '*                                                                                       *
    '*****************************************************************************************

    Private blnReported As Boolean
    ''' <summary>
    ''' The current appointment. It is declared WithEvents so its PropertyChange and
    ''' CustomPropertyChange events reach the handlers below. Each selection change or reload
    ''' releases it with ReleaseCOM before a new reference is taken.
    ''' </summary>
    Private WithEvents objPreviewedItem As Microsoft.Office.Interop.Outlook.AppointmentItem
    ''' <summary>
    ''' UserProperties of the current appointment, taken when an item is selected. The Leave
    ''' handlers and CalculateHours read stored values from it to decide whether an edit really
    ''' differs, and the grid updater writes through it.
    ''' </summary>
    Private objFields As Microsoft.Office.Interop.Outlook.UserProperties = Nothing
    Private TimeSheetID As String
    ''' <summary>
    ''' EntryID of the appointment last loaded. An empty value forces the next selection to load,
    ''' and ResetControls empties it.
    ''' </summary>
    Private EntryID As String = ""
    ''' <summary>
    ''' True while LoadFields fills the controls. During that time the Leave, SelectedIndexChanged
    ''' and grid Change handlers return early, so the values being loaded are not written back to
    ''' the item.
    ''' </summary>
    Private blnJustLoaded As Boolean = False
    ''' <summary>
    ''' Billable default that LoadFields captures from GetDefaultBillableHours. The Duration handler
    ''' rewrites BillableHours only when the new Duration differs from it. ResetControls sets it to
    ''' 0.
    ''' </summary>
    Private PreviousDuration As Integer = 0
    ''' <summary>
    ''' Set by LoadFields when the item is newly created and has no project or activity.
    ''' setupCustomFields then fills the grid from the configured default values instead of the
    ''' item's properties, so LoadFields must set it before calling setupCustomFields.
    ''' </summary>
    Private blnNewEmptyTimeSheet As Boolean = False


    ''' <summary>
    ''' A ReportedID change first writes the current hour and minute boxes into BillableHours, then
    ''' re-fetches the selected item. Both ReportedID and BillableHours changes enable the timer, so
    ''' LoadFields runs later on a tick rather than inside the item's own event.
    ''' </summary>
    Private Sub objPreviewedItem_CustomPropertyChange(ByVal Name As String) Handles objPreviewedItem.CustomPropertyChange
10:     On Error GoTo err_Renamed

20:     If Name = "ReportedID" Then
30:         CalculateHours()
40:         reloadChange()
50:         timerRefresh.Enabled = True
60:     ElseIf Name = "BillableHours" Then
80:         reloadChange()
90:         timerRefresh.Enabled = True
100:    End If

110:    Exit Sub
err_Renamed:
120:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.ouiTimeSheetItem_CustomPropertyChange", "")
    End Sub

    ''' <summary>
    ''' Only Duration is acted on. When moving the start or end makes Duration differ from
    ''' PreviousDuration, BillableHours is overwritten with the duration in minutes and the boxes
    ''' are refreshed. Example: with PreviousDuration 60, stretching the appointment to 90 minutes
    ''' stores 90 and shows it through the hour and minute helpers.
    ''' </summary>
    Private Sub objPreviewedItem_PropertyChange(ByVal Name As String) Handles objPreviewedItem.PropertyChange
10:     On Error GoTo err_Renamed

        ' Any property change clears a stale warning, even when nothing else is done.
        lblWarning.Text = ""

30:     If Name = "Duration" Then
            'User changed Start Time or End Time and the Duration changed as a consequence
            'Change BillableHours accordingly
40:         If PreviousDuration <> objPreviewedItem.Duration Then
50:             TagProjectToItem(objPreviewedItem, "BillableHours", objPreviewedItem.Duration, False)
60:             txtHours.Text = GetHourPartFromHoursMinutes(objPreviewedItem.Duration)
70:             cboMinutes.Text = GetMinutesPartFromHoursMinutes(objPreviewedItem.Duration)
80:         End If
90:     End If

110:    Exit Sub
err_Renamed:
120:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.objPreviewedItem_PropertyChange", "")
    End Sub

    ''' <summary>
    ''' Runs once per enabling. It switches itself off first, then reloads the form from the current
    ''' item.
    ''' </summary>
    Private Sub timerRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerRefresh.Tick
10:     On Error GoTo err_Renamed

20:     timerRefresh.Enabled = False
        lblWarning.Text = ""

30:     LoadFields()

40:     Exit Sub
err_Renamed:
50:     subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.timerRefresh_Tick", "")
    End Sub

    ''' <summary>
    ''' Decides whether the form appears for the current folder. It is shown only when IsValidFolder
    ''' accepts the folder, and its controls then start blank until a selection loads them.
    ''' </summary>
    Private Sub adxAppointmentPreviewFormSP_ADXBeforeFormShow() Handles Me.ADXBeforeFormShow
10:     On Error GoTo err_Renamed

20:     Dim objCurrentFolder As Object = Nothing

30:     If Not IsNothing(Me.FolderObj) Then
            ' Errors while reading or testing the folder are ignored here and cleared afterwards,
            ' so they never reach the shared handler.
            On Error Resume Next
40:         objCurrentFolder = FolderObj

50:         If IsValidFolder(objCurrentFolder) Then
90:             Me.Visible = True
100:            ResetControls()
110:        Else
120:            Me.Visible = False
130:        End If

            Err.Clear()
140:    End If

150:    Exit Sub
err_Renamed:
160:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm_ADXBeforeFormShow", "")
    End Sub

    ''' <summary>
    ''' Loads the form for the explorer selection, keeping the item only when exactly one
    ''' appointment is selected. Several items, no items or a non-appointment all end with blank,
    ''' disabled controls. For a non-recurring item whose EntryID equals the one last loaded, it
    ''' stops before reloading, so reselecting the same item keeps what is shown. Recurring items
    ''' always reload.
    ''' </summary>
    Private Sub adxAppointmentPreviewFormSP_ADXSelectionChange() Handles Me.ADXSelectionChange
10:     On Error Resume Next

20:     ReleaseCOM(objPreviewedItem)
30:     objPreviewedItem = Nothing

40:     If Not IsNothing(Me.OutlookAppObj.ActiveExplorer) Then
50:         Dim olSelection As Outlook.Selection = Nothing

60:         On Error Resume Next
            ' Reading Selection may fail. The error is swallowed and treated as no selection.
            olSelection = Me.OutlookAppObj.ActiveExplorer.Selection
70:         Err.Clear()

80:         On Error GoTo err_Renamed

90:         If olSelection IsNot Nothing Then
100:            If olSelection.Count > 0 Then
110:                If (olSelection.Count = 1) = True Then
120:                    If (olSelection.Item(1) IsNot Nothing) = True Then
130:                        If ((olSelection.Item(1).Class = Outlook.OlObjectClass.olAppointment) = True) Then
140:                            On Error Resume Next
150:                            objPreviewedItem = olSelection.Item(1)
160:                            Err.Clear()
170:                        End If
180:                    End If
190:                Else
200:                    ResetControls()

210:                    lblTimeSheetID.Text = "Use 'Group Tagging' button"
220:                End If
230:            Else
240:                ResetControls()
250:            End If
260:        Else
270:            ResetControls()
280:        End If

            olSelection = Nothing

290:        If IsNothing(objPreviewedItem) = True Then
                ' With no usable appointment, the form is reset and left disabled.
                ResetControls()
                Exit Sub
            Else
300:            tlpTimeSheet.Enabled = True
            End If

310:        On Error Resume Next
320:        If EntryID <> "" And Not (objPreviewedItem.IsRecurring = True) Then
330:            If objPreviewedItem.EntryID = EntryID Then
                    ' Same item as last time: the loaded values are left alone. EntryID is
                    ' overwritten below only when this exit is not taken.
                    Exit Sub
                End If
340:        End If

350:        EntryID = objPreviewedItem.EntryID

360:        Err.Clear()

370:        On Error GoTo err_Renamed

380:        If Not objPreviewedItem Is Nothing Then
                ' Reading UserProperties can fail with a synchronization conflict. When
                ' IsExchangeConflict matches the error text, the form is reset, a help page is
                ' shown with the error details, and loading stops.
                On Error Resume Next
390:            objFields = objPreviewedItem.UserProperties

400:            If Err.Number <> 0 Then
410:                If IsExchangeConflict(Err.Description) Then
420:                    ResetControls()

430:                    ShowErrorPeldeNorKBSite("https://www.peldenor.com/kb/how-to-fix-the-error-one-or-more-items-in-the-folder-you-synchronized-do-not-match/", Err.Description, Err.Number, Erl, "adxAppointmentPreviewForm.LoadDataToForm")
440:                    Err.Clear()
450:                    Exit Sub
460:                End If
470:            End If
480:        End If

490:        LoadFields()
500:    End If

510:    Exit Sub
err_Renamed:
520:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm_ADXSelectionChange", "")
    End Sub

    ''' <summary>
    ''' Same selection logic as the selection-change handler, but called from the item's custom
    ''' property events. It releases and re-fetches the selected appointment. For the same
    ''' non-recurring item, the EntryID check stops it right after re-fetching, and the visible
    ''' refresh is left to the timer tick the caller enables.
    ''' </summary>
    Private Sub reloadChange()
10:     On Error GoTo err_Renamed

20:     ReleaseCOM(objPreviewedItem)
30:     objPreviewedItem = Nothing

40:     If Not IsNothing(Me.OutlookAppObj.ActiveExplorer) Then
50:         Dim olSelection As Outlook.Selection = Nothing

60:         On Error Resume Next
            olSelection = Me.OutlookAppObj.ActiveExplorer.Selection
70:         Err.Clear()

80:         On Error GoTo err_Renamed

90:         If olSelection IsNot Nothing Then
100:            If olSelection.Count > 0 Then
110:                If (olSelection.Count = 1) = True Then
120:                    If (olSelection.Item(1) IsNot Nothing) = True Then
130:                        If ((olSelection.Item(1).Class = Outlook.OlObjectClass.olAppointment) = True) Then
140:                            On Error Resume Next
150:                            objPreviewedItem = olSelection.Item(1)
160:                            Err.Clear()
170:                        End If
180:                    End If
190:                Else
200:                    ResetControls()
210:                    lblTimeSheetID.Text = "Use 'Group Tagging' button"
220:                End If
230:            Else
240:                ResetControls()
250:            End If
260:        Else
270:            ResetControls()
280:        End If

            olSelection = Nothing

290:        If IsNothing(objPreviewedItem) = True Then
                ' No appointment is selected any more, so the form is blanked and the method
                ' stops.
                ResetControls()
                Exit Sub
            Else
300:            tlpTimeSheet.Enabled = True
            End If

310:        On Error Resume Next
320:        If EntryID <> "" And Not (objPreviewedItem.IsRecurring = True) Then
330:            If objPreviewedItem.EntryID = EntryID Then
                    ' Same item: only the fresh reference is kept, and the caller's timer performs
                    ' the reload.
                    Exit Sub
                End If
340:        End If

350:        EntryID = objPreviewedItem.EntryID

360:        Err.Clear()

370:        On Error GoTo err_Renamed

380:        If Not objPreviewedItem Is Nothing Then

390:            objFields = objPreviewedItem.UserProperties

400:            If Err.Number <> 0 Then
410:                If IsExchangeConflict(Err.Description) Then
420:                    ResetControls()

430:                    ShowErrorPeldeNorKBSite("https://www.peldenor.com/kb/how-to-fix-the-error-one-or-more-items-in-the-folder-you-synchronized-do-not-match/", Err.Description, Err.Number, Erl, "adxAppointmentPreviewForm.LoadDataToForm")
440:                    Err.Clear()
450:                    Exit Sub
460:                End If
470:            End If
480:        End If

490:        LoadFields()
500:    End If

510:    Exit Sub
err_Renamed:
520:    subGlobalErrorHandler(Err, Erl, "reloadChange", "")
    End Sub

    ''' <summary>
    ''' Returns every control to the empty, disabled state shown when no single appointment is
    ''' selected. Errors are ignored throughout, so one failing control cannot stop the reset.
    ''' Emptying EntryID makes the next selection load fully, even if it is the same item.
    ''' </summary>
    Private Sub ResetControls()
10:     On Error Resume Next
60:     PreviousDuration = 0
70:     setImageLogo()
80:     EntryID = ""
90:     cboActivity.Items.Clear()
100:    cboActivity.Text = ""
110:    cboProject.Items.Clear()
120:    cboProject.Text = ""
130:    txtHours.Text = ""
140:    cboMinutes.Text = ""
        ' Only the grid's value column is cleared (column 1, every row). The field names in column
        ' 0 remain.
        lblWarning.Text = ""
150:    fps.ActiveSheet.ClearRange(0, 1, fps.ActiveSheet.RowCount, 1, True)
160:    cbPublish.Text = "Publish"
170:    cbWithdraw.Text = "Withdraw"
180:    cbUnlink.Text = "Unlink"
        lblPublished.Text = ""
190:    lblTimeSheetID.Text = "No Appointment Selected!"
200:    tlpTimeSheet.Enabled = False
210:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes one grid row back into the item's user properties. The field name comes from column
    ''' 0, and rows with a blank name are skipped. The value type follows the value cell's cell
    ''' type: currency becomes a Double (0 when the text will not convert), date/time is written
    ''' only when non-blank, a check box becomes a Boolean, a number is written as Long only when
    ''' non-blank, and anything else is written as trimmed text. Values go through objFields, so the
    ''' current item's properties must already be loaded.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(ByVal row As Integer)
10:     On Error GoTo err_Renamed

20:     Dim strFieldName As String = ""
30:     Dim strTmp As String = ""
40:     Dim dblTmp As Double
50:     Dim dtmTmp As Date = Nothing

60:     fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 0)

80:     With fps.ActiveSheet
90:         strFieldName = .GetText(row, 0)

100:        If Trim(strFieldName) <> "" Then

110:            If TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.CurrencyCellType Then
120:                On Error Resume Next
130:                dblTmp = .GetText(row, 1)
140:                If Err.Number <> 0 Then
150:                    dblTmp = 0
160:                End If
170:                Err.Clear()
180:                On Error GoTo err_Renamed

240:                subSetUserDefinedFieldValue(objFields, strFieldName, dblTmp, VariantType.Currency, False, False)
260:            ElseIf TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.DateTimeCellType Then
270:                strTmp = Trim(.GetText(row, 1))

280:                If strTmp <> "" Then
290:                    dtmTmp = fNZ(.GetText(row, 1), VariantType.Date, False)
300:                    subSetUserDefinedFieldValue(objFields, strFieldName, dtmTmp, VariantType.Date, False, False)
310:                End If

320:            ElseIf TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.CheckBoxCellType Then
                    ' Check box text is converted to Boolean, and text that cannot be converted
                    ' becomes False just below.
                    Dim blnTmp As Boolean
330:                On Error Resume Next
340:                blnTmp = .GetText(row, 1)
350:                If Err.Number <> 0 Then
                        blnTmp = False
                    End If
360:                subSetUserDefinedFieldValue(objFields, strFieldName, blnTmp, VariantType.Boolean, False, False)
370:            ElseIf TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.NumberCellType Then
380:                strTmp = .GetText(row, 1)

390:                If strTmp <> "" Then
450:                    subSetUserDefinedFieldValue(objFields, strFieldName, strTmp, VariantType.Long, False, False)
470:                End If
480:            Else
490:                strTmp = Trim(.GetText(row, 1))
550:                subSetUserDefinedFieldValue(objFields, strFieldName, strTmp, VariantType.String, False, False)
570:            End If
580:        End If

590:    End With

600:    Exit Sub
err_Renamed:
610:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.UpdateCustomFieldValueToOutlookItem", "")
    End Sub

    ''' <summary>
    ''' Builds the custom-field grid. Each configured custom list gets one row first, then each
    ''' custom field gets one row, with the name in column 0 and the value in column 1. The grid is
    ''' hidden when neither collection has entries. The sheet starts with 500 rows and is trimmed to
    ''' the filled count at the end. Example: two lists and three fields give combo rows 0–1 and
    ''' typed rows 2–4, and RowCount ends at 5. Values come from the item, or from the configured
    ''' defaults when blnNewEmptyTimeSheet is set.
    ''' </summary>
    Private Sub setupCustomFields()
10:     On Error GoTo err_Renamed

20:     Dim blnNoCustomFields As Boolean = True
30:     Dim strTmp As String = ""
40:     Dim strRowTitle As String
        Dim dtmValue As Date
50:     Dim lngRow As Long = 0

60:     If mGlobalVariables.objMySettings.objCustomFields.dicList.Count > 0 Or mGlobalVariables.objMySettings.objCustomLists.DicList.Count > 0 Then
70:         blnNoCustomFields = False
80:     End If

        '26-02-25 14:14 Bug 204
100:    strRowTitle = Trim(mGlobalVariables.objMySettings.CustomFieldsTitle)
110:    If strRowTitle = "" Then
            ' A blank configured title falls back to a fixed caption for the grid label.
            strRowTitle = "Additional Fields"
        End If

120:    lblCustomFields.Text = strRowTitle

130:    If blnNoCustomFields = True Then
140:        fps.Visible = False
150:        lblCustomFields.Visible = False
160:    Else
170:        lblCustomFields.Visible = True
180:        fps.Visible = True

190:        With fps.ActiveSheet
200:            .GrayAreaBackColor = System.Drawing.Color.Transparent
210:            .LockBackColor = SystemColors.ButtonFace

220:            .ColumnCount = 2
230:            .RowHeaderVisible = False
240:            .ColumnHeaderVisible = False

250:            .RowCount = 500
260:            .RowHeader.Visible = False
270:            .ColumnHeader.Visible = False
280:            .Columns(0).BackColor = System.Drawing.Color.Transparent

290:            fps.BorderStyle = BorderStyle.None

300:            fps.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
310:            fps.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded

                '26-02-25 10:54 Bug 203 added
320:            Dim clist As cCustomList
                ' Each custom list row gets its own combo cell type and its own list box filled
                ' from that list's values, so each drop-down offers only its own entries.
                Dim ct As FarPoint.Win.Spread.CellType.ComboBoxCellType
                Dim lst As System.Windows.Forms.ListBox

330:            For Each clist In mGlobalVariables.objMySettings.objCustomLists.DicList.Values
340:                .SetText(lngRow, 0, clist.Name)

350:                If clist.Mandatory = True Then
360:                    .Cells(lngRow, 0).ForeColor = Color.Red
370:                End If

380:                .Cells(lngRow, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

                    '26-02-25 10:54 Bug 203 added
390:                ct = New FarPoint.Win.Spread.CellType.ComboBoxCellType
400:                .Cells(lngRow, 1).CellType = ct
410:                lst = New System.Windows.Forms.ListBox()
420:                clist.objValues.ToListBox(lst)
430:                lst.BackColor = Color.Beige
440:                lst.BorderStyle = BorderStyle.Fixed3D
450:                lst.ForeColor = Color.Red
460:                lst.ItemHeight = 30
470:                ct.ListControl = lst

480:                If blnNewEmptyTimeSheet = False Then
490:                    strTmp = mRedemption.GetFieldValueFromItem(objPreviewedItem, clist.Name, VariantType.String, False)
500:                Else
510:                    If mGlobalVariables.objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(clist.Name) = True Then
520:                        strTmp = mGlobalVariables.objMySettings.DefaultValuesCustomFields.GetValue(clist.Name, VariantType.String)
530:                    End If
540:                End If

550:                .SetText(lngRow, 1, strTmp)
560:                lngRow = lngRow + 1
570:            Next

580:            Dim clst2 As cCustomField
590:            Dim objCellType As Object

600:            For Each clst2 In mGlobalVariables.objMySettings.objCustomFields.dicList.Values
610:                .SetText(lngRow, 0, clst2.Name)

620:                If clst2.Mandatory = True Then
630:                    .Cells(lngRow, 0).ForeColor = Color.Red
640:                End If

650:                .Cells(lngRow, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
660:                objCellType = mCustomFields.GetCellTypeFromCustomField(clst2.Type)
670:                .Cells(lngRow, 1).CellType = objCellType

680:                If clst2.Type = "Note" Then
                        ' Note fields use the cell type returned for the field as rich text: a
                        ' taller row, multiline, with up to 32000 characters.
                        Dim rtCellType As FarPoint.Win.Spread.CellType.RichTextCellType
690:                    rtCellType = objCellType
700:                    .SetRowHeight(lngRow, 100)
710:                    rtCellType.MaxLength = 32000
720:                    rtCellType.Multiline = True

730:                    rtCellType.ScrollBars = RichTextBoxScrollBars.Vertical

740:                    rtCellType.ShowSubEditor()
750:                Else
                        ' Currency and Numeric values are left-aligned. Numeric also drops
                        ' decimals by setting DecimalPlaces to 0 on the returned cell type.
                        If clst2.Type = "Currency" Or clst2.Type = "Numeric" Then
760:                        .Cells(lngRow, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left

770:                        If clst2.Type = "Numeric" Then
780:                            objCellType.DecimalPlaces = 0
790:                        End If
800:                    End If
                    End If

810:                If blnNewEmptyTimeSheet = False Then
820:                    If clst2.Type = "Date/Time" Then
830:                        strTmp = mRedemption.GetFieldValueFromItem(objPreviewedItem, clst2.Name, VariantType.String, False)
840:                        If Not strTmp Is Nothing Then
850:                            If strTmp <> "" Then
860:                                dtmValue = mRedemption.GetFieldValueFromItem(objPreviewedItem, clst2.Name, VariantType.Date, False)
870:                                .SetText(lngRow, 1, dtmValue)
880:                            End If
890:                        End If
900:                    ElseIf clst2.Type = "Numeric" Then
910:                        strTmp = Trim(mRedemption.GetFieldValueFromItem(objPreviewedItem, clst2.Name, VariantType.String, False))
920:                        If IsNumeric(strTmp) Then
930:                            .SetText(lngRow, 1, strTmp)
940:                        End If
950:                    ElseIf clst2.Type = "Yes/No" Then
960:                        strTmp = mRedemption.GetFieldValueFromItem(objPreviewedItem, clst2.Name, VariantType.Boolean, False)
970:                        If strTmp = "" Then
980:                            If IsNumeric(strTmp) Then
990:                                .SetText(lngRow, 1, CInt(strTmp))
1000:                           Else
1010:                               .SetText(lngRow, 1, strTmp)
1020:                           End If
1030:                       Else
1040:                           .SetText(lngRow, 1, strTmp)
1050:                       End If
1060:                   Else
1070:                       strTmp = mRedemption.GetFieldValueFromItem(objPreviewedItem, clst2.Name, VariantType.String, False)
1080:                       .SetText(lngRow, 1, strTmp)
1090:                   End If
1100:               Else
                        'Empty TimeSheet
1110:                   If mGlobalVariables.objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(clst2.Name) = True Then

1120:                       If clst2.Type = "Date/Time" Then

1130:                           strTmp = mGlobalVariables.objMySettings.DefaultValuesCustomFields.GetValue(clst2.Name, VariantType.String)

1140:                           If Not strTmp Is Nothing Then
1150:                               If strTmp <> "" Then
1160:                                   dtmValue = mGlobalVariables.objMySettings.DefaultValuesCustomFields.GetValue(clst2.Name, VariantType.Date)
1170:                                   .SetText(lngRow, 1, dtmValue)
1180:                               End If
1190:                           End If
1200:                       ElseIf clst2.Type = "Numeric" Then
1210:                           strTmp = Trim(mGlobalVariables.objMySettings.DefaultValuesCustomFields.GetValue(clst2.Name, VariantType.String))

1220:                           If IsNumeric(strTmp) Then
1230:                               .SetText(lngRow, 1, strTmp)
1240:                           Else
1250:                               .SetText(lngRow, 1, "0")
1260:                           End If
1270:                       ElseIf clst2.Type = "Yes/No" Then
1280:                           strTmp = mGlobalVariables.objMySettings.DefaultValuesCustomFields.GetValue(clst2.Name, VariantType.String)

1290:                           If strTmp = "" Then
1300:                               If IsNumeric(strTmp) Then
1310:                                   .SetText(lngRow, 1, CInt(strTmp))
1320:                               Else
1330:                                   .SetText(lngRow, 1, strTmp)
1340:                               End If
1350:                           Else
1360:                               .SetText(lngRow, 1, strTmp)
1370:                           End If
1380:                       Else
1390:                           strTmp = mGlobalVariables.objMySettings.DefaultValuesCustomFields.GetValue(clst2.Name, VariantType.String)

1400:                           If clst2.Type = "Note" Then
1410:                               .Cells(lngRow, 1).Text = strTmp
1420:                           Else
1430:                               .SetText(lngRow, 1, strTmp)
1440:                           End If
1450:                       End If

1460:                   End If
1470:               End If

1480:               lngRow = lngRow + 1
1490:           Next

1500:           .RowCount = .NonEmptyRowCount
1510:           SizeFPS()

1520:           If .RowCount > 0 Then
1530:               LockCells(0, 0, 0, .RowCount - 1, True, False)
1540:           End If

1550:       End With
        End If

1560:   Exit Sub
err_Renamed:
1570:   subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.setupCustomFields", "")
    End Sub

    ''' <summary>
    ''' Keeps the name column at 150 and gives the value column the rest of the grid width minus 5.
    ''' Example: a grid 400 wide gets a value column 245 wide. It runs after the grid is built and
    ''' on every form resize, and its errors are ignored.
    ''' </summary>
    Public Sub SizeFPS()
10:     On Error Resume Next

20:     With fps.ActiveSheet
30:         .Columns(0).Width = 150
40:         .Columns(1).Width = Me.fps.Width - 150 - 5
50:     End With

        Err.Clear()
    End Sub

    ''' <summary>
    ''' Sets Locked on a block of cells and optionally tints it. The arguments list both columns
    ''' first and then both rows, while the cell range itself is addressed row first.
    ''' setupCustomFields calls it with column 0 for rows 0 to RowCount-1 and no tint, so only the
    ''' name column is locked.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean, Optional ByVal blnBgColor As Boolean = True)
10:     On Error GoTo err_Renamed

20:     fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
30:     If blnBgColor Then
40:         fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = System.Drawing.Color.AliceBlue
50:     End If

60:     Exit Sub
err_Renamed:
70:     subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.LockCells", "")
    End Sub

    ''' <summary>
    ''' Fills every control from objPreviewedItem and the global settings, and the order matters.
    ''' Controls are cleared and the minute list rebuilt before the item is checked. A new empty
    ''' appointment gets its default project and activity, and blnNewEmptyTimeSheet, before
    ''' setupCustomFields reads that flag. LoadHours runs only after the reported state is known.
    ''' blnJustLoaded stays True until the end, so the handlers of the controls being filled do not
    ''' write back.
    ''' </summary>
    Sub LoadFields()
10:     On Error GoTo err_Renamed

20:     Dim strReportedID As String = ""
30:     Dim strProject As String = ""
40:     Dim strActivity As String = ""
50:     Dim lngDuration As Long

60:     blnNewEmptyTimeSheet = False
70:     blnJustLoaded = True
80:     tlpTimeSheet.Enabled = True

90:     If mGlobalVariables.objMySettings.AllowAutoComplete = clsDBMySettings_Fields.enBooleanDBConst.cFALSE Then
100:        cboProject.DropDownStyle = ComboBoxStyle.DropDownList
110:        cboActivity.DropDownStyle = ComboBoxStyle.DropDownList
120:    Else
130:        cboProject.DropDownStyle = ComboBoxStyle.DropDown
140:        cboActivity.DropDownStyle = ComboBoxStyle.DropDown
150:    End If

        ' From here until the project and activity combos are filled, errors are skipped and
        ' execution continues with the next statement.
        On Error Resume Next

160:    fps.Visible = True

170:    cboActivity.Text = ""
180:    cboActivity.Items.Clear()

190:    cboProject.Text = ""
200:    cboProject.Items.Clear()

210:    txtHours.Text = ""
220:    cboMinutes.Text = ""

230:    fps.ActiveSheet.ClearRange(0, 1, fps.ActiveSheet.RowCount, 1, True)

240:    blnReported = False

260:    lblProject.Text = mGlobalVariables.objMySettings.ProjectTitle
270:    lblActivity.Text = mGlobalVariables.objMySettings.ActivityTitle

        Dim iCount As Integer
280:    With cboMinutes
            ' The minute combo is rebuilt with 0 through 59 and starts at 0.
            .Items.Clear()
290:        For iCount = 0 To 59
300:            .Items.Add(iCount)
310:        Next
320:        .SelectedIndex = 0
330:    End With

340:    If mGlobalVariables.objMySettings.ProjectMandatory <> clsDBMySettings_Fields.enBooleanDBConst.cFALSE Then
350:        lblProject.ForeColor = Color.Red
360:    End If

370:    If mGlobalVariables.objMySettings.TaskMandatory <> clsDBMySettings_Fields.enBooleanDBConst.cFALSE Then
380:        lblActivity.ForeColor = Color.Red
390:    End If

        Err.Clear()

        ' Without an item, only the empty layout is shown. blnJustLoaded then stays True, so the
        ' edit handlers remain switched off until a later load.
        If objPreviewedItem Is Nothing Then
            Exit Sub
        End If

250:    lblPublished.Text = GetPublishedInfo(objPreviewedItem)

400:    strProject = Trim(CStr(mRedemption.GetFieldValueFromItem(objPreviewedItem, "ProjectValue", VariantType.String, False)))
410:    strActivity = mRedemption.GetFieldValueFromItem(objPreviewedItem, "ActivityValue", VariantType.String, False)

420:    If mDataStructure.IsJustCreated(objPreviewedItem) = True And strProject = "" And strActivity = "" Then
430:        blnNewEmptyTimeSheet = True
440:        strProject = mCommonFunctions.GetDefaultProjectValue
450:        strActivity = mCommonFunctions.GetDefaultActivityValue
460:        TagProjectToItem(objPreviewedItem, "ProjectValue", strProject, True)
470:        TagProjectToItem(objPreviewedItem, "ActivityValue", strActivity, True)
480:    End If

490:    PreviousDuration = mCommonCodes.GetDefaultBillableHours(objPreviewedItem)

500:    setupCustomFields()

510:    strReportedID = Trim(CStr(mRedemption.GetFieldValueFromItem(objPreviewedItem, "ReportedID", VariantType.String, False)))

520:    If strReportedID <> "" Then
530:        blnReported = True
540:        lblTimeSheetID.Text = "TimeSheet #" & strReportedID
550:        cbPublish.Text = "Update #" & strReportedID
560:        If mGlobalVariables.objMySettings.AllowUpdateToReportedData <> clsDBMySettings_Fields.enBooleanDBConst.cFALSE Then
570:            cbPublish.Enabled = True
580:        Else
590:            cbPublish.Enabled = False
600:        End If
610:        cbWithdraw.Text = "Withdraw #" & strReportedID
620:        cbUnlink.Text = "Unlink #" & strReportedID

630:        If mGlobalVariables.objMySettings.AllowWithdrawalOfReportedData <> clsDBMySettings_Fields.enBooleanDBConst.cFALSE Then
640:            cbWithdraw.Enabled = True
650:            cbUnlink.Enabled = True
660:        Else
670:            cbWithdraw.Enabled = False
680:            cbUnlink.Enabled = False
690:        End If
700:    Else
710:        lblTimeSheetID.Text = "Not Published Yet!"
720:        cbPublish.Text = "Publish"
730:        cbPublish.Enabled = True
740:        cbWithdraw.Text = "Withdraw"
750:        cbUnlink.Text = "Unlink"
760:        cbWithdraw.Enabled = False
770:        cbUnlink.Enabled = False
780:    End If

790:    mGlobalVariables.objMySettings.Projects.PopulateComboList(cboProject, strProject, True)

        ' Activities are listed only when the project exists in the user's project-task
        ' dictionary. A project mapped to Nothing just shows the stored activity as text, and an
        ' unknown or blank project leaves the activity list empty. Reported items become read-only
        ' for project, activity and grid when the settings forbid changes to reported data.
        Dim pj As cTasksPerProject
800:    pj = Nothing

810:    If strProject <> "" Then
820:        If mGlobalVariables.objMySettings.MyProjectsTasks.dicList.ContainsKey(strProject) = True Then
830:            On Error Resume Next
840:            pj = mGlobalVariables.objMySettings.MyProjectsTasks.dicList.Item(strProject)
850:            Err.Clear()

860:            If Not pj Is Nothing Then
870:                pj.PopulateComboList(cboActivity, strActivity, True)
880:            Else
                    'The project has zero tasks!
890:                cboActivity.Text = strActivity
900:            End If
910:        End If
920:    End If

930:    pj = Nothing

940:    On Error GoTo err_Renamed

950:    If blnReported = True And mGlobalVariables.objMySettings.DontAllowChangesToReportedItem <> clsDBMySettings_Fields.enBooleanDBConst.cFALSE Then
960:        cboProject.Enabled = False
970:        cboActivity.Enabled = False
980:        fps.Enabled = False
990:    Else
1000:       cboProject.Enabled = True
1010:       cboActivity.Enabled = True
1020:       fps.Enabled = True
1030:   End If

1040:   LoadHours()

1050:   panelBillableHours.Visible = True

1060:   If mGlobalVariables.objMySettings.CostBillableOrDuration <> clsDBMySettings_Fields.enCostBillableOrDuration.cDuration Then
1070:       If mGlobalVariables.objMySettings.HideBillableHoursInForm <> clsDBMySettings_Fields.enBooleanDBConst.cFALSE Then
1080:           panelBillableHours.Visible = False
1090:       End If
1100:   End If

1110:   setImageLogo()

1120:   blnJustLoaded = False

1130:   Exit Sub
err_Renamed:
1140:   subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.LoadFields", "")
    End Sub

    ''' <summary>
    ''' Loads the logo from the configured path only while no image location is set, so it happens
    ''' at most once per form. The picture box is hidden and shown again after the path is assigned.
    ''' A blank path leaves the picture unchanged.
    ''' </summary>
    Private Sub setImageLogo()
10:     On Error GoTo err_Renamed

20:     If Me.picAMT.ImageLocation = "" Then
30:         Dim strTmp As String = ""
40:         strTmp = Trim(mGlobalVariables.objMySettings.strLogoPath)

50:         If strTmp <> "" Then
60:             Me.picAMT.ImageLocation = strTmp
70:             Me.picAMT.Visible = False
80:             Me.picAMT.Visible = True
90:         End If
100:    End If

110:    Exit Sub
' On an error, the load flag is also cleared here before the shared handler runs.
err_Renamed:
120:    blnJustLoaded = False

130:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.setImageLogo", "")
    End Sub

    ''' <summary>
    ''' Shows BillableHours, a total in minutes, split into the hour box and the minute combo. An
    ''' unreadable value counts as 0. For an item without a ReportedID, a zero total is replaced by
    ''' GetDefaultBillableHours; a reported item with zero keeps the boxes blank. A reported item
    ''' also gets locked hour controls when changes to reported data are disallowed. blnReported is
    ''' recomputed here from ReportedID.
    ''' </summary>
    Public Sub LoadHours()
10:     On Error GoTo err_Renamed

20:     Dim intHours As Long
30:     Dim intMinutes As Long

60:     blnReported = False

70:     On Error Resume Next
        ' Reading errors are ignored, so a missing property leaves TotalMinutes at its initial 0.
        Dim TotalMinutes As Long
80:     TotalMinutes = mRedemption.GetFieldValueFromItem(objPreviewedItem, "BillableHours", VariantType.Long, False)
90:     Err.Clear()
100:    On Error GoTo err_Renamed

110:    If TotalMinutes <> 0 Then
120:        txtHours.Text = GetHourPartFromHoursMinutes(TotalMinutes)
130:        cboMinutes.Text = GetMinutesPartFromHoursMinutes(TotalMinutes)
140:    End If

150:    Dim strReportedID As String = Trim(CStr(mRedemption.GetFieldValueFromItem(objPreviewedItem, "ReportedID", VariantType.String, False)))

160:    If strReportedID <> "" Then
170:        blnReported = True
180:    Else
            'Put Default Duration
190:        If TotalMinutes = 0 Then
                ' Errors from the default lookup are ignored, and the boxes are still filled.
                On Error Resume Next
200:            TotalMinutes = mCommonCodes.GetDefaultBillableHours(objPreviewedItem)
210:            txtHours.Text = GetHourPartFromHoursMinutes(TotalMinutes)
220:            cboMinutes.Text = GetMinutesPartFromHoursMinutes(TotalMinutes)
230:        End If
240:    End If

250:    If blnReported = True And mGlobalVariables.objMySettings.DontAllowChangesToReportedItem <> clsDBMySettings_Fields.enBooleanDBConst.cFALSE Then
            'This TimeSheet Entry is sent already and Company has chosen to not allowed changes to time
260:        txtHours.Enabled = False
270:        cboMinutes.Enabled = False
280:    Else
290:        txtHours.Enabled = True
300:        cboMinutes.Enabled = True
310:    End If

        Err.Clear()

320:    Exit Sub
err_Renamed:
330:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.LoadHours", "")
    End Sub

    ''' <summary>
    ''' Resizing the form refits the grid columns to the new width.
    ''' </summary>
    Private Sub adxTimeSheetForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        SizeFPS()
    End Sub

    Private Sub txtHours_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHours.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    Private Sub cboMinutes_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMinutes.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' When the project combo loses focus, text that differs from the stored ProjectValue is
    ''' written only if it matches an entry in the list. Otherwise the box is cleared and the stored
    ''' value is kept. Both sides are trimmed, so spacing alone does not count as a change.
    ''' </summary>
    Private Sub cboProject_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Leave
10:     On Error GoTo err_Renamed

20:     If blnJustLoaded = True Then Exit Sub
30:     If objPreviewedItem Is Nothing Then Exit Sub

40:     If Trim(cboProject.Text) <> Trim(CStr(funcGetUserDefinedFieldValue(objFields, "ProjectValue", VariantType.String, ""))) Then

50:         lblWarning.Text = ""

60:         If cboProject.Items.Contains(cboProject.Text) = True Then
70:             TagProjectToItem(objPreviewedItem, "ProjectValue", cboProject.Text, True)
80:         Else
90:             cboProject.Text = ""
100:        End If

110:    End If

120:    Exit Sub
err_Renamed:
130:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.cboProject_Leave", "")
    End Sub

    ''' <summary>
    ''' Picking a project stores it at once, then rebuilds the activity list for that project from
    ''' the project-task dictionary, passing the previous activity text to PopulateComboList.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.SelectedIndexChanged
10:     On Error GoTo err_Renamed

50:     If blnJustLoaded = True Then Exit Sub
20:     If objPreviewedItem Is Nothing Then Exit Sub

30:     Dim pj As cTasksPerProject

60:     TagProjectToItem(objPreviewedItem, "ProjectValue", cboProject.Text, True)
        ' The old activity is captured before the activity list is cleared, so it can still be
        ' handed to PopulateComboList.
        Dim strOldActivity As String = cboActivity.Text
70:     cboActivity.Items.Clear()

80:     Dim strObjProject As String = cboProject.Text

90:     If strObjProject = "" Then
            ' A blank project leaves the activity list empty.
            Exit Sub
        End If

100:    If mGlobalVariables.objMySettings.MyProjectsTasks.dicList.ContainsKey(strObjProject) = True Then
110:        On Error Resume Next
120:        pj = mGlobalVariables.objMySettings.MyProjectsTasks.dicList.Item(strObjProject)
130:        Err.Clear()

140:        If Not pj Is Nothing Then
150:            pj.PopulateComboList(cboActivity, strOldActivity, True)
160:        End If
170:    End If

180:    pj = Nothing

190:    Exit Sub
err_Renamed:
200:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.cboProject.Click", "")
    End Sub

    ''' <summary>
    ''' Same rule as the project combo: changed activity text is stored only when it is one of the
    ''' listed activities. Otherwise the box is cleared.
    ''' </summary>
    Private Sub cboActivity_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActivity.Leave
10:     On Error GoTo err_Renamed

20:     If blnJustLoaded = True Then Exit Sub
30:     If objPreviewedItem Is Nothing Then Exit Sub

40:     If Trim(cboActivity.Text) <> Trim(CStr(funcGetUserDefinedFieldValue(objFields, "ActivityValue", VariantType.String, ""))) Then
50:         lblWarning.Text = ""

60:         If cboActivity.Items.Contains(cboActivity.Text) = True Then
70:             TagProjectToItem(objPreviewedItem, "ActivityValue", cboActivity.Text, True)
80:         Else
90:             cboActivity.Text = ""
100:        End If

110:    End If

120:    Exit Sub
err_Renamed:
130:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.cboActivity_Leave", "")
    End Sub

    Private Sub cboActivity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActivity.SelectedIndexChanged
        'Don't do the lookup for "Correct" item, - we need to change it upon leave of the control

10:     On Error GoTo err_Renamed

20:     If blnJustLoaded = True Then Exit Sub
30:     If objPreviewedItem Is Nothing Then Exit Sub

40:     lblWarning.Text = ""
60:     TagProjectToItem(objPreviewedItem, "ActivityValue", cboActivity.Text, True)

100:    Exit Sub
err_Renamed:
110:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.cboActivity_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Leaving the hour box recalculates and stores the billable total, unless a load is in
    ''' progress.
    ''' </summary>
    Private Sub txtHours_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHours.Leave
10:     On Error GoTo err_Renamed

        If blnJustLoaded = True Then Exit Sub

110:    CalculateHours()

130:    Exit Sub
err_Renamed:
140:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.txtHours_Leave", "")
    End Sub

    ''' <summary>
    ''' Combines the hour box and the minute combo into total minutes, counting a blank as 0, and
    ''' compares the result with the stored BillableHours. Only a different total is written, and
    ''' the item is then saved. Example: hours 2 and minutes 30 give 150, and if BillableHours
    ''' already holds 150 nothing is written. The warning label is cleared in either case.
    ''' </summary>
    Private Sub CalculateHours()
        On Error GoTo err_Renamed

10:     If objPreviewedItem Is Nothing Then Exit Sub

20:     Dim CurrentMinutes As Long
30:     Dim CurrentHours As Long
        Dim NewTotalMinutes As Long
        Dim PreviousTotalMinutes As Long

50:     If Trim(txtHours.Text) = "" Then
60:         CurrentHours = 0
70:     Else
80:         CurrentHours = Trim(txtHours.Text)
90:     End If
100:    If Trim(cboMinutes.Text) <> "" Then
110:        CurrentMinutes = CInt(Trim(cboMinutes.Text))
120:    Else
130:        CurrentMinutes = 0
140:    End If

150:    NewTotalMinutes = (CurrentHours * 60) + CurrentMinutes

170:    PreviousTotalMinutes = CLng(fNZ(funcGetUserDefinedFieldValue(objFields, "BillableHours", VariantType.String, ""), VariantType.Long, False))

180:    If PreviousTotalMinutes <> NewTotalMinutes Then
190:        TagProjectToItem(objPreviewedItem, "BillableHours", NewTotalMinutes, False)
            ' A failing save is ignored.
            On Error Resume Next
200:        objPreviewedItem.Save()
210:    End If

220:    lblWarning.Text = ""
230:    Exit Sub
err_Renamed:
240:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.CalculateHours", "")
    End Sub

    ''' <summary>
    ''' Only a number from 0 to 59, or a blank, triggers recalculation. A value above 59 resets the
    ''' combo to 0 with a warning and stores nothing: typing 75 shows 0, but BillableHours keeps its
    ''' old value. Non-numeric text is left as typed and is not stored.
    ''' </summary>
    Private Sub cboMinutes_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMinutes.Leave
        'Protection from typing 60+ minutes in 
10:     On Error GoTo err_Renamed

20:     If objPreviewedItem Is Nothing Then Exit Sub
30:     If blnJustLoaded = True Then Exit Sub

40:     If IsNumeric(cboMinutes.Text) = True Then
50:         If CInt(cboMinutes.Text) > 59 Then
60:             cboMinutes.Text = "0"
70:             lblWarning.Text = "Minutes should be from 0 to 59"
80:             Exit Sub
            End If

100:        CalculateHours()
120:    ElseIf Trim(cboMinutes.Text) = "" Then
130:        CalculateHours()
            'Use previous/default hours & minutes after deleting all numbers from minutes
            'When user wants to type minutes from scratch and messes with the text - format goes wrong after clicking on next control
140:    End If

150:    Exit Sub
err_Renamed:
160:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.cboMinutes_Leave", "")
    End Sub

    ''' <summary>
    ''' Picking a minute from the list applies the same 0–59 check and recalculation as leaving the
    ''' combo.
    ''' </summary>
    Private Sub cboMinutes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMinutes.SelectedIndexChanged
10:     On Error GoTo err_Renamed

20:     If objPreviewedItem Is Nothing Then Exit Sub
30:     If blnJustLoaded = True Then Exit Sub

40:     If IsNumeric(cboMinutes.Text) = True Then
50:         If CInt(cboMinutes.Text) > 59 Then
60:             cboMinutes.Text = "0"
70:             lblWarning.Text = "Minutes should be from 0 to 59"
80:             Exit Sub
            End If

100:        CalculateHours()
120:    ElseIf Trim(cboMinutes.Text) = "" Then
130:        CalculateHours()

            'Use previous/default hours & minutes after deleting all numbers from minutes
            'When user wants to type minutes from scratch and messes with the text - format goes wrong after clicking on next control
140:    End If

150:    Exit Sub
err_Renamed:
160:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.cboMinutes_Leave", "")
    End Sub

    ''' <summary>
    ''' Each edited grid cell writes only its own row back to the item and then saves. Edits made
    ''' while loading are ignored, and save errors are discarded.
    ''' </summary>
    Private Sub fps_Change(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs) Handles fps.Change
10:     On Error GoTo err_Renamed

20:     If blnJustLoaded Then Exit Sub

30:     If objPreviewedItem Is Nothing Then Exit Sub

40:     lblWarning.Text = ""

50:     If fps.ActiveSheet.RowCount > 0 Then
60:         UpdateCustomFieldValueToOutlookItem(e.Row)

70:         On Error Resume Next
80:         objPreviewedItem.Save()
90:         Err.Clear()
100:    End If

110:    Exit Sub
err_Renamed:
120:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.fps_Change", "")
    End Sub

    ''' <summary>
    ''' Saves the current item on request. Save errors are ignored and cleared.
    ''' </summary>
    Private Sub cbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSave.Click
10:     On Error GoTo err_Renamed

20:     If objPreviewedItem IsNot Nothing Then
            On Error Resume Next
30:         objPreviewedItem.Save()
            lblWarning.Text = "Saved!"
            Err.Clear()
40:     End If

50:     Exit Sub
err_Renamed:
60:     subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.cbSave_Click", "")
    End Sub

    Private Sub cbPublish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPublish.Click
        ReportItemsToDB(True, objPreviewedItem)
    End Sub

    Private Sub cbWithdraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbWithdraw.Click
        ' Withdraw and delete share one routine and differ only in its second flag: False here and
        ' True for the delete button.
        WithdrawReportFromDB(True, False, objPreviewedItem)
    End Sub

    ''' <summary>
    ''' Clears the published tags on the item, then reloads so the labels and buttons reflect the
    ''' item's tags afterwards.
    ''' </summary>
    Private Sub cbUnlink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbUnlink.Click
10:     On Error GoTo err_Renamed

20:     subEmptyPublishedTagsFromOutlookItems(True, objPreviewedItem)
30:     LoadFields()

40:     Exit Sub
err_Renamed:
50:     subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.cbUnlink_Click", "")
    End Sub

    Private Sub cbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDelete.Click
        WithdrawReportFromDB(True, True, objPreviewedItem)
    End Sub

    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        CreateNewCopyItem(objPreviewedItem)
    End Sub

    Private Sub lblSite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblSite.LinkClicked
        OpenAMTSite()
    End Sub
End Class
