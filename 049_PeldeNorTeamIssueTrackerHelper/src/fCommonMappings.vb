''' <summary>
''' Binds each help-desk Outlook field to a field of a chosen SharePoint list, then stores the
''' result as a configured list in CommonConfiguredLists. ConfigureListSetting must be set before
''' LoadForm is called. LoadForm lists the Outlook fields in the grid, and LoadSPList and
''' ApplyMappings then fetch the list's fields into objListFields, attach combo editors and restore
''' the saved choices. Grid column 0 holds the caption, column 1 the data type, the hidden column 2
''' the internal Outlook name that most methods match on, and column 3 the chosen SharePoint field.
''' cmdSave_Click validates the grid, builds a cMappings, adds the tracking fields, updates the list
''' schema and persists everything, while AutoCreateFields reuses or creates list fields for
''' unmapped rows. Several methods reconnect the shared objSharePoint, so the list it targets
''' depends on the most recent connect call.
''' </summary>
Public Class fCommonMappings

#Region "Form Declaration"

    ''' <summary>
    ''' Field set of the currently loaded SharePoint list, filled by LoadSPList; ApplyMappings
    ''' returns early when it is Nothing, while the save, schema-update and auto-create paths read
    ''' it directly and expect LoadSPList to have filled it.
    ''' </summary>
    Private objListFields As cSharePointFields

#End Region

#Region "Form Declared Variables"

    ''' <summary>
    ''' Result of editing: rebuilt from the grid by cmdSave_Click, set to Nothing by cmdExit_Click
    ''' and to an empty cMappings by cmdClearApp_Click.
    ''' </summary>
    Public objMappings As cMappings
    ''' <summary>
    ''' The configured-list record being edited; LoadForm stops early when it is Nothing, and
    ''' cmdSave_Click writes the list identity, prefix, mappings and both data-type indices into it
    ''' before storing it in CommonConfiguredLists.
    ''' </summary>
    Public ConfigureListSetting As cConfiguredList
    ''' <summary>
    ''' When non-empty, LoadForm shows a prompt: "CustomFields" lists colCaseFields.strCommonFields,
    ''' and any other value is named as the single field to map.
    ''' </summary>
    Public FieldNameRequested As String

    ''' <summary>
    ''' Identity of the list the grid is bound to. LoadForm copies these from ConfigureListSetting,
    ''' SelectSiteList replaces them with the chosen list, and cmdClearApp_Click blanks them; every
    ''' SharePoint call in this form connects with them, and Save writes them back.
    ''' </summary>
    Public tCaseListSiteURL As String
    Public tCaseListName As String
    Public tCaseListGUID As String

#End Region

#Region "Reset Grids"

    ''' <summary>
    ''' Blanks the SharePoint column (3) of every row and leaves the caption, data type and hidden
    ''' name intact. Inside the loop On Error Resume Next replaces the L0 handler for the rest of
    ''' the sub, so a failure on one row is cleared and the loop moves on instead of reaching
    ''' subGlobalErrorHandler.
    ''' </summary>
    Private Sub ResetGrids()
1:
        On Error GoTo L0
2:
3:
        Dim strData As String
        Dim lngRow As Integer

        For lngRow = 0 To FPS.ActiveSheet.RowCount - 1
4:
            strData = ""
5:
            On Error Resume Next
6:
            FPS.ActiveSheet.SetText(lngRow, 3, strData)
7:
            Err.Clear()
8:
        Next lngRow
9:
        Exit Sub
L0:
10:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.ResetGrids", "")

    End Sub

#End Region

#Region "Load SharePoint List"

    ''' <summary>
    ''' Connects the shared objSharePoint to the given list, fetches its fields into objListFields
    ''' and, when at least one field comes back, hands the same reload flag to ApplyMappings. A
    ''' fetch that succeeds but returns no fields is treated as a missing list. The warning quotes
    ''' the URL box before the box is cleared, so those two steps must stay in this order. A failed
    ''' fetch or a Nothing result leaves the grid as it was.
    ''' </summary>
    Private Sub LoadSPList(ByVal strURL As String, ByVal strListName As String, ByVal strListGUID As String, Optional ByVal blnReload As Boolean = False)
10:
        On Error GoTo L0
20:
        Dim blnRes As Boolean
        blnRes = True
30:
        ConnectToSharePointListCommonCode(strURL, strListName, strListGUID)
40:
        objListFields = objSharePoint.GetListFields(blnRes)
50:
        ' blnRes starts True and is handed to GetListFields, so only that call can stop the grid
        ' from being rebuilt.
        If blnRes = True Then
60:
70:
80:
            'If the SharePoint List Fields are fetched successfully
            If Not objListFields Is Nothing Then
90:
                If objListFields.dicList.Count > 0 Then
100:
                    ApplyMappings(blnReload)
110:
                Else
120:
                    lblWarning.Text = "It seems the SharePoint list '" & txtSharePointListURL.Text & "' does not exist. Try to specify a new SharePoint list"
130:
                    txtSharePointListURL.Text = ""
140:
150:
                End If
160:
            End If
170:
        End If
180:
        Exit Sub
L0:
190:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.LoadSPList", "")

    End Sub

#End Region

#Region "Apply Mappings"

    ''' <summary>
    ''' Attaches combo editors for the loaded list. The AssignTo and SenderName rows get a User/Text
    ''' combo in the data-type cell, preselected from ConfigureListSetting. Every row whose
    ''' data-type text is non-empty then gets a column 3 combo filled by objListFields.ToListBox for
    ''' that type. With blnReload False it also locks columns 0–1, unlocks those two data-type cells
    ''' and writes the saved mappings in; with True it only rebuilds the editors and keeps what
    ''' column 3 already shows.
    ''' </summary>
    Private Sub ApplyMappings(Optional ByVal blnReload As Boolean = False)
10:
        On Error GoTo L0
20:
        ' Without a loaded field set no editors are attached and the grid stays plain text.
        If objListFields Is Nothing Then Exit Sub
30:
40:
50:
60:
70:
80:
        Dim strOutlookField As String
        Dim strField As String
        Dim lngRow As Long
        Dim MyTextComboType As FarPoint.Win.Spread.CellType.ComboBoxCellType
        Dim objTextCombo As FarPoint.Win.Spread.CellType.ComboBoxCellType

        ' Row indices of the AssignTo and SenderName rows; they stay -1 when the grid has no such
        ' row, and the unlock step below is then skipped for that row.
        Dim lngAssignToRowIndex As Integer
        Dim lngCallerNameRowIndex As Integer

        lngAssignToRowIndex = -1
90:
        lngCallerNameRowIndex = -1
100:
        If objListFields.dicList.Count > 0 Then
110:
            For lngRow = 0 To FPS.ActiveSheet.RowCount - 1
120:
                With FPS.ActiveSheet
130:
                    ' The hidden column 2 holds the internal Outlook name, and the special-row
                    ' test compares against it rather than against the visible caption.
                    strOutlookField = .GetText(lngRow, 2)
140:
                    If strOutlookField = "AssignTo" Or strOutlookField = "SenderName" Then
150:
                        objTextCombo = New FarPoint.Win.Spread.CellType.ComboBoxCellType()
160:
                        .Cells(lngRow, 1).CellType = objTextCombo
170:
                        Dim objChoiceListField As New Windows.Forms.ListBox
180:
                        LoadDataTypesForTechCallerField(objChoiceListField)
190:
                        objChoiceListField.BackColor = System.Drawing.Color.Beige
200:
                        objChoiceListField.BorderStyle = BorderStyle.Fixed3D
210:
                        objChoiceListField.ForeColor = System.Drawing.Color.Red
220:
                        objChoiceListField.ItemHeight = 30
230:
                        'Set Technician value
                        If strOutlookField = "AssignTo" Then
240:
                            lngAssignToRowIndex = lngRow
250:
                            ' Index 0 selects "User" and 1 selects "Text", following the order in
                            ' which LoadDataTypesForTechCallerField adds them;
                            ' GetIndexUserChoiceTextField produces the same indices when saving.
                            objChoiceListField.SelectedIndex = ConfigureListSetting.intSharePointDataTypeForTechnician
260:
                            'Set Caller
                        Else
270:
                            lngCallerNameRowIndex = lngRow
280:
                            objChoiceListField.SelectedIndex = ConfigureListSetting.intSharePointDataTypeForCaller
290:
                        End If
300:
                        objTextCombo.ListControl = objChoiceListField
310:
                    End If
320:
                    ' Read after the data-type editor has been attached, so for AssignTo and
                    ' SenderName the type shown in column 1 decides which SharePoint fields the
                    ' column 3 list offers.
                    strField = .GetText(lngRow, 1)
330:
                    If strField <> "" Then
340:
                        MyTextComboType = New FarPoint.Win.Spread.CellType.ComboBoxCellType()
350:
                        .Cells(lngRow, 3).CellType = MyTextComboType
360:
                        Dim objChoiceListField As New Windows.Forms.ListBox
370:
                        objListFields.ToListBox(objChoiceListField, strField)
380:
                        objChoiceListField.BackColor = System.Drawing.Color.Beige
390:
                        objChoiceListField.BorderStyle = BorderStyle.Fixed3D
400:
                        objChoiceListField.ForeColor = System.Drawing.Color.Red
410:
                        objChoiceListField.ItemHeight = 30
420:
                        objChoiceListField.Sorted = True
430:
                        MyTextComboType.ListControl = objChoiceListField
440:
                    End If
450:
                End With
            Next lngRow
460:
            If blnReload = False Then
470:
                ' Columns 0 and 1 of every row become read-only; LockCells takes both column
                ' bounds first and both row bounds second.
                LockCells(0, 1, 0, FPS.ActiveSheet.RowCount - 1, True)
480:
                If lngAssignToRowIndex <> -1 Then
490:
                    FPS.ActiveSheet.Cells(lngAssignToRowIndex, 1).Locked = False
500:
                End If
510:
                If lngCallerNameRowIndex <> -1 Then
520:
                    FPS.ActiveSheet.Cells(lngCallerNameRowIndex, 1).Locked = False
530:
                End If
540:
                ' Fills column 3 with the captions of the saved mappings. This step is skipped on
                ' reload, so a field just created or a choice already made in the grid is not
                ' overwritten.
                ApplySelectedMapping(ConfigureListSetting.Mappings)
550:
            End If
560:
        End If
570:
        Exit Sub
L0:
580:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.ApplyMappings", "")

    End Sub

#End Region

#Region "Load Data Types For Technician/Caller Fields"

    ''' <summary>
    ''' Item order is part of the contract: the stored data-type index treats position 0 as "User"
    ''' and position 1 as "Text".
    ''' </summary>
    Private Sub LoadDataTypesForTechCallerField(ByRef LB As ListBox)
10:
        On Error GoTo L0
20:
        LB.Items.Add("User")
30:
        LB.Items.Add("Text")
50:
        Exit Sub
L0:
60:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.LoadDataTypesForTechCallerField", "")

    End Sub

