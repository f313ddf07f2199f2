' Shows the timesheet data kept as user properties on the selected Outlook task and writes edits
' back to it, in a pane docked beside the task. When the selection changes, a single selected task
' is cached in objPreviewedItem and its UserProperties in objFields, and then LoadFields fills the
' project and activity combos, the hours and minutes controls, the publish buttons and, through
' setupCustomFields, a two-column custom field grid. Edits go back to the task when the user
' leaves or changes a control: combos through TagProjectToItem, hours through CalculateHours as a
' single minute count, and grid rows through UpdateCustomFieldValueToOutlookItem, each followed by
' Save. blnJustLoaded is True while LoadFields writes the controls, and the change handlers check
' it so that loading does not write the values straight back. Changes to ReportedID or
' BillableHours on the task start timerRefresh, and its tick reloads the form.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.TeamTimeSheetCommon
Imports PeldeNor.TeamTimeSheetCommon.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommon.mCommonCodes
Imports PeldeNor.TeamTimeSheetCommon.mErrorKBDialog

''' <summary>
''' Add-in Express form class; the base class supplies FolderObj and OutlookAppObj and raises the
''' ADXBeforeFormShow and ADXSelectionChange events handled below.
''' </summary>
Public Class adxTaskPreviewFormSP
    Inherits AddinExpress.OL.ADXOlForm

    ''' <summary>
    ''' True once the task has a non-blank ReportedID; LoadFields and LoadHours reset it, then
    ''' combine it with DontAllowChangesToReportedItem to decide whether the editing controls stay
    ''' enabled.
    ''' </summary>
    Private blnReported As Boolean

    ''' <summary>
    ''' UserProperties of the previewed task, taken in ADXSelectionChange; the Leave handlers and
    ''' CalculateHours read stored values from it for comparison, and
    ''' UpdateCustomFieldValueToOutlookItem writes grid values into it.
    ''' </summary>
    Private objFields As Outlook.UserProperties = Nothing
    Private TimeSheetID As String

    ''' <summary>
    ''' EntryID of the task last loaded; ADXSelectionChange returns early when the newly selected
    ''' task has the same EntryID, and ResetControls blanks it so the next selection always reloads.
    ''' </summary>
    Private EntryID As String = ""

    ''' <summary>
    ''' Set at the start of LoadFields and cleared at its end; the combo, minutes and grid handlers
    ''' return at once while it is True, so filling the controls does not tag or save the item.
    ''' </summary>
    Private blnJustLoaded As Boolean = False

    ''' <summary>
    ''' True when LoadFields finds a freshly created task with no project and no activity;
    ''' setupCustomFields then fills the grid from DefaultValuesCustomFields instead of reading the
    ''' task.
    ''' </summary>
    Private blnNewEmptyTimeSheet As Boolean = False

    ''' <summary>
    ''' Declared WithEvents so that CustomPropertyChange on the current task reaches this form;
    ''' assigning a different task moves the subscription to it.
    ''' </summary>
    Private WithEvents objPreviewedItem As Outlook.TaskItem

    ''' <summary>
    ''' A ReportedID change first stores the on-screen hours through CalculateHours; either property
    ''' then enables timerRefresh, so LoadFields runs later on the timer tick rather than inside
    ''' this event.
    ''' </summary>
    Private Sub objPreviewedItem_CustomPropertyChange(Name As String) Handles objPreviewedItem.CustomPropertyChange
10:     On Error GoTo ErrHand
20:     If Name = "ReportedID" Then
30:         CalculateHours()
40:         timerRefresh.Enabled = True
50:     ElseIf Name = "BillableHours" Then
60:         timerRefresh.Enabled = True
70:     End If
80:     Exit Sub
' Erl returns the numeric line label where the error was raised, so subGlobalErrorHandler receives
' the failing step together with the routine name.
ErrHand:
90:     subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.ouiTimeSheetItem_CustomPropertyChange", "")
    End Sub

    ''' <summary>
    ''' Works as a one-shot timer: it disables itself before reloading, so each CustomPropertyChange
    ''' burst that enables it leads to one LoadFields call per tick.
    ''' </summary>
    Private Sub timerRefresh_Tick(sender As Object, e As EventArgs) Handles timerRefresh.Tick
10:     On Error GoTo ErrHand
20:     timerRefresh.Enabled = False
        ' Clears messages such as the minutes range warning so that they do not survive a reload.
        Me.lblWarning.Text = ""
