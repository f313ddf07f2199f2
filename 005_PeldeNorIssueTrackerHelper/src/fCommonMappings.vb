' Presents a grid that pairs each Outlook helpdesk field with a field of a chosen SharePoint list,
' and saves that pairing as a named list configuration. LoadForm fills the grid from
' colCaseFields. When a list is already configured, LoadSPList reads that list's fields into
' objListFields, ApplyMappings builds the per-row dropdowns, and ApplySelectedMapping restores the
' saved choices. SelectSiteList switches to another list, while AutoCreateFields and
' FPS_ComboCloseUp create missing list fields and then reload. cmdSave_Click validates the grid,
' adds tracking fields, stores the configuration in CommonConfiguredLists and pushes schema
' updates. Every SharePoint connection is opened from tCaseListSiteURL, tCaseListName and
' tCaseListGUID, so these must be set before any list call.
Imports FarPoint.Win.Spread
''' <summary>
''' The grid on FPS's active sheet has four columns, addressed by position throughout. Column 0
''' holds the Outlook field caption and column 1 its data type. Column 2 is hidden and holds the
''' internal Outlook field name, which every name check such as "AssignTo" or "SenderName" compares
''' against. Column 3 holds the caption of the mapped SharePoint field and is blank when the row is
''' unmapped.
''' </summary>
Public Class fCommonMappings

    ''' <summary>
    ''' Holds the collection that cmdSave_Click builds. cmdExit_Click sets it to Nothing and
    ''' cmdClearApp_Click sets it to an empty collection. A save attempt replaces it with a new
    ''' collection even when a later validation step stops the save.
    ''' </summary>
    Public objMappings As cMappings
    ''' <summary>
    ''' The configuration being edited. LoadForm reads the list identity, the prefix and the
    ''' user/text choices from it, and ApplyMappings restores its Mappings. cmdSave_Click overwrites
    ''' its fields and registers it in CommonConfiguredLists. When it is Nothing, LoadForm stops
    ''' right after building the grid.
    ''' </summary>
    Public ConfigureListSetting As cConfiguredList
    ''' <summary>
    ''' When not empty, LoadForm writes a hint into lblWarning. The value "CustomFields" lists
    ''' colCaseFields.strCommonFields; any other value is quoted as the single field to map.
    ''' </summary>
    Public FieldNameRequested As String
    ''' <summary>
    ''' Fields of the currently loaded SharePoint list, looked up in dicList by SharePoint field
    ''' name. Every LoadSPList call replaces it. It supplies dropdown contents, caption-to-name
    ''' lookups and checks for fields that already exist. It is Nothing until a list has been
    ''' loaded.
    ''' </summary>
    Private objListFields As cSharePointFields
    ''' <summary>
    ''' Site URL of the chosen list. Together with tCaseListName and tCaseListGUID it is set by
    ''' LoadForm or SelectSiteList and cleared by cmdClearApp_Click. It is passed to every
    ''' SharePoint connection this form opens.
    ''' </summary>
    Public tCaseListSiteURL As String
    Public tCaseListName As String
    Public tCaseListGUID As String

    ''' <summary>
    ''' Blanks the SharePoint column on every row so a newly chosen list starts with no mappings.
    ''' Each SetText runs under Resume Next, so one failing row does not stop the rest.
    ''' </summary>
    Private Sub ResetGrids()
        Dim p As Integer
        Dim j As String
10:     On Error GoTo PROC_ERR
30:     For p = 0 To FPS.ActiveSheet.RowCount - 1
40:         j = ""
50:         On Error Resume Next
60:         FPS.ActiveSheet.SetText(p, 3, j)
70:         Err.Clear()
80:     Next
90:     Exit Sub
PROC_ERR:
100:    subGlobalErrorHandler(Err, Erl, "TicketMapping.ResetGrids", "")
    End Sub


    ''' <summary>
    ''' Connects to the list and reads its fields into objListFields; when at least one field
    ''' exists, it builds the dropdowns through ApplyMappings. blnReload is passed on, so a reload
    ''' after creating fields rebuilds the dropdowns without relocking cells or restoring saved
    ''' mappings over the user's current choices. A failed connection returns silently. A list with
    ''' zero fields is reported as missing, and the URL box is cleared.
    ''' </summary>
    Private Sub LoadSPList(ByVal strURL As String, ByVal strListName As String, ByVal strListGUID As String, Optional ByVal blnReload As Boolean = False)
        ' Starts True and is handed to GetListFields. The dropdowns are built only if it is still
        ' True afterward.
        Dim blnSucess As Boolean
        Dim objConnector As cSharePointConnection
10:     On Error GoTo PROC_ERR

20:     blnSucess = True
30:     objConnector = Nothing
40:     objConnector = ConnectToSharePointListCommonCode(strURL, strListName, strListGUID, True)
50:     If objConnector Is Nothing Then GoTo PROC_EXIT
60:     objListFields = objConnector.GetListFields(blnSucess)
70:     If blnSucess Then
80:         If Not objListFields Is Nothing Then
90:             If objListFields.dicList.Count > 0 Then
100:                ApplyMappings(blnReload)
110:            Else
120:                lblWarning.Text = "It seems the SharePoint list '" & txtSharePointListURL.Text & "' does not exist. Try to specify a new SharePoint list"
130:                txtSharePointListURL.Text = ""

140:            End If
150:        End If
160:    End If
' Reached when no connection could be made. The grid keeps whatever it showed before, and no
' warning is written.
PROC_EXIT:
170:    Exit Sub
PROC_ERR:
180:    subGlobalErrorHandler(Err, Erl, "TicketMapping.LoadSPList", "")
    End Sub


    ''' <summary>
    ''' Turns grid cells into dropdowns once objListFields is loaded. On the AssignTo and SenderName
    ''' rows, column 1 becomes a User/Text choice preselected from ConfigureListSetting. Then every
    ''' row with a type in column 1 gets a sorted column-3 list of the list fields of that type. On
    ''' a first load (blnReload False) it also locks columns 0 and 1 and restores the saved
    ''' mappings; on a reload the saved mappings are not reapplied.
    ''' </summary>
    Private Sub ApplyMappings(Optional ByVal blnReload As Boolean = False)
        Dim lngRow As Long
        Dim strOutlookFieldDataType As String
        Dim strOutlookFieldName As String
        Dim objComboCellType As FarPoint.Win.Spread.CellType.ComboBoxCellType
        Dim objLCell As FarPoint.Win.Spread.CellType.ComboBoxCellType
        ' Rows of AssignTo and SenderName, or -1 when the grid has no such row. Only rows found
        ' here get column 1 unlocked after the block lock below, so the user can change the data
        ' type on those two rows alone.
        Dim intAssignToRowIndex As Integer
        Dim intCallerRowIndex As Integer
10:     On Error GoTo PROC_ERR
20:     If objListFields Is Nothing Then GoTo PROC_EXIT
80:     intAssignToRowIndex = -1
90:     intCallerRowIndex = -1
100:    If objListFields.dicList.Count > 0 Then

110:        For lngRow = 0 To FPS.ActiveSheet.RowCount - 1
130:            strOutlookFieldName = FPS.ActiveSheet.GetText(lngRow, 2)
140:            If strOutlookFieldName = "AssignTo" Or strOutlookFieldName = "SenderName" Then
150:                objLCell = New FarPoint.Win.Spread.CellType.ComboBoxCellType

160:                FPS.ActiveSheet.Cells(lngRow, 1).CellType = objLCell
170:                Dim objLstBox As New ListBox
180:                LoadDataTypesForTechCallerField(objLstBox)
                    ' SelectedIndex follows the item order of LoadDataTypesForTechCallerField: a
                    ' stored 0 selects "User" and a stored 1 selects "Text".
                    With objLstBox
190:                    .BackColor = Color.Beige
200:                    .BorderStyle = BorderStyle.Fixed3D
210:                    .ForeColor = Color.Red
220:                    .ItemHeight = CInt(30)
230:                    If strOutlookFieldName = "AssignTo" Then
240:                        intAssignToRowIndex = lngRow
250:                        .SelectedIndex = ConfigureListSetting.intSharePointDataTypeForTechnician
260:                    Else
270:                        intCallerRowIndex = lngRow
280:                        .SelectedIndex = ConfigureListSetting.intSharePointDataTypeForCaller
290:                    End If
                    End With
300:                objLCell.ListControl = objLstBox
310:            End If

320:            strOutlookFieldDataType = FPS.ActiveSheet.GetText(lngRow, 1)
330:            If strOutlookFieldDataType <> "" Then
340:                objComboCellType = New FarPoint.Win.Spread.CellType.ComboBoxCellType
350:                FPS.ActiveSheet.Cells(lngRow, 3).CellType = objComboCellType
360:                Dim objLstBox As New ListBox
370:                objListFields.ToListBox(objLstBox, strOutlookFieldDataType)
                    ' Sorting applies only to the SharePoint field list. The two-item User/Text
                    ' list keeps its fixed order, so stored indexes still point at the right
                    ' entry.
                    With objLstBox
380:                    .BackColor = Color.Beige
390:                    .BorderStyle = BorderStyle.Fixed3D
400:                    .ForeColor = Color.Red
410:                    .ItemHeight = CInt(30)
420:                    .Sorted = True
                    End With
430:                objComboCellType.ListControl = objLstBox
440:            End If
450:        Next
460:        If Not blnReload Then
470:            LockCells(0, 1, 0, FPS.ActiveSheet.RowCount - 1, True)
480:            If intAssignToRowIndex <> -1 Then FPS.ActiveSheet.Cells(intAssignToRowIndex, 1).Locked = False
510:            If intCallerRowIndex <> -1 Then FPS.ActiveSheet.Cells(intCallerRowIndex, 1).Locked = False
540:            ApplySelectedMapping(ConfigureListSetting.Mappings)
550:        End If
560:    End If
' Reached when objListFields is Nothing, leaving the grid untouched.
PROC_EXIT:
570:    Exit Sub
PROC_ERR:
580:    subGlobalErrorHandler(Err, Erl, "TicketMapping.ApplyMappings", "")
    End Sub


    ''' <summary>
    ''' Fills the User/Text choices for the AssignTo and SenderName rows. The order matters: index 0
    ''' ("User") and index 1 ("Text") are the values GetIndexUserChoiceTextField returns and
    ''' ConfigureListSetting stores.
    ''' </summary>
    Private Sub LoadDataTypesForTechCallerField(ByRef LB As ListBox)
10:     On Error GoTo PROC_ERR

20:     LB.Items.Add("User")
30:     LB.Items.Add("Text")