#End Region

#Region "Apply Selected Mapping"

    ''' <summary>
    ''' For each saved mapping, scans every row for a hidden Outlook name that matches ignoring
    ''' case, and writes the caption of the mapped SharePoint field into column 3. A mapping with an
    ''' empty SharePoint name, or one naming a field objListFields no longer holds, leaves its row
    ''' blank, so it shows as unmapped. Example: SenderName mapped to internal name "Caller" whose
    ''' caption is "Caller Name" puts "Caller Name" into the SenderName row.
    ''' </summary>
    Private Sub ApplySelectedMapping(ByVal objMappings As cMappings)
1:
        On Error GoTo L0
2:
3:
4:
5:
6:
7:
        Dim objMapping As cMapping

        Dim lngRow As Long
        Dim strOutlookField As String
        Dim strSharePointField As String
        Dim objListField As cSharePointField

        For Each objMapping In objMappings.dicList.Values
8:
            With FPS.ActiveSheet
                For lngRow = 0 To FPS.ActiveSheet.RowCount - 1
9:
                    strOutlookField = fncNZ(.GetText(lngRow, 2), VariantType.Char)
10:
                    If LCase$(strOutlookField) = LCase(objMapping.OutlookField) Then

                        ' Empty SharePoint names are filtered out before the dictionary lookup.
                        If CStr(fncNZ(objMapping.SharePointField, VariantType.Char)) <> "" Then
11:
                            If objListFields.dicList.ContainsKey(objMapping.SharePointField) Then
12:
                                objListField = objListFields.dicList(objMapping.SharePointField)
13:
                                strSharePointField = objListField.Caption
14:
                                .SetText(lngRow, 3, strSharePointField)
15:
                            End If
                        End If
16:
                    End If
17:
                Next lngRow
            End With
18:
        Next objMapping
19:
        Exit Sub
L0:
20:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.ApplySelectedMapping", "")

    End Sub

#End Region

#Region "SetupGrid"

    ''' <summary>
    ''' Applies the language strings to labels, buttons and menu items, and lays the grid out as
    ''' four columns: caption, data type, a hidden "FieldName" column with the internal Outlook
    ''' name, and the SharePoint field. LoadForm and ClearMappings both call it, and LoadForm calls
    ''' it twice, so it must stay safe to repeat. Every column allows auto-sort; the grid's lookups
    ''' find rows by scanning their text, not by fixed row positions.
    ''' </summary>
    Private Sub subSetupGrid()
10:
        On Error GoTo L0
20:
30:
        lblSelectList.Text = LANG_SHAREPOINT_LIST
40:
        cmdSharePointListURL.Text = LANG_SPECIFY_URL
50:
        cmdClearApp.Text = LANG_CLEAR
60:
        lblPrefixCode.Text = LANG_UNIQUE_PREFIX_CODE
70:
        lbl5orLess.Text = LANG_lbl5orLess
80:
        lblMapFields.Text = LANG_MAP_FIELDS_OUTLOOK_SHAREPOINT
90:
        lblRequiredFields.Text = LANG_REQUIRED_FIELDS
100:
        lblOptional.Text = LANG_OPTIONAL_FIELDS
110:
        lblCustomFields.Text = LANG_CUSTOM_FIELDS
120:
        cmdSave.Text = LANG_SAVE
130:
        cmdExit.Text = LANG_CANCEL
        cmdAutoCreateSPFields.Text = LANG_AUTO_CREATE_MAP_FIELDS
        MandatoryFieldsOnlyToolStripMenuItem.Text = LANG_FOR_MANDATORY_UNMAPPED_FIELDS_ONLY
        AllFieldsToolStripMenuItem.Text = LANG_FOR_ALL_UNMAPPED_FIELDS
        ForTheFollowingFieldsToolStripMenuItem.Text = LANG_FOR_THE_FOLLOWING_FIELDS
140:
        Dim strOutlookField As String = LANG_OUTLOOK_FIELD
150:
        Me.Text = LANG_FIELDS_MAPPING
160:
        With FPS.ActiveSheet
170:
            .ColumnCount = 4
180:
            .ColumnHeader.Cells(0, 0).Text = strOutlookField
190:
            .ColumnHeader.Cells(0, 1).Text = LANG_DATA_TYPE
