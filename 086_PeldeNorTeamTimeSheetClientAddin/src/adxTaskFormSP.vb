' Hosts an Outlook task-form region where the user tags a task item with a project, an activity,
' billable time and configurable custom fields, and then publishes, withdraws, unlinks or deletes
' the report. When a task inspector opens, ADXNewInspector captures the item and its
' UserProperties and calls LoadFields. LoadFields fills the combos, the hours controls and the
' FarPoint spread of custom fields, either from the item or from configured defaults. The Leave,
' SelectedIndexChanged and Change handlers write each edit straight into the item's user
' properties, and the item's first Write event runs a full copy of every control value. The
' blnJustLoaded flag mutes those handlers while LoadFields fills the controls, and closing the
' inspector releases the held COM references.
Imports System.Windows.Forms
Imports System.Drawing
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports PeldeNor.TeamTimeSheetCommon

Imports System.ComponentModel

Partial Public Class adxTaskFormSP
    Inherits AddinExpress.OL.ADXOlForm
    ''' <summary>
    ''' True when the captured item has no EntryID, meaning it has never been saved. In that case
    ''' LoadFields and setupCustomFields take project, activity and custom-field values from
    ''' configured defaults instead of reading them from the item.
    ''' </summary>
    Dim blnNewEmptyTimeSheet As Boolean = False
    ''' <summary>
    ''' Set whenever the item carries a non-empty ReportedID. Combined with
    ''' DontAllowChangesToReportedItem, it disables the editing controls and makes
    ''' subSaveTimeSheetForm return without writing.
    ''' </summary>
    Dim blnReported As Boolean

    ''' <summary>
    ''' The inspector's task item, declared WithEvents so that its Write and CustomPropertyChange
    ''' events reach this form; objFields is its UserProperties collection.
    ''' </summary>
    Dim WithEvents ouiTimeSheetItem As Microsoft.Office.Interop.Outlook.TaskItem
    ''' <summary>
    ''' Only the Write that takes iUnloadCount from 0 to 1 runs the full save; later Writes on this
    ''' form skip it, including the one raised by the Save inside TagValuesToFieldsSingleItem. A
    ''' Write that something else already cancelled is also ignored.
    ''' </summary>
    Private Sub ouiTimeSheetItem_Write(ByRef Cancel As Boolean) Handles ouiTimeSheetItem.Write
10:     On Error GoTo ErrorHandler
20:     iUnloadCount = iUnloadCount + 1
30:     If iUnloadCount = 1 Then
40:         If Cancel = False Then
50:             subSaveTimeSheetForm()
60:         End If 'Cancel
70:     End If
80:     Exit Sub
' Every handler in this form reports through subGlobalErrorHandler, passing Err, the numbered line
' from Erl and a location label.
ErrorHandler:
90:     subGlobalErrorHandler(Err, Erl, "adxTaskForm.Item.Write", "")
    End Sub
    ''' <summary>
    ''' A change to ReportedID only enables timerRefresh; the reload itself runs later on the timer
    ''' tick rather than inside Outlook's property-change event. Changes to other properties are
    ''' ignored.
    ''' </summary>
    Private Sub ouiTimeSheetItem_CustomPropertyChange(ByVal Name As String) Handles ouiTimeSheetItem.CustomPropertyChange
10:     On Error GoTo ErrorHandler
20:     If Name = "ReportedID" Then
30:         timerRefresh.Enabled = True
40:     End If
50:     Exit Sub
ErrorHandler:
60:     subGlobalErrorHandler(Err, Erl, "adxTaskForm.ouiTimeSheetItem_CustomPropertyChange", "")
    End Sub
    ''' <summary>
    ''' Held so that its Close event can release the item and its properties when the window closes.
    ''' </summary>
    Dim WithEvents ouiCurrInspector As Microsoft.Office.Interop.Outlook.Inspector
    Private Sub ouiCurrInspector_Close() Handles ouiCurrInspector.Close
10:     On Error GoTo ErrorHandler
        'Release COM object
130:    UnloadAllControls()
140:    Exit Sub
ErrorHandler:
150:    subGlobalErrorHandler(Err, Erl, "adxTaskForm.Inspector.Close", "")
    End Sub
    ''' <summary>
    ''' Releases the UserProperties collection before the item that owns it. Resume Next lets the
    ''' remaining releases run even if one reference is already gone or invalid.
    ''' </summary>
    Private Sub UnloadAllControls()
10:     On Error Resume Next
20:     ReleaseCOM(objFields)
30:     objFields = Nothing
40:     ReleaseCOM(ouiTimeSheetItem)
50:     ouiTimeSheetItem = Nothing
60:     Err.Clear()
70:     ouiCurrInspector = Nothing
    End Sub
    ''' <summary>
    ''' The timer acts as a one-shot: it disables itself before reloading. Several ReportedID
    ''' changes that arrive before the tick only re-enable the same timer, so they produce a single
    ''' LoadFields call.
    ''' </summary>
    Private Sub timerRefresh_Tick(sender As Object, e As EventArgs) Handles timerRefresh.Tick
10:     On Error GoTo ErrorHandler
20:     timerRefresh.Enabled = False
30:     LoadFields()
40:     Exit Sub
ErrorHandler:
50:     subGlobalErrorHandler(Err, Erl, "adxTaskForm.timerRefresh_Tick", "")
    End Sub
    ''' <summary>
    ''' When the item is reported and reported items are locked, nothing is copied from the
    ''' controls, so the published values stay as they were.
    ''' </summary>
    Private Sub subSaveTimeSheetForm()