30:     LoadFields()
40:     Exit Sub
ErrHand:
50:     subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.timerRefresh_Tick", "")
    End Sub
    ''' <summary>
    ''' InitializeComponent creates the designer controls (fps, timerRefresh, the combos and
    ''' buttons) that every other member of the form uses.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' The pane is shown only for folders accepted by isValidFolder, and each time it is shown its
    ''' controls start blank until a selection change loads a task.
    ''' </summary>
    Private Sub adxTaskPreviewFormSP_ADXBeforeFormShow() Handles Me.ADXBeforeFormShow
10:     On Error GoTo ErrHand
20:     Dim objFolder As Object = Nothing
30:     If IsNothing(Me.FolderObj) = False Then
            ' Errors in the folder check are swallowed here and cleared afterwards, so they never
            ' reach subGlobalErrorHandler.
            On Error Resume Next
40:         objFolder = Me.FolderObj
            'Hide CustomForms if not valid folder
50:         If isValidFolder(objFolder) Then
90:             Me.Visible = True
100:            Call Me.ResetControls(True)
110:        Else
120:            Me.Visible = False
130:        End If
            Err.Clear()
140:    End If
150:    Exit Sub
ErrHand:
160:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm_ADXBeforeFormShow", "")
    End Sub

    ''' <summary>
    ''' Releases the previous task, then previews only a single selected item whose Class is olTask;
    ''' a multiple selection shows the group tagging hint and an empty selection resets the pane.
    ''' Reselecting the task already loaded returns without reloading. A folder synchronisation
    ''' conflict when reading UserProperties resets the pane and opens the knowledge-base dialog
    ''' instead of loading.
    ''' </summary>
    Private Sub adxTaskPreviewFormSP_ADXSelectionChange() Handles Me.ADXSelectionChange
10:     On Error GoTo ErrHand
20:     ReleaseCOM(objPreviewedItem)
30:     objPreviewedItem = Nothing

40:     If IsNothing(Me.OutlookAppObj.ActiveExplorer) = False Then
50:         Dim objSelection As Outlook.Selection = Nothing
60:         On Error Resume Next
            ' Errors from reading Selection are swallowed and leave objSelection as Nothing, which
            ' leads to ResetControls below.
            objSelection = Me.OutlookAppObj.ActiveExplorer.Selection
70:         Err.Clear()
80:         On Error GoTo ErrHand
90:         If objSelection IsNot Nothing Then

100:            If objSelection.Count > 0 Then
110:                If objSelection.Count = 1 Then
120:                    If objSelection(1) IsNot Nothing Then
130:                        If objSelection(1).Class = Outlook.OlObjectClass.olTask Then
140:                            On Error Resume Next
150:                            objPreviewedItem = objSelection(1)
160:                            Err.Clear()
170:                        End If
180:                    End If
190:                Else
200:                    Call ResetControls(True)
210:                    lblTimeSheetID.Text = "Use 'Group Tagging' button"
220:                End If
230:            Else
240:                Call ResetControls(True)
250:            End If
260:        Else
270:            Call ResetControls(True)
280:        End If
            ' Only the local reference is dropped here; the selected task itself stays in
            ' objPreviewedItem.
            objSelection = Nothing
290:        If IsNothing(objPreviewedItem) Then
                ' This also covers a single selected item that is not a task, because
                ' objPreviewedItem is still Nothing after the class check.
                ResetControls(True)
                Exit Sub
            End If
300:        tlpTimeSheet.Enabled = True
310:        On Error Resume Next

320:        If EntryID = "" = False Then
330:            If objPreviewedItem.EntryID = EntryID = True Then
                    ' Same task as before, so the controls keep what they show and LoadFields is
                    ' skipped; tlpTimeSheet has already been re-enabled above.
                    Exit Sub
                End If
340:        End If
350:        EntryID = objPreviewedItem.EntryID

360:        Err.Clear()
370:        If objPreviewedItem IsNot Nothing Then
380:            objFields = Me.objPreviewedItem.UserProperties
390:            If Err.Number <> 0 Then
400:                If mOutlookCode.IsExchangeConflict(Err.Description) Then
410:                    ResetControls(True)
420:                    ShowErrorPeldeNorKBSite("https://www.vendor-site.example/kb/how-to-fix-the-error-one-or-more-items-in-the-folder-you-synchronized-do-not-match/", Err.Description, Err.Number, Erl, "adxTaskPreviewForm.LoadDataToForm")
430:                    Err.Clear()
440:                    Exit Sub
450:                End If
460:            End If
470:        End If

480:        LoadFields()
490:    End If
500:    Exit Sub
ErrHand:
510:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm_ADXSelectionChange", "")
    End Sub

    ''' <summary>
    ''' Blanks every input, clears only column 1 of the grid so the field names in column 0 remain,
    ''' restores the default button captions, forgets EntryID and disables the timesheet panel. All
    ''' errors are ignored, so a reset always runs to the end.
    ''' </summary>
    Private Sub ResetControls(Optional blnUnloadPostItem As Boolean = True)
10:     On Error Resume Next
100:    setImageLogo()

130:    EntryID = ""
140:    cboActivity.Items.Clear()
150:    cboActivity.Text = ""
160:    cboProject.Items.Clear()
170:    cboProject.Text = ""
180:    txtHours.Text = ""
190:    cboMinutes.Text = ""
        lblWarning.Text = ""
200:    fps.ActiveSheet.ClearRange(0, 1, fps.ActiveSheet.RowCount, 1, True)
210:    cbPublish.Text = "Publish"
220:    cbWithdraw.Text = "Withdraw"
230:    cbUnlink.Text = "Unlink"
        lblPublished.Text = ""
240:    lblTimeSheetID.Text = "No Task Selected!"
250:    tlpTimeSheet.Enabled = False
260:    Err.Clear()

    End Sub

    ''' <summary>
    ''' Writes one grid row back to objFields, using the name in column 0 and a conversion chosen by
    ''' the cell type of column 1; rows with a blank name are skipped. Currency text that fails CDbl
    ''' is stored as 0, so "abc" becomes 0. Blank date and number cells leave the stored value
    ''' untouched, a checkbox that fails CBool stores False, and every other cell type, including
    ''' list combos and notes, is stored as trimmed text.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(row As Integer)
10:     On Error GoTo ErrHand
20:     Dim strFieldName As String = ""
30:     Dim tmpStr As String = ""
40:     Dim dblTmp As Double
50:     Dim strdatetime As DateTime

80:     With Me.fps.ActiveSheet
90:         strFieldName = .GetText(row, 0)
100:        If Trim(strFieldName) <> "" Then
110:            If TypeOf (.Cells(row, 1).CellType) Is CellType.CurrencyCellType Then
120:                On Error Resume Next
130:                dblTmp = CDbl(.GetText(row, 1))
140:                If Err.Number <> 0 Then
150:                    dblTmp = 0
160:                End If
170:                Err.Clear()
180:                On Error GoTo ErrHand
240:                subSetUserDefinedFieldValue(objFields, strFieldName, dblTmp, VariantType.Currency, False, False)
260:            ElseIf TypeOf (.Cells(row, 1).CellType) Is CellType.DateTimeCellType Then
270:                tmpStr = Trim(.GetText(row, 1))
280:                If tmpStr <> "" Then
290:                    strdatetime = CDate(fNZ(.GetText(row, 1), VariantType.Date, False))
300:                    subSetUserDefinedFieldValue(objFields, strFieldName, strdatetime, VariantType.Date, False, False)
310:                End If
320:            ElseIf TypeOf (.Cells(row, 1).CellType) Is CellType.CheckBoxCellType Then '"Yes/No"
330:                On Error Resume Next
340:                Dim blnTemp2 As Boolean = CBool(.GetText(row, 1))
350:                If Err.Number <> 0 Then blnTemp2 = False
360:                subSetUserDefinedFieldValue(objFields, strFieldName, blnTemp2, VariantType.Boolean, False, False)
370:            ElseIf TypeOf (.Cells(row, 1).CellType) Is CellType.NumberCellType Then
380:                tmpStr = .GetText(row, 1)
390:                If tmpStr <> "" Then
450:                    subSetUserDefinedFieldValue(objFields, strFieldName, tmpStr, VariantType.Long, False, False)
470:                End If
480:            Else
490:                tmpStr = (Trim(.GetText(row, 1)))
550:                subSetUserDefinedFieldValue(objFields, strFieldName, tmpStr, VariantType.String, False, False)
570:            End If

580:        End If
590:    End With
600:    Exit Sub
ErrHand:
610:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.UpdateCustomFieldValueToOutlookItem", "")
    End Sub

    ''' <summary>
    ''' Builds the grid rows, custom lists first and then custom fields, in the order their
    ''' dictionaries enumerate. The grid is hidden when neither collection has entries, so blnSetup
    ''' True means there is nothing to show. Each row is filled from the task or, for a new empty
    ''' timesheet, from the configured defaults. The sheet starts at 500 rows and is then cut back
    ''' to NonEmptyRowCount, and the name column is locked.
    ''' </summary>
    Private Sub setupCustomFields()
10:     On Error GoTo ErrHand
20:     Dim blnSetup As Boolean = True
30:     Dim tmp As String = ""
40:     Dim datTmp As DateTime
50:     Dim lngRowCounter As Long = 0
60:     If objMySettings.objCustomFields.dicList.Count > 0 Or objMySettings.objCustomLists.DicList.Count > 0 Then
70:         blnSetup = False
80:     End If

100:    Dim strCustomFieldsTitle As String = Trim(objMySettings.CustomFieldsTitle)
110:    If strCustomFieldsTitle = "" Then strCustomFieldsTitle = "Additional Fields"
120:    lblCustomFields.Text = strCustomFieldsTitle

130:    If blnSetup Then
140:        lblCustomFields.Visible = False
150:        fps.Visible = False
160:    Else
170:        lblCustomFields.Visible = True
180:        fps.Visible = True

190:        With fps.ActiveSheet
200:            .GrayAreaBackColor = Color.Transparent
210:            .LockBackColor = System.Drawing.SystemColors.ButtonFace

220:            .ColumnCount = 2

230:            .RowHeaderVisible = False
240:            .ColumnHeaderVisible = False

250:            .RowCount = 500

260:            .RowHeader.Visible = False
270:            .ColumnHeader.Visible = False
280:            .Columns(0).BackColor = Color.Transparent
290:            fps.BorderStyle = BorderStyle.None

300:            fps.HorizontalScrollBarPolicy = ScrollBarPolicy.AsNeeded
310:            fps.VerticalScrollBarPolicy = ScrollBarPolicy.AsNeeded

320:            Dim objCustList As cCustomList
330:            For Each objCustList In objMySettings.objCustomLists.DicList.Values
340:                .SetText(lngRowCounter, 0, objCustList.Name)

350:                If objCustList.Mandatory = True Then
360:                    .Cells(lngRowCounter, 0).ForeColor = System.Drawing.Color.Red
370:                End If

380:                .Cells(lngRowCounter, 0).HorizontalAlignment = CellHorizontalAlignment.Right
390:                Dim objComboBoxCellType As New FarPoint.Win.Spread.CellType.ComboBoxCellType
400:                .Cells(lngRowCounter, 1).CellType = objComboBoxCellType
410:                Dim objLibTmp As New ListBox
420:                objCustList.objValues.ToListBox(objLibTmp)
430:                objLibTmp.BackColor = Color.Beige
440:                objLibTmp.BorderStyle = BorderStyle.Fixed3D
450:                objLibTmp.ForeColor = Color.Red
460:                objLibTmp.ItemHeight = 30
470:                objComboBoxCellType.ListControl = objLibTmp

480:                If blnNewEmptyTimeSheet = False Then
490:                    tmp = mRedemption.GetFieldValueFromItem(objPreviewedItem, objCustList.Name, VariantType.String, False)
500:                Else
510:                    If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustList.Name) Then
520:                        tmp = objMySettings.DefaultValuesCustomFields.GetValue(objCustList.Name, VariantType.String)
530:                    End If
540:                End If
550:                .SetText(lngRowCounter, 1, tmp)
560:                lngRowCounter = lngRowCounter + 1
570:            Next