200:
            .ColumnHeader.Cells(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
210:
            .ColumnHeader.Cells(0, 2).Text = "FieldName"
220:
            ' The hidden column stays in the sheet, so GetText(row, 2) still returns the internal
            ' name that the other methods match on.
            .Columns(2).Visible = False
230:
            .ColumnHeader.Cells(0, 3).Text = LANG_SHAREPOINT_FIELD
240:
        End With
250:
        Dim i As Integer
        For i = 0 To FPS.Sheets(0).ColumnCount - 1
260:
            FPS.Sheets(0).Columns(i).AllowAutoSort = True
270:
        Next i
280:
290:
        Exit Sub
L0:
300:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.subSetupGrid", "")

    End Sub

#End Region

#Region " Lock Cells "

    ''' <summary>
    ''' Sets the Locked flag on the rectangular block of cells from (Row, Col) to (row2, col2); the
    ''' parameters list both columns before both rows.
    ''' </summary>
    Sub LockCells(ByVal Col As Long, _
                  ByVal col2 As Long, _
                  ByVal Row As Long, _
                  ByVal row2 As Long, _
                  ByVal celllock As Boolean)
10:
        On Error GoTo L0
20:
        Me.FPS.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
30:
        Exit Sub
L0:
40:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.LockCells", "")

    End Sub

    ''' <summary>
    ''' Cancel hides the form instead of closing it and drops the built mappings, so objMappings is
    ''' Nothing after a cancel.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        objMappings = Nothing
        Me.Hide()
    End Sub

#End Region

#Region "Save Button will save the Field Mapping"

    ''' <summary>
    ''' Validates and persists the mapping in a fixed order. It first requires a prefix and builds
    ''' mappings from each row that has a SharePoint caption. It then rejects any SharePoint field
    ''' shared by two Outlook fields and any unmapped mandatory field. Only after that does it
    ''' create the tracking fields, fill ConfigureListSetting, check the prefix against the other
    ''' lists, and store the record, writing it to SharePoint settings and the registry. A failed
    ''' check writes lblWarning and returns with the form still open.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
10:
        On Error GoTo L2
20:
30:
        Dim lngRow As Long
        Dim Val As String = ""
40:
        Dim strOutlookField As String = ""
50:
        ' Defaults used when no AssignTo or SenderName row has a SharePoint field: technician
        ' index 0 ("User") and caller index 1 ("Text").
        Dim intSelectedDataTypeForAssignTo As Integer = 0
60:
        Dim intSelectedDataTypeForSenderName As Integer = 1
70:
        Dim strField As String = ""
        Dim strWarning As String
        Dim objMap As cMapping
        Dim strSharePointField As String
        Dim strMsg As String
80:
        If Trim(txtPrefix.Text) = "" Then
90:
            lblWarning.Text = LANG_PREFIX_CODE_MANDATORY
100:
            Exit Sub
110:
        End If
120:
130:
140:
        objMappings = New cMappings
150:
        With FPS.ActiveSheet
            For lngRow = 0 To .RowCount - 1
160:
                ' Rows with no SharePoint field chosen add nothing here, so UnMappedFields later
                ' reports them if they are mandatory.
                Val = .GetText(lngRow, 3)
170:
                If Trim(Val) <> "" Then
180:
                    strOutlookField = .GetText(lngRow, 2)
190:
                    strField = .GetText(lngRow, 1)
200:
                    'If it is the Technician or Caller field then we have to find out the selected choice from 'Data Type' column
                    If strOutlookField = "AssignTo" Then
210:
                        intSelectedDataTypeForAssignTo = GetIndexUserChoiceTextField(strField)
220:
                    Else
                        If strOutlookField = "SenderName" Then
230:
                            intSelectedDataTypeForSenderName = GetIndexUserChoiceTextField(strField)
240:
                        End If
                    End If
250:
                    objMap = New cMapping
260:
                    With objMap
270:
                        .OutlookField = Trim(strOutlookField)
280:
                        ' The caption shown in the grid is turned back into the list's field name,
                        ' and the mapping stores that name, not the caption.
                        strSharePointField = objListFields.GetSharePointFieldName(Trim(Val))
290:
                        .SharePointField = strSharePointField
300:
                    End With
                    ' Keyed by the trimmed Outlook name; when two rows carry the same name, the
                    ' first row's mapping is kept.
                    If objMappings.dicList.ContainsKey(objMap.OutlookField) = False Then
310:
                        objMappings.dicList.Add(objMap.OutlookField, objMap)
320:
                    End If
330:
                End If
340:
            Next lngRow
350:
            'Verify whether any of the fields was mapped with the multiple outlook fields
            strWarning = DuplicateFields(objMappings)
360:
            If strWarning <> "" Then
370:
                lblWarning.Text = strWarning
380:
            Else
390:
                'Find out if any unmapped field is available
                strMsg = UnMappedFields(objMappings)
400:
                If strMsg <> "" Then
410:
                    ' UnMappedFields joins captions with ", ", so a comma means two or more fields
                    ' are missing. Example: Subject and DueDate missing gives both captions joined
                    ' by ", " under the plural heading, while only Subject missing puts its
                    ' caption in place of [FIELD] in the singular message.
                    If InStr(strMsg, ",") > 0 Then
420:
                        strMsg = LANG_FIELDS_MANDATORY_MAPPING & vbNewLine & strMsg
430:
                    Else
440:
                        strMsg = Replace(LANG_FIELD_MANDATORY_MAPPING, "[FIELD]", strMsg)
450:
                    End If
460:
                    lblWarning.Text = strMsg
470:
                Else
480:
                    'Add the tracking fields into the cMappings
                    If AddHiddenBooleanFields() = True Then
490:
                        ' The four tracking mappings are added only when their Boolean fields
                        ' already exist or were just created, and each maps a name to the
                        ' identically named SharePoint field. If creation fails, the save
                        ' continues without them.
                        objMap = New cMapping
500:
                        With objMap
510:
                            .OutlookField = "TITDueDateTracking"
520:
                            .SharePointField = "TITDueDateTracking"
530:
                        End With

                        If objMappings.dicList.ContainsKey(objMap.OutlookField) = False Then
540:
                            objMappings.dicList.Add(objMap.OutlookField, objMap)
550:
                        End If
560:
                        objMap = New cMapping
570:
                        With objMap
580:
                            .OutlookField = "TITResponseDateTracking"
590:
                            .SharePointField = "TITResponseDateTracking"
600:
                        End With

                        If objMappings.dicList.ContainsKey(objMap.OutlookField) = False Then
610:
                            objMappings.dicList.Add(objMap.OutlookField, objMap)
620:
                        End If
630:
                        objMap = New cMapping
640:
                        With objMap
650:
                            .OutlookField = "TITSLADueTracking"
660:
                            .SharePointField = "TITSLADueTracking"
670:
                        End With

                        If objMappings.dicList.ContainsKey(objMap.OutlookField) = False Then
680:
                            objMappings.dicList.Add(objMap.OutlookField, objMap)
690:
                        End If
700:
                        objMap = New cMapping
710:
                        With objMap
720:
                            .OutlookField = "TITSLAResponseTracking"
730:
                            .SharePointField = "TITSLAResponseTracking"
740:
                        End With

                        If objMappings.dicList.ContainsKey(objMap.OutlookField) = False Then
750:
                            objMappings.dicList.Add(objMap.OutlookField, objMap)
760:
                        End If
770:
                    End If
780:
                    ' ConfigureListSetting is filled before the prefix check below, so after a
                    ' rejected prefix it already holds the values from this attempt.
                    With ConfigureListSetting
790:
                        .strFolderPath = ""
800:
                        .ListSiteURL = tCaseListSiteURL
810:
                        .ListName = tCaseListName
820:
                        .ListGUID = tCaseListGUID
830:
                        .PrefixCode = Trim(txtPrefix.Text)
840:
                        .Mappings = objMappings
850:
                        .intSharePointDataTypeForTechnician = intSelectedDataTypeForAssignTo
860:
                        .intSharePointDataTypeForCaller = intSelectedDataTypeForSenderName
                    End With

                    ' GetKeyName of site and list name is the key under which
                    ' CommonConfiguredLists holds this record, and it is passed along with the
                    ' prefix to IsUniquePrefixCode.
                    SelectedKey = GetKeyName(tCaseListSiteURL, tCaseListName)
870:
                    If CommonConfiguredLists.IsUniquePrefixCode(ConfigureListSetting.PrefixCode, SelectedKey) = False Then
880:
                        lblWarning.Text = Replace(LANG_PREFIX_CODE_ALREADY_DEFINED, "[PREFIX_CODE]", Trim(txtPrefix.Text))
890:
                        Exit Sub
900:
                    End If
910:
                    ' Adds the record for a newly chosen list, or replaces the record already
                    ' stored under the same key.
                    If CommonConfiguredLists.DicList.ContainsKey(SelectedKey) = False Then
920:
                        CommonConfiguredLists.DicList.Add(SelectedKey, ConfigureListSetting)
930:
                    Else
940:
                        CommonConfiguredLists.DicList.Item(SelectedKey) = ConfigureListSetting
950:
                    End If
960:
                    lblWarning.Text = LANG_PLEASE_WAIT
970:
                    lblWarning.Visible = True
980:
                    objSelectedConfigureList = ConfigureListSetting
990:
                    ' The saves run in this order: configured lists to SharePoint settings, schema
                    ' updates on the ticket list, team settings to the registry, then the message
                    ' to subSendMessage.
                    SaveConfiguredListsToSharePointSettings(CommonConfiguredLists)
1000:
                    AddUpdateChoiceItems()
1010:
                    objTeamSettings.SaveTeamSettingsToRegistry()
1020:
                    subSendMessage(CStr(555))
1030:
1040:
                    ' Errors from Close are cleared here, so a failure while closing does not
                    ' reach the error handler after everything has been saved.
                    On Error Resume Next
1050:
                    Me.Close()
1060:
                    Err.Clear()
1070:
                End If
1080:
            End If
        End With
1090:
        Exit Sub
L2:
1100:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.cmdSave.Click", "")

    End Sub

#End Region

#Region "Add Hidden Boolean Fields"

    ''' <summary>
    ''' Makes sure the ticket list has the four Boolean tracking fields that Save maps. Only names
    ''' missing from objListFields are queued, and they are sent in one AddNewFields call on the
    ''' shared objSharePoint. When none are missing, the result is True without contacting
    ''' SharePoint. A runtime error goes to the handler, and the function then returns its default,
    ''' False.
    ''' </summary>
    Private Function AddHiddenBooleanFields() As Boolean
10:
        On Error GoTo L0
20:
        Dim strCustomFieldname As String = ""
30:
        Dim colNewFields As New Collection
40:
50:
        strCustomFieldname = "TITDueDateTracking"
60:
        If objListFields.dicList.ContainsKey(strCustomFieldname) = False Then
70:
            colNewFields.Add(NewFieldSP(False, strCustomFieldname, Microsoft.SharePoint.Client.FieldType.Boolean, True, SPNoteFieldType.RichTextOnly))
80:
        End If
90:
        strCustomFieldname = "TITResponseDateTracking"
100:
        If objListFields.dicList.ContainsKey(strCustomFieldname) = False Then
110:
            colNewFields.Add(NewFieldSP(False, strCustomFieldname, Microsoft.SharePoint.Client.FieldType.Boolean, True, SPNoteFieldType.RichTextOnly))
120:
        End If
130:
        strCustomFieldname = "TITSLADueTracking"
140:
        If objListFields.dicList.ContainsKey(strCustomFieldname) = False Then
150:
            colNewFields.Add(NewFieldSP(False, strCustomFieldname, Microsoft.SharePoint.Client.FieldType.Boolean, True, SPNoteFieldType.RichTextOnly))
160:
        End If
170:
        strCustomFieldname = "TITSLAResponseTracking"
180:
        If objListFields.dicList.ContainsKey(strCustomFieldname) = False Then
190:
            colNewFields.Add(NewFieldSP(False, strCustomFieldname, Microsoft.SharePoint.Client.FieldType.Boolean, True, SPNoteFieldType.RichTextOnly))
200:
        End If
210:
        Dim blnRes As Boolean

        ' An empty queue counts as success, so an already prepared list still gets its tracking
        ' mappings.
        If colNewFields.Count > 0 Then
220:
            blnRes = objSharePoint.AddNewFields(colNewFields)
230:
        Else
240:
            blnRes = True
250:
        End If

        colNewFields = Nothing
        AddHiddenBooleanFields = blnRes
        Exit Function
L0:
270:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.AddHiddenBooleanFields", "")

    End Function

#End Region

#Region "Get Index User/ChoiceText Field"

    ''' <summary>
    ''' Converts the data-type text to the stored index: exactly "User" gives 0, and anything else,
    ''' including "Text", another casing or an empty string, gives 1.
    ''' </summary>
    Private Function GetIndexUserChoiceTextField(ByVal DataType As String) As Integer

        Dim intReturn As Integer = 0

        Select Case DataType
            'User
            Case "User"
                intReturn = 0
            'Choice Text
            Case Else
                intReturn = 1
        End Select

        GetIndexUserChoiceTextField = intReturn

    End Function

#End Region

#Region "Un mapped Outlook Fields"

    ''' <summary>
    ''' Returns a comma-separated list of captions for the mandatory Outlook fields that have no key
    ''' in objMappings, or an empty string when all are mapped. The set is the same one
    ''' IsMandatoryFields colours, and the order of the checks fixes the order of captions in the
    ''' warning.
    ''' </summary>
    Function UnMappedFields(ByVal objMappings As cMappings) As String
10:
        On Error GoTo L0
20:
30:
        'Finalize all the fields available in the Outlook field list
        Dim strOutlook As String
        strOutlook = ""
40:
        If objMappings.dicList.ContainsKey("Subject") = False Then
50:
            strOutlook = colCaseFields.GetOutlookFieldCaption("Subject")
60:
        End If
70:
        If objMappings.dicList.ContainsKey("ProblemCategory") = False Then
80:
            If strOutlook <> "" Then
90:
                strOutlook = strOutlook & ", " & colCaseFields.GetOutlookFieldCaption("Problem Category")
100:
            Else
110:
                strOutlook = colCaseFields.GetOutlookFieldCaption("Problem Category")
120:
            End If
130:
        End If
140:
        If objMappings.dicList.ContainsKey("ProblemType") = False Then
150:
            If strOutlook <> "" Then
160:
                strOutlook = strOutlook & ", " & colCaseFields.GetOutlookFieldCaption("ProblemType")
170:
            Else
180:
                strOutlook = colCaseFields.GetOutlookFieldCaption("ProblemType")
190:
            End If
200:
        End If
210:
        If objMappings.dicList.ContainsKey("ProblemStatus") = False Then
220:
            If strOutlook <> "" Then
230:
                strOutlook = strOutlook & ", " & colCaseFields.GetOutlookFieldCaption("ProblemStatus")
240:
            Else
250:
                strOutlook = colCaseFields.GetOutlookFieldCaption("ProblemStatus")
260:
            End If
270:
        End If
280:
        If objMappings.dicList.ContainsKey("DueDate") = False Then
290:
            If strOutlook <> "" Then
300:
                strOutlook = strOutlook & ", " & colCaseFields.GetOutlookFieldCaption("DueDate")
310:
            Else
320:
                strOutlook = colCaseFields.GetOutlookFieldCaption("DueDate")
330:
            End If
340:
        End If
350:
        If objMappings.dicList.ContainsKey("SenderName") = False Then
360:
            If strOutlook <> "" Then
370:
                strOutlook = strOutlook & ", " & colCaseFields.GetOutlookFieldCaption("SenderName")
380:
            Else
390:
                strOutlook = colCaseFields.GetOutlookFieldCaption("SenderName")
400:
            End If
410:
        End If
420:
        If objMappings.dicList.ContainsKey("SenderEmailAddress") = False Then
430:
            If strOutlook <> "" Then
440:
                strOutlook = strOutlook & ", " & colCaseFields.GetOutlookFieldCaption("SenderEmailAddress")
450:
            Else
460:
                strOutlook = colCaseFields.GetOutlookFieldCaption("SenderEmailAddress")
470:
            End If
480:
        End If
490:
        If objMappings.dicList.ContainsKey("AssignTo") = False Then
500:
            If strOutlook <> "" Then
510:
                strOutlook = strOutlook & ", " & colCaseFields.GetOutlookFieldCaption("AssignTo")
520:
            Else
530:
                strOutlook = colCaseFields.GetOutlookFieldCaption("AssignTo")
540:
            End If
550:
        End If
560:
        ' HTMLBody is required only while the team setting intHMTLBodyOptional reads 0;
        ' IsMandatoryFields applies the same switch.
        If objTeamSettings.objGeneralSettings.GetValue("intHMTLBodyOptional", vbInteger) = 0 Then
570:
            If objMappings.dicList.ContainsKey("HTMLBody") = False Then
580:
                If strOutlook <> "" Then
590:
                    strOutlook = strOutlook & ", " & colCaseFields.GetOutlookFieldCaption("HTMLBody")
600:
                Else
610:
                    strOutlook = colCaseFields.GetOutlookFieldCaption("HTMLBody")
620:
                End If
630:
            End If
640:
        End If
650:
        If objMappings.dicList.ContainsKey("Resolved") = False Then
660:
            If strOutlook <> "" Then
670:
                strOutlook = strOutlook & ", " & colCaseFields.GetOutlookFieldCaption("Resolved")
680:
            Else
690:
                strOutlook = colCaseFields.GetOutlookFieldCaption("Resolved")
700:
            End If
710:
        End If
720:
        If objMappings.dicList.ContainsKey("ResolvedDate") = False Then
730:
            If strOutlook <> "" Then
740:
                strOutlook = strOutlook & ", " & colCaseFields.GetOutlookFieldCaption("ResolvedDate")
750:
            Else
760:
                strOutlook = colCaseFields.GetOutlookFieldCaption("ResolvedDate")
770:
            End If
780:
        End If
790:
        UnMappedFields = strOutlook
        Exit Function
L0:
810:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.UnMappedFields", "")

    End Function

#End Region

#Region "AddUpdate Update Choice Item"

    ''' <summary>
    ''' After a save, pushes schema updates for mapped fields whose row data type is Choice, Note or
    ''' User. Each grid caption is resolved to an internal name of that type, and captions that do
    ''' not resolve are skipped. Updates are collected by internal name, with the first row winning,
    ''' and sent in a single batch only when at least one exists.
    ''' </summary>
    Private Sub AddUpdateChoiceItems()
10:
20:
30:
40:
50:
60:
        Dim strOutlookFieldDataType As String
        Dim strOutlookFieldName As String
        Dim strSharePointFieldName As String
        Dim strField As String
        Dim lngRow As Long

        Dim lstChoiceList As List(Of String) = Nothing
70:
        Dim dicFieldsToUpdate As New Dictionary(Of String, SPFieldUpdate)
80:
90:
        On Error GoTo L0
100:
        For lngRow = 0 To FPS.ActiveSheet.RowCount - 1
110:
            strField = FPS.ActiveSheet.GetText(lngRow, 3)
120:
            strOutlookFieldDataType = FPS.ActiveSheet.GetText(lngRow, 1)
130:
            If Trim(strField) <> "" Then
140:
                strOutlookFieldName = FPS.ActiveSheet.GetText(lngRow, 2)
150:
                ' A Choice update is built only when GetChoiceList returns a list for the Outlook
                ' field; otherwise that field's schema is left alone.
                If strOutlookFieldDataType = "Choice" Then
160:
                    strSharePointFieldName = (objListFields.GetSharePointFieldName(Trim(strField), Microsoft.SharePoint.Client.FieldType.Choice))
170:
                    If strSharePointFieldName <> "" Then
180:
                        lstChoiceList = GetChoiceList(strOutlookFieldName)
190:
                        If Not lstChoiceList Is Nothing Then
200:
                            Dim spFieldUpdate As New SPFieldUpdate
210:
                            With spFieldUpdate
220:
                                .InternalName = strSharePointFieldName
230:
                                .DisplayName = Trim(strField)
240:
                                .DataType = Microsoft.SharePoint.Client.FieldType.Choice
250:
                                .ChoiceList = lstChoiceList
260:
                                .MultipleValues = False
270:
                                ' Fill-in values follow the team settings: category and type share
                                ' one switch, status has its own, and every other choice field
                                ' gets False.
                                If strOutlookFieldName = "ProblemCategory" Or strOutlookFieldName = "ProblemType" Then
280:
                                    .FillInChoice = objTeamSettings.intAllowOwnProblemCategoryTypeValue <> 0
290:
                                ElseIf strOutlookFieldName = "ProblemStatus" Then
300:
                                    .FillInChoice = objTeamSettings.intAllowOwnProblemStatusValue <> 0
310:
                                Else
320:
                                    .FillInChoice = False
330:
                                End If
340:
                                .blnMultiSelect = False
350:
                            End With

                            If dicFieldsToUpdate.ContainsKey(strSharePointFieldName) = False Then
360:
                                dicFieldsToUpdate.Add(strSharePointFieldName, spFieldUpdate)
370:
                            End If
380:
                        End If
390:
                    End If
410:
                ElseIf strOutlookFieldDataType = "Note" Then
420:
                    strSharePointFieldName = Trim(fncNZ(objListFields.GetSharePointFieldName(Trim(strField), Microsoft.SharePoint.Client.FieldType.Note), VariantType.Char))
430:
                    If strSharePointFieldName <> "" Then
440:
                        Dim spFieldUpdate As New SPFieldUpdate
450:
                        With spFieldUpdate
460:
                            .InternalName = strSharePointFieldName
470:
                            .DisplayName = Trim(strField)
480:
                            .DataType = Microsoft.SharePoint.Client.FieldType.Note
490:
                            .ChoiceList = Nothing
500:
                            .MultipleValues = True
520:
                            ' Only the HTMLBody mapping becomes a rich, full-HTML note; every
                            ' other note field is set to plain text.
                            If strOutlookFieldName = "HTMLBody" Then
                                .RichText = True
530:
                                .FullHTML = True
540:
                            Else
                                .RichText = False
550:
                                .FullHTML = False
560:
                            End If
                        End With

                        If dicFieldsToUpdate.ContainsKey(strSharePointFieldName) = False Then
570:
                            dicFieldsToUpdate.Add(strSharePointFieldName, spFieldUpdate)
580:
                        End If
590:
                    End If
600:
                ElseIf strOutlookFieldDataType = "User" Then
610:
                    strSharePointFieldName = Trim(fncNZ(objListFields.GetSharePointFieldName(Trim(strField), Microsoft.SharePoint.Client.FieldType.User), VariantType.Char))
620:
                    If strSharePointFieldName <> "" Then
650:
                        Dim spFieldUpdate As New SPFieldUpdate
660:
                        With spFieldUpdate
670:
                            .InternalName = strSharePointFieldName
680:
                            .DisplayName = Trim(strField)
690:
                            .DataType = Microsoft.SharePoint.Client.FieldType.User
700:
                            .ChoiceList = Nothing
710:
                            .MultipleValues = True
720:
                        End With

                        If dicFieldsToUpdate.ContainsKey(strSharePointFieldName) = False Then
730:
                            dicFieldsToUpdate.Add(strSharePointFieldName, spFieldUpdate)
740:
                        End If
760:
                    End If
770:
                End If
780:
            End If
790:
        Next lngRow
800:
        'This is for sending both list and field
        If dicFieldsToUpdate.Count > 0 Then
810:
            ' One batch call carries every collected field, keyed by internal name.
            UpdateSharePointCaseFieldSchemaSPBatch(dicFieldsToUpdate)
820:
        End If
830:
        dicFieldsToUpdate.Clear()
840:
        dicFieldsToUpdate = Nothing
850:
        Exit Sub
L0:
860:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.AddUpdateChoiceItems", "")
    End Sub

#End Region

#Region "Update SharePoint Field"

    ''' <summary>
    ''' Replaces the shared objSharePoint with a new connection aimed at the current ticket list, so
    ''' later calls that use objSharePoint go to this list. It then sends all queued updates in one
    ''' batch and returns that call's result, or the default False after a runtime error.
    ''' </summary>
    Function UpdateSharePointCaseFieldSchemaSPBatch(ByVal dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate)) As Boolean