10:     On Error GoTo ErrorHandler
20:     If blnReported And objMySettings.DontAllowChangesToReportedItem Then Exit Sub
30:     If Not ouiTimeSheetItem Is Nothing Then
100:        Call TagValuesToFieldsSingleItem()
200:    End If
140:    Exit Sub
ErrorHandler:
150:    subGlobalErrorHandler(Err, Erl, "adxTaskForm.subSaveTimeSheetForm", "")
    End Sub


    ''' <summary>
    ''' UserProperties of ouiTimeSheetItem, fetched in ADXNewInspector. The edit handlers read and
    ''' write ProjectValue, ActivityValue, BillableHours and custom fields through it.
    ''' </summary>
    Private objFields As Microsoft.Office.Interop.Outlook.UserProperties
    ''' <summary>
    ''' Counts the item's Write events; only the first one triggers subSaveTimeSheetForm.
    ''' </summary>
    Dim iUnloadCount As Integer = 0
    Dim TimeSheetID As String
    ''' <summary>
    ''' Holds the item's EntryID; an empty string marks an item that has never been saved.
    ''' </summary>
    Dim EntryID As String = ""
    Dim blnInspectorMode As Boolean = False
    ''' <summary>
    ''' True only while LoadFields is filling controls. Every edit handler checks it and exits at
    ''' once, so values set by the code are not written back to the item as if the user had typed
    ''' them.
    ''' </summary>
    Dim blnJustLoaded As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Set by TagValuesToFieldsSingleItem after its first full pass, so any later call on the same
    ''' form does nothing.
    ''' </summary>
    Private blnSaved As Boolean
    ''' <summary>
    ''' Saves the current task-form layout, read from the add-in module, through objUISettings.
    ''' Nothing is saved if LoadFields never created the settings object.
    ''' </summary>
    Private Sub adxTaskFormSP_ADXAfterFormHide(sender As Object, e As AddinExpress.OL.ADXOlForm.ADXAfterFormHideEventArgs) Handles Me.ADXAfterFormHide
10:     On Error GoTo ErrorHandler
20:     If Not objUISettings Is Nothing Then
30:         With objUISettings
80:             .TaskForm_Layout = Me.AddinModule.getTaskFormLayOut
90:             .saveFormUIValues()
100:        End With
        End If
110:    Exit Sub
ErrorHandler:
120:    subGlobalErrorHandler(Err, Erl, "adxTaskForm.ADXAfterFormHide", "")
    End Sub
    ''' <summary>
    ''' Shows the region only for folders that IsValidFolder accepts. Any error from reading the
    ''' folder is resumed and cleared, which leaves Visible unchanged.
    ''' </summary>
    Private Sub adxTaskFormSP_ADXBeforeFormShow() Handles Me.ADXBeforeFormShow
10:     On Error GoTo ErrorHandler
20:     Dim objFolder As Object = Nothing
30:     If Not IsNothing(Me.FolderObj) Then
            ' Folder access can fail for some stores, so errors here are suppressed instead of
            ' being sent to ErrorHandler.
            On Error Resume Next
40:         objFolder = Me.FolderObj
50:         If IsValidFolder(objFolder) Then
60:             Me.Visible = True
70:         Else
80:             Me.Visible = False
90:         End If
            Err.Clear()
100:    End If
110:    Exit Sub
ErrorHandler:
120:    subGlobalErrorHandler(Err, Erl, "adxTimeSheetForm_ADXBeforeFormShow", "")
    End Sub
    ''' <summary>
    ''' Captures the inspector's item only when it is a task. Reading LastModificationTime probes
    ''' whether the item can be accessed; if that fails, the form is hidden and the reference
    ''' dropped. An empty EntryID marks a new item. Fetching UserProperties can fail on an Exchange
    ''' sync conflict; that case opens a help page and stops, and any other error goes to the
    ''' handler. If global settings are missing, the form is closed first.
    ''' </summary>
    Private Sub adxTaskFormSP_ADXNewInspector(sender As Object, args As AddinExpress.OL.ADXOlForm.ADXNewInspectorEventArgs) Handles Me.ADXNewInspector
10:     On Error GoTo ErrorHandler
20:     If mGlobalVariables.objMySettings Is Nothing Then Me.Close()
30:     If Not IsNothing(Me.InspectorObj) Then
40:         If Me.InspectorObj.CurrentItem.Class = Microsoft.Office.Interop.Outlook.OlObjectClass.olTask Then
50:             blnInspectorMode = True
60:             On Error Resume Next
70:             ouiTimeSheetItem = Me.InspectorObj.CurrentItem
80:             On Error Resume Next
90:             Dim ModTest As Date = ouiTimeSheetItem.LastModificationTime
100:            If Err.Number <> 0 Then
110:                Me.Visible = False
120:                ReleaseCOM(ouiTimeSheetItem)
130:                ouiTimeSheetItem = Nothing
140:                Exit Sub
150:            End If
160:            ouiCurrInspector = Me.InspectorObj
170:            Err.Clear()
180:        End If
190:    End If
200:    If Not ouiTimeSheetItem Is Nothing Then
210:        On Error Resume Next
220:        EntryID = ouiTimeSheetItem.EntryID
230:        Err.Clear()
240:        On Error GoTo ErrorHandler
250:        If EntryID = "" Then
260:            blnNewEmptyTimeSheet = True
270:        Else
280:            blnNewEmptyTimeSheet = False
290:        End If
300:        On Error Resume Next
310:        objFields = ouiTimeSheetItem.UserProperties
320:        If Err.Number <> 0 Then
330:            If IsExchangeConflict(Err.Description) Then
340:                ShowErrorPeldeNorKBSite("https://www.peldenor.com/kb/how-to-fix-the-error-one-or-more-items-in-the-folder-you-synchronized-do-not-match/", Err.Description, Err.Number, Erl, "CaseForm.LoadDataToForm")
350:                Err.Clear()
360:                Exit Sub
370:            Else
380:                GoTo ErrorHandler
390:            End If
400:        End If
410:        LoadFields()
420:    End If
430:    Exit Sub
ErrorHandler:
440:    subGlobalErrorHandler(Err, Erl, "adxTaskForm.Load", "")
    End Sub
    ''' <summary>
    ''' Returns the form to its "No Task Selected!" state and disables the main layout. ClearRange
    ''' clears only column 1 of every spread row, so the field names in column 0 stay in place.
    ''' </summary>
    Private Sub ResetControls()
10:     On Error Resume Next
        ' setImageLogo assigns the logo only when no image location is set yet, so calling it
        ' again is harmless.
        setImageLogo()