50:     Exit Sub
PROC_ERR:
60:     subGlobalErrorHandler(Err, Erl, "TicketMapping.LoadDataTypesForTechCallerField", "")
    End Sub


    ''' <summary>
    ''' Writes the caption of each saved mapping's SharePoint field into column 3 of the row whose
    ''' hidden name matches the mapping's Outlook field, comparing in lower case. It reads the
    ''' parameter, not the form's objMappings field. If a mapping's field is absent from
    ''' objListFields, for example because it was removed from the list after saving, the row stays
    ''' blank and shows as unmapped.
    ''' </summary>
    Private Sub ApplySelectedMapping(ByVal objMappings As cMappings)
        Dim lngRow As Long
        Dim objMapping As cMapping
        Dim strOutlookFieldName As String
        Dim strSharePointFieldName As String
        Dim strSharePointFieldCaption As String
        ' Taken from objListFields rather than from the saved mapping, which stores only the field
        ' name. The grid therefore shows the list's current caption for that name.
        Dim objSPField As cSharePointField
10:     On Error GoTo PROC_ERR

80:     For Each objMapping In objMappings.dicList.Values

90:         For lngRow = 0 To FPS.ActiveSheet.RowCount - 1
100:            strOutlookFieldName = fncNZ(FPS.ActiveSheet.GetText(lngRow, 2), VariantType.Char)
110:            If LCase(strOutlookFieldName) = LCase(CStr(objMapping.OutlookField)) Then
120:                strSharePointFieldName = fncNZ(objMapping.SharePointField, VariantType.Char)
130:                If strSharePointFieldName <> "" Then
140:                    If objListFields.dicList.ContainsKey(strSharePointFieldName) Then
150:                        objSPField = objListFields.dicList.Item(strSharePointFieldName)
160:                        strSharePointFieldCaption = objSPField.Caption

170:                        FPS.ActiveSheet.SetText(lngRow, 3, strSharePointFieldCaption)
180:                    End If
190:                End If
200:            End If
210:        Next
220:    Next
230:    Exit Sub
PROC_ERR:
240:    subGlobalErrorHandler(Err, Erl, "TicketMapping.ApplySelectedMapping", "")
    End Sub


    ''' <summary>
    ''' Sets every label and button text from the LANG_ strings and shapes the grid into four
    ''' columns with column 2 hidden. It assigns only fixed values, so LoadForm and ClearMappings
    ''' can call it repeatedly.
    ''' </summary>
    Private Sub subSetupGrid()
        Dim p As Integer
        Dim fld_OutlookField As String

10:     On Error GoTo PROC_ERR

30:     lblSelectList.Text = LANG_SHAREPOINT_LIST
40:     cmdSharePointListURL.Text = LANG_SPECIFY_URL
50:     cmdClearApp.Text = LANG_CLEAR
60:     lblPrefixCode.Text = LANG_UNIQUE_PREFIX_CODE
70:     lbl5orLess.Text = LANG_lbl5orLess
80:     lblMapFields.Text = LANG_MAP_FIELDS_OUTLOOK_SHAREPOINT
90:     lblRequiredFields.Text = LANG_REQUIRED_FIELDS
100:    lblOptional.Text = LANG_OPTIONAL_FIELDS
110:    lblCustomFields.Text = LANG_CUSTOM_FIELDS
120:    cmdSave.Text = LANG_SAVE
130:    cmdExit.Text = LANG_CANCEL

140:    cmdAutoCreateSPFields.Text = LANG_AUTO_CREATE_MAP_FIELDS
150:    MandatoryFieldsOnlyToolStripMenuItem.Text = LANG_FOR_MANDATORY_UNMAPPED_FIELDS_ONLY
160:    AllFieldsToolStripMenuItem.Text = LANG_FOR_ALL_UNMAPPED_FIELDS
170:    ForTheFollowingFieldsToolStripMenuItem.Text = LANG_FOR_THE_FOLLOWING_FIELDS


180:    fld_OutlookField = LANG_OUTLOOK_FIELD

190:    Me.Text = LANG_FIELDS_MAPPING

200:    With FPS.ActiveSheet
210:        .ColumnCount = 4
220:        .ColumnHeader.Cells(0, 0).Text = fld_OutlookField
230:        .ColumnHeader.Cells(0, 1).Text = LANG_DATA_TYPE
240:        .ColumnHeader.Cells(0, 1).HorizontalAlignment = CellHorizontalAlignment.Center
250:        .ColumnHeader.Cells(0, 2).Text = "FieldName"
260:        .Columns(2).Visible = False
270:        .ColumnHeader.Cells(0, 3).Text = LANG_SHAREPOINT_FIELD
290:        For p = 0 To FPS.Sheets(0).ColumnCount - 1
300:            FPS.Sheets(0).Columns(p).AllowAutoSort = True
310:        Next

320:    End With


330:    Exit Sub
PROC_ERR:
340:    subGlobalErrorHandler(Err, Erl, "TicketMapping.subSetupGrid", "")

    End Sub


    ''' <summary>
    ''' Locks or unlocks a rectangular block. Arguments come column first (Col, col2) and then rows,
    ''' and are reordered into the row-first form that Cells takes. ApplyMappings passes (0, 1, 0,
    ''' RowCount - 1), which for 20 rows covers rows 0 to 19 in columns 0 and 1.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean)
10:     On Error GoTo PROC_ERR

20:     FPS.ActiveSheet.Cells(CInt(Row), CInt(Col), CInt(row2), CInt(col2)).Locked = celllock