580:            Dim objCustomField As cCustomField
590:            Dim objMyCell As Object
600:            For Each objCustomField In objMySettings.objCustomFields.dicList.Values
610:                .SetText(lngRowCounter, 0, objCustomField.Name)

620:                If objCustomField.Mandatory = True Then
630:                    .Cells(lngRowCounter, 0).ForeColor = System.Drawing.Color.Red
640:                End If

650:                .Cells(lngRowCounter, 0).HorizontalAlignment = CellHorizontalAlignment.Right
660:                objMyCell = GetCellTypeFromCustomField(objCustomField.Type)
670:                .Cells(lngRowCounter, 1).CellType = objMyCell
680:                If objCustomField.Type = "Note" Then
690:                    Dim objRichTextCellType As CellType.RichTextCellType = objMyCell
700:                    .SetRowHeight(lngRowCounter, 100)
710:                    objRichTextCellType.MaxLength = 32000
720:                    objRichTextCellType.Multiline = True
730:                    objRichTextCellType.ScrollBars = RichTextBoxScrollBars.Vertical
740:                    objRichTextCellType.ShowSubEditor()
750:                ElseIf objCustomField.Type = "Currency" Or objCustomField.Type = "Numeric" Then
760:                    .Cells(lngRowCounter, 1).HorizontalAlignment = CellHorizontalAlignment.Left
770:                    If objCustomField.Type = "Numeric" Then
780:                        objMyCell.DecimalPlaces = 0
790:                    End If
800:                End If