30:     EntryID = ""
40:     Me.cboActivity.Items.Clear()
50:     Me.cboActivity.Text = ""
60:     Me.cboProject.Items.Clear()
70:     Me.cboProject.Text = ""
80:     Me.txtHours.Text = ""
90:     Me.cboMinutes.Text = ""
100:    Me.fps.ActiveSheet.ClearRange(0, 1, Me.fps.ActiveSheet.RowCount, 1, True)
110:    cbPublish.Text = "Publish"
130:    cbWithdraw.Text = "Withdraw"
140:    cbUnlink.Text = "Unlink"
150:    Me.lblTimeSheetID.Text = "No Task Selected!"
160:    Me.tlpTimeSheet.Enabled = False
        ' The layout toggle buttons stay usable even while the rest of the layout is disabled.
        Me.cbRight.Enabled = True
        Me.cbLeft.Enabled = True

260:    Err.Clear()
    End Sub
    ''' <summary>
    ''' Copies project, activity, total minutes and every custom-field row onto the item and then
    ''' saves it, at most once per form because of blnSaved. If reported items are locked and
    ''' ReportedID is set, it returns early without setting blnSaved.
    ''' </summary>
    Private Sub TagValuesToFieldsSingleItem()
10:     On Error GoTo ErrorHandler
        ' Holds whole hours first and then total minutes. For example, txtHours "2" and cboMinutes
        ' "30" give 2*60+30 = 150, which is stored as BillableHours "150".
        Dim dblHours As Long
20:     If Not blnSaved Then
30:         If objMySettings.DontAllowChangesToReportedItem Then
50:             Dim LocalItemReportedID As String = Trim(GetFieldValueFromItem(ouiTimeSheetItem, _
                                                                              "ReportedID", VariantType.String, False))
60:             If LocalItemReportedID <> "" Then Exit Sub
70:         End If

80:         TagProjectToItem(ouiTimeSheetItem, "ProjectValue", Me.cboProject.Text, False)
90:         TagProjectToItem(ouiTimeSheetItem, "ActivityValue", Me.cboActivity.Text, False)

110:        On Error Resume Next
120:        dblHours = CLng(txtHours.Text)
130:        Err.Clear()
140:        dblHours = dblHours * 60 + CInt(cboMinutes.Text)
150:        TagProjectToItem(ouiTimeSheetItem, "BillableHours", CStr(dblHours), False)

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'For Other Fields
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''
160:        Me.fps.ActiveSheet.SetActiveCell(Me.fps.ActiveSheet.NonEmptyRowCount + 1, 0)
170:        If Me.fps.ActiveSheet.RowCount > 0 Then
180:            With Me.fps.ActiveSheet
190:                If .RowCount > 0 Then
200:                    For iRow As Integer = 0 To .RowCount - 1
210:                        UpdateCustomFieldValueToOutlookItem(iRow)
220:                    Next
230:                End If
240:            End With
            End If

250:        blnSaved = True
260:        On Error Resume Next
270:        ouiTimeSheetItem.Save()
280:        If Err.Number <> 0 Then
290:            PopupMessage("There seems to be permission issue in saving the item & '" & ouiTimeSheetItem.Subject & "'!" & vbCrLf _
                        & "Please review permission and try again!", "Team TimeSheet for Outlook")
300:        End If

310:    End If

320:    Exit Sub
ErrorHandler:
330:    subGlobalErrorHandler(Err, Erl, "adxTaskForm.TagValuesToFieldsSingleItem", "")
    End Sub
    ''' <summary>
    ''' Writes one spread row to the item: the field name comes from column 0 and the value from
    ''' column 1, converted according to the cell's CellType. Currency becomes a Double, or 0 if it
    ''' cannot be parsed. A date or number is written only when the cell is non-empty, and a number
    ''' is passed as text typed Long. A checkbox becomes a Boolean, or False if conversion fails.
    ''' Any other cell, such as a combo or text cell, is stored as trimmed text. Rows with a blank
    ''' name are skipped.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(row As Integer)
        'CustomFields
10:     On Error GoTo ErrorHandler
20:     Dim fieldName As String = ""
30:     Dim RowText As String = ""
40:     Dim dbl As Double
50:     Dim dtDate As Date = Nothing
60:     Dim blnYesNo As Boolean
80:     With fps.ActiveSheet
90:         fieldName = .GetText(row, 0)
100:        If Trim(fieldName) <> "" Then
110:            If TypeOf .Cells(row, 1).CellType Is CurrencyCellType Then
120:                On Error Resume Next
130:                dbl = CDbl(.GetText(row, 1))
140:                If Err.Number <> 0 Then
150:                    dbl = 0
160:                End If
170:                Err.Clear()
180:                On Error GoTo ErrorHandler
240:                subSetUserDefinedFieldValue(objFields, fieldName, dbl, VariantType.Currency, False, False)
260:            ElseIf TypeOf .Cells(row, 1).CellType Is DateTimeCellType Then
270:                RowText = Trim(.GetText(row, 1))
280:                If RowText <> "" Then
290:                    dtDate = CDate(fNZ(.GetText(row, 1), VariantType.Date, False))
300:                    subSetUserDefinedFieldValue(objFields, fieldName, dtDate, VariantType.Date, False, False)
310:                End If
320:            ElseIf TypeOf .Cells(row, 1).CellType Is CheckBoxCellType Then
330:                On Error Resume Next
340:                blnYesNo = CBool(.GetText(row, 1))
350:                If Err.Number <> 0 Then blnYesNo = False
360:                subSetUserDefinedFieldValue(objFields, fieldName, blnYesNo, VariantType.Boolean, False, False)
370:            ElseIf TypeOf .Cells(row, 1).CellType Is NumberCellType Then
380:                RowText = .GetText(row, 1)
390:                If RowText <> "" Then
450:                    subSetUserDefinedFieldValue(objFields, fieldName, RowText, VariantType.Long, False, False)
470:                End If
480:            Else
490:                RowText = Trim(.GetText(row, 1))

550:                subSetUserDefinedFieldValue(objFields, fieldName, RowText, VariantType.String, False, False)
570:            End If
580:        End If
590:    End With
600:    Exit Sub
ErrorHandler:
610:    subGlobalErrorHandler(Err, Erl, "adxTaskForm.UpdateCustomFieldValueToOutlookItem", "")
    End Sub
    ''' <summary>
    ''' Builds the custom-field spread. It stays hidden when no custom lists or fields are
    ''' configured. Lists come first as combo cells, then fields with cell types from
    ''' GetCellTypeFromCustomField, and mandatory names are shown in red. Existing items supply
    ''' their stored values, while new items use DefaultValuesCustomFields. The sheet starts with
    ''' 500 rows and is trimmed to NonEmptyRowCount; for example, 3 lists and 4 fields fill rows 0-6
    ''' and leave 7 rows. Column 0 is then locked without a background tint.
    ''' </summary>
    Private Sub setupCustomFields()