30:     Exit Sub
PROC_ERR:
40:     subGlobalErrorHandler(Err, Erl, "TicketMapping.LockCells", "")

    End Sub


    ''' <summary>
    ''' Hides rather than closes, so FormClosing and SaveUISettings do not run here. objMappings is
    ''' cleared so the result reads as cancelled.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        objMappings = Nothing
        Me.Hide()
    End Sub


    ''' <summary>
    ''' Validates and stores the mapping in a fixed order: a prefix is present, mappings are
    ''' gathered from rows with a SharePoint caption, no SharePoint field is used twice, every
    ''' mandatory field is mapped, the hidden tracking fields exist, and the prefix is unique among
    ''' configured lists. Only after all checks pass is the configuration stored in
    ''' CommonConfiguredLists, written to SharePoint settings, pushed as schema updates, saved to
    ''' the registry, and the form closed. A failed check writes its reason to lblWarning and leaves
    ''' the form open.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        Dim lngRow As Long
        Dim strSharePointFieldCaption As String = ""
        Dim strOutlookFieldCaption As String = ""
        ' Resolved from the column-3 caption through objListFields, so the stored mapping keeps
        ' the list's field name rather than the caption shown in the grid.
        Dim strSharePointFieldName As String = ""
        Dim strDuplicateMessage As String
        Dim blnResult As Boolean
        Dim strUnMappedMessage As String
        ' The defaults 0 and 1 are what ConfigureListSetting receives when the AssignTo or
        ' SenderName row is unmapped. A mapped row replaces its default with the index of its
        ' column-1 type.
        Dim intRequestedUserChoiceInText As Integer
        Dim intCallerUserChoiceInText As Integer
        Dim strDataType As String

10:     On Error GoTo PROC_ERR


50:     intRequestedUserChoiceInText = 0
60:     intCallerUserChoiceInText = 1
70:     strDataType = ""

80:     If Trim(txtPrefix.Text) = "" Then
90:         lblWarning.Text = LANG_PREFIX_CODE_MANDATORY
100:        Exit Sub
110:    End If

140:    objMappings = New cMappings

150:    For lngRow = 0 To FPS.ActiveSheet.RowCount - 1
160:        strSharePointFieldCaption = FPS.ActiveSheet.GetText(lngRow, 3)
170:        If Trim(strSharePointFieldCaption) = "" Then GoTo NextLine


180:        strOutlookFieldCaption = FPS.ActiveSheet.GetText(lngRow, 2)
190:        strDataType = FPS.ActiveSheet.GetText(lngRow, 1)
200:        If strOutlookFieldCaption = "AssignTo" Then
210:            intRequestedUserChoiceInText = GetIndexUserChoiceTextField(strDataType)
220:        ElseIf strOutlookFieldCaption = "SenderName" Then
230:            intCallerUserChoiceInText = GetIndexUserChoiceTextField(strDataType)
240:        End If
250:        Dim objMapField As New cMapping
260:        With objMapField
270:            .OutlookField = Trim(strOutlookFieldCaption)
280:            strSharePointFieldName = objListFields.GetSharePointFieldName(Trim(strSharePointFieldCaption))

290:            .SharePointField = strSharePointFieldName
300:        End With
310:        If Not objMappings.dicList.ContainsKey(objMapField.OutlookField) Then objMappings.dicList.Add(objMapField.OutlookField, objMapField)
' Rows with a blank SharePoint caption jump here and never reach objMappings, so UnMappedFields
' reports them later. When two rows carry the same hidden name, only the first one is kept.
NextLine:
350:    Next


360:    strDuplicateMessage = DuplicateFields(objMappings)
370:    If strDuplicateMessage <> "" Then
380:        lblWarning.Text = strDuplicateMessage
            ' Nothing has been written to ConfigureListSetting or CommonConfiguredLists yet, so
            ' leaving here keeps the stored configuration as it was.
            Exit Sub
        End If


400:    strUnMappedMessage = UnMappedFields(objMappings)
410:    If strUnMappedMessage <> "" Then
420:        If InStr(strUnMappedMessage, ",") > 0 Then
430:            strUnMappedMessage = LANG_FIELDS_MANDATORY_MAPPING & vbNewLine & strUnMappedMessage
440:        Else
450:            strUnMappedMessage = Replace(LANG_FIELD_MANDATORY_MAPPING, "[FIELD]", strUnMappedMessage)
460:        End If
470:        lblWarning.Text = strUnMappedMessage
            ' The text above depends on a comma. With Subject and DueDate both unmapped, the
            ' message holds two captions joined by ", ", so the plural header is used. A single
            ' caption is placed into the [FIELD] placeholder of the singular text.
            Exit Sub
        End If

        ' Ensures the four Boolean tracking fields exist on the list before they are mapped. If it
        ' returns False, the save still continues, but without the four tracking mappings.
        blnResult = AddHiddenBooleanFields()
490:    If blnResult Then
            ' Each tracking field maps to a SharePoint field of the same name. ContainsKey keeps
            ' any entry that a grid row already created for that name.
            Dim objMapFieldDueDateTracking As cMapping
500:        objMapFieldDueDateTracking = New cMapping
510:        With objMapFieldDueDateTracking
520:            .OutlookField = "TITDueDateTracking"
530:            .SharePointField = "TITDueDateTracking"
540:        End With
550:        If Not objMappings.dicList.ContainsKey(objMapFieldDueDateTracking.OutlookField) Then objMappings.dicList.Add(objMapFieldDueDateTracking.OutlookField, objMapFieldDueDateTracking)

            Dim objMapFieldResponseDateTracking As cMapping
580:        objMapFieldResponseDateTracking = New cMapping
590:        With objMapFieldResponseDateTracking
600:            .OutlookField = "TITResponseDateTracking"
610:            .SharePointField = "TITResponseDateTracking"
620:        End With
630:        If Not objMappings.dicList.ContainsKey(objMapFieldResponseDateTracking.OutlookField) Then objMappings.dicList.Add(objMapFieldResponseDateTracking.OutlookField, objMapFieldResponseDateTracking)

            Dim objMapFieldSLADueTracking As cMapping
660:        objMapFieldSLADueTracking = New cMapping
670:        With objMapFieldSLADueTracking
680:            .OutlookField = "TITSLADueTracking"
690:            .SharePointField = "TITSLADueTracking"
700:        End With
710:        If Not objMappings.dicList.ContainsKey(objMapFieldSLADueTracking.OutlookField) Then objMappings.dicList.Add(objMapFieldSLADueTracking.OutlookField, objMapFieldSLADueTracking)

            Dim objMapFieldSLAResponseTracking As cMapping
740:        objMapFieldSLAResponseTracking = New cMapping
750:        With objMapFieldSLAResponseTracking
760:            .OutlookField = "TITSLAResponseTracking"
770:            .SharePointField = "TITSLAResponseTracking"
780:        End With
790:        If Not objMappings.dicList.ContainsKey(objMapFieldSLAResponseTracking.OutlookField) Then objMappings.dicList.Add(objMapFieldSLAResponseTracking.OutlookField, objMapFieldSLAResponseTracking)
820:    End If


830:    With ConfigureListSetting
840:        .strFolderPath = ""
850:        .ListSiteURL = tCaseListSiteURL
860:        .ListName = tCaseListName
870:        .ListGUID = tCaseListGUID
880:        .PrefixCode = Trim(txtPrefix.Text)
890:        .Mappings = objMappings
900:        .intSharePointDataTypeForTechnician = intRequestedUserChoiceInText
910:        .intSharePointDataTypeForCaller = intCallerUserChoiceInText
            ' The key built from the site URL and list name identifies this configuration. It is
            ' passed to IsUniquePrefixCode with the prefix and then used to add or replace the
            ' entry. ConfigureListSetting already holds the new values at this point, even when
            ' the prefix check below stops the save.
            SelectedKey = GetKeyName(tCaseListSiteURL, tCaseListName)
920:        If Not CommonConfiguredLists.IsUniquePrefixCode(.PrefixCode, SelectedKey) Then
930:            lblWarning.Text = Replace(LANG_PREFIX_CODE_ALREADY_DEFINED, "[PREFIX_CODE]", Trim(txtPrefix.Text))
940:            Exit Sub
950:        End If
970:        If Not CommonConfiguredLists.DicList.ContainsKey(SelectedKey) Then
980:            CommonConfiguredLists.DicList.Add(SelectedKey, ConfigureListSetting)
990:        Else
1000:           CommonConfiguredLists.DicList.Item(SelectedKey) = ConfigureListSetting
1010:       End If
1020:       lblWarning.Text = LANG_PLEASE_WAIT
1030:       lblWarning.Visible = True
1040:       objSelectedConfigureList = ConfigureListSetting
1050:       SaveConfiguredListsToSharePointSettings(CommonConfiguredLists)


1060:       AddUpdateChoiceItems()
1070:       objTeamSettings.SaveTeamSettingsToRegistry()
1080:       subSendMessage(CStr(555))
1090:       On Error Resume Next
1100:       Me.Close()

1110:       Err.Clear()
        End With
1140:   Exit Sub
' An error raised after the entry was added to CommonConfiguredLists leaves that in-memory change
' in place and the form open.
PROC_ERR:
1150:   subGlobalErrorHandler(Err, Erl, "TicketMapping.cmdSave.Click", "")
    End Sub


    ''' <summary>
    ''' Collects a Boolean field definition for each of the four tracking names missing from
    ''' objListFields and creates them all in one AddNewFields call. It returns True when all four
    ''' already exist. Otherwise it returns the AddNewFields result, or False when no connection
    ''' could be opened or an error reached the handler.
    ''' </summary>
    Private Function AddHiddenBooleanFields() As Boolean
10:     On Error GoTo PROC_ERR

        Dim blnResult As Boolean
20:     Dim strInternalName As String = ""
        ' The fields to create. NewFieldSP receives True as its fourth argument here, whereas
        ' AddNewFieldToSharePointList and AutoCreateFields pass False.
        Dim colFields As Collection
        Dim objSharePointConnector As cSharePointConnection

30:     colFields = New Collection

50:     strInternalName = "TITDueDateTracking"
60:     If Not objListFields.dicList.ContainsKey(strInternalName) Then
70:         colFields.Add(NewFieldSP(False, strInternalName, Microsoft.SharePoint.Client.FieldType.Boolean, True, SPNoteFieldType.RichTextOnly))
80:     End If

90:     strInternalName = "TITResponseDateTracking"
100:    If Not objListFields.dicList.ContainsKey(strInternalName) Then
110:        colFields.Add(NewFieldSP(False, strInternalName, Microsoft.SharePoint.Client.FieldType.Boolean, True, SPNoteFieldType.RichTextOnly))
120:    End If

130:    strInternalName = "TITSLADueTracking"
140:    If Not objListFields.dicList.ContainsKey(strInternalName) Then
150:        colFields.Add(NewFieldSP(False, strInternalName, Microsoft.SharePoint.Client.FieldType.Boolean, True, SPNoteFieldType.RichTextOnly))
160:    End If

170:    strInternalName = "TITSLAResponseTracking"
180:    If Not objListFields.dicList.ContainsKey(strInternalName) Then
190:        colFields.Add(NewFieldSP(False, strInternalName, Microsoft.SharePoint.Client.FieldType.Boolean, True, SPNoteFieldType.RichTextOnly))
200:    End If

210:    If colFields.Count > 0 Then
220:        objSharePointConnector = Nothing
230:        objSharePointConnector = ConnectToSharePointListCommonCode(tCaseListSiteURL, tCaseListName, tCaseListGUID, False)
240:        If Not objSharePointConnector Is Nothing Then
250:            blnResult = objSharePointConnector.AddNewFields(colFields)
260:        End If
270:    Else
280:        blnResult = True
290:    End If
300:    colFields = Nothing
310:    Return blnResult
PROC_ERR:
330:    subGlobalErrorHandler(Err, Erl, "TicketMapping.AddHiddenBooleanFields", "")
    End Function


    ''' <summary>
    ''' Converts a column-1 type into the stored index. "User" gives 0, and anything else, whether
    ''' "Text" or an empty cell, gives 1. This matches the item order in
    ''' LoadDataTypesForTechCallerField.
    ''' </summary>
    Private Function GetIndexUserChoiceTextField(ByVal DataType As String) As Integer
        Dim functionReturnValue As Integer
        functionReturnValue = 0
        Select Case DataType
            Case "User"
                functionReturnValue = 0
            Case Else
                functionReturnValue = 1
        End Select
        Return functionReturnValue
    End Function


    ''' <summary>
    ''' Builds a comma-separated list of captions for the mandatory Outlook fields that have no
    ''' entry in objMappings; an empty result means all are mapped. The names checked are the same
    ''' set IsMandatoryFields colors, including HTMLBody only while the general setting
    ''' intHMTLBodyOptional is 0. cmdSave_Click tells one missing field from several by looking for
    ''' a comma.
    ''' </summary>
    Public Function UnMappedFields(ByVal objMappings As cMappings) As String
        Dim blnResult As Boolean = True
        ' Each missing field appends its caption, preceded by ", " only when the string already
        ' holds something. Three misses therefore give "A, B, C" with no leading separator.
        Dim strMsg As String = ""

10:     On Error GoTo PROC_ERR

40:     If Not objMappings.dicList.ContainsKey("Subject") Then
50:         strMsg = colCaseFields.GetOutlookFieldCaption("Subject")
60:     End If
70:     If Not objMappings.dicList.ContainsKey("ProblemCategory") Then
80:         If strMsg <> "" Then
90:             strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("Problem Category")
100:        Else
110:            strMsg = colCaseFields.GetOutlookFieldCaption("Problem Category")
120:        End If
130:    End If
140:    If Not objMappings.dicList.ContainsKey("ProblemType") Then
150:        If strMsg <> "" Then
160:            strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("ProblemType")
170:        Else
180:            strMsg = colCaseFields.GetOutlookFieldCaption("ProblemType")
190:        End If
200:    End If
210:    If Not objMappings.dicList.ContainsKey("ProblemStatus") Then
220:        If strMsg <> "" Then
230:            strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("ProblemStatus")
240:        Else
250:            strMsg = colCaseFields.GetOutlookFieldCaption("ProblemStatus")
260:        End If
270:    End If
280:    If Not objMappings.dicList.ContainsKey("ResponseDate") Then
290:        If strMsg <> "" Then
300:            strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("ResponseDate")
310:        Else
320:            strMsg = colCaseFields.GetOutlookFieldCaption("ResponseDate")
330:        End If
340:    End If
350:    If Not objMappings.dicList.ContainsKey("DueDate") Then
360:        If strMsg <> "" Then
370:            strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("DueDate")
380:        Else
390:            strMsg = colCaseFields.GetOutlookFieldCaption("DueDate")
400:        End If
410:    End If
420:    If Not objMappings.dicList.ContainsKey("SenderName") Then
430:        If strMsg <> "" Then
440:            strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("SenderName")
450:        Else
460:            strMsg = colCaseFields.GetOutlookFieldCaption("SenderName")
470:        End If
480:    End If
490:    If Not objMappings.dicList.ContainsKey("SenderEmailAddress") Then
500:        If strMsg <> "" Then
510:            strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("SenderEmailAddress")
520:        Else
530:            strMsg = colCaseFields.GetOutlookFieldCaption("SenderEmailAddress")
540:        End If
550:    End If
560:    If Not objMappings.dicList.ContainsKey("AssignTo") Then
570:        If strMsg <> "" Then
580:            strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("AssignTo")
590:        Else
600:            strMsg = colCaseFields.GetOutlookFieldCaption("AssignTo")
610:        End If
620:    End If
630:    If objTeamSettings.objGeneralSettings.GetValue("intHMTLBodyOptional", VariantType.Integer) = 0 Then
640:        If Not objMappings.dicList.ContainsKey("HTMLBody") Then
650:            If strMsg <> "" Then
660:                strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("HTMLBody")
670:            Else
680:                strMsg = colCaseFields.GetOutlookFieldCaption("HTMLBody")
690:            End If
700:        End If
710:    End If
720:    If Not objMappings.dicList.ContainsKey("Resolved") Then
730:        If strMsg <> "" Then
740:            strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("Resolved")
750:        Else
760:            strMsg = colCaseFields.GetOutlookFieldCaption("Resolved")
770:        End If
780:    End If
790:    If Not objMappings.dicList.ContainsKey("ResolvedDate") Then
800:        If strMsg <> "" Then
810:            strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("ResolvedDate")
820:        Else
830:            strMsg = colCaseFields.GetOutlookFieldCaption("ResolvedDate")
840:        End If
850:    End If
7901:   If Not objMappings.dicList.ContainsKey("ReceivedTime") Then
8001:       If strMsg <> "" Then
8101:           strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("ReceivedTime")
8201:       Else
8301:           strMsg = colCaseFields.GetOutlookFieldCaption("ReceivedTime")
8401:       End If
8501:   End If
860:    If Not objMappings.dicList.ContainsKey("FirstResponseTime") Then
870:        If strMsg <> "" Then
880:            strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("FirstResponseTime")
890:        Else
900:            strMsg = colCaseFields.GetOutlookFieldCaption("FirstResponseTime")
910:        End If
920:    End If
930:    If Not objMappings.dicList.ContainsKey("ServiceLevel") Then
940:        If strMsg <> "" Then
950:            strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("ServiceLevel")
960:        Else
970:            strMsg = colCaseFields.GetOutlookFieldCaption("ServiceLevel")
980:        End If
990:    End If
1000:   If Not objMappings.dicList.ContainsKey("Rejected") Then
1010:       If strMsg <> "" Then
1020:           strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("Rejected")
1030:       Else
1040:           strMsg = colCaseFields.GetOutlookFieldCaption("Rejected")
1050:       End If
1060:   End If
1070:   If Not objMappings.dicList.ContainsKey("CompletedBy") Then
1080:       If strMsg <> "" Then
1090:           strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("CompletedBy")
1100:       Else
1110:           strMsg = colCaseFields.GetOutlookFieldCaption("CompletedBy")
1120:       End If
1130:   End If
1140:   If Not objMappings.dicList.ContainsKey("Importance") Then
1150:       If strMsg <> "" Then
1160:           strMsg &= ", " & colCaseFields.GetOutlookFieldCaption("Importance")
1170:       Else
1180:           strMsg = colCaseFields.GetOutlookFieldCaption("Importance")
1190:       End If
1200:   End If

1210:   Return strMsg
PROC_ERR:
1230:   subGlobalErrorHandler(Err, Erl, "TicketMapping.UnMappedFields", "")
    End Function


    ''' <summary>
    ''' After a save, collects schema updates for mapped list fields whose column-1 type is Choice,
    ''' Note or User, and sends them in one batch. A Choice field gets its values from GetChoiceList
    ''' for that Outlook field and is skipped when GetChoiceList returns Nothing. Fill-in values are
    ''' allowed for problem category and type, or for status, only when the matching team setting is
    ''' nonzero. Note fields get rich text with full HTML only for HTMLBody.
    ''' </summary>
    Private Sub AddUpdateChoiceItems()
        Dim intRow As Long
        Dim strSharePointFieldCaption As String
        Dim strOutlookFieldName As String
        Dim strSharePointFieldName As String