10:
        On Error GoTo L0
20:
        Dim blnRes As Boolean
        blnRes = True
40:
        ' Built fresh from the tCase values rather than through ConnectToSharePointListCommonCode.
        objSharePoint = New cSharePointConnection
50:
        With objSharePoint
60:
            .ServerPath = tCaseListSiteURL
70:
            .ListName = tCaseListName
80:
            .ListGUID = tCaseListGUID
90:
        End With
120:
        blnRes = objSharePoint.UpdateFieldSchemaOfListBatch(dicFieldsToUpdate)
140:
        UpdateSharePointCaseFieldSchemaSPBatch = blnRes
        Exit Function
L0:
160:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.UpdateSharePointCaseFieldSchemaSPBatch(dicFieldsToUpdate)", "")
    End Function

#End Region

#Region "Find if any field is mapped more than once"

    ''' <summary>
    ''' Compares every mapping with every other one (n² pairs). It returns a message naming the
    ''' first two Outlook fields found sharing one SharePoint field, or an empty string. The
    ''' OutlookField test skips comparing a mapping with itself; because keys are Outlook names, two
    ''' entries never share one. Example: Subject and HTMLBody both mapped to "Body" yields a
    ''' message quoting their two captions.
    ''' </summary>
    Private Function DuplicateFields(ByVal objMappings As cMappings) As String
10:
        On Error GoTo L1
20:
        Dim strMsg As String
        strMsg = ""
30:
40:
50:
60:
        Dim objMap1, objMap2 As cMapping

        For Each objMap1 In objMappings.dicList.Values
70:
            For Each objMap2 In objMappings.dicList.Values
80:
                If objMap1.SharePointField = objMap2.SharePointField And objMap2.OutlookField <> objMap1.OutlookField Then
90:
                    strMsg = "'" & colCaseFields.GetOutlookFieldCaption(objMap1.OutlookField) & "' and '" & _
                        colCaseFields.GetOutlookFieldCaption(objMap2.OutlookField) & "' cannot be mapped to the same SharePoint field."
100:
                    GoTo exitThis

                End If
110:
            Next objMap2
120:
        Next objMap1

exitThis:
130:
        DuplicateFields = strMsg
140:
        Exit Function
L1:
150:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.DuplicateFields", "")

    End Function

#End Region

#Region "Add New Field to SharePoint List from the UI"

    ''' <summary>
    ''' Reconnects objSharePoint to the current ticket list, creates one field of the given type,
    ''' and passes NoteType on to NewFieldSP. Returns the AddNewFields result, or the default False
    ''' after a runtime error.
    ''' </summary>
    Private Function AddNewFieldToSharePointList(ByVal strFieldName As String, _
                                                 ByVal DataType As Microsoft.SharePoint.Client.FieldType,
                                                 Optional NoteType As SPNoteFieldType = SPNoteFieldType.RichTextOnly) As Boolean
10:
        On Error GoTo L0
20:
        Dim blnRes As Boolean
        blnRes = False
30:
        Dim colNewFields As New Collection
40:
        ConnectToSharePointListCommonCode(tCaseListSiteURL, tCaseListName, tCaseListGUID)
50:
        colNewFields.Add(NewFieldSP(False, strFieldName, DataType, False, NoteType))
60:
        blnRes = objSharePoint.AddNewFields(colNewFields)
70:
        AddNewFieldToSharePointList = blnRes
        Exit Function
L0:
90:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.AddNewFieldToSharePointList", "")

    End Function

#End Region