10:     On Error GoTo ErrorHandler
20:     Dim blnFieldsAreHidden As Boolean = True
30:     Dim RowText As String = ""

50:     objUISettings = New cUISettings
60:     objUISettings.ReadFormUIValues()
70:     Dim iRow As Long = 0

80:     If objMySettings.objCustomFields.dicList.Count > 0 Or _
            objMySettings.objCustomLists.DicList.Count > 0 Then
90:         blnFieldsAreHidden = False
100:    End If

120:    Dim capTitle As String = Trim(objMySettings.CustomFieldsTitle)
130:    If capTitle = "" Then capTitle = "Additional Fields"
140:    Me.lblCustomFields.Text = capTitle
150:    If blnFieldsAreHidden Then
160:        lblCustomFields.Visible = False
170:        fps.Visible = False
180:    Else

190:        lblCustomFields.Visible = True
200:        fps.Visible = True
210:        With fps.ActiveSheet
220:            .GrayAreaBackColor = Color.Transparent
230:            .LockBackColor = SystemColors.ButtonFace
240:            .ColumnCount = 2
250:            .RowHeaderVisible = False
260:            .ColumnHeaderVisible = False
270:            .RowCount = 500
280:            .RowHeader.Visible = False
290:            .ColumnHeader.Visible = False
300:            .Columns(0).BackColor = Color.Transparent
310:            fps.BorderStyle = BorderStyle.None
                'Standard Drop down
330:            For Each objCustomList As cCustomList In mGlobalVariables.objMySettings.objCustomLists.DicList.Values
340:                .SetText(iRow, 0, objCustomList.Name)
350:                If objCustomList.Mandatory Then
360:                    .Cells(iRow, 0).ForeColor = Color.Red
370:                End If

380:                .Cells(iRow, 0).HorizontalAlignment = CellHorizontalAlignment.Right
390:                Dim cmb1 As New ComboBoxCellType
400:                .Cells(iRow, 1).CellType = cmb1
410:                Dim lst As New System.Windows.Forms.ListBox
420:                objCustomList.objValues.ToListBox(lst)
430:                lst.BackColor = Color.Beige
440:                lst.BorderStyle = BorderStyle.Fixed3D
450:                lst.ForeColor = Color.Red
460:                lst.ItemHeight = 30
470:                cmb1.ListControl = lst

480:                If Not blnNewEmptyTimeSheet Then
490:                    RowText = GetFieldValueFromItem(ouiTimeSheetItem, objCustomList.Name, VariantType.String, False)
500:                    .SetText(iRow, 1, RowText)
510:                End If

520:                iRow = iRow + 1
530:            Next
560:            For Each objField As cCustomField In mGlobalVariables.objMySettings.objCustomFields.dicList.Values
570:                .SetText(iRow, 0, objField.Name)

580:                If objField.Mandatory Then
590:                    .Cells(iRow, 0).ForeColor = Color.Red
600:                End If
610:                .Cells(iRow, 0).HorizontalAlignment = CellHorizontalAlignment.Right
620:                Dim obj1 As Object = GetCellTypeFromCustomField(objField.Type)
630:                .Cells(iRow, 1).CellType = obj1
640:                If objField.Type = "Note" Then
650:                    Dim objcell As FarPoint.Win.Spread.CellType.RichTextCellType = obj1
660:                    .SetRowHeight(iRow, 100)
670:                    objcell.MaxLength = 32000
680:                    objcell.Multiline = True
690:                    objcell.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
700:                    objcell.ShowSubEditor()
710:                ElseIf objField.Type = "Currency" Or objField.Type = "Numeric" Then
720:                    .Cells(iRow, 1).HorizontalAlignment = CellHorizontalAlignment.Left
730:                    If objField.Type = "Numeric" Then
740:                        obj1.DecimalPlaces = 0
750:                    End If
760:                End If

770:                If Not blnNewEmptyTimeSheet Then
780:                    If objField.Type = "Date/Time" Then
790:                        RowText = GetFieldValueFromItem(ouiTimeSheetItem, objField.Name, VariantType.String, False)
800:                        If Not RowText Is Nothing Then
810:                            If RowText <> "" Then
820:                                Dim dtDate As Date = GetFieldValueFromItem(ouiTimeSheetItem, objField.Name, VariantType.Date, False)
830:                                .SetText(iRow, 1, dtDate)
840:                            End If
850:                        End If

860:                    ElseIf objField.Type = "Numeric" Then
870:                        RowText = Trim(GetFieldValueFromItem(ouiTimeSheetItem, objField.Name, VariantType.String, False))
880:                        If IsNumeric(RowText) Then
890:                            .SetText(iRow, 1, RowText)
900:                        End If
910:                    ElseIf objField.Type = "Yes/No" Then
920:                        RowText = GetFieldValueFromItem(ouiTimeSheetItem, objField.Name, VariantType.Boolean, False)

930:                        If RowText = "" Then
940:                            If IsNumeric(RowText) Then
950:                                .SetText(iRow, 1, CInt(RowText))
960:                            Else
970:                                .SetText(iRow, 1, RowText)
980:                            End If
990:                        Else
1000:                           .SetText(iRow, 1, RowText)
1010:                       End If

1020:                   Else
1030:                       RowText = GetFieldValueFromItem(ouiTimeSheetItem, objField.Name, VariantType.String, False)
1040:                       .SetText(iRow, 1, RowText)
1050:                   End If

1060:               Else


1070:                   If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objField.Name) Then
1080:                       If objField.Type = "Date/Time" Then
1090:                           RowText = CStr(objMySettings.DefaultValuesCustomFields.GetValue(objField.Name, VariantType.String))
1100:                           If Not RowText Is Nothing Then
1110:                               If RowText <> "" Then
1120:                                   Dim dtDate As Date = CDate(objMySettings.DefaultValuesCustomFields.GetValue(objField.Name, VariantType.Date))
1130:                                   .SetText(iRow, 1, dtDate)
1140:                               End If
1150:                           End If