60:     Dim lstChoice As List(Of String) = Nothing
        ' Keyed by SharePoint field name, so when two rows point at the same field the first row
        ' wins. Nothing is sent when the dictionary stays empty.
        Dim dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate)
        Dim objSPFieldUpdate As SPFieldUpdate
        Dim strDataType As String

70:     dicFieldsToUpdate = New Dictionary(Of String, SPFieldUpdate)

90:     On Error GoTo PROC_ERR
100:    For intRow = 0 To FPS.ActiveSheet.RowCount - 1
110:        strSharePointFieldCaption = FPS.ActiveSheet.GetText(intRow, 3)
120:        strDataType = FPS.ActiveSheet.GetText(intRow, 1)

130:        If Trim(strSharePointFieldCaption) <> "" Then

140:            strOutlookFieldName = FPS.ActiveSheet.GetText(intRow, 2)

150:            If strDataType = "Choice" Then
160:                strSharePointFieldName = objListFields.GetSharePointFieldName(Trim(strSharePointFieldCaption), Microsoft.SharePoint.Client.FieldType.Choice)

170:                If strSharePointFieldName <> "" Then

180:                    lstChoice = GetChoiceList(strOutlookFieldName)

190:                    If Not lstChoice Is Nothing Then

200:                        objSPFieldUpdate = New SPFieldUpdate
210:                        With objSPFieldUpdate
220:                            .InternalName = strSharePointFieldName
230:                            .DisplayName = Trim(strSharePointFieldCaption)
240:                            .DataType = Microsoft.SharePoint.Client.FieldType.Choice
250:                            .ChoiceList = lstChoice
260:                            .MultipleValues = False
270:                            If strOutlookFieldName = "ProblemCategory" Or strOutlookFieldName = "ProblemType" Then
280:                                .FillInChoice = (objTeamSettings.intAllowOwnProblemCategoryTypeValue <> 0)
290:                            ElseIf strOutlookFieldName = "ProblemStatus" Then
300:                                .FillInChoice = (objTeamSettings.intAllowOwnProblemStatusValue <> 0)
310:                            Else
320:                                .FillInChoice = False
330:                            End If
340:                            .blnMultiSelect = False


350:                        End With
360:                        If Not dicFieldsToUpdate.ContainsKey(strSharePointFieldName) Then dicFieldsToUpdate.Add(strSharePointFieldName, objSPFieldUpdate)

390:                    End If

400:                End If
410:            ElseIf strDataType = "Note" Then
420:                strSharePointFieldName = Trim(fncNZ(objListFields.GetSharePointFieldName(Trim(strSharePointFieldCaption), Microsoft.SharePoint.Client.FieldType.Note), VariantType.Char))

430:                If strSharePointFieldName <> "" Then

440:                    objSPFieldUpdate = New SPFieldUpdate
450:                    With objSPFieldUpdate
460:                        .InternalName = strSharePointFieldName
470:                        .DisplayName = Trim(strSharePointFieldCaption)
480:                        .DataType = Microsoft.SharePoint.Client.FieldType.Note
490:                        .ChoiceList = Nothing
500:                        .MultipleValues = True
510:                        If strOutlookFieldName = "HTMLBody" Then
520:                            .RichText = True
530:                            .FullHTML = True
540:                        Else
550:                            .RichText = False
560:                            .FullHTML = False
570:                        End If
                        End With
580:                    If Not dicFieldsToUpdate.ContainsKey(strSharePointFieldName) Then dicFieldsToUpdate.Add(strSharePointFieldName, objSPFieldUpdate)

610:                End If
620:            ElseIf strDataType = "User" Then
630:                strSharePointFieldName = Trim(fncNZ(objListFields.GetSharePointFieldName(Trim(strSharePointFieldCaption), Microsoft.SharePoint.Client.FieldType.User), VariantType.Char))

640:                If strSharePointFieldName <> "" Then

650:                    objSPFieldUpdate = New SPFieldUpdate
660:                    With objSPFieldUpdate
670:                        .InternalName = strSharePointFieldName
680:                        .DisplayName = Trim(strSharePointFieldCaption)
690:                        .DataType = Microsoft.SharePoint.Client.FieldType.User
700:                        .ChoiceList = Nothing
710:                        .MultipleValues = True

720:                    End With
730:                    If Not dicFieldsToUpdate.ContainsKey(strSharePointFieldName) Then dicFieldsToUpdate.Add(strSharePointFieldName, objSPFieldUpdate)
770:                End If
                End If
780:        End If
790:    Next
800:    If dicFieldsToUpdate.Count > 0 Then
810:        UpdateSharePointCaseFieldSchemaSPBatch(dicFieldsToUpdate)
820:    End If
830:    dicFieldsToUpdate.Clear()
840:    dicFieldsToUpdate = Nothing
850:    Exit Sub
PROC_ERR:
860:    subGlobalErrorHandler(Err, Erl, "TicketMapping.AddUpdateChoiceItems", "")
    End Sub

    ''' <summary>
    ''' Opens a connection by constructing cSharePointConnection directly from the form's list
    ''' identity and returns the batch result. It returns False when an error is raised.
    ''' </summary>
    Public Function UpdateSharePointCaseFieldSchemaSPBatch(ByVal dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate)) As Boolean
        Dim objSharePointConnector As cSharePointConnection
10:     On Error GoTo PROC_ERR

20:     objSharePointConnector = Nothing
30:     objSharePointConnector = New cSharePointConnection(tCaseListSiteURL, tCaseListName, tCaseListGUID)
40:     If Not objSharePointConnector Is Nothing Then
50:         Return objSharePointConnector.UpdateFieldSchemaOfListBatch(dicFieldsToUpdate)

