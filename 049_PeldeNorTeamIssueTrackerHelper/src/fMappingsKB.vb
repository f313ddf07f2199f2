' Maps knowledge-base helpdesk fields onto columns of a chosen SharePoint list, using a FarPoint
' Spread grid where column 0 holds the field caption, column 1 the data type, hidden column 2 the
' internal field name and column 3 the mapped SharePoint field caption. LoadForm calls LoadMapping
' once, which fills the rows from colKbFields and, when a list is already configured, calls
' LoadSPList; that reads the list's fields through the shared objSharePoint connection, and
' ApplyMappings attaches per-row combo boxes and restores the saved mapping. The user can pick
' another list, create SharePoint fields one by one or in bulk, and then subSave validates the
' grid and writes it into objTeamSettings. objListFields must be loaded before saving or
' auto-creating, because it translates grid captions into internal SharePoint names.
Imports FarPoint.Win.Spread
Imports Microsoft.SharePoint.Client

Public Class fMappingsKB
    ''' <summary>
    ''' Fields of the currently selected SharePoint list, keyed by internal name;
    ''' ApplySelectedMapping and AutoCreateFields look entries up by that key, and subSave turns
    ''' grid captions back into internal names through it.
    ''' </summary>
    Private objListFields As cSharePointFields
    ''' <summary>
    ''' Result of the last save: rebuilt from the grid by subSave, replaced with an empty set by
    ''' Clear, and set to Nothing when the dialog is cancelled.
    ''' </summary>
    Public objMappings As cMappings
    ''' <summary>
    ''' Location of the target list as chosen in this dialog; copied into objTeamSettings only when
    ''' a save passes validation.
    ''' </summary>
    Public KBListSiteURL As String, KBListName As String, KBListGUID As String
    ''' <summary>
    ''' Set by LoadMapping so that LoadForm populates the grid only the first time the form is
    ''' shown.
    ''' </summary>
    Public blnLoaded As Boolean = False

    ''' <summary>
    ''' Blanks the SharePoint column (3) of every row while leaving the helpdesk field rows in
    ''' place, so a newly selected list starts with no mapped fields.
    ''' </summary>
    Private Sub ResetGrids()
        On Error GoTo L0

        Dim i As Integer
        Dim strSPName As String

        For i = 0 To FPS.ActiveSheet.RowCount - 1
            strSPName = ""
            ' Errors are suppressed for each row, so a cell that cannot be written does not stop
            ' the remaining rows from being cleared.
            On Error Resume Next
            FPS.ActiveSheet.SetText(i, 3, strSPName)
            Err.Clear()
        Next i

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "KBMapping.ResetGrids", "")
    End Sub

    ''' <summary>
    ''' Reads the fields of the configured KB list into objListFields. The connection is opened from
    ''' the form's KBListSiteURL, KBListName and KBListGUID fields, so those must be set before the
    ''' call. blnReload is passed on to ApplyMappings, where True keeps the current grid text
    ''' instead of reapplying the saved mapping.
    ''' </summary>
    Private Function LoadSPList(strURL As String, strListName As String, strListGUID As String, Optional blnReload As Boolean = False) As Boolean
        On Error GoTo L0
        Dim blnResult As Boolean = True

        'Get SharePoint Lists
        Call ConnectToSharePointListCommonCode(KBListSiteURL, KBListName, KBListGUID)
        objListFields = objSharePoint.GetListFields(blnResult)
        ' When GetListFields reports failure or returns Nothing, the grid is left unchanged and no
        ' warning is shown.
        If blnResult Then
            If Not objListFields Is Nothing Then
                If objListFields.dicList.Count > 0 Then
                    Call ApplyMappings(blnReload)
                Else
                    ' A list that returns no fields at all is treated as missing, so the path box
                    ' is cleared and the user must choose the list again.
                    lblWarning.Text = "It seems the SharePoint list '" & txtSharePointListURL.Text & "' does not exist. Try to specify a new SharePoint list"
                    txtSharePointListURL.Text = ""
                    LoadSPList = False
                End If
            End If
        End If

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "KBMapping.LoadSPList", "")
    End Function

    ''' <summary>
    ''' Gives every row that has a data type a combo-box cell in column 3 listing the SharePoint
    ''' fields. On a first load (blnReload False) it also locks columns 0 and 1 and fills column 3
    ''' from the saved team mapping. On a reload the existing column-3 text is kept, which lets
    ''' callers set the new value themselves afterwards.
    ''' </summary>
    Private Sub ApplyMappings(Optional blnReload As Boolean = False)

        'Called to Load the FPS (Fields Mapping Grid) with the 3 columns - HelpdeskfieldName, Datatype and SharePointFieldMapped
        'Called only when you select a SharePoint list
        On Error GoTo L0
        If objListFields Is Nothing Then Exit Sub

        'Modify column 3, so that it has a picklist of fields from sharepoint
        If objListFields.dicList.Count > 0 Then
            Dim i As Long
            Dim strFName As String
            Dim cell As FarPoint.Win.Spread.CellType.ComboBoxCellType
            For i = 0 To FPS.ActiveSheet.RowCount - 1
                With FPS.ActiveSheet
                    ' Column 1 holds the data type, and its text is the filter ToListBox receives,
                    ' so each row's drop-down is built for that row's type.
                    strFName = .GetText(i, 1)
                    If strFName <> "" Then
                        ' A separate ComboBoxCellType and ListBox are built for each row because
                        ' each row's list of candidate fields can differ.
                        cell = New FarPoint.Win.Spread.CellType.ComboBoxCellType
                        .Cells(i, 3).CellType = cell
                        Dim listbox1 As New ListBox
                        objListFields.ToListBox(listbox1, strFName)
                        listbox1.BackColor = Color.Beige
                        listbox1.BorderStyle = BorderStyle.Fixed3D
                        listbox1.ForeColor = Color.Red
                        listbox1.ItemHeight = 30
                        cell.ListControl = listbox1
                    End If
                End With
            Next i

            If blnReload = False Then
                If FPS.ActiveSheet.RowCount > 0 Then
                    ' Locks columns 0 through 1 for all rows, so users can change only the
                    ' SharePoint column.
                    Call LockCells(0, 1, 0, FPS.ActiveSheet.RowCount - 1, True)
                End If

                Call ApplySelectedMapping(objTeamSettings.KBMapping)
            End If
        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "KBMapping.ApplyMappings", "")
    End Sub

    ''' <summary>
    ''' Puts saved mappings into the grid. A mapping stores the helpdesk internal name and the
    ''' SharePoint internal name, and a row matches when its hidden column 2 equals the mapping's
    ''' Outlook field, ignoring case. Column 3 then receives the field's display caption, not its
    ''' internal name. A mapping whose SharePoint field no longer exists in the list is skipped,
    ''' which leaves that row unmapped.
    ''' </summary>
    Private Sub ApplySelectedMapping(ByVal objMappings As cMappings)
        'when mapping loaded from the settings file, this function would map the fields
        On Error GoTo L0
        Dim lngRow As Long

        Dim objListItem As cMapping
        Dim strOutlookField As String, strSharePointField As String
        Dim objSharePointField As cSharePointField

        ' Every saved mapping is compared against every row, so the work grows with mappings times
        ' rows; a mapping with no matching row has no effect.
        For Each objListItem In objMappings.dicList.Values
            For lngRow = 0 To FPS.ActiveSheet.RowCount - 1
                strOutlookField = fncNZ(FPS.ActiveSheet.GetText(lngRow, 2), VariantType.Char)
                If LCase(strOutlookField) = LCase(objListItem.OutlookField) Then
                    If objListFields.dicList.ContainsKey(objListItem.SharePointField) Then
                        objSharePointField = objListFields.dicList(objListItem.SharePointField)
                        strSharePointField = objSharePointField.Caption
                        FPS.ActiveSheet.SetText(lngRow, 3, strSharePointField)
                    End If
                End If
            Next lngRow

        Next objListItem

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "KBMapping.ApplySelectedMapping", "")
    End Sub

    ''' <summary>
    ''' Applies the localized captions to the form and to its buttons and menu items, then sets up
    ''' the four-column grid. Column 2 carries the internal field name that the save and mapping
    ''' code match on, and it is hidden from the user.
    ''' </summary>
    Private Sub subSetupGrid()

        On Error GoTo L0

        'Initializes FPS with headers. Also sets the ToolTip texts to the UserForm
        With Me
            .Text = LANG_FILEDS_MAPPING_KB
            .lblSelectList.Text = LANG_lblSelectListKB
            .lblMapFields.Text = LANG_lblMapFields

            .cmdSharePointListURL.Text = LANG_SPECIFY_URL
            .cmdClearApp.Text = LANG_CLEAR
            .cmdSave.Text = LANG_SAVE
            .cmdExit.Text = LANG_CANCEL
            .lblMandatoryFieldsForMapping.Text = LANG_lblMandatoryFieldsForMapping
            .cmdAutoCreateSPFields.Text = LANG_AUTO_CREATE_MAP_FIELDS

            .AllFieldsToolStripMenuItem.Text = LANG_FOR_ALL_UNMAPPED_FIELDS
            .ForTheFollowingFieldsToolStripMenuItem.Text = LANG_FOR_THE_FOLLOWING_FIELDS

            With .FPS.ActiveSheet
                .ColumnCount = 4
                .ColumnHeader.Cells(0, 0).Text = LANG_OUTLOOK_FIELD
                .ColumnHeader.Cells(0, 1).Text = LANG_DATA_TYPE
                .ColumnHeader.Cells(0, 1).HorizontalAlignment = CellHorizontalAlignment.Center
                .ColumnHeader.Cells(0, 2).Text = "FieldName"
                .Columns(2).Visible = False
                .ColumnHeader.Cells(0, 3).Text = LANG_SHAREPOINT_FIELD

                'Permit autosort
                Dim col As Integer
                ' Auto-sorting is turned on for every column, so row order can change; the other
                ' methods find rows by cell text and never by position.
                For col = 0 To FPS.Sheets(0).ColumnCount - 1
                    FPS.Sheets(0).Columns(col).AllowAutoSort = True
                Next col

            End With

        End With
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "KBMapping.subSetupGrid", "")
    End Sub

    ''' <summary>
    ''' Sets the Locked flag on the rectangular range from (Row, Col) to (row2, col2). Its caller
    ''' passes columns 0 to 1 and every row, which locks the caption and data type columns.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean)
        On Error GoTo L0
        'Disables Cells from editing
        FPS.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "KBMapping.LockCells", "")
    End Sub

    ''' <summary>
    ''' Cancel hides the form instead of closing it, so FormClosing does not run and no UI settings
    ''' are saved. Clearing objMappings lets callers see that nothing was saved.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        On Error Resume Next
        objMappings = Nothing
        Me.Hide()
        Err.Clear()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Call subSave(False)
    End Sub

    ''' <summary>
    ''' Builds a new cMappings from each row whose column 3 is not blank. The key is the trimmed
    ''' internal name from column 2, and the SharePoint side is the internal name found for the
    ''' column-3 caption. When blnSilent is True, only the SharePoint schema updates are pushed and
    ''' validation and persistence are skipped. Otherwise the mapping is saved only when no two
    ''' helpdesk fields share a SharePoint field and every mandatory field is mapped.
    ''' </summary>
    Public Sub subSave(Optional blnSilent As Boolean = False)
        On Error GoTo L0
        Dim i As Long
        Dim strSP As String = ""
        Dim strOutlook As String = ""
        Dim objItem As cMapping
        Dim strNewSP As String, strDuplicateFields As String

        objMappings = New cMappings
        'Populate the objMappings object with the new mapped values from FPS1
        For i = 0 To FPS.ActiveSheet.RowCount - 1
            strSP = FPS.ActiveSheet.GetText(i, 3)
            If Trim(strSP) <> "" Then
                strOutlook = FPS.ActiveSheet.GetText(i, 2)
                objItem = New cMapping
                With objItem
                    .OutlookField = Trim(strOutlook)
                    ' Column 3 shows a caption, so it is turned back into the internal name that
                    ' ApplySelectedMapping later looks up in objListFields.
                    strNewSP = objListFields.GetSharePointFieldName(Trim(strSP))
                    .SharePointField = strNewSP
                End With

                ' If two rows carry the same internal name, the first row's mapping is kept and
                ' later rows are dropped without a warning.
                If objMappings.dicList.ContainsKey(objItem.OutlookField) = False Then
                    objMappings.dicList.Add(objItem.OutlookField, objItem)
                End If
            End If
        Next i

        If blnSilent = True Then
            Call AddUpdateChoiceItems()
            Exit Sub
        End If

        ' The duplicate check runs before the mandatory-field check, so only one message is shown
        ' at a time, and the duplicate message takes precedence.
        strDuplicateFields = DuplicateFields(objMappings)
        If strDuplicateFields <> "" Then
            'Duplicate fields found
            lblWarning.Text = strDuplicateFields
            Exit Sub
        End If

        Dim strResult As String = UnMappedFieldsKB(objMappings)

        If strResult <> "" Then
            'Mandatory Fields Not mapped
            If InStr(strResult, ",") > 0 Then
                strResult = LANG_FIELDS_MANDATORY_MAPPING & vbCrLf & strResult
            Else
                strResult = Replace(LANG_FIELD_MANDATORY_MAPPING, "[FIELD]", strResult)
            End If
            lblWarning.Text = strResult
        Else
            'Save the mapping
            With objTeamSettings
                .KBListSiteURL = KBListSiteURL
                .KBListName = KBListName
                .KBListGUID = KBListGUID
                .KBMapping = objMappings
                lblWarning.Text = LANG_PLEASE_WAIT_PROCESSING
                lblWarning.Visible = True
                .SaveKBSettings()
                Call AddUpdateChoiceItems()
                objTeamSettings.SaveTeamSettingsToRegistry()
                Call subSendMessage(CStr(0))
            End With
            Me.Close()
            ' Disposal errors are ignored because the form has already closed and the settings are
            ' stored by this point.
            On Error Resume Next
            Me.Dispose()
            Err.Clear()
        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "KBMapping.cmdSave.Click", "")
    End Sub

    ''' <summary>
    ''' Stores the serialized configured lists in the team settings under the fixed key strTPS1. The
    ''' folder mode argument does not affect the key.
    ''' </summary>
    Public Sub SaveConfiguredListsToSharePointSettings(ByVal intFolderMode As enDefaultFolderMode, ByVal CommonConfiguredLists As cConfiguredLists)
        On Error GoTo L0

        Dim strConfiguredListPropertyKey As String
        strConfiguredListPropertyKey = "strTPS1"
        objTeamSettings.SaveConfiguredList(strConfiguredListPropertyKey, CommonConfiguredLists.ToStringValues)

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "KBMapping.SaveConfiguredListsToSharePointSettings", "")
    End Sub

    ''' <summary>
    ''' Writes the serialized configured lists to the registry under the fixed value name
    ''' ConfiguredListsMail, with an empty first argument to WriteSettingToRegistry.
    ''' </summary>
    Public Sub SaveConfiguredListsToRegistry(ByVal strSiteAndListPath As String, ByVal intFolderMode As enDefaultFolderMode, ByVal CommonConfiguredLists As cConfiguredLists)

        On Error GoTo L0

        Dim strConfiguredListPropertyKey As String
        strConfiguredListPropertyKey = "ConfiguredListsMail"

        WriteSettingToRegistry("", strConfiguredListPropertyKey, CommonConfiguredLists.ToStringValues)

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "KBMapping.SaveConfiguredListsToRegistry", "")

    End Sub

    ''' <summary>
    ''' Returns the choice values for a helpdesk internal field name as an untyped object, which is
    ''' why the caller casts it to List(Of String). ProblemCategory and ProblemType return the lists
    ''' from the team settings. Technician and any other name return Nothing.
    ''' </summary>
    Public Function GetChoiceList(ByVal strOutlookField As String)

        On Error GoTo L0

        Dim strChoiceList As List(Of String) = Nothing

        Select Case strOutlookField
            Case "ProblemCategory"
                strChoiceList = objTeamSettings.ProblemCategoriesList
            Case "ProblemType"
                strChoiceList = objTeamSettings.ProblemTypesList
            Case "Technician"
        End Select

        GetChoiceList = strChoiceList

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "KBMapping.GetChoiceList", "")
    End Function

    ''' <summary>
    ''' Collects the schema changes that mapped fields need on the SharePoint side and sends them in
    ''' one batch. A mapped Choice row gets its allowed values from GetChoiceList. The Note row for
    ''' HTMLBody becomes a rich-text, full-HTML field, but only when images are kept in SharePoint.
    ''' Changes are keyed by the SharePoint internal name, so when two rows target the same field,
    ''' the first row's change is kept.
    ''' </summary>
    Private Sub AddUpdateChoiceItems()

        Dim i As Long
        Dim strSPField As String, strOutlookField As String, strSharePointFieldName As String, OutlookFieldDataType As String
        Dim lstChoiceList As List(Of String) = Nothing
        Dim objSPFieldUpdate As SPFieldUpdate
        Dim dicChoiceFields As New Dictionary(Of String, SPFieldUpdate)

        On Error GoTo L0
        For i = 0 To FPS.ActiveSheet.RowCount - 1
            strSPField = FPS.ActiveSheet.GetText(i, 3)
            OutlookFieldDataType = FPS.ActiveSheet.GetText(i, 1)
            If Trim(strSPField) <> "" Then
                strOutlookField = FPS.ActiveSheet.GetText(i, 2)
                If OutlookFieldDataType = "Choice" Then
                    strSharePointFieldName = objListFields.GetSharePointFieldName(Trim(strSPField))
                    ' An empty result means the caption no longer matches a field in
                    ' objListFields, so the row is skipped instead of updating an unnamed field.
                    If strSharePointFieldName <> "" Then
                        lstChoiceList = DirectCast(GetChoiceList(strOutlookField), List(Of String))
                        objSPFieldUpdate = New SPFieldUpdate
                        With objSPFieldUpdate
                            .InternalName = strSharePointFieldName
                            .DataType = FieldType.Choice
                            .ChoiceList = lstChoiceList
                            .MultipleValues = False
                            ' Fill-in values are allowed on the choice field unless the team
                            ' settings forbid users from entering their own category or type
                            ' values.
                            .FillInChoice = (objTeamSettings.intAllowOwnProblemCategoryTypeValue <> enumAllowOwnProblemCategoryType.NotAllowed)
                            .blnMultiSelect = False
                        End With
                        If dicChoiceFields.ContainsKey(strSharePointFieldName) = False Then
                            dicChoiceFields.Add(strSharePointFieldName, objSPFieldUpdate)
                        End If
                    End If
                ElseIf OutlookFieldDataType = "Note" Then
                    ' Only the HTMLBody note field is updated here; other Note rows make no schema
                    ' change.
                    If strOutlookField = "HTMLBody" Then
                        'Case Body
                        If objTeamSettings.intRetainImagesInSharePoint <> enumRetainImagesInSharePoint.No Then
                            strSharePointFieldName = objListFields.GetSharePointFieldName(Trim(strSPField))
                            If strSharePointFieldName <> "" Then
                                objSPFieldUpdate = New SPFieldUpdate
                                With objSPFieldUpdate
                                    .InternalName = strSharePointFieldName
                                    .DisplayName = Trim(strSPField)
                                    .DataType = FieldType.Note
                                    .ChoiceList = Nothing
                                    .MultipleValues = True
                                    .RichText = True
                                    If strOutlookField = "HTMLBody" Then
                                        .FullHTML = True
                                    Else
                                        .FullHTML = False
                                    End If
                                End With
                                If dicChoiceFields.ContainsKey(strSharePointFieldName) = False Then
                                    dicChoiceFields.Add(strSharePointFieldName, objSPFieldUpdate)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next i


        'Add choices to the remote SharePoint fields
        If dicChoiceFields.Count > 0 Then
            Call UpdateSharePointCaseFieldSchemaSPBatch(dicChoiceFields)
        End If
        dicChoiceFields.Clear()
        dicChoiceFields = Nothing

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "KBMapping.AddUpdateChoiceItems", "")

    End Sub

    ''' <summary>
    ''' Replaces the shared objSharePoint with a new connection aimed at the KB list, then applies
    ''' all field updates in one call. Later code that uses objSharePoint therefore gets this
    ''' connection. If an error occurs, the handler runs and the function returns its default of
    ''' False.
    ''' </summary>
    Public Function UpdateSharePointCaseFieldSchemaSPBatch(dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate)) As Boolean
        On Error GoTo L0

        Dim blnResult As Boolean = True

        objSharePoint = New cSharePointConnection
        With objSharePoint
            .ServerPath = KBListSiteURL
            .ListName = KBListName
            .ListGUID = KBListGUID
        End With

        blnResult = objSharePoint.UpdateFieldSchemaOfListBatch(dicFieldsToUpdate)

        UpdateSharePointCaseFieldSchemaSPBatch = blnResult
        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "KBMapping.UpdateSharePointCaseFieldSchemaSPBatch(dicFieldsToUpdate)", "")
    End Function

    ''' <summary>
    ''' Compares every pair of mappings and returns a message naming the first two helpdesk fields
    ''' that point at the same SharePoint field, or an empty string when there is no clash. For
    ''' example, mappings Question to Title and Answer to Title give "'Question' and 'Answer' cannot
    ''' be mapped to the same SharePoint field." Pairing a mapping with itself is excluded by the
    ''' Outlook field inequality.
    ''' </summary>
    Private Function DuplicateFields(ByVal objMappings As cMappings) As String
        'Checks if the two SharePoint fields that needs to be added are pointing to the same SharePoint field
        Dim objItem1 As cMapping
        Dim objItem2 As cMapping
        Dim strResult As String = ""

        On Error GoTo L1

        For Each objItem1 In objMappings.dicList.Values
            For Each objItem2 In objMappings.dicList.Values
                If objItem1.SharePointField = objItem2.SharePointField And objItem2.OutlookField <> objItem1.OutlookField Then
                    strResult = "'" & objItem1.OutlookField & "' and '" & objItem2.OutlookField & "' cannot be mapped to the same SharePoint field."
                    ' Jumps straight to the result assignment, so scanning stops at the first
                    ' clash found.
                    GoTo L0
                End If
            Next objItem2
        Next objItem1
L0:
        DuplicateFields = strResult
        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "fMappingKB.DuplicateFields", "")
    End Function

    ''' <summary>
    ''' Opens the KB list connection and creates one field through the same AddNewFields batch call
    ''' that bulk creation uses. NoteType matters only for Note fields, where it chooses plain or
    ''' rich text.
    ''' </summary>
    Private Function AddNewFieldToSharePointList(ByVal strFieldName As String, ByVal DataType As FieldType, Optional ByVal NoteType As SPNoteFieldType = SPNoteFieldType.RichTextOnly) As Boolean

        On Error GoTo L0

        Dim blnResult As Boolean = False
        Dim newcol As New Collection

        Call ConnectToSharePointListCommonCode(KBListSiteURL, KBListName, KBListGUID)
        newcol.Add(NewFieldSP(True, strFieldName, DataType, False, NoteType))
        blnResult = objSharePoint.AddNewFields(newcol)

        AddNewFieldToSharePointList = blnResult
        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "fMappingKB.AddNewFieldToSharePointList", "")
    End Function

    ''' <summary>
    ''' Shows the list chooser modally and, when the user picks a list different from the current
    ''' one, switches the form to that list. This clears the saved team mapping and column 3, and it
    ''' reloads the list's fields without reapplying a saved mapping. Returns True only when a
    ''' different list was chosen; choosing the same list again, or cancelling, returns False.
    ''' </summary>
    Public Function SelectSiteList() As Boolean
        'Shows the Site List Selection Form "fChooseSharePointList" and attempts to load the mapping

        On Error GoTo L0

        Dim strSiteURL As String, strListName As String, strListGUID As String
        Dim strListPath As String = ""
        Dim strPreviousList As String = ""
        Dim blnResult As Boolean

        If Trim(txtSharePointListURL.Text) <> "" Then
            strPreviousList = Trim(txtSharePointListURL.Text)
        End If

        fChooseList = New fChooseSharePointList

        ' With no list set yet, the chooser is told not to preselect from saved list settings.
        If Trim(txtSharePointListURL.Text) = "" Then
            fChooseList.blnLoadSavedListSettings = False
        End If
        fChooseList.TopMost = True

        fChooseList.ShowDialog()

        ' From here on, errors while reading the chooser's results are ignored. A failed read
        ' leaves the site or list name empty, which falls through to the False result.
        On Error Resume Next
        If Not fChooseList Is Nothing Then
            With fChooseList
                strSiteURL = .SelectedSiteURL
                strListName = .SelectedListName
                strListGUID = .SelectedListGUID
            End With
            If strSiteURL <> "" And strListName <> "" Then
                ' The display path is the site URL, passed through fncClearEndSlash, followed by
                ' "/Lists/" and the list name; LoadMapping builds the same form, so the two can be
                ' compared.
                strListPath = fncClearEndSlash(strSiteURL) & "/Lists/" & strListName

                ' The comparison ignores case, so selecting the current list again does not wipe
                ' the existing mapping.
                If LCase(strPreviousList) <> LCase(strListPath) Then
                    blnResult = True

                    KBListSiteURL = strSiteURL
                    KBListName = strListName
                    KBListGUID = strListGUID
                    txtSharePointListURL.Text = strListPath
                    lblWarning.Text = LANG_lblMapFields
                    FPS.Visible = True

                    showProgressDialog()
                    ' The stored team mapping is replaced with an empty one at once, before any
                    ' save, so the old list's mapping is not applied to the new list's fields.
                    objTeamSettings.KBMapping = New cMappings

                    Call ResetGrids()
                    ' Reload mode keeps ApplyMappings from reapplying a saved mapping or relocking
                    ' cells; the grid starts empty for the new list.
                    LoadSPList(KBListSiteURL, KBListName, KBListGUID, True)
                    EndProgressDialog()
                    EnableControls(True)

                End If
            Else
                blnResult = False
            End If
            fChooseList.Close()
        End If

        On Error Resume Next
        fChooseList = Nothing
        Err.Clear()

        ' When called while the form is hidden, a successful selection opens the mapping dialog
        ' modally so the user can continue mapping.
        If Me.Visible = False And blnResult = True Then
            Me.ShowDialog()
        End If

        SelectSiteList = blnResult

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "fMappingKB.SelectSiteList", "")
    End Function

    Private Sub cmdSharePointListURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSharePointListURL.Click
        Call SelectSiteList()
    End Sub

    ''' <summary>
    ''' After a confirmation, clears the list location and mapping, resets the grid to an unmapped
    ''' state and disables the mapping controls. Nothing happens when no list is set.
    ''' </summary>
    Private Sub cmdClearApp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearApp.Click
        'Clears all the mappings from the FPS grid
        On Error GoTo L0

        Dim intConfirmation As MsgBoxResult

        If txtSharePointListURL.Text <> "" Then
            intConfirmation = MsgBox(LANG_RESET_MAPPING_CONFIRMATION, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Team Issue Tracker Helper")
            If intConfirmation = MsgBoxResult.Yes Then
                txtSharePointListURL.Text = ""
                KBListSiteURL = ""
                KBListName = ""
                KBListGUID = ""

                objMappings = New cMappings
                lblWarning.Text = ""
                Call ClearMappings()
            End If
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "fMappingKB.cmdSharePointListURL_Click", "")
    End Sub

    ''' <summary>
    ''' Rebuilds the grid headers, clears column 3, reloads all helpdesk field rows and disables the
    ''' controls that need a list. The progress dialog is closed because this can run after a list
    ''' load. Any error is reported and the method then exits normally.
    ''' </summary>
    Public Sub ClearMappings()
        'Clears Fields from grid and makes the controls disabled
        On Error GoTo L1

        subSetupGrid()
        ResetGrids()
        txtSharePointListURL.Text = ""
        ListAllFields(colKbFields)
        EnableControls(False)
        EndProgressDialog()
L0:
        Exit Sub
L1:
        Call subGlobalErrorHandler(Err, Erl, "fMappingKB.ClearMappings", "")
        Resume L0
    End Sub

    ''' <summary>
    ''' Errors are ignored so that one control failing to change state does not leave the others out
    ''' of step.
    ''' </summary>
    Private Sub EnableControls(ByVal blnEnabled As Boolean)
        'Makes the controls enable or disabled
        On Error Resume Next
        lblMapFields.Enabled = blnEnabled
        cmdAutoCreateSPFields.Enabled = blnEnabled
        FPS.Enabled = blnEnabled
        cmdSave.Enabled = blnEnabled
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Column widths and window size are stored every time the form closes, whether or not the
    ''' mapping was saved.
    ''' </summary>
    Private Sub fMappingsKB_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call SaveUISettings()
    End Sub

    Private Sub fMappingsKB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TopMost = False
    End Sub

    ''' <summary>
    ''' Enforces a minimum width of 700. The minimum height of 500 applies only once a list is
    ''' selected, because the grid is then in use.
    ''' </summary>
    Private Sub fSharePointMapping_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        On Error Resume Next

        If Me.Width < 700 Then Me.Width = 700
        If txtSharePointListURL.Text <> "" Then
            'For mappings screen to be effective,
            'window heights should not be very small.
            If Me.Height < 500 Then Me.Height = 500
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Returns the fixed folder type name "Mail Items" whatever the mapping choice.
    ''' </summary>
    Private Function GetFolderTypeName() As String
        '"FolderTypeName" Sets the Name of the Folder - Can be a Mail Item like "Mail Item", "Contact Item","Task Item" or "Configuration Item"
        'or "Journal Item"
        GetFolderTypeName = "Mail Items"
    End Function

    ''' <summary>
    ''' Prepares the form before it is shown. The saved UI values are read first, because GridResize
    ''' uses them when the grid is built for the first time. A saved minimized state becomes Normal
    ''' so the form is visible. The saved width and height are applied in every other state,
    ''' including Maximized.
    ''' </summary>
    Public Sub LoadForm()

        'Used to add the Icon and the Form Caption for the Helpdesk Mapping Form - Just set the FolderTypeName from the Mapping Choice
        On Error GoTo L0

        objUISettings = New cUISettings
        objUISettings.ReadKBMappingUIValues()

        If blnLoaded = False Then
            LoadMapping()
            GridResize()
        End If

        With objUISettings
            Me.WindowState = .KBMappingUI_WindowState
            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
            Else
                Me.Width = .KBMappingUI_Width
                Me.Height = .KBMappingUI_Height
            End If
        End With

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "fMappingKB.LoadForm", "")
    End Sub

    ''' <summary>
    ''' Sizes the grid to one row per helpdesk field and fills it from objFieldsCol.ToArray,
    ''' starting at cell (0, 0). The array's column order has to match the grid layout of caption,
    ''' data type and internal name, because the other methods read those columns by index.
    ''' </summary>
    Public Sub ListAllFields(ByVal objFieldsCol As cOutlookFieldsKB)
        On Error GoTo L1
        With FPS.ActiveSheet
            .RowCount = objFieldsCol.dicList.Count
        End With

        FPS.ActiveSheet.SetArray(0, 0, objFieldsCol.ToArray)
        Call LoadBackColorForGrid()
L0:
        Exit Sub
L1:
        Call subGlobalErrorHandler(Err, Erl, "fMappingKB.ListAllFields", "")
        Resume L0
    End Sub

    ''' <summary>
    ''' Loads the saved list location and mapping from objTeamSettings into the grid. The path box
    ''' stays empty when no site URL is saved. In that case no SharePoint call is made, and the grid
    ''' shows only unmapped helpdesk fields.
    ''' </summary>
    Public Sub LoadMapping()
        'This would display the Mapping defaults from the INI file.
        On Error GoTo L1

        Call subSetupGrid()
        ' The flag is set before any SharePoint work, so a failed load is not retried on later
        ' LoadForm calls.
        blnLoaded = True
        TopMost = False
        KBListSiteURL = objTeamSettings.KBListSiteURL
        KBListName = objTeamSettings.KBListName
        KBListGUID = objTeamSettings.KBListGUID

        Dim strTemp As String
        strTemp = Trim(objTeamSettings.KBListSiteURL)
        If strTemp <> "" Then
            strTemp = fncClearEndSlash(strTemp) & "/Lists/" & Trim(objTeamSettings.KBListName)
        End If

        txtSharePointListURL.Text = strTemp

        ListAllFields(colKbFields)

        If Trim(txtSharePointListURL.Text) <> "" Then
            ' Called without reload, so ApplyMappings locks columns 0 and 1 and restores the saved
            ' mapping into column 3.
            LoadSPList(KBListSiteURL, KBListName, KBListGUID)
        End If

        Call EndProgressDialog()