1160:                       ElseIf objField.Type = "Numeric" Then
1170:                           RowText = Trim(CStr(objMySettings.DefaultValuesCustomFields.GetValue(objField.Name, VariantType.String)))
1180:                           If IsNumeric(RowText) Then
1190:                               .SetText(iRow, 1, RowText)
1200:                           Else
1210:                               .SetText(iRow, 1, "0")
1220:                           End If
1230:                       ElseIf objField.Type = "Yes/No" Then
1240:                           RowText = CStr(objMySettings.DefaultValuesCustomFields.GetValue(objField.Name, VariantType.String))
1250:                           If RowText = "" Then
1260:                               If IsNumeric(RowText) Then
1270:                                   .SetText(iRow, 1, CInt(RowText))
1280:                               Else
1290:                                   .SetText(iRow, 1, RowText)
1300:                               End If
1310:                           Else
1320:                               .SetText(iRow, 1, RowText)
1330:                           End If
1340:                       Else
1350:                           RowText = CStr(objMySettings.DefaultValuesCustomFields.GetValue(objField.Name, VariantType.String))
1360:                           If objField.Type = "Note" Then
1370:                               .Cells(iRow, 1).Text = RowText
1380:                           Else
1390:                               .SetText(iRow, 1, RowText)
1400:                           End If
1410:                       End If
1420:                   End If
1430:               End If
1440:               iRow = iRow + 1
1450:           Next
1460:           .RowCount = .NonEmptyRowCount
1470:           SizeFPS()
1480:           If .RowCount > 0 Then
1490:               LockCells(0, 0, 0, .RowCount - 1, True, False)
1500:           End If

1510:       End With
        End If
1520:   Exit Sub
ErrorHandler:
1530:   subGlobalErrorHandler(Err, Erl, "adxTaskForm.setupCustomFields", "")
    End Sub
    ''' <summary>
    ''' Takes the column range first and then the row range. For example, setupCustomFields calls
    ''' (0, 0, 0, 6, True, False) to lock column 0 for rows 0-6 while keeping the existing
    ''' background colour.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, _
                        ByVal Row As Long, ByVal row2 As Long, _
                        ByVal celllock As Boolean, Optional ByVal blnBgColor As Boolean = True)
10:     On Error GoTo ErrorHandler

20:     Me.fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
30:     If blnBgColor Then
40:         Me.fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = Color.AliceBlue
50:     End If

60:     Exit Sub
ErrorHandler:
70:     subGlobalErrorHandler(Err, Erl, "adxTaskForm.LockCells", "")
    End Sub
    ''' <summary>
    ''' Refreshes the whole form from the item, in this order: UI settings, combo style based on
    ''' AllowAutoComplete, labels, minute list, project and activity ids, custom fields, and
    ''' ReportedID-driven button captions and enabling. It then fills the project combo, fills the
    ''' activity combo from that project's task list, locks reported items, loads hours, sets the
    ''' billable panel and picks the layout radio. It is called from ADXNewInspector, the refresh
    ''' timer and Unlink.
    ''' </summary>
    Public Sub LoadFields()
10:     On Error GoTo ErrorHandler
20:     Dim TimeSheetID As String = ""
30:     Dim projectNodeID As String = ""
40:     Dim ActivityNodeID As String = ""
50:     objUISettings = New cUISettings
60:     objUISettings.ReadFormUIValues()

70:     If objMySettings.AllowAutoComplete = False Then
80:         Me.cboProject.DropDownStyle = ComboBoxStyle.DropDownList
90:         Me.cboActivity.DropDownStyle = ComboBoxStyle.DropDownList
100:    Else
110:        Me.cboProject.DropDownStyle = ComboBoxStyle.DropDown
120:        Me.cboActivity.DropDownStyle = ComboBoxStyle.DropDown
130:    End If

        On Error Resume Next
140:    blnJustLoaded = True
150:    blnReported = False

160:    lblProject.Text = objMySettings.ProjectTitle
170:    lblActivity.Text = objMySettings.ActivityTitle
180:    lblPublished.Text = mActions.GetPublishedInfo(ouiTimeSheetItem)
190:    If objMySettings.ProjectMandatory Then
200:        lblProject.ForeColor = Color.Red
210:    End If
220:    If objMySettings.TaskMandatory Then
230:        lblActivity.ForeColor = Color.Red
240:    End If


250:    Dim iRow As Integer
        ' The activity list for the current project, looked up in MyProjectsTasks by the project
        ' id.
        Dim objTask As cTasksPerProject
260:    With cboMinutes
            ' The list is cleared before 0-59 is added, so repeated loads do not duplicate
            ' entries. Index 0 is selected here and may later be overwritten by LoadHours.
            .Items.Clear()
270:        For iRow = 0 To 59
280:            .Items.Add(iRow)
290:        Next
300:        .SelectedIndex = 0
310:    End With 'cboMinutes


320:    If blnNewEmptyTimeSheet Then

330:        projectNodeID = GetDefaultProjectValue()

340:        ActivityNodeID = GetDefaultActivityValue()
350:    Else


360:        projectNodeID = Trim(GetFieldValueFromItem(ouiTimeSheetItem, _
                                                    "ProjectValue", VariantType.String, False))
370:        ActivityNodeID = GetFieldValueFromItem(ouiTimeSheetItem, _
                                                    "ActivityValue", VariantType.String, False)

380:    End If
        ' Clears any failure from reading defaults or item properties so that it does not linger
        ' into the checks that follow.
        Err.Clear()


        'custom fields
390:    setupCustomFields()
400:    On Error GoTo ErrorHandler


410:    TimeSheetID = Trim(GetFieldValueFromItem(ouiTimeSheetItem, _
                                                    "ReportedID", VariantType.String, False))
420:    If TimeSheetID <> "" Then
430:        blnReported = True
440:        Me.lblTimeSheetID.Text = "TimeSheet #" & TimeSheetID
450:        cbPublish.Text = "Update #" & TimeSheetID
460:        If objMySettings.AllowUpdateToReportedData Then
470:            Me.cbPublish.Enabled = True
480:        Else
490:            Me.cbPublish.Enabled = False
500:        End If

