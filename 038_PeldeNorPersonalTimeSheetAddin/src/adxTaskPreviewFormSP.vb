' Drives an Outlook task preview pane that shows and edits timesheet data kept as user properties
' on the selected task. A selection change captures one selected task, remembers its EntryID and
' UserProperties in fields, and calls LoadFields. LoadFields fills the project, activity, hours
' and custom-field spreadsheet from the item or, for a freshly created empty task, from configured
' defaults. Control events then write each edit straight back to the item, and blnJustLoaded stops
' them from writing while LoadFields fills the controls. Publishing, withdrawing and unlinking go
' to shared routines, and a change to the ReportedID property triggers a reload deferred through a
' timer.
Imports Microsoft.Office.Interop
Imports PeldeNor.PersonalTimeSheetCommon

''' <summary>
''' Handlers share the fields below. objPreviewedItem is the only item written to, and objFields is
''' expected to be that item's UserProperties whenever the edit handlers run.
''' </summary>
Public Class adxTaskPreviewFormSP
    ''' <summary>
    ''' Set True by LoadFields and LoadHours when the item has a non-empty ReportedID. Together with
    ''' DontAllowChangesToReportedItem it decides whether the edit controls are disabled.
    ''' </summary>
    Dim blnReported As Boolean

    ''' <summary>
    ''' Declared WithEvents, so assigning a different task moves the CustomPropertyChange
    ''' subscription to that task. Assigning Nothing on each selection change drops it.
    ''' </summary>
    Private WithEvents objPreviewedItem As Outlook.TaskItem
    ''' <summary>
    ''' Assigned only in the selection-change handler and not cleared by ResetControls. Leave
    ''' handlers and CalculateHours compare against it, and UpdateCustomFieldValueToOutlookItem
    ''' writes into it.
    ''' </summary>
    Private objFields As Outlook.UserProperties = Nothing
    Private TimeSheetID As String
    ''' <summary>
    ''' EntryID of the task whose data is on screen. An empty value means nothing is loaded, which
    ''' forces the next selection to reload even if it is the same task.
    ''' </summary>
    Private EntryID As String = ""
    ''' <summary>
    ''' True only while LoadFields runs. Project, activity, minutes and spreadsheet handlers return
    ''' at once while it is set, so filling the controls never tags values back onto the item.
    ''' </summary>
    Private blnJustLoaded As Boolean = False
    ''' <summary>
    ''' Makes setupCustomFields take custom-field values from the configured defaults instead of
    ''' reading them from the item. Set only for a just-created task with no project and no
    ''' activity.
    ''' </summary>
    Private blnNewEmptyTimeSheet As Boolean = False

#Region "ITEM LEVEL EVENTS"

    ''' <summary>
    ''' Fires for every user-property change on the previewed task, including those this form makes
    ''' itself through TagProjectToItem.
    ''' </summary>
    Private Sub objPreviewedItem_CustomPropertyChange(ByVal Name As String) Handles objPreviewedItem.CustomPropertyChange
10:     On Error GoTo L0

        ' Only ReportedID reacts, because the published label and the Publish/Withdraw/Unlink
        ' buttons depend on it.
        If Name = "ReportedID" Then
            ' Persists the hours boxes before the reload, because LoadFields clears txtHours and
            ' cboMinutes and would otherwise lose an unsaved entry.
            CalculateHours()
30:         timerRefresh.Enabled = True
        End If

50:     Exit Sub
' Shared handler that reports the error together with the Erl line label.
L0:
60:     subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.ouiTimeSheetItem_CustomPropertyChange", "")

    End Sub

    ''' <summary>
    ''' Runs once per enable. LoadFields therefore runs after the property-change event has
    ''' returned, not from inside it.
    ''' </summary>
    Private Sub timerRefresh_Tick(sender As Object, e As EventArgs) Handles timerRefresh.Tick
10:     On Error GoTo L0

20:     timerRefresh.Enabled = False
        ' Clears any stale warning before the form is refilled.
        Me.lblWarning.Text = ""
30:     LoadFields()
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.timerRefresh_Tick", "")
    End Sub

#End Region

    ''' <summary>
    ''' Shows the pane only when the current folder passes IsValidFolder. Otherwise the pane is
    ''' hidden before it appears.
    ''' </summary>
    Private Sub adxTaskPreviewFormSP_ADXBeforeFormShow() Handles Me.ADXBeforeFormShow
10:     On Error GoTo L0

20:     Dim objFolder As Object = Nothing

30:     If Not IsNothing(FolderObj) Then
            ' Errors while the folder is evaluated are ignored here and cleared below. In that
            ' case the pane keeps its current visibility instead of reaching the global handler.
            On Error Resume Next
40:         objFolder = FolderObj
50:         If (IsValidFolder(objFolder)) Then

90:             Me.Visible = True

                'MAKE SURE THAT FIELDS ARE SHOWN
100:            ResetControls()
110:        Else
120:            Me.Visible = False
130:        End If

            ' Stops an ignored folder error from leaking into later Err checks.
            Err.Clear()
140:    End If

150:    Exit Sub
' Errors outside the ignored block are reported with the Erl label.
L0:
160:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm_ADXBeforeFormShow", "")

    End Sub

    ''' <summary>
    ''' Rebuilds the preview whenever the explorer selection changes. Only a selection of exactly
    ''' one task item leaves objPreviewedItem set, and any other selection ends in ResetControls.
    ''' </summary>
    Private Sub adxTaskPreviewFormSP_ADXSelectionChange() Handles Me.ADXSelectionChange
10:     On Error GoTo L1

20:     ReleaseCOM(objPreviewedItem)

30:     objPreviewedItem = Nothing

40:     If Not IsNothing(OutlookAppObj.ActiveExplorer) Then