810:                If blnNewEmptyTimeSheet = False Then
820:                    If objCustomField.Type = "Date/Time" Then
830:                        tmp = mRedemption.GetFieldValueFromItem(objPreviewedItem, objCustomField.Name, VariantType.String, False)
840:                        If tmp IsNot Nothing Then
850:                            If tmp <> "" Then
860:                                datTmp = CDate(mRedemption.GetFieldValueFromItem(objPreviewedItem, objCustomField.Name, VariantType.Date, False))
870:                                .SetText(lngRowCounter, 1, CStr(datTmp))
880:                            End If
890:                        End If
900:                    ElseIf objCustomField.Type = "Numeric" Then
910:                        tmp = Trim(mRedemption.GetFieldValueFromItem(objPreviewedItem, objCustomField.Name, VariantType.String, False))
920:                        If IsNumeric(tmp) Then
930:                            .SetText(lngRowCounter, 1, tmp)
940:                        End If
950:                    ElseIf objCustomField.Type = "Yes/No" Then
960:                        tmp = mRedemption.GetFieldValueFromItem(objPreviewedItem, objCustomField.Name, VariantType.Boolean, False)
970:                        If tmp = "" Then
980:                            If IsNumeric(tmp) Then
990:                                .SetText(lngRowCounter, 1, CStr(CInt(tmp)))
1000:                           Else
1010:                               .SetText(lngRowCounter, 1, tmp)
1020:                           End If
1030:                       Else
1040:                           .SetText(lngRowCounter, 1, tmp)
1050:                       End If
1060:                   Else 'Text
1070:                       tmp = mRedemption.GetFieldValueFromItem(objPreviewedItem, objCustomField.Name, VariantType.String, False)
1080:                       .SetText(lngRowCounter, 1, tmp)
1090:                   End If
1100:               Else
1110:                   If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomField.Name) Then
1120:                       If objCustomField.Type = "Date/Time" Then
1130:                           tmp = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)
1140:                           If tmp IsNot Nothing Then
1150:                               If tmp <> "" Then
1160:                                   datTmp = CDate(objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.Date))
1170:                                   .SetText(lngRowCounter, 1, CStr(datTmp))
1180:                               End If
1190:                           End If
1200:                       ElseIf objCustomField.Type = "Numeric" Then
1210:                           tmp = Trim(objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String))
1220:                           If IsNumeric(tmp) Then
1230:                               .SetText(lngRowCounter, 1, tmp)
1240:                           Else
1250:                               .SetText(lngRowCounter, 1, "0")
1260:                           End If
1270:                       ElseIf objCustomField.Type = "Yes/No" Then
1280:                           tmp = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)
1290:                           If tmp = "" Then
1300:                               If IsNumeric(tmp) Then
1310:                                   .SetText(lngRowCounter, 1, CStr(CInt(tmp)))
1320:                               Else
1330:                                   .SetText(lngRowCounter, 1, tmp)
1340:                               End If
1350:                           Else
1360:                               .SetText(lngRowCounter, 1, tmp)
1370:                           End If
1380:                       Else 'Text
1390:                           tmp = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)
1400:                           If objCustomField.Type = "Note" Then
1410:                               .Cells(lngRowCounter, 1).Text = tmp
1420:                           Else
1430:                               .SetText(lngRowCounter, 1, tmp)
1440:                           End If
1450:                       End If
1460:                   End If
1470:               End If
1480:               lngRowCounter = lngRowCounter + 1
1490:           Next
1500:           .RowCount = .NonEmptyRowCount