510:        cbWithdraw.Text = "Withdraw #" & TimeSheetID
520:        cbUnlink.Text = "Unlink #" & TimeSheetID
530:        If objMySettings.AllowWithdrawalOfReportedData Then
540:            Me.cbWithdraw.Enabled = True
550:            Me.cbUnlink.Enabled = True
560:        Else
570:            Me.cbWithdraw.Enabled = False
580:            Me.cbUnlink.Enabled = False
590:        End If

600:    Else
610:        Me.lblTimeSheetID.Text = "Not Published Yet!"
620:        cbPublish.Text = "Publish"
630:        Me.cbPublish.Enabled = True

640:        cbWithdraw.Text = "Withdraw"
650:        cbUnlink.Text = "Unlink"
660:        Me.cbWithdraw.Enabled = False
670:        Me.cbUnlink.Enabled = False

680:    End If



        '###############
        'fill combo
        '###############
690:    objMySettings.Projects.PopulateComboList(cboProject, projectNodeID, True)

        '############################################
        'Projects
        '############################################
710:    If projectNodeID <> "" Then
720:        If objMySettings.MyProjectsTasks.dicList.ContainsKey(projectNodeID) Then
730:            On Error Resume Next

740:            objTask = objMySettings.MyProjectsTasks.dicList.Item(projectNodeID)
750:            Err.Clear()
760:            If Not objTask Is Nothing Then
770:                objTask.PopulateComboList(cboActivity, ActivityNodeID, True)
780:            Else
790:                cboActivity.Text = ActivityNodeID
800:            End If

810:        End If

820:    End If
830:    objTask = Nothing
840:    On Error GoTo ErrorHandler

850:    If blnReported And objMySettings.DontAllowChangesToReportedItem Then
860:        Me.cboProject.Enabled = False
870:        Me.cboActivity.Enabled = False
880:    Else
890:        Me.cboProject.Enabled = True
900:        Me.cboActivity.Enabled = True
910:    End If

920:    LoadHours(ouiTimeSheetItem)

930:    Me.panelBillableHours.Visible = True
940:    If objMySettings.CostBillableOrDuration Then
950:        If objMySettings.HideBillableHoursInForm Then
960:            Me.panelBillableHours.Visible = False
970:        End If
980:    End If
990:    setImageLogo()

1000:   If objUISettings.TaskForm_Layout <> 0 Then
1010:       cbRight.Checked = True
1020:   Else
1030:       cbLeft.Checked = True
1040:   End If


1050:   blnJustLoaded = False
1060:   Exit Sub
' The flag is cleared on the error path as well; otherwise every edit handler would stay muted for
' the rest of the form's life.
ErrorHandler:
1070:   blnJustLoaded = False
1080:   subGlobalErrorHandler(Err, Erl, "adxTaskForm.LoadFields", "")
    End Sub
    ''' <summary>
    ''' Loads the logo from strLogoPath only when no image location has been set and the configured
    ''' path is non-blank; an existing image is never replaced.
    ''' </summary>
    Private Sub setImageLogo()
10:     On Error GoTo ErrorHandler
20:     If picAMT.ImageLocation = "" Then
30:         Dim LogoPath As String = ""
40:         LogoPath = Trim(objMySettings.strLogoPath)
50:         If LogoPath <> "" Then
60:             picAMT.ImageLocation = LogoPath
70:             picAMT.Visible = False
80:             picAMT.Visible = True
90:         End If

100:    End If

110:    Exit Sub
ErrorHandler:
120:    blnJustLoaded = False
130:    subGlobalErrorHandler(Err, Erl, "adxTaskForm.setImageLogo", "")
    End Sub
    ''' <summary>
    ''' Reads BillableHours as a total number of minutes and splits it into hour and minute parts
    ''' with the helper functions. A total of 0 on an unreported item is replaced by
    ''' GetDefaultBillableHours for that item. Here projectNodeID holds the ReportedID value, and it
    ''' also decides whether the hours inputs are locked.
    ''' </summary>
    Public Sub LoadHours(ByRef ObjItem As Object)
10:     On Error GoTo ErrorHandler

50:     blnReported = False
60:     On Error Resume Next
70:     Dim dblHours As Long = GetFieldValueFromItem(ObjItem, "BillableHours", VariantType.Long, False)
80:     Err.Clear()
90:     On Error GoTo ErrorHandler

100:    If dblHours Then
110:        Me.txtHours.Text = GetHourPartFromHoursMinutes(dblHours)
120:        Me.cboMinutes.Text = GetMinutesPartFromHoursMinutes(dblHours)
130:    End If
140:    Dim projectNodeID As String = Trim(GetFieldValueFromItem(ObjItem, _
                                              "ReportedID", VariantType.String, False))
150:    If projectNodeID <> "" Then
160:        blnReported = True
170:    Else
180:        If dblHours = 0 Then
190:            dblHours = GetDefaultBillableHours(ObjItem)
200:            Me.txtHours.Text = GetHourPartFromHoursMinutes(dblHours)
210:            Me.cboMinutes.Text = GetMinutesPartFromHoursMinutes(dblHours)
220:        End If
230:    End If

240:    If blnReported And objMySettings.DontAllowChangesToReportedItem Then
250:        Me.txtHours.Enabled = False
260:        Me.cboMinutes.Enabled = False
270:    Else
280:        Me.txtHours.Enabled = True
290:        Me.cboMinutes.Enabled = True
300:    End If