50:         Dim objSelection As Outlook.Selection = Nothing

            'Get the selection object of the active explorer to find out the related items
60:         On Error Resume Next
            ' Reading Selection is allowed to fail. objSelection then stays Nothing and the Else
            ' branch resets the form.
            objSelection = OutlookAppObj.ActiveExplorer.Selection
70:         Err.Clear()

80:         On Error GoTo L1

90:         If Not objSelection Is Nothing Then
                'If selection object <> null
100:            If objSelection.Count > 0 Then
                    'If any items are selected
110:                If objSelection.Count = 1 Then
                        'If 1 item is selected.

120:                    If objSelection.Item(1) IsNot Nothing Then
130:                        If objSelection.Item(1).Class = Outlook.OlObjectClass.olTask Then

140:                            On Error Resume Next
150:                            objPreviewedItem = objSelection.Item(1)
160:                            Err.Clear()
170:                        End If
180:                    End If
190:                Else

200:                    ResetControls()
210:                    Me.lblTimeSheetID.Text = "Use 'Group Tagging' button"
220:                End If

230:            Else
                    'No items are selected
240:                ResetControls()
250:            End If
260:        Else
270:            ResetControls()
280:        End If

            ' Drops the local Selection reference. The task itself is still held in
            ' objPreviewedItem.
            objSelection = Nothing

290:        If IsNothing(objPreviewedItem) Then
                ' Covers every path where no single task was captured: multiple items, a non-task
                ' item, an empty selection, or a failed read.
                ResetControls()
                ' Leaves without touching objFields, which keeps pointing at the previously loaded
                ' task.
                Exit Sub
            End If

300:        Me.tlpTimeSheet.Enabled = True

310:        On Error Resume Next
320:        If EntryID <> "" Then
330:            If objPreviewedItem.EntryID = EntryID Then Exit Sub
340:        End If

350:        EntryID = objPreviewedItem.EntryID
360:        Err.Clear()


370:        If Not objPreviewedItem Is Nothing Then
380:            objFields = objPreviewedItem.UserProperties

390:            If Err.Number <> 0 Then
400:                If IsExchangeConflict(Err.Description) Then
410:                    ResetControls()
420:                    ShowErrorPeldeNorKBSite("https://www.timesheets.example/kb/how-to-fix-the-error-one-or-more-items-in-the-folder-you-synchronized-do-not-match/", Err.Description, Err.Number, Erl, "adxTaskPreviewForm.LoadDataToForm")
430:                    Err.Clear()
440:                    Exit Sub
450:                End If
460:            End If
470:        End If

480:        LoadFields()
490:    End If

500:    Exit Sub
' Reports errors raised while the selection is handled.
L1:
510:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm_ADXSelectionChange", "")

    End Sub

    ''' <summary>
    ''' Blanks the visible data and disables the timesheet panel. Clearing EntryID makes the next
    ''' selection of any task, even the same one, reload fully.
    ''' </summary>
    Private Sub ResetControls(Optional ByVal blnUnloadPostItem As Boolean = True)
        'REMOVE CONTENTS FROM ALL FIELDS
10:     On Error Resume Next

        'Initialize form
100:    setImageLogo()

130:    EntryID = ""

140:    Me.cboActivity.Items.Clear()
150:    Me.cboActivity.Text = ""

160:    Me.cboProject.Items.Clear()
170:    Me.cboProject.Text = ""

180:    Me.txtHours.Text = ""
190:    Me.cboMinutes.Text = ""

        ' Removes messages such as "Saved!" or the minutes warning.
        Me.lblWarning.Text = ""

200:    fps.ActiveSheet.ClearRange(0, 1, fps.ActiveSheet.RowCount, 1, True)

210:    cbPublish.Text = "Publish"
220:    cbWithdraw.Text = "Withdraw"
230:    cbUnlink.Text = "Unlink"

        ' Clears the published-info label that LoadFields fills from the item.
        Me.lblPublished.Text = ""
240:    Me.lblTimeSheetID.Text = "No Task Selected!"

250:    tlpTimeSheet.Enabled = False

260:    Err.Clear()
    End Sub

#Region "Save Fields"

    ''' <summary>
    ''' Writes one spreadsheet row back to the item. Column 0 holds the property name and column 1
    ''' the value, and the cell type of column 1 chooses the variant type. An unparsable currency
    ''' becomes 0, and an unparsable check box becomes False. Empty dates and empty numbers are not
    ''' written, so clearing such a cell leaves the old property value. Plain text is trimmed and
    ''' written even when empty. The item is not saved here; fps_Change saves it afterwards.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(ByVal row As Integer)

10:     On Error GoTo L0

20:     Dim strField As String = ""
30:     Dim strValue As String = ""
40:     Dim dblValue As Double
50:     Dim dtDate As Date = Nothing
60:     Dim Shtx As FarPoint.Win.Spread.SheetView

80:     Shtx = fps.ActiveSheet

90:     strField = Shtx.GetText(row, 0)
100:    If Trim(strField) <> "" Then
110:        If TypeOf Shtx.Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.CurrencyCellType Then

120:            On Error Resume Next
130:            dblValue = Shtx.GetText(row, 1)
140:            If Err.Number <> 0 Then
150:                dblValue = 0
160:            End If
170:            Err.Clear()

180:            On Error GoTo L0
240:            subSetUserDefinedFieldValue(objFields, strField, dblValue, VariantType.Currency, False, False)
260:        Else
                ' Dates are written only when the cell has text. The text goes through fNZ as a
                ' Date before it is stored.
                If TypeOf Shtx.Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.DateTimeCellType Then

270:                strValue = Trim(Shtx.GetText(row, 1))
280:                If strValue <> "" Then
290:                    dtDate = fNZ(Shtx.GetText(row, 1), VariantType.Date, False)