L0:
        Exit Sub
L1:
        Call subGlobalErrorHandler(Err, Erl, "fMappingKB.LoadMapping", "")
        Resume L0
    End Sub

    ''' <summary>
    ''' Applies the saved widths for the visible columns 0, 1 and 3. Hidden column 2 is skipped.
    ''' Errors are ignored so that missing UI values do not block opening the form.
    ''' </summary>
    Public Sub GridResize()
        'Resize the Grid depending on the Screen Resolution
        On Error Resume Next
        With FPS.ActiveSheet
            .Columns(0).Width = objUISettings.KBMappingUI_OutlookFieldWidth
            .Columns(1).Width = objUISettings.KBMappingUI_DataTypeWidth
            .Columns(3).Width = objUISettings.KBMappingUI_SharePointFieldWidth
        End With
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Stores column widths and window placement. A minimized state is never saved, and width and
    ''' height are saved only in the Normal state, so closing while maximized keeps the last normal
    ''' size.
    ''' </summary>
    Private Sub SaveUISettings()
        On Error GoTo L0
        'Save UI Settings to UI Settings Table
        With objUISettings
            .KBMappingUI_OutlookFieldWidth = FPS.ActiveSheet.Columns(0).Width
            .KBMappingUI_DataTypeWidth = FPS.ActiveSheet.Columns(1).Width
            .KBMappingUI_SharePointFieldWidth = FPS.ActiveSheet.Columns(3).Width
            If Me.WindowState <> FormWindowState.Minimized Then .KBMappingUI_WindowState = Me.WindowState
            If Me.WindowState = FormWindowState.Normal Then
                .KBMappingUI_Width = Me.Width
                .KBMappingUI_Height = Me.Height
            End If
        End With
        objUISettings.SaveKBMappingUIValues()

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "fMappingKB.SaveUISettings", "")
    End Sub

    ''' <summary>
    ''' Shades columns 0 and 1 for each row that has an internal name in column 2, marking the cells
    ''' that ApplyMappings locks.
    ''' </summary>
    Private Sub LoadBackColorForGrid()
        'For satisfying the desired grid readonly cells background, locked etc..
        On Error GoTo L0
        Dim lngRow As Long
        Dim strOutlookField As String

        'Mark the Outlook fields grid cells
        For lngRow = 0 To FPS.ActiveSheet.RowCount - 1
            strOutlookField = FPS.ActiveSheet.GetText(lngRow, 2)
            If strOutlookField <> "" Then
                'Outlook Fields are readonly
                FPS.ActiveSheet.Cells(lngRow, 0).BackColor = Color.MistyRose
                FPS.ActiveSheet.Cells(lngRow, 1).BackColor = Color.MistyRose
            End If
        Next lngRow

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "fMappingKB.LoadBackColorForGrid", "")
    End Sub

    ''' <summary>
    ''' Handles the special "[NEW LIST FIELD]" drop-down entry. The user is prompted for a name, and
    ''' a SharePoint field is created whose type comes from the row's data type. The HTMLBody row
    ''' gets a full-HTML note field and any other row a plain one. After a successful creation, the
    ''' list is reloaded without touching the grid, and the new name is written into the cell. An
    ''' empty name clears the cell.
    ''' </summary>
    Private Sub FPS_ComboCloseUp(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles FPS.ComboCloseUp
        On Error GoTo L1
        Dim strNewField As String, strDataType As String
        Dim strFieldName As String = ""
        Dim strOutLookField As String = ""
        Dim spFieldType As FieldType

        strNewField = FPS.ActiveSheet.Cells(e.Row, e.Column).Text
        strDataType = FPS.ActiveSheet.GetText(e.Row, 1)
        strOutLookField = FPS.ActiveSheet.GetText(e.Row, 2)

        spFieldType = GetEquivalentSharePointDataType(strDataType)

        ' Any other selection is left as the combo box set it; only the special entry needs
        ' handling here.
        If strNewField = "[NEW LIST FIELD]" Then
            strFieldName = InputBox(LANG_SPECIFY_UNIQUE_NAME, LANG_FIELD_NAME)
            strNewField = ""

            If strFieldName <> "" Then
                strNewField = strFieldName
                Dim intNoteType As SPNoteFieldType
                If strOutLookField = "HTMLBody" Then
                    intNoteType = SPNoteFieldType.RichTextFullHtml
                Else
                    intNoteType = SPNoteFieldType.Plain
                End If

                If AddNewFieldToSharePointList(strFieldName, spFieldType, intNoteType) Then
                    ' The reload must happen before the cell is written, so that the row's
                    ' drop-down includes the new field and subSave can find its internal name.
                    LoadSPList(KBListSiteURL, KBListName, KBListGUID, True)
                    FPS.ActiveSheet.SetText(e.Row, e.Column, strNewField)
                End If
            Else
                FPS.ActiveSheet.SetText(e.Row, e.Column, strNewField)
            End If
        End If

L0:
        Exit Sub
L1:
        Call subGlobalErrorHandler(Err, Erl, "fMappingKB.FPS_ComboSelChange", "")
        Resume L0
    End Sub

    Private Sub cmdAutoCreateSPFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutoCreateSPFields.Click
        'List the Menu Options
        Call ShowPopUpMenuButton(ctxFields, cmdAutoCreateSPFields)
    End Sub

    Private Sub AllFieldsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllFieldsToolStripMenuItem.Click
        'Create mapping for all fields that are not currently mapped.
        On Error GoTo L1

        Dim intMsgResult As Microsoft.VisualBasic.MsgBoxResult

        intMsgResult = MsgBox("New Fields in SharePoint list will be automatically created and mapped for any of the unmapped helpdesk Outlook fields", MsgBoxStyle.YesNo, "Team Issue Tracker Helper")

        If intMsgResult = MsgBoxResult.Yes Then
            Call AutoCreateFields(AutoCreateFieldsMode.All)
        End If
L0:
        Exit Sub
L1:
        Call subGlobalErrorHandler(Err, Erl, "TeamHelpdeskSPMappings.fSharePointMappingKB.AllFieldsToolStripMenuItem_Click", "")
        Resume L0
    End Sub

    Private Sub ForTheFollowingFieldsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForTheFollowingFieldsToolStripMenuItem.Click
        'Create mapping for selected fields (by the user) that are not currently mapped.
        On Error GoTo L1

        Call AutoCreateFields(AutoCreateFieldsMode.UserChosenFields)
L0:
        Exit Sub
L1:
        Call subGlobalErrorHandler(Err, Erl, "KBMapping.fSharePointMappingKB.ForTheFollowingFieldsToolStripMenuItem_Click", "")
        Resume L0
    End Sub

    ''' <summary>
    ''' Creates and maps SharePoint fields for unmapped helpdesk fields. The unmapped rows are
    ''' collected first, and the user may narrow them down; in mandatory mode, only the four
    ''' mandatory fields that are not yet mapped are used. Existing Title, Comment and Category list
    ''' fields are reused for Question, Answer and Problem category. Each remaining field gets a
    ''' candidate name and is created in one batch, unless a field with that name and type already
    ''' exists. The list is then reloaded, and the candidate names are written into column 3.
    ''' </summary>
    Public Sub AutoCreateFields(ByVal Type As AutoCreateFieldsMode)
        'Creates and Maps Fields Automatically.
        On Error GoTo L6

        Dim i As Integer
        Dim strSPFieldName As String = ""
        Dim blnResult As Boolean = False
        Dim newcol As New Collection
        Dim strNewOutlookField As String = ""
        Dim objSPField As cSharePointField
        Dim strOutlookFieldName As String
        Dim strColumnSPMapped As String
        Dim strSuggestedName As String
        Dim strSharedPointFieldName As String
        Dim strFieldToAdd As String
        Dim strDataType As String
        Dim DataType As FieldType
        Dim NoteType As SPNoteFieldType = SPNoteFieldType.RichTextFullHtml
        Dim objSelectedFieldsKB As New cOutlookFieldsKB
        Dim objMandatoryFieldsKB As New cOutlookFieldsKB
        Dim objKBField As cOutlookFieldKB
        Dim objSPListFields As New cSharePointFields
        Dim objMandatoryInternalFieldsKB As New cOutlookFieldsKB

        ' Looking up the four mandatory captions in colKbFields raises an error if any is missing,
        ' which sends control to the error handler before any change is made.
        With objMandatoryInternalFieldsKB
            strFieldToAdd = LANG_PROBLEM_CATEGORY
            .dicList.Add(strFieldToAdd, colKbFields.dicList.Item(strFieldToAdd))
            strFieldToAdd = LANG_PROBLEM_TYPE
            .dicList.Add(strFieldToAdd, colKbFields.dicList.Item(strFieldToAdd))
            strFieldToAdd = LANG_QUESTION
            .dicList.Add(strFieldToAdd, colKbFields.dicList.Item(strFieldToAdd))
            strFieldToAdd = LANG_ANSWER
            .dicList.Add(strFieldToAdd, colKbFields.dicList.Item(strFieldToAdd))
        End With
        '1.Get a list of all helpdesk fields that are unmapped
        strSuggestedName = ""
        strColumnSPMapped = ""

        Dim dictBestMap As New Dictionary(Of String, String)

        objSPListFields = objListFields

        ' Rows are matched by their caption in column 0, which is also the key of colKbFields.
        For i = 0 To FPS.ActiveSheet.RowCount - 1
            'Titles should be unmapped
            strOutlookFieldName = FPS.ActiveSheet.GetText(i, 0)
            strColumnSPMapped = Trim(FPS.ActiveSheet.GetText(i, 3))
            If strColumnSPMapped = "" Then
                'Collect the unmapped Outlook fields
                If colKbFields.dicList.ContainsKey(strOutlookFieldName) Then
                    objKBField = colKbFields.dicList.Item(strOutlookFieldName)
                    objSelectedFieldsKB.dicList.Add(objKBField.FieldCaption, objKBField)
                End If
            Else
                'Store the mapped fields
                strNewOutlookField = FPS.ActiveSheet.GetText(i, 2)
                If colKbFields.dicList.ContainsKey(strOutlookFieldName) Then
                    objKBField = colKbFields.dicList.Item(strOutlookFieldName)
                    objMandatoryFieldsKB.dicList.Add(objKBField.FieldCaption, objKBField)

                    'Exclude the mapped Outlook Field whose SharePoint Fields already exists from the sharepoint fields
                    strSharedPointFieldName = fncNZ(GetSharePointFieldName(strNewOutlookField), VariantType.Char)
                    If Trim(strSharedPointFieldName) <> "" Then
                        objSPListFields.dicList.Remove(strSharedPointFieldName)
                    End If
                End If
            End If
        Next i

        ' Any mode exits here when every row already has a mapping.
        If objSelectedFieldsKB.dicList.Count = 0 Then
            lblWarning.Text = "No umapped fields : All the Outlook fields are already mapped to corresponding SharePoint fields"
            Exit Sub
        End If

        If Type = AutoCreateFieldsMode.UserChosenFields Then
            'Let the user select what fields he wants to map
            Dim frmDialog As New frmChooseFieldsToBeCreated
            Dim objdialogResult As frmChooseFieldsToBeCreated
            frmDialog.LoadFieldsKB(objSelectedFieldsKB)

            If frmDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                objdialogResult = frmDialog
                ' The dialog returns the subset the user ticked, which replaces the full set of
                ' unmapped fields.
                objSelectedFieldsKB = objdialogResult.objSelectedFieldsKB
                objdialogResult = Nothing

                On Error Resume Next
                frmDialog.Close()
                frmDialog = Nothing
                Err.Clear()
            Else
                On Error Resume Next
                frmDialog.Close()
                frmDialog = Nothing
                Err.Clear()
                Exit Sub
            End If
        ElseIf Type = AutoCreateFieldsMode.MandatoryFieldsOnly Then
            For Each objKBField In objMandatoryFieldsKB.dicList.Values
                If objMandatoryInternalFieldsKB.dicList.ContainsKey(objKBField.FieldCaption) Then
                    objMandatoryInternalFieldsKB.dicList.Remove(objKBField.FieldCaption)
                End If
            Next

            objSelectedFieldsKB = objMandatoryInternalFieldsKB
        End If

        If objSelectedFieldsKB.dicList.Count = 0 Then
            Exit Sub
        End If

        ' Error handling is set again because the dialog branch left errors ignored.
        On Error GoTo L6

        'Loop through SharePoint List Fields. If any of the well known SharePoint fields are not used for mapping
        'map those fields
        For Each objSPField In objSPListFields.dicList.Values
            ' A list field is reused only when its type fits: Title must be Text, Comment must be
            ' Note and Category must be Choice. A field of any other type is left for the creation
            ' step.
            If IsPreDefinedSharPointListFields(objSPField.Name) = True Then
                'Title, Category, Body
                strOutlookFieldName = ""
                Select Case objSPField.Name
                    Case "Title"
                        If objSPField.FieldType = FieldType.Text Then
                            strOutlookFieldName = LANG_QUESTION
                        End If
                    Case "Comment", "Body"
                        If objSPField.FieldType = FieldType.Note Then
                            strOutlookFieldName = LANG_ANSWER
                        End If
                    Case "Category"
                        If objSPField.FieldType = FieldType.Choice Then
                            strOutlookFieldName = LANG_PROBLEM_CATEGORY
                        End If
                End Select

                If strOutlookFieldName <> "" Then
                    'Check if the field is already mapped. If not, map it.
                    If objSelectedFieldsKB.dicList.ContainsKey(strOutlookFieldName) = True Then
                        For i = 0 To FPS.ActiveSheet.RowCount - 1
                            If FPS.ActiveSheet.GetText(i, 0) = strOutlookFieldName Then
                                FPS.ActiveSheet.SetText(i, 3, objSPField.Caption)
                                objSelectedFieldsKB.dicList.Remove(strOutlookFieldName)
                                Exit For
                            End If
                        Next i
                    End If
                End If
            End If
        Next objSPField

        'Once this is done, append the helpdesk fields to the SharePoint list
        Dim blnAppendResult As Boolean = True
        If objSelectedFieldsKB.dicList.Count > 0 Then
            For Each objKBField In objSelectedFieldsKB.dicList.Values
                blnAppendResult = True
                objSPField = Nothing
                strOutlookFieldName = objKBField.FieldCaption
                strDataType = objKBField.DataType
                strNewOutlookField = objKBField.FieldName

                DataType = GetEquivalentSharePointDataType(strDataType)
                strSPFieldName = GetCandidateSharePointFieldNameFromOutlookFieldName(strNewOutlookField)

                If strSPFieldName <> "" Then
                    ' Records the candidate name for each field, so the grid can be filled once
                    ' the reload has brought in the newly created fields.
                    dictBestMap.Add(strOutlookFieldName, strSPFieldName)
                    'append the field to the list
                    'Check if field with the same name and type exists already in the list. If yes, Don't add
                    If objListFields.dicList.ContainsKey(strSPFieldName) Then
                        objSPField = objListFields.dicList(strSPFieldName)
                        'Check the Type in addition to the FieldName
                        If objSPField.FieldType <> DataType Then
                            blnAppendResult = True
                        Else
                            blnAppendResult = False
                        End If
                    End If

                    If blnAppendResult = True Then
                        newcol.Add(NewFieldSP(True, strSPFieldName, DataType, False, NoteType))
                    End If

                End If

            Next objKBField
        End If

        ' All new fields are created in one AddNewFields call on the current shared connection.
        ' When there is nothing to create, the result counts as success so that mappings to
        ' existing fields are still written to the grid.
        If newcol.Count > 0 Then
            blnResult = objSharePoint.AddNewFields(newcol)
        Else
            blnResult = True
        End If

        'Refresh the grid if it works
        If blnResult = True Then
            'This code, when successful, loads the list with newly appended columns.
            LoadSPList(KBListSiteURL, KBListName, KBListGUID, True)
            For Each objKBField In objSelectedFieldsKB.dicList.Values
                For i = 0 To FPS.ActiveSheet.RowCount - 1
                    If FPS.ActiveSheet.GetText(i, 0) = objKBField.FieldCaption Then
                        FPS.ActiveSheet.SetText(i, 3, dictBestMap(objKBField.FieldCaption))
                        Exit For
                    End If
                Next i
            Next objKBField
        End If

        Exit Sub
L6:
        Call subGlobalErrorHandler(Err, Erl, "KBMapping.AutoCreateFields", "")
    End Sub

    ''' <summary>
    ''' Returns True for Title, Comment and Category and False for any other name, since the
    ''' function result defaults to False when no case matches.
    ''' </summary>
    Public Function IsPreDefinedSharPointListFields(ByVal strSharePointFieldName As String) As Boolean
        Select Case strSharePointFieldName
            Case "Title", "Comment", "Category"
                IsPreDefinedSharPointListFields = True
        End Select
    End Function
End Class