310:    Exit Sub
ErrorHandler:
320:    subGlobalErrorHandler(Err, Erl, "adxTaskForm.LoadFields", "")
    End Sub

    ''' <summary>
    ''' Refits the spread columns whenever the form is resized; errors are ignored.
    ''' </summary>
    Private Sub adxTimeSheetForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
10:     On Error Resume Next
        SizeFPS()
    End Sub
    ''' <summary>
    ''' Column 0 has a fixed width of 150 px and column 1 takes the rest less 5 px. For example, a
    ''' 400 px spread gives column 1 a width of 245 px.
    ''' </summary>
    Public Sub SizeFPS()
10:     On Error Resume Next
20:     With Me.fps.ActiveSheet
30:         .Columns(0).Width = 150
40:         .Columns(1).Width = Me.fps.Width - 150 - 5
50:     End With
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Key filtering for the hours box is delegated to AllowOnlyNumericAndMinusInTextBox, which
    ''' receives the typed character.
    ''' </summary>
    Private Sub txtHours_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtHours.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub


    ''' <summary>
    ''' The minutes combo uses the same character filter as the hours box.
    ''' </summary>
    Private Sub cboMinutes_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboMinutes.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' When the typed project differs from the stored ProjectValue, it is stored only if it matches
    ''' a list entry; otherwise the combo is blanked. This matters when AllowAutoComplete makes the
    ''' combo editable. Errors are silently resumed.
    ''' </summary>
    Private Sub cboProject_Leave(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles cboProject.Leave
10:     On Error Resume Next
20:     If blnJustLoaded Then Exit Sub

30:     lblWarning.Text = ""
40:     If Trim(cboProject.Text) <> Trim(funcGetUserDefinedFieldValue(objFields, "ProjectValue", VariantType.String, "")) Then
50:         If cboProject.Items.Contains(cboProject.Text) Then
60:             subSetUserDefinedFieldValue(objFields, "ProjectValue", cboProject.Text, VariantType.String, False, False)
70:         Else
80:             cboProject.Text = ""
90:         End If

100:    End If
110:    Err.Clear()
    End Sub


    ''' <summary>
    ''' Stores the new project at once and rebuilds the activity list for it, passing the previous
    ''' activity text so PopulateComboList can keep it. An empty project, or one with no entry in
    ''' MyProjectsTasks, leaves the activity list empty.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles cboProject.SelectedIndexChanged

30:     On Error GoTo ErrorHandler
40:     If blnJustLoaded Then Exit Sub
50:     lblWarning.Text = ""

60:     subSetUserDefinedFieldValue(objFields, "ProjectValue", cboProject.Text, VariantType.String, False, False)

        Dim objTask As cTasksPerProject
80:     Dim tmpText As String = cboActivity.Text
90:     Me.cboActivity.Items.Clear()

100:    Dim projectNodeID As String = cboProject.Text
110:    If projectNodeID = "" Then Exit Sub
120:    If objMySettings.MyProjectsTasks.dicList.ContainsKey(projectNodeID) Then
130:        objTask = objMySettings.MyProjectsTasks.dicList.Item(projectNodeID)

140:        objTask.PopulateComboList(cboActivity, tmpText, False)
150:    End If
        'object release
160:    objTask = Nothing
170:    Exit Sub
ErrorHandler:
180:    subGlobalErrorHandler(Err, Erl, "adxTaskForm.cboProject.Click", "")
    End Sub
    ''' <summary>
    ''' Applies the same rule as cboProject_Leave to the activity: text not found in the list is
    ''' blanked rather than stored.
    ''' </summary>
    Private Sub cboActivity_Leave(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles cboActivity.Leave
10:     On Error GoTo ErrorHandler
20:     If blnJustLoaded Then Exit Sub
30:     lblWarning.Text = ""
40:     If Trim(cboActivity.Text) <> Trim(funcGetUserDefinedFieldValue(objFields, "ActivityValue", VariantType.String, "")) Then
50:         If cboActivity.Items.Contains(cboActivity.Text) Then
60:             subSetUserDefinedFieldValue(objFields, "ActivityValue", cboActivity.Text, VariantType.String, False, False)
70:         Else
80:             cboActivity.Text = ""
90:         End If

100:    End If


110:    Exit Sub
ErrorHandler:
120:    subGlobalErrorHandler(Err, Erl, "adxTaskForm.cboActivity_Leave", "")
    End Sub


    ''' <summary>
    ''' A picked activity is written to ActivityValue immediately, without checking it against the
    ''' list.
    ''' </summary>
    Private Sub cboActivity_SelectedIndexChanged(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles cboActivity.SelectedIndexChanged

10:     On Error GoTo ErrorHandler
20:     If blnJustLoaded Then Exit Sub

        lblWarning.Text = ""
30:     subSetUserDefinedFieldValue(objFields, "ActivityValue", cboActivity.Text, VariantType.String, False, False)
40:     Exit Sub
ErrorHandler:
50:     subGlobalErrorHandler(Err, Erl, "adxTaskForm.cboActivity_SelectedIndexChanged", "")
    End Sub


    ''' <summary>
    ''' Leaving the hours box recomputes and stores the combined total of minutes.
    ''' </summary>
    Private Sub txtHours_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHours.Leave
10:     On Error GoTo ErrorHandler
        If blnJustLoaded Then Exit Sub

        lblWarning.Text = ""
110:    CalculateHours()

130:    Exit Sub
ErrorHandler:
140:    subGlobalErrorHandler(Err, Erl, "adxTaskForm.txtHours_Leave", "")

    End Sub
    ''' <summary>
    ''' Combines hours and minutes into total minutes, treating a blank field as 0, and writes
    ''' BillableHours only when the value has changed. For example, "1" and "45" give 105; if the
    ''' stored value is already 105, nothing is written.
    ''' </summary>
    Private Sub CalculateHours()
30:     On Error Resume Next

        Dim dblHours As Long
40:     If Trim(txtHours.Text) = "" Then
50:         dblHours = 0
60:     Else
70:         dblHours = CLng(Trim(txtHours.Text))
80:     End If
        Dim Minutes As Long
90:     If Trim(cboMinutes.Text) <> "" Then
100:        Minutes = CInt(Trim(cboMinutes.Text))
110:    Else
120:        Minutes = 0
130:    End If

140:    dblHours = dblHours * 60 + Minutes

160:    Dim OldHours As Long = CLng(fNZ(funcGetUserDefinedFieldValue(objFields, "BillableHours", VariantType.Long, ""), VariantType.Long, False))
170:    If OldHours <> dblHours Then
180:        TagProjectToItem(objFields, "BillableHours", CStr(dblHours), False)
190:    End If
200:    lblWarning.Text = ""

210:    Exit Sub
    End Sub


    ''' <summary>
    ''' Minutes above 59 are reset to "0" and a warning is shown without recomputing; for example,
    ''' "75" becomes "0". Blank text recomputes the total using 0 minutes. Other non-numeric text
    ''' leaves the stored total unchanged.
    ''' </summary>
    Private Sub cboMinutes_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMinutes.Leave