300:                    subSetUserDefinedFieldValue(objFields, strField, dtDate, VariantType.Date, False, False)
310:                End If

320:            Else
                    ' The check-box text is converted to Boolean under Resume Next. A conversion
                    ' error makes it False.
                    If TypeOf Shtx.Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.CheckBoxCellType Then

330:                    On Error Resume Next
340:                    Dim blnBoolean As Boolean = Shtx.GetText(row, 1)
350:                    If Err.Number <> 0 Then
                            ' Falls back to False when the cell text cannot be read as a Boolean.
                            blnBoolean = False
                        End If
360:                    subSetUserDefinedFieldValue(objFields, strField, blnBoolean, VariantType.Boolean, False, False)
370:                Else
                        ' Number cells are stored as a Long-typed property from their text. An
                        ' empty cell is skipped.
                        If TypeOf Shtx.Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.NumberCellType Then

380:                        strValue = Shtx.GetText(row, 1)
390:                        If strValue <> "" Then

450:                            subSetUserDefinedFieldValue(objFields, strField, strValue, VariantType.Long, False, False)

470:                        End If
480:                    Else
                            'Regular Cells
490:                        strValue = Trim(Shtx.GetText(row, 1))

550:                        subSetUserDefinedFieldValue(objFields, strField, strValue, VariantType.String, False, False)

570:                    End If
                    End If
                End If
            End If
580:    End If

590:    Shtx = Nothing

600:    Exit Sub
' Reports errors raised outside the Resume Next sections.
L0:
610:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.UpdateCustomFieldValueToOutlookItem", "")

    End Sub