1510:           Call SizeFPS()

1520:           If .RowCount > 0 Then
1530:               Call LockCells(0, 0, 0, .RowCount - 1, True, False)
1540:           End If
1550:       End With 'fps.ActiveSheet
        End If

1560:   Exit Sub
ErrHand:
1570:   subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.setupCustomFields", "")
    End Sub

    ''' <summary>
    ''' Column 0 is fixed at 150 pixels and column 1 takes the remaining width less 5; for example,
    ''' a grid 400 wide gives column 1 a width of 245. This runs after the grid is built and on
    ''' every form resize.
    ''' </summary>
    Public Sub SizeFPS()
10:     On Error Resume Next
20:     With fps.ActiveSheet
30:         .Columns(0).Width = 150
40:         .Columns(1).Width = fps.Width - 150 - 5
50:     End With
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The arguments come as column range then row range, but Cells takes row, column, row2, col2;
    ''' setupCustomFields passes 0,0,0,RowCount-1 to lock column 0 across all rows. The AliceBlue
    ''' background is applied only when blnBgColor is True.
    ''' </summary>
    Public Sub LockCells(Col As Long, col2 As Long, Row As Long, row2 As Long, celllock As Boolean, Optional blnBgColor As Boolean = True)
10:     On Error GoTo ErrHand
20:     fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
30:     If blnBgColor Then
40:         fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = System.Drawing.Color.AliceBlue
50:     End If
60:     Exit Sub
ErrHand:
70:     subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.LockCells", "")
    End Sub
    ''' <summary>
    ''' Sets blnJustLoaded, applies the auto-complete style, blanks the controls and fills the
    ''' minutes list before it checks the task, so a missing task still leaves a cleared form. A
    ''' freshly created task with no project and no activity gets the default values tagged onto it
    ''' before setupCustomFields runs, because that routine reads blnNewEmptyTimeSheet. ReportedID
    ''' then sets the captions and the enabled state of the buttons. LoadHours runs after the
    ''' reported state is known.
    ''' </summary>
    Public Sub LoadFields()
10:     On Error GoTo Handle
20:     Dim strReportedID As String = ""
30:     Dim strProject As String = ""
40:     Dim strActivity As String = ""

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
        ' From here until the item check, errors in clearing and configuring the controls are
        ' swallowed and then cleared at 455.
        On Error Resume Next

170:    cboActivity.Text = ""
180:    cboActivity.Items.Clear()
190:    cboProject.Text = ""
200:    cboProject.Items.Clear()
210:    txtHours.Text = ""
220:    cboMinutes.Text = ""
230:    fps.ActiveSheet.ClearRange(0, 1, fps.ActiveSheet.RowCount, 1, True)
240:    blnReported = False

260:    lblProject.Text = objMySettings.ProjectTitle
270:    lblActivity.Text = objMySettings.ActivityTitle

280:    With cboMinutes
            ' Cleared before refilling, so repeated loads keep exactly the 60 entries 0 to 59,
            ' with 0 selected.
            .Items.Clear()
290:        For intMinutes As Integer = 0 To 59
300:            .Items.Add(intMinutes)
310:        Next
320:        .SelectedIndex = 0
330:    End With

340:    If objMySettings.ProjectMandatory <> 0 Then
350:        lblProject.ForeColor = Color.Red
360:    End If
370:    If objMySettings.TaskMandatory <> 0 Then
380:        lblActivity.ForeColor = Color.Red
390:    End If
        Err.Clear()
        ' The error handler is not active again until 930, so failures while reading fields or
        ' building the grid between here and there are skipped silently.
        If objPreviewedItem Is Nothing Then Exit Sub

250:    lblPublished.Text = mActions.GetPublishedInfo(objPreviewedItem)

400:    strProject = Trim(CStr(mRedemption.GetFieldValueFromItem(objPreviewedItem, "ProjectValue", VariantType.String, False)))
410:    strActivity = CStr(mRedemption.GetFieldValueFromItem(objPreviewedItem, "ActivityValue", VariantType.String, False))

420:    If mDataStructure.IsJustCreated(objPreviewedItem) And strProject = "" And strActivity = "" Then
430:        blnNewEmptyTimeSheet = True
440:        strProject = GetDefaultProjectValue()
450:        strActivity = GetDefaultActivityValue()

460:        mActions.TagProjectToItem(objPreviewedItem, "ProjectValue", strProject, True)
470:        mActions.TagProjectToItem(objPreviewedItem, "ActivityValue", strActivity, True)
480:    End If