60:     End If
70:     Exit Function
PROC_ERR:
80:     subGlobalErrorHandler(Err, Erl, "TicketMapping.UpdateSharePointCaseFieldSchemaSPBatch(dicFieldsToUpdate)", "")
    End Function


    ''' <summary>
    ''' Compares every mapping with every other one. It returns a message naming the first pair that
    ''' share a SharePoint field name but have different Outlook fields, or "" when none do. For
    ''' example, Subject and HTMLBody both mapped to Title produce "'&lt;Subject caption&gt;' and
    ''' '&lt;HTMLBody caption&gt;' cannot be mapped to the same SharePoint field." The search stops
    ''' at the first hit.
    ''' </summary>
    Private Function DuplicateFields(ByVal objMappings As cMappings) As String
10:     On Error GoTo PROC_ERR
20:     Dim strMessage As String = ""

        Dim objMapping1 As cMapping
        Dim objMapping2 As cMapping
        Dim blnFound As Boolean
50:     blnFound = False
60:     For Each objMapping1 In objMappings.dicList.Values
70:         For Each objMapping2 In objMappings.dicList.Values
80:             If objMapping1.SharePointField = objMapping2.SharePointField And objMapping2.OutlookField <> objMapping1.OutlookField Then
90:                 strMessage = "'" & colCaseFields.GetOutlookFieldCaption(objMapping1.OutlookField) & "' and " & "'" & colCaseFields.GetOutlookFieldCaption(objMapping2.OutlookField) & "' cannot be mapped to the same SharePoint field."
100:                GoTo PROC_EXIT
110:            End If
120:        Next
        Next
PROC_EXIT:
130:    Return strMessage
PROC_ERR:
150:    subGlobalErrorHandler(Err, Erl, "TicketMapping.DuplicateFields", "")
    End Function


    ''' <summary>
    ''' Creates a single field of the given type and note format on the current list. It returns
    ''' True only when a connection opened and AddNewFields succeeded.
    ''' </summary>
    Private Function AddNewFieldToSharePointList(ByVal strFieldName As String, ByVal DataType As Microsoft.SharePoint.Client.FieldType, Optional ByVal NoteType As SPNoteFieldType = SPNoteFieldType.RichTextOnly) As Boolean
10:     On Error GoTo PROC_ERR
20:     Dim blnResult As Boolean = False
        Dim objSharePointFields As Collection
        Dim objSharePointConnector As cSharePointConnection
30:     objSharePointFields = New Collection
40:     objSharePointConnector = Nothing
50:     objSharePointConnector = ConnectToSharePointListCommonCode(tCaseListSiteURL, tCaseListName, tCaseListGUID, False)

60:     If Not objSharePointConnector Is Nothing Then
70:         objSharePointFields.Add(NewFieldSP(False, strFieldName, DataType, False, NoteType))

80:         blnResult = objSharePointConnector.AddNewFields(objSharePointFields)
90:     End If

100:    Return blnResult
PROC_ERR:
120:    subGlobalErrorHandler(Err, Erl, "TicketMapping.AddNewFieldToSharePointList", "")
    End Function
    ''' <summary>
    ''' Lets the user pick a site and list in fChooseSharePointList. If the pick differs from the
    ''' list shown, the form switches to it: identity fields are updated, saved mappings are
    ''' discarded, and the grid is cleared and refilled from the new list. The list URL is the site
    ''' URL passed through fncClearEndSlash, plus "/Lists/", plus the list name, compared
    ''' case-insensitively with the text box. If the form is not yet visible and a switch happened,
    ''' it is shown modally here.
    ''' </summary>
    Public Function SelectSiteList(Optional ByVal blnNewMapping As Boolean = False) As Boolean
10:     On Error GoTo PROC_ERR

        Dim strSiteURL As String
        Dim strListName As String
        Dim strListGUID As String
        ' Stays False unless a different list is actually switched to. Picking the same list,
        ' leaving site or list empty, cancelling, or choosing a list already configured elsewhere
        ' all return False, and the form is then not shown.
        Dim blnReturnValue As Boolean
60:     Dim strListURL As String = ""
70:     Dim strActiveListURL As String = ""

80:     If Trim(txtSharePointListURL.Text) <> "" Then
90:         strActiveListURL = Trim(txtSharePointListURL.Text)
100:    End If

110:    Me.TopMost = False
120:    fChooseList = New fChooseSharePointList

130:    If Trim(txtSharePointListURL.Text) = "" Then
            ' When no list is in the box yet, the chooser is told not to load saved list settings.
            fChooseList.blnLoadSavedListSettings = False
        End If
140:    If fChooseList.ShowDialog() = Windows.Forms.DialogResult.OK Then
150:        strSiteURL = fChooseList.SelectedSiteURL
160:        strListName = fChooseList.SelectedListName
170:        strListGUID = fChooseList.SelectedListGUID

180:        If strSiteURL <> "" And strListName <> "" Then
190:            strListURL = fncClearEndSlash(strSiteURL) & "/Lists/" & strListName
200:            If LCase(strActiveListURL) <> LCase(strListURL) Then
                    ' Refuses a site and list pair that already has an entry in
                    ' CommonConfiguredLists, so this path cannot give two configurations the same
                    ' list.
                    Dim strKeyName As String
210:                strKeyName = GetKeyName(strSiteURL, strListName)
220:                If CommonConfiguredLists.DicList.ContainsKey(strKeyName) Then
230:                    Dim strMsg As String = ""
240:                    strMsg = "The list '" & strListName & "' under the site '" & strSiteURL & "' has already been chosen as one of the destination Ticket list." & vbNewLine & "Please choose another SharePoint list!"
250:                    MsgBox(strMsg, MsgBoxStyle.Information, "PeldeNor Issue Tracker Helper")
260:                    lblWarning.Text = strMsg
270:                    blnReturnValue = False
280:                Else
290:                    blnReturnValue = True
300:                    tCaseListSiteURL = strSiteURL
310:                    tCaseListName = strListName
320:                    tCaseListGUID = strListGUID
330:                    txtSharePointListURL.Text = strListURL

340:                    lblWarning.Text = LANG_MAP_FIELDS_OUTLOOK_SHAREPOINT
350:                    showProgressDialog("")
360:                    ConfigureListSetting.Mappings = New cMappings
370:                    ResetGrids()
380:                    LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, False)
390:                    EndProgressDialog()
400:                    EnableControls(True)
410:                End If

420:            End If

430:        Else
440:            blnReturnValue = False
450:        End If
460:        fChooseList.Close()
470:    End If

480:    On Error Resume Next
490:    fChooseList = Nothing
500:    Err.Clear()
510:    If Not Me.Visible And blnReturnValue Then
520:        Me.ShowDialog()
530:    End If

540:    Return blnReturnValue

550:    Exit Function
PROC_ERR:
560:    subGlobalErrorHandler(Err, Erl, "TicketMapping.SelectSiteList", "")
    End Function
    ''' <summary>
    ''' Once a different list is picked, the saved mappings of the form's configuration are replaced
    ''' by an empty collection.
    ''' </summary>
    Private Sub cmdSharePointListURL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSharePointListURL.Click
        SelectSiteList(False)
    End Sub
    ''' <summary>
    ''' Asks for confirmation only when a list is set. On Yes, it forgets the list identity, empties
    ''' objMappings, rebuilds an unmapped grid and disables editing until another list is chosen.
    ''' ConfigureListSetting itself is not changed here.
    ''' </summary>
    Private Sub cmdClearApp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearApp.Click
        Dim p As MsgBoxResult
10:     On Error GoTo PROC_ERR

20:     If Me.txtSharePointListURL.Text <> "" Then
30:         p = MsgBox(LANG_RESET_MAPPING_CONFIRMATION, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "PeldeNor Issue Tracker Helper")
40:         If p = MsgBoxResult.Yes Then


50:             Me.txtSharePointListURL.Text = ""
60:             tCaseListSiteURL = ""
70:             tCaseListName = ""
80:             tCaseListGUID = ""
90:             objMappings = New cMappings
100:            lblWarning.Text = ""
                ClearMappings()
110:            cmdSave.Enabled = False
140:        End If
150:    End If
160:    Exit Sub
PROC_ERR:
170:    subGlobalErrorHandler(Err, Erl, "TicketMapping.cmdSharePointListURL_Click", "")
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from scratch: resets the headers, blanks column 3, clears the URL box,
    ''' refills the rows from colCaseFields and disables editing. Errors are reported and then
    ''' resume at the exit, so the caller always continues.
    ''' </summary>
    Public Sub ClearMappings()
10:     On Error GoTo PROC_ERR
20:     subSetupGrid()
        ResetGrids()
30:     txtSharePointListURL.Text = ""
40:     ListAllFields(colCaseFields)
        ' ListAllFields has just rebuilt plain rows with no dropdowns, so editing stays off until
        ' LoadSPList runs for a new list.
        EnableControls(False)
50:     EndProgressDialog()
PROC_EXIT:
60:     Exit Sub
PROC_ERR:
70:     subGlobalErrorHandler(Err, Erl, "TicketMapping.ClearMappings", "")
80:     Resume PROC_EXIT
    End Sub


    ''' <summary>
    ''' Runs every assignment under Resume Next, so one failing control does not leave the rest in
    ''' their old state.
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

    ''' <summary>
    ''' Column widths and window size are stored only on a real close, such as the one at the end of
    ''' cmdSave_Click; cmdExit_Click hides the form instead.
    ''' </summary>
    Private Sub fCommonMappings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        SaveUISettings()
    End Sub

    ''' <summary>
    ''' SelectSiteList sets TopMost to False again before opening the list chooser.
    ''' </summary>
    Private Sub fCommonMappings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = False
    End Sub
    ''' <summary>
    ''' Prepares the form before it is shown. It reads saved UI values, builds the grid, copies the
    ''' list identity from ConfigureListSetting and loads the Outlook fields; if a list is
    ''' configured, it also loads that list's fields and saved mappings. blnNew selects the caller
    ''' and technician type codes passed to LoadSupportFields: a new configuration gets 1 for the
    ''' caller and 3000000 for the technician. Otherwise a nonzero stored index (Text) gives 1 and
    ''' zero (User) gives 3000000, the same codes GetCallersDataTypeInGrid returns for those
    ''' column-1 values.
    ''' </summary>
    Public Sub LoadForm(blnNew As Boolean)
        Dim strListURL As String
        Dim intCallerDataType As Long
        Dim intTechnicianFieldDataType As Long

10:     On Error GoTo PROC_ERR
20:     objUISettings = New cUISettings
30:     objUISettings.ReadMappingUIValues()

40:     subSetupGrid()


60:     If ConfigureListSetting Is Nothing Then GoTo PROC_EXIT

70:     With ConfigureListSetting

80:         tCaseListSiteURL = .ListSiteURL
90:         tCaseListName = .ListName
100:        tCaseListGUID = .ListGUID
110:        strListURL = Trim(.ListSiteURL)

120:        If strListURL <> "" Then
130:            strListURL = fncClearEndSlash(strListURL) & "/Lists/" & Trim(.ListName)
140:        End If
        End With

160:    subSetupGrid()

180:    On Error GoTo PROC_ERR
210:    If Not blnNew Then
220:        If ConfigureListSetting.intSharePointDataTypeForCaller Then
230:            intCallerDataType = 1
240:        Else
250:            intCallerDataType = 3000000
260:        End If
270:        If ConfigureListSetting.intSharePointDataTypeForTechnician Then
280:            intTechnicianFieldDataType = 1
290:        Else
300:            intTechnicianFieldDataType = 3000000
310:        End If
320:    Else
330:        intCallerDataType = 1
340:        intTechnicianFieldDataType = 3000000
350:    End If

360:    LoadSupportFields(intCallerDataType, intTechnicianFieldDataType)
370:    ListAllFields(colCaseFields)
380:    txtSharePointListURL.Text = CStr(strListURL)
390:    txtPrefix.Text = ConfigureListSetting.PrefixCode

400:    If Trim(txtSharePointListURL.Text) <> "" Then
410:        LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, False)
420:    Else
430:        EnableControls(False)
440:    End If
450:    EndProgressDialog()
460:    GridResize()
470:    If FieldNameRequested <> "" Then
480:        If FieldNameRequested = "CustomFields" Then
490:            If colCaseFields.strCommonFields <> "" Then lblWarning.Text = "Map the following custom fields:" & vbNewLine & colCaseFields.strCommonFields
520:        Else
530:            lblWarning.Text = "Map the requested field '" & FieldNameRequested & "' with a SharePoint field"
540:        End If
550:    End If

560:    With objUISettings
570:        Me.WindowState = CInt(.TicketMappingUI_WindowState)
580:        If Me.WindowState = FormWindowState.Minimized Then
590:            Me.WindowState = FormWindowState.Normal
600:        Else
610:            Me.Width = .TicketMappingUI_Width
620:            Me.Height = .TicketMappingUI_Height
630:        End If
640:    End With


' Reached early when ConfigureListSetting is Nothing. The grid is then set up but empty, and the
' saved window size is not applied.
PROC_EXIT:
650:    Exit Sub
PROC_ERR:
660:    subGlobalErrorHandler(Err, Erl, "TicketMapping.LoadForm", "")
    End Sub
    ''' <summary>
    ''' Sizes the grid to exactly the field count before SetArray writes the rows from ToArray,
    ''' starting at cell (0, 0). No rows from a previous fill remain below the new ones.
    ''' </summary>
    Public Sub ListAllFields(ByVal objFieldsCol As cOutlookFields)