#End Region

    ''' <summary>
    ''' Builds the custom-field spreadsheet. It writes one row per custom list, then one row per
    ''' custom field, each with the name in column 0 and the value in column 1. For example, three
    ''' lists and two fields fill rows 0–2 with lists and rows 3–4 with fields, and RowCount is then
    ''' cut to 5. The sheet starts at 500 rows, which caps how many entries fit. When both
    ''' collections are empty, the label and the spreadsheet are hidden instead.
    ''' </summary>
    Private Sub setupCustomFields()
10:     On Error GoTo L0

20:     Dim blnHideAdditionalFields As Boolean = True
30:     Dim Str As String = ""
40:     Dim i As DateTime
        ' Local alias of fps.ActiveSheet. It is only assigned in the branch where the spreadsheet
        ' is shown.
        Dim Shtx As FarPoint.Win.Spread.SheetView
50:     Dim lngRows As Long = 0

60:     If (objMySettings.objCustomFields.dicList.Count > 0 Or objMySettings.objCustomLists.DicList.Count > 0) Then
70:         blnHideAdditionalFields = False
80:     End If

        'Additional Fields Title
100:    Dim strAddFieldsTitle As String = Trim(objMySettings.CustomFieldsTitle)
110:    If strAddFieldsTitle = "" Then strAddFieldsTitle = "Additional Fields"
120:    Me.lblCustomFields.Text = strAddFieldsTitle

130:    If blnHideAdditionalFields Then
140:        Me.lblCustomFields.Visible = False
150:        fps.Visible = False
160:    Else
170:        Me.lblCustomFields.Visible = True
180:        fps.Visible = True

190:        Shtx = fps.ActiveSheet

200:        Shtx.GrayAreaBackColor = Color.Transparent
210:        Shtx.LockBackColor = SystemColors.ButtonFace

220:        Shtx.ColumnCount = 2

230:        Shtx.RowHeaderVisible = False
240:        Shtx.ColumnHeaderVisible = False
250:        Shtx.RowCount = 500

260:        Shtx.RowHeader.Visible = False
270:        Shtx.ColumnHeader.Visible = False

280:        Shtx.Columns(0).BackColor = Color.Transparent
290:        fps.BorderStyle = BorderStyle.None
300:        fps.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
310:        fps.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded

            ' Each custom list becomes a combo cell whose drop-down is a new ListBox filled from
            ' the list's values.
            Dim objCustomList As cCustomList
            Dim cboCustomList As FarPoint.Win.Spread.CellType.ComboBoxCellType
            Dim lstList As ListBox
            ' Each custom field gets its cell type from GetCellTypeFromCustomField, keyed by the
            ' field's Type string.
            Dim objCustomField As cCustomField

            'Load items from custom lists
330:        For Each objCustomList In objMySettings.objCustomLists.DicList.Values

                'FIELD NAME
340:            Shtx.SetText(lngRows, 0, objCustomList.Name)

350:            If objCustomList.Mandatory Then
360:                Shtx.Cells(lngRows, 0).ForeColor = Color.Red
370:            End If
380:            Shtx.Cells(lngRows, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

                'LIST ITEMS
390:            cboCustomList = New FarPoint.Win.Spread.CellType.ComboBoxCellType()
400:            Shtx.Cells(lngRows, 1).CellType = cboCustomList

410:            lstList = New ListBox()
420:            objCustomList.objValues.ToListBox(lstList)
430:            lstList.BackColor = Color.Beige
440:            lstList.BorderStyle = BorderStyle.Fixed3D
450:            lstList.ForeColor = Color.Red
460:            lstList.ItemHeight = 30

470:            cboCustomList.ListControl = lstList

480:            If Not blnNewEmptyTimeSheet Then
490:                Str = GetFieldValueFromItem(objPreviewedItem, objCustomList.Name, VariantType.String, False)
500:            Else
                    ' Reset before each default lookup, so a list without a default shows an empty
                    ' cell instead of the previous row's value.
                    Str = ""
510:                If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomList.Name) Then
520:                    Str = CStr(objMySettings.DefaultValuesCustomFields.GetValue(objCustomList.Name, VariantType.String))
530:                End If
540:            End If
550:            Shtx.SetText(lngRows, 1, Str)

560:            lngRows = lngRows + 1
570:        Next

            'LOAD ITEMS FROM CUSTOM FOREACH LOOP
            Dim CustomCell As Object

600:        For Each objCustomField In objMySettings.objCustomFields.dicList.Values

                'FIELD NAME
610:            Shtx.SetText(lngRows, 0, objCustomField.Name)

620:            If objCustomField.Mandatory Then
630:                Shtx.Cells(lngRows, 0).ForeColor = Color.Red
640:            End If
650:            Shtx.Cells(lngRows, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

                'LOAD FOR TYPE
660:            CustomCell = GetCellTypeFromCustomField(objCustomField.Type)

                'CELL TYPE
670:            Shtx.Cells(lngRows, 1).CellType = CustomCell

                'MAX LENGTH
680:            If objCustomField.Type = "Note" Then

690:                Dim RichCellType As FarPoint.Win.Spread.CellType.RichTextCellType = CustomCell

700:                Shtx.SetRowHeight(lngRows, 100)
710:                RichCellType.MaxLength = 32000
720:                RichCellType.Multiline = True
730:                RichCellType.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical

740:                RichCellType.ShowSubEditor()

750:            ElseIf objCustomField.Type = "Currency" Or objCustomField.Type = "Numeric" Then
760:                Shtx.Cells(lngRows, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left

770:                If objCustomField.Type = "Numeric" Then
780:                    CustomCell.DecimalPlaces = 0
790:                End If
800:            End If

810:            If Not blnNewEmptyTimeSheet Then

820:                If objCustomField.Type = "Date/Time" Then
830:                    Str = GetFieldValueFromItem(objPreviewedItem, objCustomField.Name, VariantType.String, False)
840:                    If Not Str Is Nothing Then
850:                        If Str <> "" Then
860:                            i = GetFieldValueFromItem(objPreviewedItem, objCustomField.Name, VariantType.Date, False)
870:                            Shtx.SetText(lngRows, 1, CStr(i))
880:                        End If
890:                    End If
900:                ElseIf objCustomField.Type = "Numeric" Then
910:                    Str = Trim(CStr(GetFieldValueFromItem(objPreviewedItem, objCustomField.Name, VariantType.String, False)))
920:                    If IsNumeric(Str) Then
930:                        Shtx.SetText(lngRows, 1, Str)
940:                    End If
950:                ElseIf objCustomField.Type = "Yes/No" Then
960:                    Str = GetFieldValueFromItem(objPreviewedItem, objCustomField.Name, VariantType.Boolean, False)
970:                    If Str = "" Then
980:                        If IsNumeric(Str) Then
990:                            Shtx.SetText(lngRows, 1, CInt(Str))
1000:                       Else
1010:                           Shtx.SetText(lngRows, 1, Str)
1020:                       End If
1030:                   Else
1040:                       Shtx.SetText(lngRows, 1, Str)
1050:                   End If
1060:               Else
1070:                   Str = GetFieldValueFromItem(objPreviewedItem, objCustomField.Name, VariantType.String, False)
1080:                   Shtx.SetText(lngRows, 1, Str)
1090:               End If

1100:           Else
1110:               If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomField.Name) Then
                        'Dates
1120:                   If objCustomField.Type = "Date/Time" Then
1130:                       Str = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)
1140:                       If Not Str Is Nothing Then
1150:                           If Str <> "" Then
1160:                               i = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.Date)
1170:                               Shtx.SetText(lngRows, 1, CStr(i))
1180:                           End If
1190:                       End If
1200:                   ElseIf objCustomField.Type = "Numeric" Then
                            'Numerals
1210:                       Str = Trim(CStr(objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)))
1220:                       If IsNumeric(Str) Then
1230:                           Shtx.SetText(lngRows, 1, Str)
1240:                       Else
1250:                           Shtx.SetText(lngRows, 1, "0")
1260:                       End If
1270:                   ElseIf objCustomField.Type = "Yes/No" Then
                            'TrueFalse
1280:                       Str = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)
1290:                       If Str = "" Then
1300:                           If IsNumeric(Str) Then
1310:                               Shtx.SetText(lngRows, 1, CInt(Str))
1320:                           Else
1330:                               Shtx.SetText(lngRows, 1, Str)
1340:                           End If
1350:                       Else
1360:                           Shtx.SetText(lngRows, 1, Str)
1370:                       End If
1380:                   Else
1390:                       Str = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)
1400:                       If objCustomField.Type = "Note" Then
1410:                           Shtx.Cells(lngRows, 1).Text = Str
1420:                       Else
1430:                           Shtx.SetText(lngRows, 1, Str)
1440:                       End If
1450:                   End If
1460:               End If
1470:           End If

1480:           lngRows = lngRows + 1
1490:       Next

1500:       Shtx.RowCount = Shtx.NonEmptyRowCount
1510:       SizeFPS()

1520:       If Shtx.RowCount > 0 Then
1530:           LockCells(0, 0, 0, Shtx.RowCount - 1, True, False)
1540:       End If
1550:       Shtx = Nothing

        End If

1560:   Exit Sub
' Reports errors raised while the spreadsheet is built.
L0:
1570:   subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.setupCustomFields", "")

    End Sub

    ''' <summary>
    ''' Keeps the name column at a fixed 150 pixels and gives the value column the rest minus 5. For
    ''' example, an fps width of 400 gives a value column of 245. Errors are ignored, because this
    ''' also runs while the form is being resized.
    ''' </summary>
    Public Sub SizeFPS()