#Region "Select The SharePoint List through UI"

    ''' <summary>
    ''' Opens the list chooser and rebinds the form when the user picks a list that differs from the
    ''' current one and that no other configuration uses. Rebinding sets the identity fields,
    ''' discards the saved mappings, blanks the grid and loads the new list's fields. It returns
    ''' True only in that case. Picking the same list, cancelling, or an empty site or list name
    ''' returns False and leaves the form as it was.
    ''' </summary>
    Function SelectSiteList(Optional ByVal blnNewMapping As Boolean = False) As Boolean
10:
        On Error GoTo L1
20:
30:
40:
50:
60:
        Dim strSiteName As String
        Dim strListName As String
        Dim strListGUID As String
        Dim strNewURL As String = ""
70:
        Dim strOldURL As String = ""
80:
        If Trim(txtSharePointListURL.Text) <> "" Then
90:
            strOldURL = Trim(txtSharePointListURL.Text)
100:
        End If
110:
        ' Dropping TopMost keeps this form from covering the modal chooser.
        Me.TopMost = False
120:
        fChooseList = New fChooseSharePointList
130:
        ' With an empty URL box the chooser is told not to load saved list settings.
        If Trim(txtSharePointListURL.Text) = "" Then
            fChooseList.blnLoadSavedListSettings = False
        End If
140:
        If fChooseList.ShowDialog = Windows.Forms.DialogResult.OK Then

            With fChooseList
150:
                strSiteName = .SelectedSiteURL
160:
                strListName = .SelectedListName
170:
                strListGUID = .SelectedListGUID
            End With
180:
            If strSiteName <> "" And strListName <> "" Then
190:
                strNewURL = fncClearEndSlash(strSiteName) & "/Lists/" & strListName
200:
                ' Comparison of the new and old URLs ignores case. Each is built as site without
                ' its trailing slash, plus "/Lists/", plus the list name.
                If LCase(strOldURL) <> LCase(strNewURL) Then
210:
                    Dim strKey As String = GetKeyName(strSiteName, strListName)
220:
                    ' A list already stored in CommonConfiguredLists under the same site/list key
                    ' is refused, so each list has at most one configuration.
                    If CommonConfiguredLists.DicList.ContainsKey(strKey) Then
230:
                        Dim strMsg As String = ""
240:
                        strMsg = "The list '" & strListName & "' under the site '" & strSiteName & "' has already been chosen as one of the destination Ticket list." & vbCrLf & "Please choose another SharePoint list!"
250:
                        MsgBox(strMsg, MsgBoxStyle.Information, "Team Issue Tracker Helper")
260:
                        lblWarning.Text = strMsg
270:
                        SelectSiteList = False
280:
                    Else
290:
                        SelectSiteList = True
300:
                        tCaseListSiteURL = strSiteName
310:
                        tCaseListName = strListName
320:
                        tCaseListGUID = strListGUID
330:
                        txtSharePointListURL.Text = strNewURL
340:
                        lblWarning.Text = LANG_MAP_FIELDS_OUTLOOK_SHAREPOINT
350:
                        showProgressDialog()
360:
                        ' Mappings are replaced before ResetGrids and LoadSPList run, so
                        ' ApplyMappings restores nothing and the new list starts unmapped.
                        ConfigureListSetting.Mappings = New cMappings
370:
                        ResetGrids()
380:
                        LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, False)
390:
                        EndProgressDialog()
400:
                        EnableControls(True)
410:
                    End If
420:
                End If
430:
            Else
440:
                SelectSiteList = False
450:
            End If
460:
            fChooseList.Close()
470:
        End If
480:
        On Error Resume Next
490:
        fChooseList = Nothing
500:
        Err.Clear()
510:
        ' When called while this form is hidden, a successful pick shows it modally, and the call
        ' waits until the form closes.
        If Me.Visible = False And SelectSiteList = True Then
520:
            Me.ShowDialog()
530:
        End If
540:
        Exit Function
550:
L1:
560:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.SelectSiteList", "")
    End Function

    Private Sub cmdSharePointListURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSharePointListURL.Click
        SelectSiteList(False)
    End Sub

#End Region

#Region "Clear Current Application"

    ''' <summary>
    ''' After confirmation, unbinds the form from its list: the URL and identity are blanked,
    ''' objMappings is emptied, ClearMappings rebuilds the grid and Save is disabled.
    ''' ConfigureListSetting and CommonConfiguredLists are not touched here, so nothing stored
    ''' changes until a later save.
    ''' </summary>
    Private Sub cmdClearApp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearApp.Click
10:
        On Error GoTo L0
20:
        Dim intRes As MsgBoxResult

        If txtSharePointListURL.Text <> "" Then
30:
            intRes = MsgBox(LANG_RESET_MAPPING_CONFIRMATION, vbQuestion + vbYesNo, "Team Issue Tracker Helper")
40:
            If intRes = vbYes Then
50:
                txtSharePointListURL.Text = ""
60:
                tCaseListSiteURL = ""
70:
                tCaseListName = ""
80:
                tCaseListGUID = ""
90:
                objMappings = New cMappings
100:
                lblWarning.Text = ""

                ClearMappings()
110:
                cmdSave.Enabled = False
140:
            End If
150:
        End If
160:
        Exit Sub
L0:
170:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.cmdSharePointListURL_Click", "")

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch (layout, blank SharePoint column, full Outlook field list)
    ''' and disables the editing controls.
    ''' </summary>
    Sub ClearMappings()
10:
        On Error GoTo L1
20:
        subSetupGrid()

        ResetGrids()
30:
        txtSharePointListURL.Text = ""
40:
        ListAllFields(colCaseFields)

        EnableControls(False)
50:
        EndProgressDialog()

L0:
60:
        Exit Sub
L1:
70:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.ClearMappings", "")
80:
        ' Resuming at L0 means an error is reported once and the sub then exits normally.
        Resume L0
    End Sub

    ''' <summary>
    ''' Enables or disables every control used to edit a mapping, including Save; errors are ignored
    ''' so that one failing control does not stop the rest.
    ''' </summary>
    Private Sub EnableControls(ByVal blnEnabled As Boolean)
        On Error Resume Next
        lblPrefixCode.Enabled = blnEnabled
        txtPrefix.Enabled = blnEnabled
        lbl5orLess.Enabled = blnEnabled
        lblMapFields.Enabled = blnEnabled
        cmdAutoCreateSPFields.Enabled = blnEnabled
        FPS.Enabled = blnEnabled
        cmdSave.Enabled = blnEnabled
        Err.Clear()
    End Sub

#End Region


    ''' <summary>
    ''' Column widths and window size are saved every time the form closes, including after a save.
    ''' </summary>
    Private Sub fCommonMappings_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
    End Sub

    Private Sub fCommonMappings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False
    End Sub

#Region "Load"

    ''' <summary>
    ''' Entry point for showing the form. It copies the list identity and prepares the Outlook
    ''' fields with the saved or default caller and technician types. It then lists them, fills the
    ''' URL and prefix boxes, and loads the SharePoint list when a URL exists, otherwise disabling
    ''' editing. Finally it restores column widths and window state and shows any requested-field
    ''' prompt.
    ''' </summary>
    Sub LoadForm(ByVal blnNew As Boolean)
10:
        On Error GoTo L0
20:
        objUISettings = New cUISettings
30:
        objUISettings.ReadMappingUIValues()
40:
        subSetupGrid()
50:
60:
        ' Without a record the method stops right after laying out the grid, so
        ' ConfigureListSetting must be assigned first.
        If ConfigureListSetting Is Nothing Then Exit Sub
70:
        Dim strSiteURL As String

        With ConfigureListSetting
80:
            tCaseListSiteURL = .ListSiteURL
90:
            tCaseListName = .ListName
100:
            tCaseListGUID = .ListGUID
110:
            strSiteURL = Trim(.ListSiteURL)
120:
            ' An empty site leaves the display URL empty, and that later leads to editing being
            ' disabled instead of a list load.
            If strSiteURL <> "" Then
130:
                strSiteURL = fncClearEndSlash(strSiteURL) & "/Lists/" & Trim(.ListName)
140:
            End If
150:
160:
            subSetupGrid()
170:
        End With
180:
        On Error GoTo L0
190:
200:
        Dim lngSharePointDataType As Long
        Dim lngSharePointDataTypeTechnician As Long
210:
        ' A saved index other than 0 ("Text") is passed as 1, and index 0 ("User") as 3000000;
        ' GetCallersDataTypeInGrid and GetTechniciansDataTypeInGrid return the same two values. A
        ' new configuration starts with caller 1 and technician 3000000, which matches Save's
        ' defaults of indices 1 and 0.
        If blnNew = False Then
220:
            If ConfigureListSetting.intSharePointDataTypeForCaller <> 0 Then
230:
                lngSharePointDataType = 1
240:
            Else
250:
                lngSharePointDataType = 3000000
260:
            End If
270:
            If ConfigureListSetting.intSharePointDataTypeForTechnician <> 0 Then
280:
                lngSharePointDataTypeTechnician = 1
290:
            Else
300:
                lngSharePointDataTypeTechnician = 3000000
310:
            End If
320:
        Else
330:
            lngSharePointDataType = 1
340:
            lngSharePointDataTypeTechnician = 3000000
350:
        End If
360:
        LoadSupportFields(lngSharePointDataType, lngSharePointDataTypeTechnician)
370:
        ListAllFields(colCaseFields)
380:
        txtSharePointListURL.Text = strSiteURL
390:
        txtPrefix.Text = ConfigureListSetting.PrefixCode
400:
        If Trim(txtSharePointListURL.Text) <> "" Then
410:
            LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, False)
420:
        Else
430:
            EnableControls(False)
440:
        End If
450:
        EndProgressDialog()
460:
        GridResize()
470:
        If FieldNameRequested <> "" Then
480:
            If FieldNameRequested = "CustomFields" Then
490:
                If colCaseFields.strCommonFields <> "" Then
500:
                    lblWarning.Text = "Map the following custom fields:" & vbNewLine & colCaseFields.strCommonFields
510:
                End If
520:
            Else
530:
                lblWarning.Text = "Map the requested field '" & FieldNameRequested & "' with a SharePoint field"
540:
            End If
550:
        End If
560:
        With objUISettings
570:
            Me.WindowState = .TicketMappingUI_WindowState
580:
            ' A saved minimized state is not restored: the form opens in the normal state. The
            ' saved width and height are applied only when the restored state is not minimized.
            If Me.WindowState = FormWindowState.Minimized Then
590:
                Me.WindowState = FormWindowState.Normal
600:
            Else
610:
                Me.Width = .TicketMappingUI_Width
620:
                Me.Height = .TicketMappingUI_Height
630:
            End If
640:
        End With
650:
        Exit Sub

L0:
660:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.LoadForm", "")
    End Sub

#End Region

#Region "List All Fields"

    ''' <summary>
    ''' Sizes the sheet to one row per Outlook field and writes objFieldsCol.ToArray() from the
    ''' top-left cell. The array's columns therefore land as caption, data type and internal name,
    ''' which is the layout the rest of the form reads. Row colours are then set from the hidden
    ''' name.
    ''' </summary>
    Sub ListAllFields(ByVal objFieldsCol As cOutlookFields)
10:
        On Error GoTo L1
20:
        With FPS.ActiveSheet
30:
            .RowCount = objFieldsCol.dicList.Count
40:
        End With
50:
        FPS.ActiveSheet.SetArray(0, 0, objFieldsCol.ToArray())

        LoadBackColorForGrid()

L0:
60:
        Exit Sub
L1:
70:
        subGlobalErrorHandler(Err, Erl, "TeamHelpdeskSPMappings.fSharePointMapping.ListAllFields", "")
80:
        Resume L0
    End Sub

#End Region

#Region "Grid Resize"

    ''' <summary>
    ''' Applies the saved widths to the three visible columns and leaves hidden column 2 alone;
    ''' errors are ignored.
    ''' </summary>
    Sub GridResize()
10:
        On Error Resume Next
20:
        With FPS.ActiveSheet
30:
            .Columns(0).Width = objUISettings.TicketMappingUI_OutlookFieldWidth
40:
            .Columns(1).Width = objUISettings.TicketMappingUI_DataTypeWidth
50:
            .Columns(3).Width = objUISettings.TicketMappingUI_SharePointFieldWidth
60:
        End With
        Err.Clear()
    End Sub

#End Region

#Region " Save UI Settings "

    ''' <summary>
    ''' Stores column widths and window state for the next LoadForm. A minimized state is never
    ''' stored, and width and height are stored only in the normal state, so closing while maximized
    ''' keeps the last normal size.
    ''' </summary>
    Private Sub SaveUISettings()