10:     On Error GoTo ErrorHandler
        If blnJustLoaded Then Exit Sub

        lblWarning.Text = ""
20:     If IsNumeric(cboMinutes.Text) Then
30:         If CInt(cboMinutes.Text) > 59 Then
40:             cboMinutes.Text = "0"
50:             lblWarning.Text = "Minutes should be from 0 to 59"
60:             Exit Sub
70:         Else
80:             CalculateHours()
90:         End If


100:    Else
            If Trim(cboMinutes.Text) = "" Then
110:            CalculateHours()
120:        End If
        End If
130:    Exit Sub
ErrorHandler:
140:    subGlobalErrorHandler(Err, Erl, "adxTaskForm.cboMinutes_Leave", "")
    End Sub


    ''' <summary>
    ''' Applies the same 0-59 check and recompute as cboMinutes_Leave when the selection changes.
    ''' </summary>
    Private Sub cboMinutes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMinutes.SelectedIndexChanged
10:     On Error GoTo ErrorHandler
        If blnJustLoaded Then Exit Sub
        lblWarning.Text = ""
20:     If IsNumeric(cboMinutes.Text) Then
30:         If CInt(cboMinutes.Text) > 59 Then
40:             cboMinutes.Text = "0"
50:             lblWarning.Text = "Minutes should be from 0 to 59"
60:             Exit Sub
70:         Else
80:             CalculateHours()
90:         End If


100:    Else
            If Trim(cboMinutes.Text) = "" Then
110:            CalculateHours()
120:        End If
        End If
130:    Exit Sub
ErrorHandler:
140:    subGlobalErrorHandler(Err, Erl, "adxTaskForm.cboMinutes_Leave", "")
    End Sub


    ''' <summary>
    ''' Writes back only the edited row, so a change to one cell does not rewrite the other custom
    ''' fields.
    ''' </summary>
    Private Sub fps_Change(sender As Object, e As FarPoint.Win.Spread.ChangeEventArgs) Handles fps.Change
10:     On Error GoTo ErrorHandler
        If blnJustLoaded Then Exit Sub
        lblWarning.Text = ""
20:     UpdateCustomFieldValueToOutlookItem(e.Row)
30:     Exit Sub
ErrorHandler:
40:     subGlobalErrorHandler(Err, Erl, "adxTaskForm.fpsCustomFieldsMain_Change", "")
    End Sub


    ''' <summary>
    ''' The edits are already on the item, because each handler writes to UserProperties. Save
    ''' raises the item's Write event, and the first such event also copies all control values. The
    ''' message appears even if Save raises an error, since errors are resumed here.
    ''' </summary>
    Private Sub cbSave_Click(sender As Object, e As EventArgs) Handles cbSave.Click
10:     On Error GoTo ErrorHandler
20:     If Not ouiTimeSheetItem Is Nothing Then
            On Error Resume Next
30:         ouiTimeSheetItem.Save()
            Me.lblWarning.Text = "Saved!"
40:     End If
50:     Exit Sub
ErrorHandler:
60:     subGlobalErrorHandler(Err, Erl, "adxTaskForm.cbSave_Click", "")
    End Sub

    ''' <summary>
    ''' Reporting is delegated to ReportItemsToDB. If it changes ReportedID, CustomPropertyChange
    ''' schedules the form reload.
    ''' </summary>
    Private Sub cbPublish_Click(sender As Object, e As EventArgs) Handles cbPublish.Click
        ReportItemsToDB(False, ouiTimeSheetItem)
    End Sub

    Private Sub cbWithdraw_Click(sender As Object, e As EventArgs) Handles cbWithdraw.Click
        ' Withdraw and Delete call the same routine; only the second argument differs, False here
        ' and True for cbDelete.
        WithdrawReportFromDB(False, False, ouiTimeSheetItem)
    End Sub

    ''' <summary>
    ''' Clears the published tags and then reloads at once. With an empty ReportedID, LoadFields
    ''' shows "Not Published Yet!" and turns Withdraw and Unlink off.
    ''' </summary>
    Private Sub cbUnlink_Click(sender As Object, e As EventArgs) Handles cbUnlink.Click
        On Error GoTo ErrorHandler
10:     subEmptyPublishedTagsFromOutlookItems(False, ouiTimeSheetItem)
        LoadFields()
50:     Exit Sub
ErrorHandler:
60:     subGlobalErrorHandler(Err, Erl, "adxTaskForm.cbUnlink_Click", "")
    End Sub

    Private Sub cbDelete_Click(sender As Object, e As EventArgs) Handles cbDelete.Click
        WithdrawReportFromDB(False, True, ouiTimeSheetItem)
    End Sub

    ''' <summary>
    ''' The left radio maps to layout 0 and the right one to 1. LoadFields checks one of them from
    ''' the stored layout, which raises this event and writes the same value back.
    ''' </summary>
    Private Sub cbLeft_CheckedChanged(sender As Object, e As EventArgs) Handles cbLeft.CheckedChanged
10:     On Error GoTo ErrorHandler
20:     AddinModule.setTaskFormLayOut(0)
30:     Exit Sub
ErrorHandler:
40:     subGlobalErrorHandler(Err, Erl, "adxTaskForm.cbLeft_CheckedChanged", "")
    End Sub

    Private Sub cbRight_CheckedChanged(sender As Object, e As EventArgs) Handles cbRight.CheckedChanged
10:     On Error GoTo ErrorHandler

20:     AddinModule.setTaskFormLayOut(1)

30:     Exit Sub
ErrorHandler:
40:     subGlobalErrorHandler(Err, Erl, "adxTaskForm.cbRight_CheckedChanged", "")
    End Sub

    ''' <summary>
    ''' Copying the item is delegated to CreateNewCopyItem with the current task.
    ''' </summary>
    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        CreateNewCopyItem(ouiTimeSheetItem)
    End Sub

    ''' <summary>
    ''' Opens the product site through mActions.
    ''' </summary>
    Private Sub lblSite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblSite.LinkClicked
        mActions.OpenAMTSite()
    End Sub
End Class