10:     On Error Resume Next
20:     With Me.fps.ActiveSheet()
30:         .Columns.Item(0).Width = 150
40:         .Columns.Item(1).Width = (Me.fps.Width - 150 - 5)
50:     End With
        ' Clears any error ignored during the resize.
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Applies the lock flag to the rectangle from (Row, Col) to (row2, col2). Note the argument
    ''' order: both columns come first, then both rows. The AliceBlue back colour is applied only
    ''' when blnBgColor is True. setupCustomFields calls it with False so the name column is locked
    ''' without recolouring.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean, Optional ByVal blnBgColor As Boolean = True)
10:     On Error GoTo L0

20:     fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock

30:     If blnBgColor Then
40:         fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = Color.AliceBlue
50:     End If

60:     Exit Sub
' Reports errors raised while the lock is applied.
L0:
70:     subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.LockCells", "")
    End Sub

    ''' <summary>
    ''' Refills every control from objPreviewedItem. blnJustLoaded stays True throughout, so the
    ''' change and selection handlers fired by this filling write nothing back. A just-created task
    ''' with no project and no activity is tagged with the default project and activity, and is
    ''' marked so that the custom fields use defaults. A non-empty ReportedID switches the labels
    ''' and buttons to the published state; for example, ID 42 gives "TimeSheet #42" and "Update
    ''' #42".
    ''' </summary>
    Public Sub LoadFields()
10:     On Error GoTo L0

20:     Dim TimeSheetID As String = ""
30:     Dim ProjectValue As String = ""
40:     Dim ActivityValue As String = ""

60:     blnNewEmptyTimeSheet = False
70:     blnJustLoaded = True
80:     tlpTimeSheet.Enabled = True
90:     fps.Visible = True

100:    If objMySettings.AllowAutoComplete = 0 Then
110:        cboProject.DropDownStyle = ComboBoxStyle.DropDownList
120:        cboActivity.DropDownStyle = ComboBoxStyle.DropDownList
130:    Else
140:        cboProject.DropDownStyle = ComboBoxStyle.DropDown
150:        cboActivity.DropDownStyle = ComboBoxStyle.DropDown
160:    End If

        ' Control resets and settings-driven styling are done with errors ignored, up to the
        ' Err.Clear below.
        On Error Resume Next
170:    cboActivity.Text = ""
180:    cboActivity.Items.Clear()

190:    cboProject.Text = ""
200:    cboProject.Items.Clear()

210:    txtHours.Text = ""
220:    cboMinutes.Text = ""

230:    fps.ActiveSheet.ClearRange(0, 1, fps.ActiveSheet.RowCount, 1, True)

240:    blnReported = False
        ' Task list of the chosen project, looked up in MyProjectsTasks by project value.
        Dim objTPP As cTasksPerProject

260:    Me.lblProject.Text = objMySettings.ProjectTitle
270:    Me.lblActivity.Text = objMySettings.ActivityTitle

280:    With cboMinutes
            ' The minutes combo always offers 0 through 59, with index 0 preselected. While
            ' blnJustLoaded is True this selection does not trigger a recalculation.
            .Items.Clear()
290:        For i As Integer = 0 To 59
300:            .Items.Add(i)
310:        Next
320:        .SelectedIndex = 0
330:    End With

340:    If objMySettings.ProjectMandatory Then
350:        lblProject.ForeColor = Color.Red
360:    End If

370:    If objMySettings.TaskMandatory Then
380:        lblActivity.ForeColor = Color.Red
390:    End If

        ' Discards any error ignored during the reset section before the item is read.
        Err.Clear()

        ' With no task, only the settings-driven parts are prepared. Item data, buttons and hours
        ' are not touched.
        If objPreviewedItem Is Nothing Then
            Exit Sub
        End If

250:    Me.lblPublished.Text = GetPublishedInfo(objPreviewedItem)

400:    ProjectValue = Trim(CStr(GetFieldValueFromItem(objPreviewedItem, "ProjectValue", VariantType.String, False)))
410:    ActivityValue = CStr(GetFieldValueFromItem(objPreviewedItem, "ActivityValue", VariantType.String, False))

420:    If IsJustCreated(objPreviewedItem) And ProjectValue = "" And ActivityValue = "" Then
430:        blnNewEmptyTimeSheet = True
440:        ProjectValue = GetDefaultProjectValue()
450:        ActivityValue = GetDefaultActivityValue()

460:        TagProjectToItem(objPreviewedItem, "ProjectValue", ProjectValue, True)
470:        TagProjectToItem(objPreviewedItem, "ActivityValue", ActivityValue, True)
480:    End If


490:    setupCustomFields()

500:    TimeSheetID = Trim(CStr(GetFieldValueFromItem(objPreviewedItem, "ReportedID", VariantType.String, False)))

510:    If TimeSheetID <> "" Then

520:        blnReported = True
530:        lblTimeSheetID.Text = "TimeSheet #" & TimeSheetID

540:        cbPublish.Text = "Update #" & TimeSheetID
550:        If objMySettings.AllowUpdateToReportedData Then
560:            cbPublish.Enabled = True
570:        Else
580:            cbPublish.Enabled = False
590:        End If

600:        cbWithdraw.Text = "Withdraw #" & TimeSheetID
610:        cbUnlink.Text = "Unlink #" & TimeSheetID

620:        If objMySettings.AllowWithdrawalOfReportedData Then
630:            cbWithdraw.Enabled = True
640:            cbUnlink.Enabled = True
650:        Else
660:            cbWithdraw.Enabled = False
670:            cbUnlink.Enabled = False
680:        End If
690:    Else
700:        lblTimeSheetID.Text = "Not Published Yet!"
710:        cbPublish.Text = "Publish"
720:        cbPublish.Enabled = True

730:        cbWithdraw.Text = "Withdraw"
740:        cbUnlink.Text = "Unlink"

750:        cbWithdraw.Enabled = False
760:        cbUnlink.Enabled = False

770:    End If

780:    objMySettings.Projects.PopulateComboList(cboProject, ProjectValue, True)

        'INPUT ACTIVITY
800:    If ProjectValue <> "" Then
810:        If objMySettings.MyProjectsTasks.dicList.ContainsKey(ProjectValue) Then

820:            On Error Resume Next
830:            objTPP = objMySettings.MyProjectsTasks.dicList(ProjectValue)
840:            Err.Clear()

850:            If Not objTPP Is Nothing Then
860:                objTPP.PopulateComboList(cboActivity, ActivityValue, True)
870:            Else
880:                cboActivity.Text = ActivityValue
890:            End If

900:        End If
910:    End If
920:    objTPP = Nothing

        'END INPUT ACTIVITY


930:    On Error GoTo L0

940:    If blnReported And objMySettings.DontAllowChangesToReportedItem <> 0 Then
950:        cboProject.Enabled = False
960:        cboActivity.Enabled = False
970:        fps.Enabled = False
980:    Else
990:        cboProject.Enabled = True
1000:       cboActivity.Enabled = True
1010:       fps.Enabled = True
1020:   End If

1030:   LoadHours()

1040:   panelBillableHours.Visible = True
1050:   If objMySettings.CostBillableOrDuration Then
1060:       If objMySettings.HideBillableHoursInForm Then
1070:           panelBillableHours.Visible = False
1080:       End If
1090:   End If

        'Initialize form
1100:   setImageLogo()

1110:   blnJustLoaded = False

1120:   Exit Sub
' Reports errors raised after the item checks.
L0:
1130:   subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.LoadFields", "")
    End Sub


#Region "LoadHours"
    ''' <summary>
    ''' Loads the logo from strLogoPath only while ImageLocation is still empty, so later calls keep
    ''' the first image. Toggling Visible after the assignment forces the picture box to redraw.
    ''' </summary>
    Private Sub setImageLogo()
10:     On Error GoTo L0
20:     If picELREVAN.ImageLocation = "" Then
30:         Dim Str As String = ""
40:         Str = Trim(objMySettings.strLogoPath)
50:         If Str <> "" Then
60:             picELREVAN.ImageLocation = Str   ' Load an image from a http location
70:             picELREVAN.Visible = False
80:             picELREVAN.Visible = True
90:         End If
100:    End If

110:    Exit Sub
' Also clears blnJustLoaded, so an error here does not leave the edit handlers blocked.
L0:
120:    blnJustLoaded = False
130:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.setImageLogo", "")
    End Sub

#End Region


    ''' <summary>
    ''' Shows BillableHours, stored as total minutes (CalculateHours writes 2 h 30 min as 150),
    ''' split into the hours box and the minutes combo. When an unpublished item has no hours, a
    ''' default from GetDefaultBillableHours is displayed only. It is written to the item only when
    ''' CalculateHours later runs. Editing is disabled for reported items under
    ''' DontAllowChangesToReportedItem.
    ''' </summary>
    Public Sub LoadHours()