10:
        On Error GoTo L0
20:
        With objUISettings
30:
            .TicketMappingUI_OutlookFieldWidth = FPS.ActiveSheet.Columns(0).Width
40:
            .TicketMappingUI_DataTypeWidth = FPS.ActiveSheet.Columns(1).Width
50:
            .TicketMappingUI_SharePointFieldWidth = FPS.ActiveSheet.Columns(3).Width
60:
            If (Me.WindowState <> FormWindowState.Minimized) Then
70:
                .TicketMappingUI_WindowState = Me.WindowState
80:
            End If
90:
            If (Me.WindowState = FormWindowState.Normal) Then
100:
                .TicketMappingUI_Width = Me.Width
110:
                .TicketMappingUI_Height = Me.Height
120:
            End If
130:
        End With
        objUISettings.SaveMappingUIValues()
140:
        Exit Sub
L0:
150:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.SaveUISettings", "")
    End Sub

#End Region


#Region "Load Back Color for Grid"

    ''' <summary>
    ''' Colours the caption and data-type cells by the hidden Outlook name: MistyRose for mandatory
    ''' fields, Honeydew for custom-prefixed names, Beige otherwise. Mandatory is tested first, so a
    ''' mandatory name keeps MistyRose whatever its prefix. Rows without an internal name keep their
    ''' current colour.
    ''' </summary>
    Private Sub LoadBackColorForGrid()
10:
20:
30:
        On Error GoTo L0
40:
        Dim strOutlookField As String

        Dim intRow As Long

        For intRow = 0 To FPS.ActiveSheet.RowCount - 1
50:
            strOutlookField = FPS.ActiveSheet.GetText(intRow, 2)
60:
            If strOutlookField <> "" Then
70:
                If IsMandatoryFields(strOutlookField) = True Then
80:
                    FPS.ActiveSheet.Cells(intRow, 0).BackColor = System.Drawing.Color.MistyRose
90:
                    FPS.ActiveSheet.Cells(intRow, 1).BackColor = System.Drawing.Color.MistyRose
100:
                ElseIf IsCustomListFields(strOutlookField) = True Then
110:
                    FPS.ActiveSheet.Cells(intRow, 0).BackColor = System.Drawing.Color.Honeydew
120:
                    FPS.ActiveSheet.Cells(intRow, 1).BackColor = System.Drawing.Color.Honeydew
130:
                Else
140:
                    FPS.ActiveSheet.Cells(intRow, 0).BackColor = System.Drawing.Color.Beige
150:
                    FPS.ActiveSheet.Cells(intRow, 1).BackColor = System.Drawing.Color.Beige
160:
                End If
170:
            End If
180:
        Next intRow
190:
        Exit Sub
L0:
200:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.LoadBackColorForGrid", "")
    End Sub

#End Region

#Region "Check whether Outlook field is Mandatory"

    ''' <summary>
    ''' Case-insensitive test over the same names UnMappedFields requires, with the same
    ''' intHMTLBodyOptional switch for HTMLBody, so the row colours and the save check agree.
    ''' </summary>
    Public Function IsMandatoryFields(ByVal strOutlookFieldName As String) As Boolean

        Select Case LCase(strOutlookFieldName)
            Case "problemcategory", "problemtype", "problemstatus", "subject", "sendername", "senderemailaddress", "duedate", "assignto"
                Return True
            Case "resolved", "resolveddate"
                Return True
            Case "htmlbody"
                If objTeamSettings.objGeneralSettings.GetValue("intHMTLBodyOptional", vbInteger) = 0 Then
                    Return True
                Else
                    Return False
                End If
            Case Else
                Return False
        End Select
    End Function

#End Region

#Region "Check whether Static Outlook fields or Custom List fields or Custom fields"

    ''' <summary>
    ''' True for names starting with CL_, CF_, CLP_ or CLC_, ignoring case. CLP_ and CLC_ need their
    ''' own four-character tests because their first three characters ("CLP", "CLC") do not equal
    ''' CL_. Example: "clp_Site" is upper-cased to "CLP_SITE", fails both three-character tests and
    ''' matches CLP_.
    ''' </summary>
    Public Function IsCustomListFields(ByVal strOutlookFieldName As String) As Boolean

        If Strings.Left(UCase$(strOutlookFieldName), 3) = "CL_" Then
            Return True
        ElseIf Strings.Left(UCase$(strOutlookFieldName), 3) = "CF_" Then
            Return True
        ElseIf Strings.Left(UCase$(strOutlookFieldName), 4) = "CLP_" Then
            Return True
        ElseIf Strings.Left(UCase$(strOutlookFieldName), 4) = "CLC_" Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region "Is Choice Data Type"

    ''' <summary>
    ''' Case-insensitive membership test on a fixed set of property names; any other name falls
    ''' through the Select and returns the default False.
    ''' </summary>
    Function IsChoiceDataType(ByVal strOutlookProperty As String) As Boolean
        Select Case LCase(strOutlookProperty)
            Case "importance", "flagstatus", "flagicon", "sensitivity", "bodyformat", _
                 "busystatus", "downloadstate", "status", "meetingstatus", "netmeetingtype", _
                 "gender", "selectedmailingaddress", "delegationstate", "ownership", "responsestatus", _
                 "recurrencestate"
                Return True
        End Select
    End Function

#End Region
#Region "Special Character"

    ''' <summary>
    ''' Each key typed into the prefix box is passed to AllowOnlyAlphaNumericInTextBox.
    ''' </summary>
    Private Sub txtPrefix_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrefix.KeyPress
        AllowOnlyAlphaNumericInTextBox(e.KeyChar)
    End Sub

#End Region

#Region "FPS ComboCloseUp"
    ''' <summary>
    ''' Handles a combo closing in two columns. In the SharePoint column, "[NEW LIST FIELD]" asks
    ''' for a name and creates a field whose type is derived from the row's data-type text. On
    ''' success the list reloads with the reload flag, so the other rows keep their choices, and the
    ''' new name is written into the cell; a blank name clears the cell. In the data-type column of
    ''' the AssignTo or SenderName row, the SharePoint combo is rebuilt to offer only fields of the
    ''' newly chosen type.
    ''' </summary>
    Private Sub FPS_ComboCloseUp(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles FPS.ComboCloseUp
10:
        On Error GoTo L1
20:
30:
40:
50:
        Dim strSharePointField As String
        Dim strFieldName As String
        Dim strField As String

        Dim strRes As String
        strRes = ""
60:
70:
80:
        If e.Column = 3 Then
90:
            strSharePointField = Me.FPS.ActiveSheet.Cells(e.Row, e.Column).Text
100:
            strFieldName = Me.FPS.ActiveSheet.GetText(e.Row, 1)
110:
            strRes = Me.FPS.ActiveSheet.GetText(e.Row, 2) ' Outlook Field name
120:
            Dim shpDataType As Microsoft.SharePoint.Client.FieldType
            ' The data type comes from the row's column 1 text, so the created field matches what
            ' the column 3 list for that row would offer.
            shpDataType = GetEquivalentSharePointDataType(strFieldName)
130:
            If strSharePointField = "[NEW LIST FIELD]" Then
140:
                strField = InputBox(LANG_SPECIFY_UNIQUE_NAME, LANG_FIELD_NAME, "", -1, -1)
150:
                strSharePointField = ""
160:
                If strField <> "" Then
170:
                    strSharePointField = strField
180:
                    Dim strDataTypeSP As SPNoteFieldType

                    ' Only the HTMLBody row creates a full-HTML note field; every other row passes
                    ' the plain note type.
                    If strRes = "HTMLBody" Then
190:
                        strDataTypeSP = SPNoteFieldType.RichTextFullHtml
200:
                    Else
210:
                        strDataTypeSP = SPNoteFieldType.Plain
220:
                    End If

                    If AddNewFieldToSharePointList(strField, shpDataType, strDataTypeSP) Then
230:
                        LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, True)
240:
                        FPS.ActiveSheet.SetText(e.Row, e.Column, strSharePointField)
250:
                    End If
260:
                Else
270:
                    FPS.ActiveSheet.SetText(e.Row, e.Column, strSharePointField)
280:
                End If
290:
            End If
300:
        Else
            ' Only the data-type cells of AssignTo and SenderName have editors, because
            ' ApplyMappings unlocks only those two cells in column 1.
            If e.Column = 1 Then
310:
                strRes = FPS.ActiveSheet.Cells(e.Row, 2).Text ' Outlook Field name
320:
                If strRes = "AssignTo" Or strRes = "SenderName" Then
330:
340:
350:
                    'Reset the SharePoint field column with a combo for the chosen data type
                    Dim objTextCombo As FarPoint.Win.Spread.CellType.ComboBoxCellType
                    objTextCombo = New FarPoint.Win.Spread.CellType.ComboBoxCellType
360:
                    FPS.ActiveSheet.Cells(e.Row, 3).CellType = objTextCombo
370:
                    Dim objChoiceListField As New ListBox

                    Dim strOutlookFieldDataType As Object
380:
                    strOutlookFieldDataType = FPS.ActiveSheet.Cells(e.Row, 1).Text
390:
                    If strOutlookFieldDataType <> "" Then
400:
                        objListFields.ToListBox(objChoiceListField, strOutlookFieldDataType)
410:
                        objChoiceListField.BackColor = System.Drawing.Color.White
420:
                        objChoiceListField.BorderStyle = BorderStyle.Fixed3D
430:
                        objChoiceListField.ForeColor = System.Drawing.Color.Black
440:
                        objChoiceListField.ItemHeight = 30
450:
                        objTextCombo.ListControl = objChoiceListField
460:
                    End If
470:
                End If
480:
            End If
        End If
L0:
490:
        Exit Sub
L1:
500:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.FPS_ComboSelChange", "")
510:
        Resume L0
    End Sub

#End Region
    ''' <summary>
    ''' Exact, case-sensitive match on the list field names that AutoCreateFields considers for
    ''' reuse before creating new fields. V3Comments is in the set, but AutoCreateFields has no case
    ''' for it, so there it never gets an Outlook name.
    ''' </summary>
    Public Function IsPreDefinedSharPointListFields(ByVal strSharePointFieldName As String) As Boolean
        Dim blnRes As Boolean
        blnRes = False

        Select Case strSharePointFieldName
            Case "Title", "Comment", "Body", "AssignedTo", "Status", "Category", "DueDate", "V3Comments", "Priority"
                blnRes = True
        End Select


        IsPreDefinedSharPointListFields = blnRes
    End Function