490:    Call setupCustomFields()
500:    strReportedID = Trim(CStr(mRedemption.GetFieldValueFromItem(objPreviewedItem, "ReportedID", VariantType.String, False)))
510:    If strReportedID <> "" Then
520:        blnReported = True
530:        lblTimeSheetID.Text = "TimeSheet #" & strReportedID
540:        cbPublish.Text = "Update #" & strReportedID
550:        If objMySettings.AllowUpdateToReportedData <> 0 Then
560:            cbPublish.Enabled = True
570:        Else
580:            cbPublish.Enabled = False
590:        End If
600:        cbWithdraw.Text = "Withdraw #" & strReportedID
610:        cbUnlink.Text = "Unlink #" & strReportedID

620:        If objMySettings.AllowWithdrawalOfReportedData <> 0 Then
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

780:    objMySettings.Projects.PopulateComboList(cboProject, strProject, True)
790:    Dim objTasksPerProject As cTasksPerProject
800:    If strProject = "" = False Then
810:        If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProject) = True Then
820:            On Error Resume Next
830:            objTasksPerProject = objMySettings.MyProjectsTasks.dicList.Item(strProject)
840:            Err.Clear()
850:            If objTasksPerProject IsNot Nothing Then
860:                objTasksPerProject.PopulateComboList(cboActivity, strActivity, True)
870:            Else
880:                cboActivity.Text = strActivity
890:            End If
900:        End If
910:    End If
920:    objTasksPerProject = Nothing
930:    On Error GoTo Handle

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

1050:   If objMySettings.CostBillableOrDuration <> 0 Then
1060:       If objMySettings.HideBillableHoursInForm <> 0 Then
1070:           panelBillableHours.Visible = False
1080:       End If
1090:   End If
1100:   setImageLogo()
1110:   blnJustLoaded = False
1120:   Exit Sub
Handle:
1130:   subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.LoadFields", "")
    End Sub
    ''' <summary>
    ''' The logo path is applied only while ImageLocation is still empty, so after the first
    ''' successful assignment later calls from ResetControls and LoadFields leave the picture as it
    ''' is; a blank strLogoPath sets nothing.
    ''' </summary>
    Private Sub setImageLogo()
10:     On Error GoTo ErrHand
20:     If picAMT.ImageLocation = "" Then
30:         Dim strImage As String = ""
40:         strImage = Trim(objMySettings.strLogoPath)
50:         If strImage <> "" Then
60:             picAMT.ImageLocation = strImage
70:             picAMT.Visible = False
80:             picAMT.Visible = True
90:         End If
100:    End If
110:    Exit Sub
ErrHand:
120:    blnJustLoaded = False
130:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.setImageLogo", "")
    End Sub

    ''' <summary>
    ''' BillableHours holds a total number of minutes, which is split into the hours text and the
    ''' minutes combo. A task that is not reported and has no stored minutes gets
    ''' GetDefaultBillableHours instead. A reported task with zero minutes keeps both controls
    ''' blank. The hour controls are disabled for reported tasks only when
    ''' DontAllowChangesToReportedItem is set.
    ''' </summary>
    Public Sub LoadHours()
10:     On Error GoTo Handle
20:     Dim lngHours As Long
30:     Dim strReportedID As String

60:     blnReported = False

70:     On Error Resume Next
80:     lngHours = mRedemption.GetFieldValueFromItem(objPreviewedItem, "BillableHours", VariantType.Long, False)
90:     Err.Clear()
100:    On Error GoTo Handle
110:    If lngHours <> 0 Then
120:        txtHours.Text = GetHourPartFromHoursMinutes(lngHours)
130:        cboMinutes.Text = GetMinutesPartFromHoursMinutes(lngHours)
140:    End If

150:    strReportedID = Trim(CStr(mRedemption.GetFieldValueFromItem(objPreviewedItem, "ReportedID", VariantType.String, False)))
160:    If strReportedID <> "" Then
170:        blnReported = True
180:    Else
190:        If lngHours = 0 Then
                'No hours yet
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
        Err.Clear()
320:    Exit Sub
Handle:
330:    subGlobalErrorHandler(Err, Erl, "adxAppointmentPreviewForm.LoadHours", "")
    End Sub

    ''' <summary>
    ''' Keeps column 1 of the grid filling the form width as the pane is resized.
    ''' </summary>
    Private Sub adxTimeSheetForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
10:     On Error Resume Next
        SizeFPS()
60:     Exit Sub
    End Sub

    Private Sub txtHours_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtHours.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' The minutes combo uses the same keystroke filter as txtHours, since its text can also be
    ''' typed.
    ''' </summary>
    Private Sub cboMinutes_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboMinutes.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Runs only when the text differs from the stored ProjectValue. Text that matches a list entry
    ''' is tagged onto the task; any other text is blanked in the combo while the stored project
    ''' stays unchanged. For example, typing a name that is not in the list empties the box and
    ''' writes nothing.
    ''' </summary>
    Private Sub cboProject_Leave(sender As Object, e As EventArgs) Handles cboProject.Leave
10:     On Error GoTo ErrHand
20:     If blnJustLoaded Then Exit Sub
30:     If objPreviewedItem Is Nothing Then Exit Sub

40:     If Trim(cboProject.Text) <> Trim(CStr(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "ProjectValue", VariantType.String, ""))) Then
50:         If cboProject.Items.Contains(cboProject.Text) Then
60:             mActions.TagProjectToItem(objPreviewedItem, "ProjectValue", cboProject.Text, True)
70:         Else
80:             cboProject.Text = ""
90:         End If
100:    End If
110:    Exit Sub
ErrHand:
120:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboProject_Leave", "")
    End Sub

    ''' <summary>
    ''' Tags the chosen project at once and then rebuilds the activity list from that project's task
    ''' list, passing the previous activity text so PopulateComboList can use it. The stored
    ''' ActivityValue is not changed here. A project with no entry in MyProjectsTasks leaves the
    ''' activity list empty.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProject.SelectedIndexChanged