10:     On Error GoTo L0

60:     blnReported = False

70:     On Error Resume Next
80:     Dim lngHours As Long = CLng(GetFieldValueFromItem(objPreviewedItem, "BillableHours", VariantType.Long, False))
90:     Err.Clear()

100:    On Error GoTo L0
110:    If lngHours <> 0 Then
120:        txtHours.Text = GetHourPartFromHoursMinutes(lngHours)
130:        cboMinutes.Text = GetMinutesPartFromHoursMinutes(lngHours)
140:    End If

150:    Dim strTimeSheetID As String = Trim(GetFieldValueFromItem(objPreviewedItem, "ReportedID", VariantType.String, False))

160:    If Not strTimeSheetID = "" Then
170:        blnReported = True
180:    Else
            'WRITE DEFAULT
190:        If lngHours = 0 Then
                ' A failure while the default is fetched or split is ignored, which leaves the
                ' boxes as LoadFields cleared them.
                On Error Resume Next
200:            lngHours = GetDefaultBillableHours(objPreviewedItem)

210:            txtHours.Text = GetHourPartFromHoursMinutes(lngHours)
220:            cboMinutes.Text = GetMinutesPartFromHoursMinutes(lngHours)

230:        End If
240:    End If

250:    If blnReported And objMySettings.DontAllowChangesToReportedItem <> 0 Then
260:        txtHours.Enabled = False
270:        cboMinutes.Enabled = False
280:    Else
290:        txtHours.Enabled = True
300:        cboMinutes.Enabled = True
310:    End If


        ' Clears any error ignored in the default-hours section.
        Err.Clear()

320:    Exit Sub
' Reports errors raised while the hours are loaded.
L0:
330:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.LoadHours", "")

    End Sub

    ''' <summary>
    ''' Re-fits the value column to the new spreadsheet width whenever the form is resized.
    ''' </summary>
    Private Sub adxTimeSheetForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

10:     On Error Resume Next
        ' Errors are ignored here, so a resize before the sheet exists does nothing.
        SizeFPS()
60:     Exit Sub
' Error handler for the resize.
L0:
70:     subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.adxTimeSheetForm_SizeChanged", "")
    End Sub

    ''' <summary>
    ''' Passes each typed character to the shared numeric key filter.
    ''' </summary>
    Private Sub txtHours_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHours.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' The minutes combo uses the same key filter as the hours box.
    ''' </summary>
    Private Sub cboMinutes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMinutes.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Accepts typed project text only if it matches an item in the list, and then tags it onto the
    ''' item. Text that does not match is cleared from the combo, but the stored ProjectValue is
    ''' left unchanged. Nothing happens when the text already equals the stored value.
    ''' </summary>
    Private Sub cboProject_Leave(sender As Object, e As EventArgs) Handles cboProject.Leave
10:     On Error GoTo L0

20:     If blnJustLoaded Then Exit Sub
30:     If objPreviewedItem Is Nothing Then Exit Sub