#Region "Auto Create Fields.  New Fields in SharePoint list will be automatically created and mapped for any of the unmapped help desk Outlook fields."

    ''' <summary>
    ''' Maps unmapped Outlook rows to SharePoint fields, reusing suitable existing fields and
    ''' creating the rest. Rows are split by whether column 3 is blank, and the fields of mapped
    ''' rows are removed from the reuse candidates. The mode then narrows the unmapped set: All
    ''' keeps it, UserChosenFields lets a dialog pick (cancel exits), and MandatoryFieldsOnly takes
    ''' the required set minus the mapped captions. Predefined fields are reused first, the rest are
    ''' created in one call, and then names are written into the grid.
    ''' </summary>
    Public Sub AutoCreateFields(ByVal [Type] As mSharePoint.AutoCreateFieldsMode)
10:
        On Error GoTo L19
20:
30:
        Dim intRow As Integer
        Dim strCategory As String = ""
40:
        Dim blnRes As Boolean = False
50:
        Dim colNewFields As New Collection
60:
        Dim strField As String = ""
70:
80:
90:
100:
110:
120:
130:
140:
150:
        Dim strSharePointField As cSharePointField
        Dim strOutlookField As String

        Dim strSPSourceName As String

        Dim OutlookField As cOutlookField

        Dim strOutlookName As String

        Dim strOutlookMappedField As cOutlookField

        Dim strSPFieldDataType As Microsoft.SharePoint.Client.FieldType

        Dim lngTechnicianDataTypeGrid As Long
        Dim lngCallerDataTypeGrid As Long

        Dim strOutlookFieldDataType As String

        Dim dummySPFieldDataType As SPNoteFieldType = SPNoteFieldType.RichTextFullHtml
160:
        Dim objOutlookFields As New cOutlookFields
170:
        Dim objOutlookFieldsMapped As New cOutlookFields
180:
190:
        Dim objSharepointFieldsAll As New cSharePointFields
200:
        Dim objOutlookFieldsRequiredAll As New cOutlookFields

        Dim tOutlook As cOutlookField
210:
        ' Each is 1 when the grid shows "Text", 3000000 for any other text, and -1 when the row is
        ' missing; they set the field type used for the caller and technician fields below.
        lngCallerDataTypeGrid = GetCallersDataTypeInGrid()
220:
        lngTechnicianDataTypeGrid = GetTechniciansDataTypeInGrid()
230:
        ' The required set is keyed by caption constants, with the caller and technician entries
        ' given the grid's current types; it is used only in MandatoryFieldsOnly mode.
        With objOutlookFieldsRequiredAll
240:
            strCategory = LANG_CALLER_NAME
250:
            tOutlook = colCaseFields.dicList(strCategory)
260:
            tOutlook.FieldType = lngCallerDataTypeGrid
270:
            .dicList.Add(strCategory, tOutlook)
280:
            strCategory = LANG_RESOLVED
290:
            .dicList.Add(strCategory, colCaseFields.dicList(strCategory))
300:
            strCategory = LANG_DUE_DATE
310:
            .dicList.Add(strCategory, colCaseFields.dicList(strCategory))
320:
            strCategory = LANG_PROBLEM_CATEGORY
330:
            .dicList.Add(strCategory, colCaseFields.dicList(strCategory))
340:
            strCategory = LANG_PROBLEM_TYPE
350:
            .dicList.Add(strCategory, colCaseFields.dicList(strCategory))
360:
            strCategory = LANG_ASSIGN_TO
370:
            tOutlook = colCaseFields.dicList(strCategory)
380:
            tOutlook.FieldType = lngTechnicianDataTypeGrid
390:
            .dicList.Add(strCategory, tOutlook)
400:
            strCategory = LANG_SUBJECT
410:
            .dicList.Add(strCategory, colCaseFields.dicList(strCategory))
420:
            strCategory = LANG_ISSUE_CONVERSATION
430:
            .dicList.Add(strCategory, colCaseFields.dicList(strCategory))
440:
            strCategory = LANG_PROBLEM_STATUS
450:
            .dicList.Add(strCategory, colCaseFields.dicList(strCategory))
460:
            strCategory = LANG_CALLER_EMAIL
470:
            .dicList.Add(strCategory, colCaseFields.dicList(strCategory))
480:
            strCategory = LANG_RESOLVED_DATE
490:
            .dicList.Add(strCategory, colCaseFields.dicList(strCategory))
500:
        End With
510:
        strSPSourceName = ""
520:
        strOutlookField = ""
530:
        Dim mapped As Dictionary(Of String, String) = New Dictionary(Of String, String)
540:
        'Build a list of Outlook fields already mapped to a SharePoint field in the Mapping UI
        objSharepointFieldsAll = objListFields
550:
        For intRow = 0 To FPS.ActiveSheet.RowCount - 1
560:
            ' Column 0 holds the caption, which is how colCaseFields and the working sets are
            ' keyed in this method.
            strCategory = FPS.ActiveSheet.GetText(intRow, 0)
570:
            strSPSourceName = Trim(FPS.ActiveSheet.GetText(intRow, 3))
580:
            ' A blank column 3 puts the row into the unmapped set; any text puts it into the
            ' mapped set.
            If strSPSourceName = "" Then
590:
                'Build a list of Outlook fields that are still unmapped
                If colCaseFields.dicList.ContainsKey(strCategory) Then
600:
                    OutlookField = colCaseFields.dicList(strCategory)
610:
                    'Set the data types to be considered for the auto created fields based on the choice (User field OR choice list field) for the Caller and Technician fields.
                    If OutlookField.FieldName = "AssignTo" Then
620:
                        OutlookField.FieldType = lngTechnicianDataTypeGrid
630:
                    ElseIf OutlookField.FieldName = "SenderName" Then
640:
                        OutlookField.FieldType = lngCallerDataTypeGrid
650:
                    End If
660:
                    objOutlookFields.dicList.Add(OutlookField.FieldCaption, OutlookField)
670:
                End If
680:
            Else
690:
                strOutlookField = FPS.ActiveSheet.GetText(intRow, 2)
700:
                If colCaseFields.dicList.ContainsKey(strCategory) Then
710:
                    OutlookField = colCaseFields.dicList(strCategory)
720:
                    If OutlookField.FieldName = "AssignTo" Then
730:
                        OutlookField.FieldType = lngTechnicianDataTypeGrid
740:
                    ElseIf OutlookField.FieldName = "SenderName" Then
750:
                        OutlookField.FieldType = lngCallerDataTypeGrid
760:
                    End If
770:
                    objOutlookFieldsMapped.dicList.Add(OutlookField.FieldCaption, OutlookField)
780:
                    ' The mapped row's SharePoint field name is removed from the candidates so
                    ' that it cannot be reused for another Outlook field.
                    strField = fncNZ(GetSharePointFieldName(strOutlookField), VariantType.Char)
790:
                    If Trim(strField) <> "" Then
800:
                        'Remove the mapped SharePoint field from the list
                        objSharepointFieldsAll.dicList.Remove(strField)
810:
                    End If
820:
                End If
830:
            End If
840:
        Next intRow
850:
        ' Checked before the mode is applied, so this message covers every mode;
        ' MandatoryFieldsOnly can still end with nothing to do at the later count check.
        If objOutlookFields.dicList.Count = 0 Then
            lblWarning.Text = "No umapped fields : All the Outlook fields are already mapped to corresponding SharePoint fields"
            Exit Sub
        End If
860:
        ' The All mode falls through both branches and keeps every unmapped field.
        If [Type] = mSharePoint.AutoCreateFieldsMode.UserChosenFields Then
870:
            Dim frmUserChooseFields As New frmChooseFieldsToBeCreated
880:
            frmUserChooseFields.LoadFields(objOutlookFields)
890:
            If frmUserChooseFields.ShowDialog = Windows.Forms.DialogResult.OK Then
900:
                With frmUserChooseFields
910:
                    objOutlookFields = .objSelectedFields
920:
                End With
                On Error Resume Next
930:
                frmUserChooseFields.Close()
940:
                frmUserChooseFields = Nothing
950:
                Err.Clear()
960:
            Else
970:
                On Error Resume Next
980:
                frmUserChooseFields.Close()
990:
                frmUserChooseFields = Nothing
1000:
                Err.Clear()
1010:
                Exit Sub
1020:
            End If
1030:
        ElseIf [Type] = mSharePoint.AutoCreateFieldsMode.MandatoryFieldsOnly Then
1040:
            ' Required captions that are already mapped are dropped, and the required set then
            ' replaces the unmapped set.
            For Each OutlookField In objOutlookFieldsMapped.dicList.Values
1050:
                If objOutlookFieldsRequiredAll.dicList.ContainsKey(OutlookField.FieldCaption) Then
1060:
                    objOutlookFieldsRequiredAll.dicList.Remove(OutlookField.FieldCaption)
1070:
                End If
1080:
            Next
1090:
            objOutlookFields = objOutlookFieldsRequiredAll
1100:
        End If
1110:
        If objOutlookFields.dicList.Count = 0 Then
            Exit Sub
        End If
1120:
        On Error GoTo L19
1130:
        ' Reuse pass over predefined names only, each accepted only for its expected SharePoint
        ' type. Example: a Text field named Title is written into the Subject caption row, and
        ' Subject leaves the work set.
        For Each strSharePointField In objSharepointFieldsAll.dicList.Values
1140:
            If IsPreDefinedSharPointListFields(strSharePointField.Name) Then
1150:
                strOutlookName = ""
1160:
                Select Case strSharePointField.Name

                    Case "Title"
1170:
                        If strSharePointField.FieldType = Microsoft.SharePoint.Client.FieldType.Text Then
1180:
                            strOutlookName = LANG_SUBJECT
1190:
                        End If
1200:
                    Case "Comment", "Body"
1210:
                        If strSharePointField.FieldType = Microsoft.SharePoint.Client.FieldType.Note Then
1220:
                            strOutlookName = LANG_ISSUE_CONVERSATION
1230:
                        End If
1240:
                    Case "AssignedTo"
1250:
                        ' AssignedTo is reused only when it is a User field and the technician
                        ' value is 3000000, that is, the grid type is not "Text".
                        If strSharePointField.FieldType = Microsoft.SharePoint.Client.FieldType.User And lngTechnicianDataTypeGrid = 3000000 Then
1260:
                            strOutlookName = LANG_ASSIGN_TO