10:     On Error GoTo PROC_ERR
20:     With FPS.ActiveSheet
30:         .RowCount = objFieldsCol.dicList.Count
40:     End With
50:     FPS.ActiveSheet.SetArray(0, 0, objFieldsCol.ToArray)
        LoadBackColorForGrid()
PROC_EXIT:
60:     Exit Sub
PROC_ERR:
70:     subGlobalErrorHandler(Err, Erl, "TeamHelpdeskSPMappings.fSharePointMapping.ListAllFields", "")
80:     Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Applies the column widths saved by SaveUISettings; hidden column 2 is not touched. Resume
    ''' Next lets the remaining widths apply if one of them fails.
    ''' </summary>
    Public Sub GridResize()
10:     On Error Resume Next
20:     With FPS.ActiveSheet
30:         .Columns(0).Width = objUISettings.TicketMappingUI_OutlookFieldWidth
40:         .Columns(1).Width = objUISettings.TicketMappingUI_DataTypeWidth

50:         .Columns(3).Width = objUISettings.TicketMappingUI_SharePointFieldWidth
60:     End With
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Stores column widths and window layout when the form closes. A minimized state is never
    ''' stored, and width and height are stored only while the window is Normal, so closing
    ''' maximized keeps the last normal size for LoadForm to restore.
    ''' </summary>
    Private Sub SaveUISettings()
10:     On Error GoTo PROC_ERR
20:     With objUISettings
30:         .TicketMappingUI_OutlookFieldWidth = CInt(FPS.ActiveSheet.Columns(0).Width)
40:         .TicketMappingUI_DataTypeWidth = CInt(FPS.ActiveSheet.Columns(1).Width)

50:         .TicketMappingUI_SharePointFieldWidth = CInt(FPS.ActiveSheet.Columns(3).Width)
60:         If Not Me.WindowState = FormWindowState.Minimized Then .TicketMappingUI_WindowState = Me.WindowState
90:         If Me.WindowState = FormWindowState.Normal Then
100:            .TicketMappingUI_Width = Me.Width
110:            .TicketMappingUI_Height = Me.Height
120:        End If
130:    End With
        ' LoadForm reads these values back through ReadMappingUIValues the next time the form
        ' opens.
        objUISettings.SaveMappingUIValues()
140:    Exit Sub
PROC_ERR:
150:    subGlobalErrorHandler(Err, Erl, "TicketMapping.SaveUISettings", "")
    End Sub
    ''' <summary>
    ''' Colors columns 0 and 1 of each row according to its hidden name: mandatory fields MistyRose,
    ''' names starting with CL_ or CF_ Honeydew, and the rest Beige. The mandatory test runs first,
    ''' so a mandatory name with a custom prefix would still be MistyRose.
    ''' </summary>
    Private Sub LoadBackColorForGrid()
        Dim lngRow As Long
        Dim strOutlookFieldCaption As String

30:     On Error GoTo PROC_ERR
40:     For lngRow = 0 To FPS.ActiveSheet.RowCount - 1
50:         strOutlookFieldCaption = FPS.ActiveSheet.GetText(lngRow, 2)
60:         If strOutlookFieldCaption <> "" Then
70:             If IsMandatoryFields(strOutlookFieldCaption) Then
80:                 FPS.ActiveSheet.Cells(lngRow, 0).BackColor = Color.MistyRose
90:                 FPS.ActiveSheet.Cells(lngRow, 1).BackColor = Color.MistyRose
100:            ElseIf IsCustomListFields(strOutlookFieldCaption) Then
110:                FPS.ActiveSheet.Cells(lngRow, 0).BackColor = Color.Honeydew
120:                FPS.ActiveSheet.Cells(lngRow, 1).BackColor = Color.Honeydew
130:            Else
140:                FPS.ActiveSheet.Cells(lngRow, 0).BackColor = Color.Beige
150:                FPS.ActiveSheet.Cells(lngRow, 1).BackColor = Color.Beige
160:            End If
170:        End If
180:    Next
190:    Exit Sub
PROC_ERR:
200:    subGlobalErrorHandler(Err, Erl, "TicketMapping.LoadBackColorForGrid", "")
    End Sub

    ''' <summary>
    ''' Decides, case-insensitively, whether an Outlook field name must be mapped; HTMLBody counts
    ''' only while the general setting intHMTLBodyOptional is 0. The set matches the names
    ''' UnMappedFields requires on save, so the MistyRose rows are exactly the ones a save will ask
    ''' for.
    ''' </summary>
    Public Function IsMandatoryFields(ByVal strOutlookFieldName As String) As Boolean
        Select Case LCase(strOutlookFieldName)
            Case "problemcategory", "problemtype", "problemstatus", "subject", "sendername", "senderemailaddress", "duedate", "assignto", "resolved", "resolveddate", "responsedate", "firstresponsetime", "servicelevel", "rejected", "completedby", "importance", "receivedtime"
                Return True
            Case "htmlbody"
                If objTeamSettings.objGeneralSettings.GetValue("intHMTLBodyOptional", VariantType.Integer) = 0 Then
                    Return True
                Else
                    Return False
                End If
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' True for names whose first three characters, compared in upper case, are CL_ or CF_.
    ''' "cf_Region" qualifies and "CFRegion" does not; names shorter than three characters never
    ''' match.
    ''' </summary>
    Public Function IsCustomListFields(ByVal strOutlookFieldName As String) As Boolean
        If Microsoft.VisualBasic.Left(UCase(strOutlookFieldName), 3) = "CL_" Then
            Return True
        ElseIf Microsoft.VisualBasic.Left(UCase(strOutlookFieldName), 3) = "CF_" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Case-insensitive membership test for Outlook property names in the fixed list below; any
    ''' other name returns False.
    ''' </summary>
    Public Function IsChoiceDataType(ByVal strOutlookProperty As String) As Boolean

        Select Case LCase(strOutlookProperty)
            Case "importance", "flagstatus", "flagicon", "sensitivity", "bodyformat", "busystatus", "downloadstate", "status", "meetingstatus", "netmeetingtype", "gender", "selectedmailingaddress", "delegationstate", "ownership", "responsestatus", "recurrencestate"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Every key typed into the prefix box is passed to AllowOnlyAlphaNumericInTextBox before the
    ''' box handles it.
    ''' </summary>
    Private Sub txtPrefix_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPrefix.KeyPress
        With e
            AllowOnlyAlphaNumericInTextBox(.KeyChar)
        End With
    End Sub

    ''' <summary>
    ''' Reacts when a dropdown closes. In column 3, the entry "[NEW LIST FIELD]" prompts for a name
    ''' and creates a list field whose type follows the row's column-1 type: a full-HTML note for
    ''' HTMLBody, a plain note otherwise. It then reloads the list fields and writes the typed name
    ''' into the cell. In column 1 on the AssignTo or SenderName row, it rebuilds the column-3
    ''' dropdown for the newly chosen User or Text type.
    ''' </summary>
    Private Sub FPS_ComboCloseUp(sender As Object, e As EditorNotifyEventArgs) Handles FPS.ComboCloseUp
        Dim strSharePointFieldCaption As String
        Dim strOutlookFieldCaption As String
        Dim strCurrentCellTextValue As String
        Dim svDataType As String
        Dim strNewField As String = ""

10:     On Error GoTo PROC_ERR

        ' Stays empty when the name prompt returns nothing, so the cell is blanked rather than
        ' left showing the [NEW LIST FIELD] entry. If field creation fails, nothing is written and
        ' that entry remains in the cell.
        strSharePointFieldCaption = ""

80:     If e.Column = 3 Then
90:         strCurrentCellTextValue = FPS.ActiveSheet.Cells(e.Row, e.Column).Text

100:        svDataType = FPS.ActiveSheet.GetText(e.Row, 1)
110:        strOutlookFieldCaption = FPS.ActiveSheet.GetText(e.Row, 2)
120:        Dim enFieldDataType As Microsoft.SharePoint.Client.FieldType = GetEquivalentSharePointDataType(svDataType)
130:        If strCurrentCellTextValue = "[NEW LIST FIELD]" Then
140:            strNewField = InputBox(LANG_SPECIFY_UNIQUE_NAME, LANG_FIELD_NAME)

150:            strSharePointFieldCaption = ""

160:            If strNewField <> "" Then
170:                strSharePointFieldCaption = strNewField
                    ' Matters only when the new field is a note, but AddNewFieldToSharePointList
                    ' receives it for every type.
                    Dim NoteType As SPNoteFieldType
180:                If strOutlookFieldCaption = "HTMLBody" Then
190:                    NoteType = SPNoteFieldType.RichTextFullHtml
200:                Else
210:                    NoteType = SPNoteFieldType.Plain
                    End If
220:                If AddNewFieldToSharePointList(strNewField, enFieldDataType, NoteType) Then
230:                    LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, True)
240:                    FPS.ActiveSheet.SetText(e.Row, e.Column, strSharePointFieldCaption)
250:                End If
260:            Else
270:                FPS.ActiveSheet.SetText(e.Row, e.Column, strSharePointFieldCaption)
280:            End If


290:        End If
300:    Else
            ' Column 1 is editable only on the AssignTo and SenderName rows, which ApplyMappings
            ' leaves unlocked.
            If e.Column = 1 Then

310:            strOutlookFieldCaption = FPS.ActiveSheet.Cells(e.Row, 2).Text
320:            If strOutlookFieldCaption = "AssignTo" Or strOutlookFieldCaption = "SenderName" Then
                    Dim objComboCellType As FarPoint.Win.Spread.CellType.ComboBoxCellType
                    ' Read after the user's choice, so ToListBox receives the new "User" or "Text"
                    ' value. An empty value leaves the new column-3 dropdown without a list
                    ' control.
                    Dim svDataType1 As Object

350:                objComboCellType = New FarPoint.Win.Spread.CellType.ComboBoxCellType
360:                FPS.ActiveSheet.Cells(e.Row, 3).CellType = objComboCellType
370:                Dim objLstBox As New ListBox
380:                svDataType1 = FPS.ActiveSheet.Cells(e.Row, 1).Text
390:                If svDataType1 <> "" Then
400:                    objListFields.ToListBox(objLstBox, svDataType1)
                        With objLstBox
410:                        .BackColor = Color.White
420:                        .BorderStyle = BorderStyle.Fixed3D
430:                        .ForeColor = Color.Black
440:                        .ItemHeight = CInt(30)
                        End With
450:                    objComboCellType.ListControl = objLstBox
460:                End If
470:            End If
480:        End If
        End If

PROC_EXIT:
490:    Exit Sub