40:     If Trim(Me.cboProject.Text) <> Trim(CStr(funcGetUserDefinedFieldValue(objFields, "ProjectValue", VariantType.String, ""))) Then
50:         If Me.cboProject.Items.Contains(cboProject.Text) Then
60:             TagProjectToItem(objPreviewedItem, "ProjectValue", Me.cboProject.Text, True)
70:         Else
80:             cboProject.Text = ""
90:         End If
100:    End If

110:    Exit Sub
' Reports errors raised while the project is accepted.
L0:
120:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboProject_Leave", "")
    End Sub

    ''' <summary>
    ''' Tags the newly selected project onto the item, then rebuilds the activity list for that
    ''' project. The activity text that was showing is passed as the value to preselect. An empty
    ''' project leaves the activity list empty.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProject.SelectedIndexChanged
        Dim ProjectValue As String
        Dim ActivityValue As String
        Dim objTPP As cTasksPerProject

10:     On Error GoTo L0

20:     If blnJustLoaded Then Exit Sub
30:     If objPreviewedItem Is Nothing Then Exit Sub

60:     TagProjectToItem(objPreviewedItem, "ProjectValue", Me.cboProject.Text, True)

        'INPUT ACTIVITY
80:     ActivityValue = Me.cboActivity.Text
90:     Me.cboActivity.Items.Clear()

100:    ProjectValue = Me.cboProject.Text
110:    If ProjectValue = "" Then Exit Sub

120:    If objMySettings.MyProjectsTasks.dicList.ContainsKey(ProjectValue) Then

130:        On Error Resume Next
140:        objTPP = objMySettings.MyProjectsTasks.dicList(ProjectValue)
150:        Err.Clear()

160:        If Not objTPP Is Nothing Then
170:            objTPP.PopulateComboList(cboActivity, ActivityValue, True)
180:        End If
190:    End If
200:    objTPP = Nothing

        'END INPUT ACTIVITY

210:    Exit Sub
' Reports errors raised while the project is changed.
L0:
220:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboProject.Click", "")
    End Sub

    ''' <summary>
    ''' Same rule as cboProject_Leave, for the activity. It also clears the warning whenever the
    ''' text differs from the stored ActivityValue.
    ''' </summary>
    Private Sub cboActivity_Leave(sender As Object, e As EventArgs) Handles cboActivity.Leave
10:     On Error GoTo L0

20:     If blnJustLoaded Then Exit Sub
30:     If objPreviewedItem Is Nothing Then Exit Sub

40:     If Trim(cboActivity.Text) <> Trim(CStr(funcGetUserDefinedFieldValue(objFields, "ActivityValue", VariantType.String, ""))) Then
50:         Me.lblWarning.Text = ""
60:         If Me.cboActivity.Items.Contains(cboActivity.Text) Then
70:             TagProjectToItem(objPreviewedItem, "ActivityValue", Me.cboActivity.Text, True)
80:         Else
90:             cboActivity.Text = ""
100:        End If
110:    End If

120:    Exit Sub
' Reports errors raised while the activity is accepted.
L0:
130:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboActivity_Leave", "")
    End Sub


    ''' <summary>
    ''' Tags the selected activity onto the item as soon as the selection changes.
    ''' </summary>
    Private Sub cboActivity_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboActivity.SelectedIndexChanged
10:     On Error GoTo L0

20:     If blnJustLoaded Then Exit Sub
30:     If objPreviewedItem Is Nothing Then Exit Sub

40:     Me.lblWarning.Text = ""
50:     TagProjectToItem(objPreviewedItem, "ActivityValue", Me.cboActivity.Text, True)

60:     Exit Sub
' Reports errors raised while the activity is changed.
L0:
70:     subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboActivity_SelectedIndexChanged", "")
    End Sub


    ''' <summary>
    ''' Unlike the combo handlers, this does not check blnJustLoaded. CalculateHours makes its own
    ''' check for a missing item.
    ''' </summary>
    Private Sub txtHours_Leave(sender As Object, e As EventArgs) Handles txtHours.Leave
10:     On Error GoTo L0

110:    CalculateHours()

130:    Exit Sub
' Reports errors raised by the hours handler.
L0:
140:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.txtHours_Leave", "")
    End Sub


    ''' <summary>
    ''' Converts the hours box and minutes combo to total minutes; for example, "2" and "30" give
    ''' 2*60+30 = 150. It tags and saves the item only when this differs from the stored
    ''' BillableHours, so leaving a box unchanged does not save. Under Resume Next, text that will
    ''' not convert leaves that part at 0.
    ''' </summary>
    Private Sub CalculateHours()
10:     If objPreviewedItem Is Nothing Then Exit Sub

        Dim lngHours As Long
        Dim lngMinutes As Long
        Dim lngTotalMinutes As Long
        Dim lngBilH As Long

40:     On Error Resume Next

50:     If Trim(txtHours.Text) = "" Then
60:         lngHours = 0
70:     Else
80:         lngHours = CLng(Trim(txtHours.Text))
90:     End If
100:    If Trim(cboMinutes.Text) <> "" Then
110:        lngMinutes = CInt(Trim(cboMinutes.Text))
120:    Else
130:        lngMinutes = 0
140:    End If

150:    lngTotalMinutes = lngHours * 60 + lngMinutes

170:    lngBilH = fNZ(funcGetUserDefinedFieldValue(objFields, "BillableHours", VariantType.Long, ""), VariantType.Long, False)

180:    If lngBilH <> lngTotalMinutes Then
190:        TagProjectToItem(objPreviewedItem, "BillableHours", CStr(lngTotalMinutes), False)
            ' A failing Save is ignored. The warning label is still cleared afterwards.
            On Error Resume Next
200:        objPreviewedItem.Save()
210:    End If

220:    Me.lblWarning.Text = ""

230:    Exit Sub
' Error label for CalculateHours.
L0:
240:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.CalculateHours", "")
    End Sub


    ''' <summary>
    ''' Checks the minutes typed before recalculating. A number above 59 is reset to "0" with a
    ''' warning, and no recalculation happens; for example, "75" becomes "0". An empty combo is
    ''' recalculated as 0 minutes. Text that is neither numeric nor empty is ignored.
    ''' </summary>
    Private Sub cboMinutes_Leave(sender As Object, e As EventArgs) Handles cboMinutes.Leave