10:     On Error GoTo ErrHand
20:     If blnJustLoaded Then Exit Sub

30:     If objPreviewedItem Is Nothing Then Exit Sub

40:     Dim strActivity As String
50:     Dim strProject As String
        Dim objTasksPerProject As cTasksPerProject

60:     mActions.TagProjectToItem(objPreviewedItem, "ProjectValue", cboProject.Text, True)

80:     strActivity = cboActivity.Text

90:     cboActivity.Items.Clear()
100:    strProject = cboProject.Text
110:    If strProject = "" Then Exit Sub

120:    If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProject) = True Then
130:        On Error Resume Next
140:        objTasksPerProject = objMySettings.MyProjectsTasks.dicList.Item(strProject)
150:        Err.Clear()
160:        If objTasksPerProject IsNot Nothing Then
170:            objTasksPerProject.PopulateComboList(cboActivity, strActivity, True)
180:        End If
190:    End If
200:    objTasksPerProject = Nothing

210:    Exit Sub
ErrHand:
220:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboProject.Click", "")
    End Sub

    ''' <summary>
    ''' Same acceptance rule as cboProject_Leave, applied to ActivityValue; the warning label is
    ''' cleared whenever the text differs from the stored value.
    ''' </summary>
    Private Sub cboActivity_Leave(sender As Object, e As EventArgs) Handles cboActivity.Leave
10:     On Error GoTo ErrHand
20:     If blnJustLoaded Then Exit Sub
30:     If objPreviewedItem Is Nothing Then Exit Sub

40:     If Trim(cboActivity.Text) <> Trim(CStr(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "ActivityValue", VariantType.String, ""))) Then
50:         lblWarning.Text = ""
60:         If cboActivity.Items.Contains(cboActivity.Text) Then
70:             mActions.TagProjectToItem(objPreviewedItem, "ActivityValue", cboActivity.Text, True)
80:         Else
90:             cboActivity.Text = ""
100:        End If
110:    End If
120:    Exit Sub
ErrHand:
130:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboActivity_Leave", "")
    End Sub

    ''' <summary>
    ''' Each pick from the list is written to ActivityValue straight away, without the list check
    ''' made on Leave.
    ''' </summary>
    Private Sub cboActivity_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboActivity.SelectedIndexChanged
10:     On Error GoTo ErrHand
20:     If blnJustLoaded Then Exit Sub
30:     If objPreviewedItem Is Nothing Then Exit Sub

40:     lblWarning.Text = ""
50:     mActions.TagProjectToItem(objPreviewedItem, "ActivityValue", cboActivity.Text, True)
60:     Exit Sub
ErrHand:
70:     subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboActivity_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Unlike the combo handlers this does not check blnJustLoaded; CalculateHours returns on its
    ''' own when no task is loaded.
    ''' </summary>
    Private Sub txtHours_Leave(sender As Object, e As EventArgs) Handles txtHours.Leave
10:     On Error GoTo ErrHand
110:    CalculateHours()
130:    Exit Sub
ErrHand:
140:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.txtHours_Leave", "")
    End Sub

    ''' <summary>
    ''' Converts the hours text and the minutes text into one total in minutes: hours "2" and
    ''' minutes "15" give 2*60+15 = 135, and blank controls give 0. Under Resume Next a conversion
    ''' that fails is skipped, so that part stays 0. The task is tagged and saved only when the
    ''' total differs from the stored BillableHours, so leaving a control unchanged causes no save.
    ''' </summary>
    Private Sub CalculateHours()
10:     If objPreviewedItem Is Nothing Then Exit Sub
20:     Dim lngHours As Long
30:     Dim lngMinutes As Long

40:     On Error Resume Next
50:     If Trim(txtHours.Text) = "" Then
60:         lngHours = 0
70:     Else
80:         lngHours = Trim(txtHours.Text)
90:     End If
100:    If Trim(cboMinutes.Text) <> "" Then
110:        lngMinutes = CInt(Trim(cboMinutes.Text))
120:    Else
130:        lngMinutes = 0
140:    End If

150:    lngHours = (lngHours * 60) + lngMinutes

170:    Dim lngHoursBefore As Long = CLng(fNZ(mOutlookCode.funcGetUserDefinedFieldValue(objFields, "BillableHours", VariantType.Long, ""), VariantType.Long, False))

180:    If lngHoursBefore <> lngHours Then
190:        mActions.TagProjectToItem(objPreviewedItem, "BillableHours", CStr(lngHours), False)
            ' A failed Save is ignored here and nothing is reported to the user.
            On Error Resume Next
200:        objPreviewedItem.Save()
210:    End If

220:    lblWarning.Text = ""