PROC_ERR:
500:    subGlobalErrorHandler(Err, Erl, "TicketMapping.FPS_ComboSelChange", "")
510:    Resume PROC_EXIT
    End Sub
    ''' <summary>
    ''' Case-sensitive check for the SharePoint field names that AutoCreateFields first tries to
    ''' match with Outlook fields by name and type before creating new fields.
    ''' </summary>
    Public Function IsPreDefinedSharPointListFields(ByVal strSharePointFieldName As String) As Boolean


        Select Case strSharePointFieldName
            Case "Title", "Comment", "Body", "AssignedTo", "Status", "Category", "DueDate", "V3Comments", "Priority"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Creates SharePoint fields for unmapped Outlook fields and maps them in stages. It sorts grid
    ''' rows into mapped and unmapped and narrows the unmapped set by mode. It then pairs fields
    ''' with predefined list fields of the right type, and creates fields for the rest under
    ''' candidate names. After a successful create, it reloads the list and writes those names into
    ''' column 3. UserChosenFields lets the user pick from the unmapped fields, MandatoryFieldsOnly
    ''' takes the mandatory set minus the fields already mapped, and All keeps every unmapped row.
    ''' </summary>
    Public Sub AutoCreateFields(ByVal Type As AutoCreateFieldsMode)
10:     On Error GoTo PROC_ERR
        Dim p As Integer
30:     Dim strFieldCaption As String = ""
40:     Dim blnResult As Boolean = False
50:     Dim colFields As New Collection
60:     Dim strOutlookFieldName As String = ""

        Dim objNewField As cOutlookField
        Dim r As Long
        ' Caller and technician entries get their FieldType from the grid codes before joining
        ' objAllFieldCol, the mandatory set built below from colCaseFields by localized caption.
        ' Up to 18 captions, including "Mail - Received Time", are added, but only those present
        ' in colCaseFields.
        Dim objOutlookFieldCallerName As cOutlookField
        Dim objOutlookFieldTechnicianName As cOutlookField
        ' Found through GetSharePointFieldName from the row's hidden name; when it is not empty,
        ' that field is removed from objSharePointFields.
        Dim strSPFieldName As String
        ' In the row loop it holds the trimmed column-3 text, and an empty value marks the row as
        ' unmapped; later it holds each remaining Outlook caption.
        Dim strOutlookFieldCaption As String
        ' Built by GetCandidateSharePointFieldNameFromOutlookFieldName from the caption. An empty
        ' result means the field is neither created nor recorded in dicSharePointFields.
        Dim strInternalName As String
        ' Derived in two steps: FieldType becomes the grid's type text through GetDataType, and
        ' that text becomes a SharePoint type through GetEquivalentSharePointDataType.
        Dim enSharePointDataType As Microsoft.SharePoint.Client.FieldType
150:    Dim enNoteType As SPNoteFieldType = SPNoteFieldType.RichTextFullHtml
160:    Dim dUnMappedCollection As New cOutlookFields
170:    Dim dOutlookFields As New cOutlookFields

        ' Iterates dOutlookFields, the captions of rows already mapped, which MandatoryFieldsOnly
        ' subtracts from the mandatory set.
        Dim objOutLookField As cOutlookField
        ' Used in the predefined-field pass over objSharePointFields, from which the row loop
        ' removes fields already mapped. It is also used when checking whether a candidate name
        ' already exists in objListFields.
        Dim objSharePointField As cSharePointField
        Dim svDataType As String
190:    Dim objSharePointFields As New cSharePointFields
200:    Dim objAllFieldCol As New cOutlookFields
        ' Codes read from the grid: 1 for a Text row, 3000000 for any other type, and -1 when the
        ' row is absent. The technician code decides below whether the AssignedTo list field may
        ' be used for Assign To.
        Dim lngFieldTypeCaller As Long
        Dim lngFieldTypeTechName As Long

210:    lngFieldTypeCaller = GetCallersDataTypeInGrid()
220:    lngFieldTypeTechName = GetTechniciansDataTypeInGrid()
230:    With objAllFieldCol
240:        strFieldCaption = LANG_CALLER_NAME
250:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then
260:            objOutlookFieldCallerName = colCaseFields.dicList(strFieldCaption)
270:            objOutlookFieldCallerName.FieldType = lngFieldTypeCaller
280:            .dicList.Add(strFieldCaption, objOutlookFieldCallerName)
290:        End If
300:        strFieldCaption = LANG_RESOLVED
310:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
320:        strFieldCaption = LANG_DUE_DATE
330:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
340:        strFieldCaption = LANG_RESPONSE_DATE
350:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
360:        strFieldCaption = LANG_FIRST_RESPONSE_TIME
370:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
380:        strFieldCaption = LANG_REJECTED
390:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
400:        strFieldCaption = LANG_COMPLETED_BY
410:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
420:        strFieldCaption = LANG_PROBLEM_CATEGORY
430:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
440:        strFieldCaption = LANG_PROBLEM_TYPE
450:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
460:        strFieldCaption = LANG_SERVICE_LEVEL
470:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
480:        strFieldCaption = LANG_IMPORTANCE
490:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
500:        strFieldCaption = LANG_ASSIGN_TO
510:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then
520:            objOutlookFieldTechnicianName = colCaseFields.dicList(strFieldCaption)
530:            objOutlookFieldTechnicianName.FieldType = lngFieldTypeTechName
540:            .dicList.Add(strFieldCaption, objOutlookFieldTechnicianName)
550:        End If
560:        strFieldCaption = LANG_SUBJECT
570:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
580:        strFieldCaption = LANG_ISSUE_CONVERSATION
590:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
600:        strFieldCaption = LANG_PROBLEM_STATUS
610:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
620:        strFieldCaption = LANG_CALLER_EMAIL
630:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
640:        strFieldCaption = LANG_RESOLVED_DATE
650:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
660:        strFieldCaption = "Mail - Received Time"
670:        If colCaseFields.dicList.ContainsKey(strFieldCaption) Then .dicList.Add(strFieldCaption, colCaseFields.dicList(strFieldCaption))
680:    End With

690:    strOutlookFieldName = ""
700:    strOutlookFieldCaption = ""
        ' Maps each Outlook caption that will get a new or reused field to its candidate internal
        ' name. It is filled during creation and read back afterwards to fill column 3.
        Dim dicSharePointFields As Dictionary(Of String, String)
710:    dicSharePointFields = New Dictionary(Of String, String)

720:    objSharePointFields = objListFields

730:    For p = 0 To FPS.ActiveSheet.RowCount - 1

740:        strFieldCaption = FPS.ActiveSheet.GetText(p, 0)
750:        strOutlookFieldCaption = Trim(FPS.ActiveSheet.GetText(p, 3))
760:        If strOutlookFieldCaption = "" Then
770:            If colCaseFields.dicList.ContainsKey(strFieldCaption) Then
780:                objNewField = colCaseFields.dicList(strFieldCaption)
790:                If objNewField.FieldName = "AssignTo" Then
800:                    objNewField.FieldType = lngFieldTypeTechName
810:                ElseIf objNewField.FieldName = "SenderName" Then
820:                    objNewField.FieldType = lngFieldTypeCaller
830:                End If

840:                dUnMappedCollection.dicList.Add(objNewField.FieldCaption, objNewField)
850:            End If
860:        Else
870:            strOutlookFieldName = FPS.ActiveSheet.GetText(p, 2)


880:            If colCaseFields.dicList.ContainsKey(strFieldCaption) Then
890:                objNewField = colCaseFields.dicList(strFieldCaption)
900:                If objNewField.FieldName = "AssignTo" Then
910:                    objNewField.FieldType = lngFieldTypeTechName
920:                ElseIf objNewField.FieldName = "SenderName" Then
930:                    objNewField.FieldType = lngFieldTypeCaller
940:                End If

950:                dOutlookFields.dicList.Add(objNewField.FieldCaption, objNewField)

960:                strSPFieldName = fncNZ(GetSharePointFieldName(strOutlookFieldName), VariantType.Char)
970:                If Trim(strSPFieldName) <> "" Then objSharePointFields.dicList.Remove(strSPFieldName)

1000:           End If
1010:       End If

1020:   Next

1030:   If dUnMappedCollection.dicList.Count = 0 Then
            ' Checked before the mode is applied, so every mode, including mandatory-only, stops
            ' here when all rows are mapped.
            lblWarning.Text = "No umapped fields : All the Outlook fields are already mapped to corresponding SharePoint fields"
            Exit Sub
        End If

1040:   If Type = AutoCreateFieldsMode.UserChosenFields Then

1050:       Dim frm As New frmChooseFieldsToBeCreated
1060:       frm.LoadFields(dUnMappedCollection)
1070:       If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
1080:           With frm
1090:               dUnMappedCollection = .objSelectedFields
1100:           End With
1110:           On Error Resume Next
1120:           frm.Close()
1130:           frm = Nothing
1140:           Err.Clear()
1150:       Else
1160:           On Error Resume Next
1170:           frm.Close()
1180:           frm = Nothing
1190:           Err.Clear()
1200:           Exit Sub
1210:       End If
1220:   ElseIf Type = AutoCreateFieldsMode.MandatoryFieldsOnly Then
1230:       For Each objOutLookField In dOutlookFields.dicList.Values
1240:           If objAllFieldCol.dicList.ContainsKey(objOutLookField.FieldCaption) Then
1250:               objAllFieldCol.dicList.Remove(objOutLookField.FieldCaption)
1260:           End If

1270:       Next
1280:       dUnMappedCollection = objAllFieldCol
1290:   End If
1300:   If dUnMappedCollection.dicList.Count = 0 Then Exit Sub
1310:   On Error GoTo PROC_ERR
1320:   For Each objSharePointField In objSharePointFields.dicList.Values
1330:       If IsPreDefinedSharPointListFields(objSharePointField.Name) Then
1340:           strFieldCaption = ""
1350:           Select Case objSharePointField.Name
                    ' Title is used for Subject only when it is a Text field. Each Case leaves
                    ' strFieldCaption empty when the type does not match, which skips that list
                    ' field.
                    Case "Title"
1360:                   If objSharePointField.FieldType = Microsoft.SharePoint.Client.FieldType.Text Then
1370:                       strFieldCaption = LANG_SUBJECT
1380:                   End If
1390:                   GoTo PROC_CONTINUE
                    ' Either name maps to the issue conversation when it is a Note field. If both
                    ' qualify, the first one met in the collection takes it, and the second finds
                    ' the caption already removed from the unmapped set.
                    Case "Comment", "Body"
1400:                   If objSharePointField.FieldType = Microsoft.SharePoint.Client.FieldType.Note Then
1410:                       strFieldCaption = LANG_ISSUE_CONVERSATION
1420:                   End If
1430:                   GoTo PROC_CONTINUE
                    ' AssignedTo must be a User field. It is offered for Assign To only while the
                    ' technician code is 3000000, that is, when the AssignTo row is not typed
                    ' Text.
                    Case "AssignedTo"