10:     On Error GoTo L0

        ' Nothing is recalculated when no task is previewed.
        If objPreviewedItem Is Nothing Then Exit Sub

        ' Ignores the Leave events caused by LoadFields filling the minutes combo.
        If blnJustLoaded Then Exit Sub

20:     If IsNumeric(cboMinutes.Text) Then
30:         If CInt(cboMinutes.Text) > 59 Then
40:             cboMinutes.Text = "0"
50:             Me.lblWarning.Text = "Minutes should be from 0 to 59"
60:             Exit Sub
70:         End If
80:         CalculateHours()

100:    ElseIf Trim(cboMinutes.Text) = "" Then
110:        CalculateHours()
120:    End If

130:    Exit Sub
' Reports errors raised while the minutes are checked.
L0:
140:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboMinutes_Leave", "")

    End Sub

    ''' <summary>
    ''' Applies the same 0–59 check and recalculation as cboMinutes_Leave, but when an entry is
    ''' picked from the list.
    ''' </summary>
    Private Sub cboMinutes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMinutes.SelectedIndexChanged
10:     On Error GoTo L0

        ' Nothing is recalculated when no task is previewed.
        If objPreviewedItem Is Nothing Then Exit Sub
        ' Stops the SelectedIndex = 0 set in LoadFields from writing hours back.
        If blnJustLoaded Then Exit Sub

20:     If IsNumeric(cboMinutes.Text) Then
30:         If CInt(cboMinutes.Text) > 59 Then
40:             cboMinutes.Text = "0"
50:             Me.lblWarning.Text = "Minutes should be from 0 to 59"
60:             Exit Sub
70:         End If
80:         CalculateHours()

100:    ElseIf Trim(cboMinutes.Text) = "" Then
110:        CalculateHours()
120:    End If

130:    Exit Sub
' Reports errors raised by the minutes selection handler.
L0:
140:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboMinutes_Leave", "")
    End Sub
    ''' <summary>
    ''' Writes the edited spreadsheet row to the item's user properties, then saves the item. Save
    ''' errors are ignored.
    ''' </summary>
    Private Sub fps_Change(sender As Object, e As FarPoint.Win.Spread.ChangeEventArgs) Handles fps.Change
10:     On Error GoTo L0

20:     If blnJustLoaded Then Exit Sub
30:     If objPreviewedItem Is Nothing Then Exit Sub

40:     If fps.ActiveSheet.RowCount > 0 Then

50:         UpdateCustomFieldValueToOutlookItem(e.Row)
            ' Ignores errors from Save, as the other immediate saves in this form do.
            On Error Resume Next
60:         objPreviewedItem.Save()
70:     End If

80:     Exit Sub
' Reports errors raised while the row is written.
L0:
90:     subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.fps_Change", "")
    End Sub

    ''' <summary>
    ''' Saves the previewed task on demand.
    ''' </summary>
    Private Sub cbSave_Click(sender As Object, e As EventArgs) Handles cbSave.Click
10:     On Error GoTo L0

20:     If objPreviewedItem IsNot Nothing Then
            ' Errors from Save are ignored by Resume Next. The confirmation label is set
            ' afterwards.
            On Error Resume Next
30:         objPreviewedItem.Save()
            Me.lblWarning.Text = "Saved!"
40:     End If

50:     Exit Sub
' Reports errors raised by the save button.
L0:
60:     subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cbSave_Click", "")
    End Sub


    ''' <summary>
    ''' Passes the previewed task to the shared publishing routine. Any later ReportedID change
    ''' reaches CustomPropertyChange.
    ''' </summary>
    Private Sub cbPublish_Click(sender As Object, e As EventArgs) Handles cbPublish.Click
        ReportItemsToDB(True, objPreviewedItem)
    End Sub

    ''' <summary>
    ''' Withdraws the previewed task's report through the shared routine, with the second flag
    ''' False.
    ''' </summary>
    Private Sub cbWithdraw_Click(sender As Object, e As EventArgs) Handles cbWithdraw.Click
        WithdrawReportFromDB(True, False, objPreviewedItem)
    End Sub

    ''' <summary>
    ''' Clears the published tags from the previewed task.
    ''' </summary>
    Private Sub cbUnlink_Click(sender As Object, e As EventArgs) Handles cbUnlink.Click
        On Error GoTo L0

10:     subEmptyPublishedTagsFromOutlookItems(True, objPreviewedItem)

        ' Reloads from the item so the labels and buttons that depend on ReportedID match the tags
        ' just cleared.
        LoadFields()
50:     Exit Sub
' Reports errors raised by the unlink button.
L0:
60:     subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cbUnlink_Click", "")
    End Sub

    ''' <summary>
    ''' Uses the same withdrawal routine as cbWithdraw, but with the second flag True.
    ''' </summary>
    Private Sub cbDelete_Click(sender As Object, e As EventArgs) Handles cbDelete.Click
        WithdrawReportFromDB(True, True, objPreviewedItem)
    End Sub

    ''' <summary>
    ''' Passes the previewed task to CreateNewCopyItem.
    ''' </summary>
    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        CreateNewCopyItem(objPreviewedItem)
    End Sub

    ''' <summary>
    ''' Opens the site link through the shared helper.
    ''' </summary>
    Private Sub lblSite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblSite.LinkClicked

        OpenELREVANSite()
    End Sub
End Class