230:    Exit Sub
    End Sub

    ''' <summary>
    ''' A number above 59 is replaced by "0" with a warning and nothing is stored; other numbers and
    ''' a blank box recalculate the total. Non-numeric text is ignored. A typed "-5" with 1 hour
    ''' passes the check and stores 60-5 = 55 minutes.
    ''' </summary>
    Private Sub cboMinutes_Leave(sender As Object, e As EventArgs) Handles cboMinutes.Leave
10:     On Error GoTo ErrHand
        If objPreviewedItem Is Nothing Then Exit Sub
        If blnJustLoaded Then Exit Sub

20:     If IsNumeric(cboMinutes.Text) Then
30:         If CInt(cboMinutes.Text) > 59 Then
40:             cboMinutes.Text = "0"
50:             lblWarning.Text = "Minutes should be from 0 to 59"
60:             Exit Sub
            End If
80:         CalculateHours()
100:    ElseIf Trim(cboMinutes.Text) = "" Then
110:        CalculateHours()
120:    End If
130:    Exit Sub
ErrHand:
140:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboMinutes_Leave", "")
    End Sub

    ''' <summary>
    ''' Applies the same rules as cboMinutes_Leave as soon as an entry is picked from the list.
    ''' </summary>
    Private Sub cboMinutes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMinutes.SelectedIndexChanged
10:     On Error GoTo ErrHand
        If objPreviewedItem Is Nothing Then Exit Sub
        If blnJustLoaded Then Exit Sub

20:     If IsNumeric(cboMinutes.Text) Then
30:         If CInt(cboMinutes.Text) > 59 Then
40:             cboMinutes.Text = "0"
50:             lblWarning.Text = "Minutes should be from 0 to 59"
60:             Exit Sub
            End If
80:         CalculateHours()
100:    ElseIf Trim(cboMinutes.Text) = "" Then
110:        CalculateHours()
120:    End If
130:    Exit Sub
ErrHand:
140:    subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cboMinutes_Leave", "")
    End Sub

    ''' <summary>
    ''' e.Row is the edited row, so only that one custom field is written to objFields before the
    ''' task is saved; save errors are swallowed.
    ''' </summary>
    Private Sub fps_Change(sender As Object, e As ChangeEventArgs) Handles fps.Change
10:     On Error GoTo ErrHand
20:     If blnJustLoaded Then Exit Sub
30:     If objPreviewedItem Is Nothing Then Exit Sub
40:     If fps.ActiveSheet.RowCount > 0 Then
50:         Call UpdateCustomFieldValueToOutlookItem(e.Row)
            On Error Resume Next
60:         objPreviewedItem.Save()
70:     End If
80:     Exit Sub
ErrHand:
90:     subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.fps_Change", "")
    End Sub

    ''' <summary>
    ''' Saves whatever has already been written to the task's properties; the "Saved!" text is set
    ''' under Resume Next after the call.
    ''' </summary>
    Private Sub cbSave_Click(sender As Object, e As EventArgs) Handles cbSave.Click
10:     On Error GoTo ErrHand
20:     If (objPreviewedItem Is Nothing) = False Then
            On Error Resume Next
30:         objPreviewedItem.Save()
            lblWarning.Text = "Saved!"
40:     End If
50:     Exit Sub
ErrHand:
60:     subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cbSave_Click", "")

    End Sub

    ''' <summary>
    ''' The form is not reloaded here; if ReportedID changes on the task, CustomPropertyChange
    ''' starts the reload.
    ''' </summary>
    Private Sub cbPublish_Click(sender As Object, e As EventArgs) Handles cbPublish.Click
        mActions.ReportItemsToDB(True, objPreviewedItem)
    End Sub

    ''' <summary>
    ''' Same call as cbDelete_Click except for the second flag, which is False here and True there.
    ''' </summary>
    Private Sub cbWithdraw_Click(sender As Object, e As EventArgs) Handles cbWithdraw.Click
        mActions.WithdrawReportFromDB(True, False, objPreviewedItem)
    End Sub

    ''' <summary>
    ''' Clears the published tags on the task and then reloads at once, so the captions and enabled
    ''' states are rebuilt from the new ReportedID.
    ''' </summary>
    Private Sub cbUnlink_Click(sender As Object, e As EventArgs) Handles cbUnlink.Click
        On Error GoTo ErrHand
10:     mActions.subEmptyPublishedTagsFromOutlookItems(True, objPreviewedItem)
        LoadFields()
50:     Exit Sub
ErrHand:
60:     subGlobalErrorHandler(Err, Erl, "adxTaskPreviewForm.cbUnlink_Click", "")
    End Sub

    ''' <summary>
    ''' Uses WithdrawReportFromDB with its second flag True.
    ''' </summary>
    Private Sub cbDelete_Click(sender As Object, e As EventArgs) Handles cbDelete.Click
        mActions.WithdrawReportFromDB(True, True, objPreviewedItem)
    End Sub

    ''' <summary>
    ''' CreateNewCopyItem receives the task currently shown; the pane itself is not reloaded here.
    ''' </summary>
    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click

        mActions.CreateNewCopyItem(objPreviewedItem)

    End Sub

    Private Sub lblSite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblSite.LinkClicked
        mActions.OpenAMTSite()
    End Sub
End Class