1440:                   If objSharePointField.FieldType = Microsoft.SharePoint.Client.FieldType.User And lngFieldTypeTechName = 3000000 Then strFieldCaption = LANG_ASSIGN_TO
1470:                   GoTo PROC_CONTINUE
                    ' Status, Priority and Category must each be Choice fields, and go to Problem
                    ' Status, Importance and Problem Category respectively.
                    Case "Status"
1480:                   If objSharePointField.FieldType = Microsoft.SharePoint.Client.FieldType.Choice Then strFieldCaption = LANG_PROBLEM_STATUS
1510:                   GoTo PROC_CONTINUE

                    Case "Priority"
1520:                   If objSharePointField.FieldType = Microsoft.SharePoint.Client.FieldType.Choice Then strFieldCaption = LANG_IMPORTANCE
1550:                   GoTo PROC_CONTINUE
                    Case "Category"
1560:                   If objSharePointField.FieldType = Microsoft.SharePoint.Client.FieldType.Choice Then strFieldCaption = LANG_PROBLEM_CATEGORY
1590:                   GoTo PROC_CONTINUE
                    ' DueDate must be a DateTime field to be used for Due Date.
                    Case "DueDate"
1600:                   If objSharePointField.FieldType = Microsoft.SharePoint.Client.FieldType.DateTime Then strFieldCaption = LANG_DUE_DATE
                        GoTo PROC_CONTINUE
1630:           End Select
' Every Case jumps here, the same place End Select would lead to. A non-empty caption is mapped
' only when that Outlook field is still in the unmapped set; it is then removed so the creation
' step below does not create it again.
PROC_CONTINUE:
                If strFieldCaption <> "" Then
1640:               If dUnMappedCollection.dicList.ContainsKey(strFieldCaption) Then
1650:                   For r = 0 To FPS.ActiveSheet.RowCount - 1
1660:                       If FPS.ActiveSheet.GetText(r, 0) = strFieldCaption Then
1670:                           FPS.ActiveSheet.SetText(r, 3, objSharePointField.Caption)
1680:                           dUnMappedCollection.dicList.Remove(strFieldCaption)
1690:                           Exit For
1700:                       End If
1710:                   Next
1720:               End If
1730:           End If
1740:       End If

1750:   Next

        ' Defaults to creating the field. It becomes False only when the list already has a field
        ' with the candidate name and the same SharePoint type, in which case that field is
        ' reused. A same-named field of a different type is still sent for creation.
        Dim blnAdd As Boolean
1760:   blnAdd = True


1770:   If dUnMappedCollection.dicList.Count > 0 Then
1780:       For Each objOutlookField1 In dUnMappedCollection.dicList.Values
1790:           blnAdd = True
1800:           strOutlookFieldCaption = objOutlookField1.FieldCaption

1810:           svDataType = GetDataType(objOutlookField1.FieldType)
1820:           strOutlookFieldName = objOutlookField1.FieldCaption
1830:           enSharePointDataType = GetEquivalentSharePointDataType(svDataType)
1840:           strInternalName = GetCandidateSharePointFieldNameFromOutlookFieldName(strOutlookFieldName)
1850:           If strInternalName <> "" Then

1860:               dicSharePointFields.Add(strOutlookFieldCaption, strInternalName)

1870:               If objListFields.dicList.ContainsKey(strInternalName) Then
1880:                   objSharePointField = objListFields.dicList(strInternalName)
1890:                   If objSharePointField.FieldType <> enSharePointDataType Then
1900:                       blnAdd = True
1910:                   Else
1920:                       blnAdd = False
1930:                   End If
1940:               End If
1950:               If blnAdd = True Then
1960:                   colFields.Add(NewFieldSP(False, strInternalName, enSharePointDataType, False, enNoteType))
1970:               End If

1980:           End If
1990:       Next
2000:   End If

2010:   If colFields.Count > 0 Then


            ' One connection and one AddNewFields call create every collected field together. When
            ' nothing needs creating, blnResult becomes True, so reused fields are still written
            ' to the grid.
            Dim objSharePointConnector As cSharePointConnection
2020:       objSharePointConnector = Nothing
2030:       objSharePointConnector = ConnectToSharePointListCommonCode(tCaseListSiteURL, tCaseListName, tCaseListGUID, False)
2040:       If Not objSharePointConnector Is Nothing Then
2050:           blnResult = objSharePointConnector.AddNewFields(colFields)
2060:       End If


2070:   Else
2080:       blnResult = True

2090:   End If
2100:   If blnResult Then
2110:       LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, True)
2120:       For Each objField As cOutlookField In dUnMappedCollection.dicList.Values
2130:           For p = 0 To FPS.ActiveSheet.RowCount - 1

2140:               If FPS.ActiveSheet.GetText(p, 0) = objField.FieldCaption Then

2150:                   FPS.ActiveSheet.SetText(p, 3, dicSharePointFields.Item(objField.FieldCaption))
2160:                   Exit For
2170:               End If

2180:           Next
2190:       Next
2200:   End If


2210:   Exit Sub

PROC_ERR:
2220:   subGlobalErrorHandler(Err, Erl, "TicketMapping.AutoCreateFields", "")

    End Sub

    ''' <summary>
    ''' Returns column 1 of the first row whose column-0 caption equals the argument exactly, or ""
    ''' when no row matches.
    ''' </summary>
    Private Function GetFieldDataTypeFromGrid(ByVal strFieldCaption As String) As String

10:     On Error GoTo PROC_ERR

        Dim xlRow As Integer
20:     Dim strFieldDataType As String = ""
30:     For xlRow = 0 To FPS.ActiveSheet.RowCount - 1

40:         If FPS.ActiveSheet.GetText(xlRow, 0) = strFieldCaption Then


50:             strFieldDataType = FPS.ActiveSheet.GetText(xlRow, 1)


60:             Exit For
70:         End If

80:     Next


90:     Return strFieldDataType


PROC_ERR:
110:    subGlobalErrorHandler(Err, Erl, "TicketMapping.GetFieldDataTypeFromGrid", "")
    End Function

    ''' <summary>
    ''' Scans for the AssignTo row and returns 1 when its type is "Text", 3000000 for "User" or a
    ''' blank cell, and -1 when no such row exists. GetCallersDataTypeInGrid does the same for
    ''' SenderName.
    ''' </summary>
    Private Function GetTechniciansDataTypeInGrid() As Long

10:     On Error GoTo PROC_ERR

        Dim xlRow As Integer
20:     Dim strFieldDataType As String = ""
30:     Dim lngTechnicianFieldDataType As Long = -1
40:     For xlRow = 0 To FPS.ActiveSheet.RowCount - 1

50:         If FPS.ActiveSheet.GetText(xlRow, 2) = "AssignTo" Then


60:             strFieldDataType = FPS.ActiveSheet.GetText(xlRow, 1)
70:             If strFieldDataType = "Text" Then
80:                 lngTechnicianFieldDataType = 1
90:             Else
100:                lngTechnicianFieldDataType = 3000000
110:            End If

120:            Exit For
130:        End If

140:    Next

150:    Return lngTechnicianFieldDataType


PROC_ERR:
170:    subGlobalErrorHandler(Err, Erl, "TicketMapping.GetTechniciansDataTypeInGrid", "")
    End Function

    Private Function GetCallersDataTypeInGrid() As Long

10:     On Error GoTo PROC_ERR

        Dim xlRow As Integer
20:     Dim strFieldDataType As String = ""
30:     Dim lngCallerFieldDataType As Long = -1
40:     For xlRow = 0 To FPS.ActiveSheet.RowCount - 1

50:         If FPS.ActiveSheet.GetText(xlRow, 2) = "SenderName" Then


60:             strFieldDataType = FPS.ActiveSheet.GetText(xlRow, 1)
70:             If strFieldDataType = "Text" Then
80:                 lngCallerFieldDataType = 1
90:             Else
100:                lngCallerFieldDataType = 3000000
110:            End If

120:            Exit For
130:        End If

140:    Next

150:    Return lngCallerFieldDataType


PROC_ERR:
170:    subGlobalErrorHandler(Err, Erl, "TicketMapping.GetCallersDataTypeInGrid", "")
    End Function

    ''' <summary>
    ''' Opens the ctxFields menu at the button. Its three items call AutoCreateFields with All,
    ''' UserChosenFields or MandatoryFieldsOnly.
    ''' </summary>
    Private Sub cmdAutoCreateSPFields_Click(sender As Object, e As EventArgs) Handles cmdAutoCreateSPFields.Click
        ShowPopUpMenuButton(ctxFields, cmdAutoCreateSPFields)
    End Sub

    ''' <summary>
    ''' Asks Yes/No before creating fields for every unmapped row; any answer other than Yes does
    ''' nothing.
    ''' </summary>
    Private Sub AllFieldsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AllFieldsToolStripMenuItem.Click
10:     On Error GoTo PROC_ERR
        Dim p As MsgBoxResult
20:     p = MsgBox("New Fields in SharePoint list will be automatically created and mapped for any of the unmapped helpdesk Outlook fields", MsgBoxStyle.YesNo, "PeldeNor Issue Tracker Helper")
30:     If p = MsgBoxResult.Yes Then
40:         AutoCreateFields(AutoCreateFieldsMode.All)
50:     End If

PROC_EXIT:
60:     Exit Sub

PROC_ERR:
70:     subGlobalErrorHandler(Err, Erl, "TicketMapping.AllFieldsToolStripMenuItem_Click", "")
80:     Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' In this mode AutoCreateFields shows a selection dialog, and cancelling it stops without
    ''' changes.
    ''' </summary>
    Private Sub ForTheFollowingFieldsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ForTheFollowingFieldsToolStripMenuItem.Click
10:     On Error GoTo PROC_ERR

20:     AutoCreateFields(AutoCreateFieldsMode.UserChosenFields)

PROC_EXIT:
30:     Exit Sub

PROC_ERR:
40:     subGlobalErrorHandler(Err, Erl, "TicketMapping.ForTheFollowingFieldsToolStripMenuItem_Click", "")
50:     Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Runs without a prompt; only mandatory fields that are not yet mapped are considered.
    ''' </summary>
    Private Sub MandatoryFieldsOnlyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MandatoryFieldsOnlyToolStripMenuItem.Click
10:     On Error GoTo PROC_ERR
20:     AutoCreateFields(AutoCreateFieldsMode.MandatoryFieldsOnly)

PROC_EXIT:
30:     Exit Sub

PROC_ERR:
40:     subGlobalErrorHandler(Err, Erl, "TicketMapping.MandatoryFieldsOnlyToolStripMenuItem_Click", "")
50:     Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Enforces a minimum width of 750 at the end of any resize, and a minimum height of 500 only
    ''' once a list has been chosen.
    ''' </summary>
    Private Sub fCommonMappings_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

10:     On Error Resume Next
20:     If Me.Width < 750 Then Me.Width = 750
30:     If txtSharePointListURL.Text <> "" Then
40:         If Me.Height < 500 Then Me.Height = 500
50:     End If

60:     Err.Clear()
    End Sub
End Class