1270:
                        End If
1280:
                    Case "Status"
1290:
                        If strSharePointField.FieldType = Microsoft.SharePoint.Client.FieldType.Choice Then
1300:
                            strOutlookName = LANG_PROBLEM_STATUS
1310:
                        End If
1320:
                    Case "Priority"
1330:
                        If strSharePointField.FieldType = Microsoft.SharePoint.Client.FieldType.Choice Then
1340:
                            strOutlookName = LANG_IMPORTANCE
1350:
                        End If
1360:
                    Case "Category"
1370:
                        If strSharePointField.FieldType = Microsoft.SharePoint.Client.FieldType.Choice Then
1380:
                            strOutlookName = LANG_PROBLEM_CATEGORY
1390:
                        End If
1400:
                    Case "DueDate"
1410:
                        If strSharePointField.FieldType = Microsoft.SharePoint.Client.FieldType.DateTime Then
1420:
                            strOutlookName = LANG_DUE_DATE
1430:
                        End If
1440:
                End Select

                If strOutlookName <> "" Then
1450:
                    If objOutlookFields.dicList.ContainsKey(strOutlookName) Then
1460:
                        ' The first row whose caption matches receives the SharePoint caption, and
                        ' the field then leaves the work set so the creation pass skips it.
                        For intRow = 0 To FPS.ActiveSheet.RowCount - 1
1470:
                            If FPS.ActiveSheet.GetText(intRow, 0) = strOutlookName Then
1480:
                                FPS.ActiveSheet.SetText(intRow, 3, strSharePointField.Caption)
1490:
                                objOutlookFields.dicList.Remove(strOutlookName)
1500:
                                Exit For
1510:
                            End If
1520:
                        Next intRow
1530:
                    End If
1540:
                End If
1550:
            End If
1560:
        Next
1570:
        Dim blnAddToList As Boolean

        blnAddToList = True
1580:
        If objOutlookFields.dicList.Count > 0 Then
1590:
            ' Creation pass: the Outlook field type is converted through GetDataType and
            ' GetEquivalentSharePointDataType, and
            ' GetCandidateSharePointFieldNameFromOutlookFieldName proposes a list field name.
            For Each strOutlookMappedField In objOutlookFields.dicList.Values
                blnAddToList = True
1600:
                'Field Name
                strField = strOutlookMappedField.FieldCaption
1610:
                'Field Data Type
                strOutlookFieldDataType = GetDataType(strOutlookMappedField.FieldType)
1620:
                strOutlookField = strOutlookMappedField.FieldCaption
1630:
                strSPFieldDataType = mSharePoint.GetEquivalentSharePointDataType(strOutlookFieldDataType)
1640:
                strSPSourceName = mSharePoint.GetCandidateSharePointFieldNameFromOutlookFieldName(strOutlookField)
1650:
                ' Fields with no proposed name are neither queued nor recorded in mapped. When a
                ' list field with the proposed name already has the same type it is reused; a
                ' different type still queues a field with that name.
                If strSPSourceName <> "" Then
1660:
                    mapped.Add(strField, strSPSourceName)
1670:
                    If objListFields.dicList.ContainsKey(strSPSourceName) Then
1680:
                        strSharePointField = objListFields.dicList.Item(strSPSourceName)
1690:
                        If strSharePointField.FieldType <> strSPFieldDataType Then
1700:
                            blnAddToList = True
1710:
                        Else
1720:
                            blnAddToList = False
1730:
                        End If
1740:
                    End If
1750:
                    If blnAddToList = True Then
1760:
                        colNewFields.Add(NewFieldSP(False, strSPSourceName, strSPFieldDataType, False, dummySPFieldDataType))
1770:
                    End If
1780:
                End If
1790:
            Next strOutlookMappedField
1800:
        End If
1810:
        ' All queued fields go to SharePoint in one AddNewFields call; with none queued the step
        ' counts as success, so reused names are still written into the grid.
        If colNewFields.Count > 0 Then
1820:
            blnRes = objSharePoint.AddNewFields(colNewFields)
1830:
        Else
1840:
            blnRes = True
1850:
        End If
1860:
        If blnRes = True Then
1870:
            ' Reloading with the reload flag rebuilds the column 3 combos to include the new
            ' fields without clearing or restoring the grid. Each remaining caption row then
            ' receives its name from mapped.
            LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, True)
1880:
            For Each strOutlookMappedField In objOutlookFields.dicList.Values
1890:
                'Do the mapping between two fields
                For intRow = 0 To FPS.ActiveSheet.RowCount - 1
1900:
                    If FPS.ActiveSheet.GetText(intRow, 0) = strOutlookMappedField.FieldCaption Then
1910:
                        FPS.ActiveSheet.SetText(intRow, 3, mapped.Item(strOutlookMappedField.FieldCaption))
1920:
                        Exit For
1930:
                    End If
1940:
                Next intRow
1950:
            Next strOutlookMappedField
1960:
        End If
1970:
        Exit Sub
L19:
1980:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.AutoCreateFields", "")
    End Sub

#End Region


#Region "get datatype from the caller name and assign to field"

    ''' <summary>
    ''' Returns the data-type text (column 1) of the first row whose caption equals strFieldCaption
    ''' exactly, or an empty string when no row matches.
    ''' </summary>
    Private Function GetFieldDataTypeFromGrid(ByVal strFieldCaption As String) As String
10:
        On Error GoTo L0
20:
        Dim strFieldName As String
        strFieldName = ""
30:
        Dim intRow As Integer
        For intRow = 0 To FPS.ActiveSheet.RowCount - 1
40:
            If FPS.ActiveSheet.GetText(intRow, 0) = strFieldCaption Then
50:
                strFieldName = FPS.ActiveSheet.GetText(intRow, 1)
60:
                Exit For
            End If
80:
        Next intRow
90:
        GetFieldDataTypeFromGrid = strFieldName
        Exit Function
L0:
110:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.GetFieldDataTypeFromGrid", "")
    End Function

#End Region


#Region "Functions to get Data Type for Caller and Technician"

    ''' <summary>
    ''' Reads the AssignTo row's data-type cell and returns 1 for "Text", 3000000 for any other text
    ''' including empty, and -1 when no AssignTo row exists; LoadForm uses the same two values.
    ''' </summary>
    Private Function GetTechniciansDataTypeInGrid() As Long
10:
        On Error GoTo L0
20:
        Dim intRow As Integer
        Dim strDataType As String
        strDataType = ""
30:
        Dim lngDataType As Long
        lngDataType = -1
40:
        'Find out Technician field
        For intRow = 0 To FPS.ActiveSheet.RowCount - 1
50:
            If FPS.ActiveSheet.GetText(intRow, 2) = "AssignTo" Then
60:
                strDataType = FPS.ActiveSheet.GetText(intRow, 1)
70:
                If strDataType = "Text" Then
80:
                    lngDataType = 1
90:
                Else
100:
                    lngDataType = 3000000
110:
                End If
120:
                Exit For

            End If
140:
        Next intRow
150:
        GetTechniciansDataTypeInGrid = lngDataType
        Exit Function
L0:
170:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.GetTechniciansDataTypeInGrid", "")
    End Function

    ''' <summary>
    ''' Same rule for the SenderName row: 1 for "Text", 3000000 for any other text, and -1 when the
    ''' row is missing.
    ''' </summary>
    Private Function GetCallersDataTypeInGrid() As Long
10:
        On Error GoTo L0
20:
        Dim intRow As Integer
        Dim strDataType As String
        strDataType = ""
30:
        Dim lngDataType As Long
        lngDataType = -1
40:
        'Find out Caller field
        For intRow = 0 To FPS.ActiveSheet.RowCount - 1
50:
            If FPS.ActiveSheet.GetText(intRow, 2) = "SenderName" Then
60:
                strDataType = FPS.ActiveSheet.GetText(intRow, 1)
70:
                If strDataType = "Text" Then
80:
                    lngDataType = 1
90:
                Else
100:
                    lngDataType = 3000000
110:
                End If
120:
                Exit For

            End If
140:
        Next intRow
150:
        GetCallersDataTypeInGrid = lngDataType
        Exit Function
L0:
170:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.GetCallersDataTypeInGrid", "")
    End Function

#End Region
    ''' <summary>
    ''' The button opens the ctxFields menu, whose three items choose the AutoCreateFields mode.
    ''' </summary>
    Private Sub cmdAutoCreateSPFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutoCreateSPFields.Click
        ShowPopUpMenuButton(ctxFields, cmdAutoCreateSPFields)
    End Sub


    ''' <summary>
    ''' Only the All mode asks for confirmation before creating fields.
    ''' </summary>
    Private Sub AllFieldsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllFieldsToolStripMenuItem.Click
10:
        On Error GoTo L1
20:
        Dim intRes As MsgBoxResult

        intRes = MsgBox("New Fields in SharePoint list will be automatically created and mapped for any of the unmapped helpdesk Outlook fields", vbYesNo, "Team Issue Tracker Helper")
30:
        If intRes = vbYes Then
40:
            AutoCreateFields(mSharePoint.AutoCreateFieldsMode.All)
50:
        End If

L0:
60:
        Exit Sub
L1:
70:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.AllFieldsToolStripMenuItem_Click", "")
80:
        Resume L0
    End Sub

    ''' <summary>
    ''' Runs AutoCreateFields limited to the unmapped fields the user ticks in the chooser dialog.
    ''' </summary>
    Private Sub ForTheFollowingFieldsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForTheFollowingFieldsToolStripMenuItem.Click
10:
        On Error GoTo L1
20:
        AutoCreateFields(mSharePoint.AutoCreateFieldsMode.UserChosenFields)

L0:
30:
        Exit Sub
L1:
40:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.ForTheFollowingFieldsToolStripMenuItem_Click", "")
50:
        Resume L0
    End Sub

    ''' <summary>
    ''' Runs AutoCreateFields limited to the required fields whose rows are still unmapped.
    ''' </summary>
    Private Sub MandatoryFieldsOnlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MandatoryFieldsOnlyToolStripMenuItem.Click
10:
        On Error GoTo L1
20:
        AutoCreateFields(mSharePoint.AutoCreateFieldsMode.MandatoryFieldsOnly)

L0:
30:
        Exit Sub
L1:
40:
        subGlobalErrorHandler(Err, Erl, "TicketMapping.MandatoryFieldsOnlyToolStripMenuItem_Click", "")
50:
        Resume L0
    End Sub

    ''' <summary>
    ''' Enforces a minimum width of 750 and, once a list is bound (URL box non-empty), a minimum
    ''' height of 500; the check runs only when a resize ends.
    ''' </summary>
    Private Sub fCommonMappings_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
10:
        On Error Resume Next
20:
        If Me.Width < 750 Then
            Me.Width = 750
        End If
30:
        If txtSharePointListURL.Text <> "" Then
40:
            If Me.Height < 500 Then
                Me.Height = 500
            End If
50:
        End If
60:
        Err.Clear()

    End Sub
End Class
