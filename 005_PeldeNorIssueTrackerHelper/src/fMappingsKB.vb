' Lets the user pick a SharePoint list and map each knowledge-base Outlook field to a column of
' that list, using a four-column FarPoint grid: caption, data type, hidden internal name, and a
' combo of SharePoint field captions. LoadForm runs LoadMapping once, which fills the rows from
' mSharePoint.colKbFields and loads the saved list through LoadSPList; ApplyMappings then fills
' each combo and ApplySelectedMapping writes back the saved choices. SelectSiteList swaps lists,
' while AutoCreateFields and the combo's new-field entry create missing SharePoint columns and
' reload the list. subSave reads the grid into cMappings, checks for duplicates and unmapped
' mandatory fields, and only then stores the list identity and mapping in objTeamSettings.
Imports Microsoft.SharePoint.Client
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Public Class fMappingsKB
    Inherits Form

    ''' <summary>
    ''' Fields of the currently connected list, filled by LoadSPList. Its dicList is looked up by
    ''' the same names that a cMapping stores as SharePointField, and GetSharePointFieldName turns a
    ''' combo caption back into such a name.
    ''' </summary>
    Private objListFields As cSharePointFields
    ''' <summary>
    ''' Rebuilt from the grid on each subSave, set to Nothing when the user cancels, and replaced
    ''' with an empty set by the clear button.
    ''' </summary>
    Public objMappings As cMappings
    ''' <summary>
    ''' The site, list name and GUID of the list being mapped are held here, and they only reach
    ''' objTeamSettings when a non-silent save passes both checks.
    ''' </summary>
    Public KBListSiteURL As String
    Public KBListName As String
    Public KBListGUID As String
    ''' <summary>
    ''' Set by LoadMapping so that LoadForm builds and loads the grid only on the first call.
    ''' </summary>
    Public blnLoaded As Boolean = False

    ''' <summary>
    ''' Blanks only column 3, the SharePoint field column, so every row becomes unmapped while the
    ''' Outlook rows and their combos stay in place.
    ''' </summary>
    Private Sub ResetGrids()
        On Error GoTo errHandler
        Dim intRow As Integer
        Dim strBlank As String
        For intRow = 0 To (FPS.ActiveSheet.RowCount - 1)
            strBlank = ""
            ' Once this runs, the rest of the sub ignores errors, so a cell that fails to clear is
            ' skipped rather than reported.
            On Error Resume Next
            FPS.ActiveSheet.SetText(intRow, 3, strBlank)
            Err.Clear()
        Next
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "KBMapping.ResetGrids", "")
    End Sub

    ''' <summary>
    ''' Returns True only when a connection is made, the field fetch reports success and the list
    ''' has at least one field; an empty field list shows a warning and clears the URL box, and a
    ''' missing connection or failed fetch ends with the default False. The connection is made from
    ''' the form's KB list fields, not from the arguments passed in.
    ''' </summary>
    Private Function LoadSPList(strURL As String, strListName As String, strListGUID As String, Optional blnReload As Boolean = False) As Boolean
        On Error GoTo errHandler
        Dim blnGet As Boolean = True
        Dim objSPCon As cSharePointConnection = Nothing
        objSPCon = mSharePoint.ConnectToSharePointListCommonCode(Me.KBListSiteURL, KBListName, KBListGUID, False)

        If Not objSPCon Is Nothing Then
            ' The call receives blnGet, and that flag is tested before objListFields is used.
            objListFields = objSPCon.GetListFields(blnGet)
            If blnGet Then
                If Not objListFields Is Nothing Then
                    If objListFields.dicList.Count > 0 Then
                        ' blnReload is passed on so that a reload rebuilds the combos without
                        ' re-locking cells or reapplying the saved mapping.
                        ApplyMappings(blnReload)
                        Return True

                    Else
                        ' The message quotes the URL box before the next line clears it.
                        lblWarning.Text = "It seems the SharePoint list '" & txtSharePointListURL.Text & "' does not exist. Try to specify a new SharePoint list"
                        txtSharePointListURL.Text = ""
                        Return False
                    End If
                End If
            End If
        End If
        Exit Function
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "KBMapping.LoadSPList", "")
    End Function


    ''' <summary>
    ''' Gives each row that has text in column 1 a fresh combo whose drop-down ListBox comes from
    ''' objListFields.ToListBox for that row's data-type text, so the offered SharePoint fields can
    ''' differ from row to row. On a first load it also locks the first two columns and applies the
    ''' saved mapping.
    ''' </summary>
    Private Sub ApplyMappings(Optional blnReload As Boolean = False)

        On Error GoTo errHandler
        If (objListFields Is Nothing) Then Exit Sub
        Dim objComboType As ComboBoxCellType
        Dim strOutlookField As String
        Dim lngRow As Long
        Dim lstTest As ListBox
        Dim sView As SheetView
        If objListFields.dicList.Count > 0 Then 'there must be at least one field in the fields list

            For lngRow = 0 To (FPS.ActiveSheet.RowCount - 1)
                sView = FPS.ActiveSheet
                ' Column 1 is the data-type column set up in subSetupGrid, and ToListBox gets this
                ' text.
                strOutlookField = sView.GetText(lngRow, 1) 'get the Outlook field name

                If strOutlookField <> "" Then 'Outlook field exists in this row
                    objComboType = New ComboBoxCellType
                    ' A new ComboBoxCellType is created for every row, so changing one row's list
                    ' control cannot affect another row.
                    sView.Cells(lngRow, 3).CellType = objComboType
                    lstTest = New ListBox
                    objListFields.ToListBox(lstTest, strOutlookField)
                    lstTest.BackColor = Color.Beige
                    lstTest.BorderStyle = BorderStyle.Fixed3D
                    lstTest.ForeColor = Color.Red
                    lstTest.ItemHeight = 30
                    objComboType.ListControl = lstTest

                End If
                sView = Nothing
            Next

            ' Skipped when reloading, so a saved mapping never overwrites choices that
            ' SelectSiteList, the combo or AutoCreateFields has just made.
            If blnReload = False Then
                If FPS.ActiveSheet.RowCount > 0 Then
                    ' LockCells takes columns first, then rows, so this locks columns 0 to 1 for
                    ' every row; with 12 rows that is rows 0 to 11.
                    LockCells(0, 1, 0, FPS.ActiveSheet.RowCount - 1, True)
                End If


                ApplySelectedMapping(objTeamSettings.KBMapping)
            End If
        End If
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "KBMapping.ApplyMappings", "")
    End Sub


    ''' <summary>
    ''' For each saved mapping, scans every row for one whose hidden internal name (column 2)
    ''' matches the mapping's OutlookField, ignoring case, and shows the caption of the mapped
    ''' SharePoint field in column 3. A mapping whose SharePoint field is blank or no longer in the
    ''' list leaves that row unchanged.
    ''' </summary>
    Private Sub ApplySelectedMapping(objMappings As cMappings)

        On Error GoTo errHandler
        Dim lngRow As Long
        Dim objMapping As cMapping
        Dim strOutlookField As String
        Dim strField As String
        Dim strSPField As cSharePointField
        Dim strName As String
        For Each objMapping In objMappings.dicList.Values
            For lngRow = 0 To (FPS.ActiveSheet.RowCount - 1)
                strOutlookField = mCommonCodes.fncNZ(FPS.ActiveSheet.GetText(lngRow, 2), Microsoft.VisualBasic.VariantType.Char) 'get the Outlook field name

                ' A case-insensitive match lets "htmlbody" in a saved mapping find the row with
                ' "HTMLBody".
                If LCase(strOutlookField) = LCase(objMapping.OutlookField) Then 'if it's a match, populate the Sharepoint field name in your col
                    strField = mCommonCodes.fncNZ(objMapping.SharePointField, Microsoft.VisualBasic.VariantType.Char)
                    If strField <> "" Then
                        ' The caption, not the stored name, goes into the cell, because the combo
                        ' shows captions and subSave converts them back with
                        ' GetSharePointFieldName.
                        If objListFields.dicList.ContainsKey(strField) Then
                            strSPField = objListFields.dicList.Item(strField)

                            strName = strSPField.Caption
                            FPS.ActiveSheet.SetText(lngRow, 3, strName)

                        End If
                    End If
                End If
            Next
        Next
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "KBMapping.ApplySelectedMapping", "")
    End Sub

    ''' <summary>
    ''' Sets the localised captions and builds the four grid columns; column 2 holds the internal
    ''' Outlook field name and is hidden, but mapping, saving and colouring all read it.
    ''' </summary>
    Private Sub subSetupGrid()
        On Error GoTo errHandler
        Dim strOutlook As String = "Outlook Field"
        Me.Text = mLanguages.LANG_FILEDS_MAPPING_KB
        lblSelectList.Text = mLanguages.LANG_lblSelectListKB
        lblMapFields.Text = mLanguages.LANG_lblMapFields
        cmdSharePointListURL.Text = mLanguages.LANG_SPECIFY_URL
        cmdClearApp.Text = mLanguages.LANG_CLEAR
        cmdSave.Text = mLanguages.LANG_SAVE
        cmdExit.Text = mLanguages.LANG_CANCEL
        lblMandatoryFieldsForMapping.Text = mLanguages.LANG_lblMandatoryFieldsForMapping
        cmdAutoCreateSPFields.Text = mLanguages.LANG_AUTO_CREATE_MAP_FIELDS
        AllFieldsToolStripMenuItem.Text = mLanguages.LANG_FOR_ALL_UNMAPPED_FIELDS
        ForTheFollowingFieldsToolStripMenuItem.Text = mLanguages.LANG_FOR_THE_FOLLOWING_FIELDS


        With FPS.ActiveSheet
            .ColumnCount = 4
            .ColumnHeader.Cells(0, 0).Text = mLanguages.LANG_OUTLOOK_FIELD
            .ColumnHeader.Cells(0, 1).Text = mLanguages.LANG_DATA_TYPE
            .ColumnHeader.Cells(0, 1).HorizontalAlignment = CellHorizontalAlignment.Center
            .ColumnHeader.Cells(0, 2).Text = "FieldName"
            .Columns(2).Visible = False
            .ColumnHeader.Cells(0, 3).Text = mLanguages.LANG_SHAREPOINT_FIELD

            Dim i As Integer
            ' Uses Sheets(0), which is assumed to be the active sheet that the rest of the form
            ' works on.
            For i = 0 To FPS.Sheets(0).ColumnCount - 1
                Me.FPS.Sheets(0).Columns(i).AllowAutoSort = True
            Next


        End With

        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "KBMapping.subSetupGrid", "")
    End Sub

    ''' <summary>
    ''' The argument order is column, last column, row, last row, but FarPoint's Cells range takes
    ''' rows first, so the call below reorders them.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean)
        On Error GoTo errHandler
        FPS.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "KBMapping.LockCells", "")
    End Sub

    ''' <summary>
    ''' Dropping objMappings before hiding tells a caller that reads the public field that nothing
    ''' was saved.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        On Error Resume Next
        objMappings = Nothing
        Me.Hide()
        Err.Clear()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        subSave()
    End Sub

    ''' <summary>
    ''' With blnSilent, it only rebuilds objMappings from the grid and pushes Choice/Note schema
    ''' updates, with no validation or persistence, so a caller can read objMappings afterwards.
    ''' Otherwise it checks duplicates first and then mandatory fields, stopping with a warning at
    ''' the first failure; only a clean mapping is written to team settings and the registry, after
    ''' which the form closes and is disposed.
    ''' </summary>
    Public Sub subSave(Optional blnSilent As Boolean = False)
        On Error GoTo errHandler
        Dim i As Long
        Dim strSPField As String = ""
        Dim strText As String = ""
        Dim objMapping As cMapping
        Dim strSharePointField As String
        Dim strOutlookField As String
        ' A new set on each call, so rows cleared since the last save drop out of the mapping.
        objMappings = New cMappings
        For i = 0 To (FPS.ActiveSheet.RowCount - 1)
            strSPField = FPS.ActiveSheet.GetText(i, 3)
            ' Rows whose SharePoint column is blank are left out, which is how a field stays
            ' unmapped.
            If Trim(strSPField) <> "" Then
                strText = FPS.ActiveSheet.GetText(i, 2)
                objMapping = New Global.PeldeNor.IssueTrackerHelper.cMapping
                With objMapping
                    .OutlookField = Trim(strText)
                    ' Turns the displayed caption back into the list's stored field name, which is
                    ' what ApplySelectedMapping looks up later.
                    strSharePointField = objListFields.GetSharePointFieldName(Trim(strSPField))
                    .SharePointField = strSharePointField
                End With
                ' If two rows share an internal Outlook name, the first row wins and the later one
                ' is dropped without a message.
                If Not objMappings.dicList.ContainsKey(objMapping.OutlookField) Then
                    objMappings.dicList.Add(objMapping.OutlookField, objMapping)
                End If
            End If
        Next

        If blnSilent Then
            AddUpdateChoiceItems()
            Exit Sub
        End If

        ' An empty string means no two Outlook fields point at the same SharePoint field.
        Dim strError As String = DuplicateFields(objMappings)


        If strError <> "" Then
            Me.lblWarning.Text = strError
        Else
            ' The returned text names the mandatory fields left unmapped; it is empty when none
            ' are.
            Dim strBlankmandatoryfields As String = mSharePoint.UnMappedFieldsKB(objMappings)
            If strBlankmandatoryfields <> "" Then

                ' A comma means several names, so the plural message is shown with the list on a
                ' new line; for a single name such as "Question", the [FIELD] placeholder in the
                ' singular message is replaced with it.
                If InStr(strBlankmandatoryfields, ",") > 0 Then
                    strBlankmandatoryfields = mLanguages.LANG_FIELDS_MANDATORY_MAPPING & vbNewLine & strBlankmandatoryfields
                Else
                    strBlankmandatoryfields = Replace(mLanguages.LANG_FIELD_MANDATORY_MAPPING, "[FIELD]", strBlankmandatoryfields)
                End If
                Me.lblWarning.Text = strBlankmandatoryfields
            Else

                ' The list identity and mapping are copied into team settings before
                ' SaveKBSettings runs, so the settings it saves are the ones just checked.
                With objTeamSettings
                    .KBListSiteURL = KBListSiteURL
                    .KBListName = KBListName
                    .KBListGUID = KBListGUID
                    .KBMapping = objMappings
                    lblWarning.Text = mLanguages.LANG_PLEASE_WAIT_PROCESSING
                    lblWarning.Visible = True
                    .SaveKBSettings()
                    ' Choice and rich-text columns are updated in SharePoint only after the
                    ' settings are saved.
                    AddUpdateChoiceItems()
                    objTeamSettings.SaveTeamSettingsToRegistry()
                    mCommonCodes.subSendMessage(555)
                End With
                Me.Close()
                ' Errors from disposing a form that is already closing are ignored.
                On Error Resume Next
                Me.Dispose()

                Err.Clear()
            End If
        End If
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "KBMapping.cmdSave.Click", "")
    End Sub


    ''' <summary>
    ''' Stores the configured lists, serialised by ToStringValues, in team settings under the fixed
    ''' key "strTPS1".
    ''' </summary>
    Public Sub SaveConfiguredListsToSharePointSettings(ByVal intFolderMode As mVariables.enDefaultFolderMode, ByVal CommonConfiguredLists As cConfiguredLists)
        On Error GoTo errHandler
        Dim strSharePointListSettings As String = "strTPS1"
        objTeamSettings.SaveConfiguredList(strSharePointListSettings, CommonConfiguredLists.ToStringValues)
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "KBMapping.SaveConfiguredListsToSharePointSettings", "")
    End Sub

    ''' <summary>
    ''' Writes the same serialised list to the registry value "ConfiguredListsMail", passing an
    ''' empty string as the first argument.
    ''' </summary>
    Public Sub SaveConfiguredListsToRegistry(ByVal strSiteAndListPath As String, ByVal intFolderMode As mVariables.enDefaultFolderMode, ByVal CommonConfiguredLists As cConfiguredLists)
        On Error GoTo errHandler
        Dim strRegListSettings As String = "ConfiguredListsMail"
        mCommonCodes.WriteSettingToRegistry("", strRegListSettings, CommonConfiguredLists.ToStringValues)
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "KBMapping.SaveConfiguredListsToRegistry", "")
    End Sub
    ''' <summary>
    ''' Maps an internal Outlook field name to the choice values kept in team settings;
    ''' "ProblemCategory" and "ProblemType" return their lists, and "Technician" or any other name
    ''' returns Nothing.
    ''' </summary>
    Public Function GetChoiceList(ByVal strOutlookField As String)
        On Error GoTo errHandler
        Dim strChoiceListForChoiceSPType As List(Of String) = Nothing
        Select Case strOutlookField
            Case "ProblemCategory"
                strChoiceListForChoiceSPType = objTeamSettings.ProblemCategoriesList

            Case "ProblemType"
                strChoiceListForChoiceSPType = objTeamSettings.ProblemTypesList

            Case "Technician"

        End Select
        Return strChoiceListForChoiceSPType
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "KBMapping.GetChoiceList", "")
    End Function
    ''' <summary>
    ''' Goes through the mapped rows and builds one SPFieldUpdate per target field: Choice rows get
    ''' their value list from GetChoiceList, and the HTMLBody Note row gets a rich-text, full-HTML
    ''' note field when image retention is on. All updates are then sent in one batch through
    ''' UpdateSharePointCaseFieldSchemaSPBatch.
    ''' </summary>
    Private Sub AddUpdateChoiceItems()
        'message select type = choice to add value to list
        Dim i As Long
        Dim strSPField As String
        Dim strText As String
        Dim strSharePointField As String
        Dim strOutlookField As String
        Dim strChoiceList As List(Of String) = Nothing
        Dim blnColCreated As Boolean
        Dim strMessageSelectType As String

        Dim dicFieldsToUpdate As New Dictionary(Of String, SPFieldUpdate)
        Dim objFieldUpdate As SPFieldUpdate
        On Error GoTo errHandler
        For i = 0 To (FPS.ActiveSheet.RowCount - 1)
            strSPField = FPS.ActiveSheet.GetText(i, 3)
            ' Column 1 holds the data-type text, so "Choice" and "Note" here are the grid's
            ' data-type values.
            strMessageSelectType = FPS.ActiveSheet.GetText(i, 1)
            If Trim(strSPField) <> "" Then
                strText = FPS.ActiveSheet.GetText(i, 2)
                If strMessageSelectType = "Choice" Then
                    strSharePointField = objListFields.GetSharePointFieldName(Trim(strSPField))
                    If strSharePointField <> "" Then 'field is mapped
                        ' The lookup uses the hidden internal name from column 2, such as
                        ' "ProblemCategory", not the shown caption.
                        strChoiceList = GetChoiceList(strText)
                        objFieldUpdate = New SPFieldUpdate
                        objFieldUpdate.InternalName = strSharePointField
                        objFieldUpdate.DataType = FieldType.Choice
                        objFieldUpdate.ChoiceList = strChoiceList
                        objFieldUpdate.MultipleValues = False
                        ' Any non-zero team setting lets users type their own value in the
                        ' SharePoint choice field.
                        objFieldUpdate.FillInChoice = objTeamSettings.intAllowOwnProblemCategoryTypeValue <> 0
                        objFieldUpdate.blnMultiSelect = False
                        ' If two rows map to the same SharePoint field, only the first row's
                        ' update is kept.
                        If Not dicFieldsToUpdate.ContainsKey(strSharePointField) Then
                            dicFieldsToUpdate.Add(strSharePointField, objFieldUpdate)
                        End If

                    End If

                ElseIf strMessageSelectType = "Note" Then
                    ' Only the HTMLBody note is updated, and only while
                    ' intRetainImagesInSharePoint is non-zero; other Note rows are left unchanged.
                    If strText = "HTMLBody" Then

                        If objTeamSettings.intRetainImagesInSharePoint <> 0 Then
                            strSharePointField = objListFields.GetSharePointFieldName(Trim(strSPField))

                            If strSharePointField <> "" Then

                                objFieldUpdate = New SPFieldUpdate
                                objFieldUpdate.InternalName = strSharePointField
                                objFieldUpdate.DisplayName = Trim(strSPField)
                                objFieldUpdate.DataType = FieldType.Note
                                objFieldUpdate.ChoiceList = Nothing
                                objFieldUpdate.MultipleValues = True
                                objFieldUpdate.RichText = True
                                If strText = "HTMLBody" Then
                                    objFieldUpdate.FullHTML = True
                                Else
                                    objFieldUpdate.FullHTML = False
                                End If
                                If Not dicFieldsToUpdate.ContainsKey(strSharePointField) Then
                                    dicFieldsToUpdate.Add(strSharePointField, objFieldUpdate)
                                End If


                            End If
                        End If
                    End If
                End If
            End If
        Next
        ' An empty dictionary means no SharePoint call is made.
        If dicFieldsToUpdate.Count > 0 Then
            UpdateSharePointCaseFieldSchemaSPBatch(dicFieldsToUpdate)
        End If
        dicFieldsToUpdate.Clear()
        dicFieldsToUpdate = Nothing
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "KBMapping.AddUpdateChoiceItems", "")

    End Sub
    ''' <summary>
    ''' Opens its own connection through GetSharePointConnection and returns the batch result; if no
    ''' connection is made, the function returns the default False.
    ''' </summary>
    Public Function UpdateSharePointCaseFieldSchemaSPBatch(ByVal dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate)) As Boolean
        On Error GoTo errHandler
        Dim objSPCon As cSharePointConnection = Nothing
        objSPCon = mSharePoint.GetSharePointConnection(KBListSiteURL, KBListName, KBListGUID, False)
        If Not objSPCon Is Nothing Then
            Return objSPCon.UpdateFieldSchemaOfListBatch(dicFieldsToUpdate)
        End If
        Exit Function
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "KBMapping.UpdateSharePointCaseFieldSchemaSPBatch(dicFieldsToUpdate)", "")
    End Function

    ''' <summary>
    ''' Compares every mapping with every other one and returns a message for the first pair that
    ''' has the same SharePoint field but different Outlook fields; for example, A→X and B→X gives
    ''' "'A' and 'B' cannot be mapped to the same SharePoint field." An empty string means no clash.
    ''' </summary>
    Private Function DuplicateFields(ByVal objMappings As cMappings) As String
        On Error GoTo errHandler
        Dim strError As String = ""
        Dim objMapping1 As cMapping
        Dim objMapping2 As cMapping
        Dim blnFirstDupInstance As Boolean = False
        For Each objMapping1 In objMappings.dicList.Values
            For Each objMapping2 In objMappings.dicList.Values

                ' The second test stops a mapping from matching itself when the outer and inner
                ' loops reach the same entry.
                If objMapping1.SharePointField = objMapping2.SharePointField And objMapping2.OutlookField <> objMapping1.OutlookField Then
                    strError = "'" & objMapping1.OutlookField & "' and '" & objMapping2.OutlookField & "' cannot be mapped to the same SharePoint field."
                    ' Jumps out of both loops at once, so only the first clash found is reported.
                    GoTo L1
                End If
            Next
        Next
L1:
        DuplicateFields = strError
        Exit Function
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "fMappingKB.DuplicateFields", "")
    End Function
    ''' <summary>
    ''' Wraps one field definition from NewFieldSP in a collection and adds it through AddNewFields,
    ''' returning that result; it returns False when no connection is made.
    ''' </summary>
    Private Function AddNewFieldToSharePointList(ByVal strFieldName As String, ByVal DataType As Microsoft.SharePoint.Client.FieldType, Optional NoteType As mSharePoint.SPNoteFieldType = SPNoteFieldType.RichTextOnly) As Boolean
        On Error GoTo errHandler
        Dim blnFldCreated As Boolean = False
        Dim colNewFields As New Collection
        Dim objSPCon As cSharePointConnection = Nothing
        objSPCon = mSharePoint.ConnectToSharePointListCommonCode(KBListSiteURL, KBListName, KBListGUID, False)
        If Not objSPCon Is Nothing Then
            colNewFields.Add(mSharePoint.NewFieldSP(True, strFieldName, DataType, False, NoteType))
            Return objSPCon.AddNewFields(colNewFields)
        End If

        Exit Function
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "fMappingKB.AddNewFieldToSharePointList", "")
    End Function
    ''' <summary>
    ''' Opens the list picker and, if the user picks a list whose URL differs from the current one,
    ''' adopts it: the saved mapping is emptied, column 3 is cleared and the new list's fields are
    ''' loaded. Returns whether the list changed, and shows this form modally if it was hidden at
    ''' that point.
    ''' </summary>
    Public Function SelectSiteList() As Boolean

        On Error GoTo errHandler

        Dim strSiteURL As String
        Dim strListName As String
        Dim strGUID As String
        Dim strSelectedListGUID As String = ""
        Dim strSelectedListURL As String = ""
        Dim strExistingListURL As String = ""
        Dim blnListChanged As Boolean

        If Trim(Me.txtSharePointListURL.Text) <> "" Then
            strExistingListURL = Trim(Me.txtSharePointListURL.Text)
        End If

        fChooseList = New fChooseSharePointList
        ' With an empty URL box the picker is told not to preload saved list settings.
        If Trim(Me.txtSharePointListURL.Text) = "" Then
            fChooseList.blnLoadSavedListSettings = False
        End If
        fChooseList.TopMost = True
        fChooseList.ShowDialog()

        ' Errors are ignored from here, so reading properties of a picker that has already been
        ' torn down cannot raise.
        On Error Resume Next ' since selectform is unloaded to free up memory/prevent run-time error, even though event is still raised in vb6 or vba
        If Not fChooseList Is Nothing Then ' added May 3rd, 2006 to prevent access of form object after they have been cleared from memory
            strSiteURL = fChooseList.SelectedSiteURL
            strListName = fChooseList.SelectedListName
            strGUID = fChooseList.SelectedListGUID
            If strSiteURL <> "" And strListName <> "" Then

                ' The URL is built as the site URL without its trailing slash, then "/Lists/",
                ' then the list name; a site "S/" and list "KB" give "S/Lists/KB".
                strSelectedListURL = mCommonCodes.fncClearEndSlash(strSiteURL) & "/Lists/" & strListName
                ' The comparison ignores case, so picking the same list again with different
                ' casing counts as no change.
                If LCase(strExistingListURL) <> LCase(strSelectedListURL) Then
                    blnListChanged = True
                    KBListSiteURL = strSiteURL
                    KBListName = strListName
                    KBListGUID = strGUID
                    Me.txtSharePointListURL.Text = strSelectedListURL
                    Me.lblWarning.Text = mLanguages.LANG_lblMapFields
                    Me.FPS.Visible = True
                    mCommonCodes.showProgressDialog("")
                    ' The old list's saved mapping is replaced with an empty one, because its
                    ' SharePoint field names may not exist in the new list.
                    objTeamSettings.KBMapping = New Global.PeldeNor.IssueTrackerHelper.cMappings
                    ResetGrids()
                    ' Reload mode rebuilds the combos for the new list without relocking cells or
                    ' reapplying the emptied mapping.
                    LoadSPList(KBListSiteURL, KBListName, KBListGUID, True)
                    mCommonCodes.EndProgressDialog()
                    EnableControls(True)
                End If
            Else
                blnListChanged = False
            End If

            fChooseList.Close()


        End If
        On Error Resume Next
        fChooseList = Nothing
        Err.Clear()
        ' A hidden form, for example one opened only to pick a list, is shown once a new list has
        ' been chosen.
        If Me.Visible = False And blnListChanged = True Then
            Me.ShowDialog()
        End If
        Return blnListChanged
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "fMappingKB.SelectSiteList", "")
    End Function

    Private Sub cmdSharePointListURL_Click(sender As Object, e As EventArgs) Handles cmdSharePointListURL.Click
        SelectSiteList()
    End Sub

    ''' <summary>
    ''' After a Yes to the confirmation, it forgets the list identity and mapping and returns the
    ''' grid to its unmapped, disabled state. Team settings are not touched until the next save.
    ''' </summary>
    Private Sub cmdClearApp_Click(sender As Object, e As EventArgs) Handles cmdClearApp.Click
        On Error GoTo errHandler
        If Me.txtSharePointListURL.Text <> "" Then
            Dim intRet As MsgBoxResult = MsgBox(mLanguages.LANG_RESET_MAPPING_CONFIRMATION, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "PeldeNor Issue Tracker Helper")
            If intRet = MsgBoxResult.Yes Then
                Me.txtSharePointListURL.Text = ""
                Me.KBListSiteURL = ""
                Me.KBListName = ""
                Me.KBListGUID = ""
                Me.objMappings = New cMappings
                Me.lblWarning.Text = ""
                ClearMappings()
            End If

        End If
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "fMappingKB.cmdSharePointListURL_Click", "")
    End Sub
    ''' <summary>
    ''' Rebuilds the grid headers, clears the SharePoint column and the URL, reloads the Outlook
    ''' rows and disables the mapping controls. Any error is reported and then the sub leaves
    ''' through Leave.
    ''' </summary>
    Public Sub ClearMappings()
        On Error GoTo errHandler


        subSetupGrid()
        ResetGrids()
        Me.txtSharePointListURL.Text = ""
        ListAllFields(mSharePoint.colKbFields)
        EnableControls(False)
        mCommonCodes.EndProgressDialog()
Leave:
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "fMappingKB.ClearMappings", "")
        Resume Leave
    End Sub
    ''' <summary>
    ''' The grid, save and auto-create controls are only usable once a list is loaded, and the URL
    ''' button stays usable in both states.
    ''' </summary>
    Private Sub EnableControls(ByVal blnEnabled As Boolean)
        On Error Resume Next
        lblMapFields.Enabled = blnEnabled
        cmdAutoCreateSPFields.Enabled = blnEnabled
        FPS.Enabled = blnEnabled
        cmdSave.Enabled = blnEnabled
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Column widths and window size are saved on every close, whether the user saves or cancels.
    ''' </summary>
    Private Sub fMappingsKB_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
    End Sub

    Private Sub fMappingsKB_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = False
    End Sub

    ''' <summary>
    ''' Keeps the width at 700 or more, and keeps the height at 500 or more only while a list URL is
    ''' set.
    ''' </summary>
    Private Sub fSharePointMapping_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        On Error Resume Next
        If Me.Width < 700 Then Me.Width = 700
        If Me.txtSharePointListURL.Text <> "" Then
            If Me.Height < 500 Then Me.Height = 500
        End If

        Err.Clear()
    End Sub
    ''' <summary>
    ''' Returns the fixed text "Mail Items".
    ''' </summary>
    Private Function GetFolderTypeName() As String
        GetFolderTypeName = "Mail Items"
    End Function
    ''' <summary>
    ''' Reads stored UI values on every call but builds the grid and loads the mapping only the
    ''' first time, because LoadMapping sets blnLoaded. It then restores the window state, turning
    ''' Minimized into Normal, and applies the saved size only when the state is not Minimized.
    ''' </summary>
    Public Sub LoadForm()
        On Error GoTo errHandler


        objUISettings = New cUISettings
        objUISettings.ReadKBMappingUIValues()

        If Me.blnLoaded = False Then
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
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "fMappingKB.LoadForm", "")
    End Sub
    ''' <summary>
    ''' Sets one row per field in the collection, then fills the cells from ToArray starting at row
    ''' 0, column 0, so the array's column order must match the grid layout: caption, data type,
    ''' then internal name.
    ''' </summary>
    Public Sub ListAllFields(objFieldsCol As cOutlookFieldsKB)
        On Error GoTo errHandler
        With FPS.ActiveSheet
            .RowCount = objFieldsCol.dicList.Count
        End With
        FPS.ActiveSheet.SetArray(0, 0, objFieldsCol.ToArray)
        ' Colouring depends on column 2 text, so it has to run after SetArray.
        LoadBackColorForGrid()
Leave:
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "fMappingKB.ListAllFields", "")
        Resume Leave
    End Sub
    ''' <summary>
    ''' Builds the grid, copies the saved list identity from team settings, shows the list URL,
    ''' fills the Outlook rows, and loads the SharePoint list only when a URL exists. Any error is
    ''' reported and then the sub leaves through Leave.
    ''' </summary>
    Public Sub LoadMapping()
        On Error GoTo errHandler
        subSetupGrid()
        blnLoaded = True
        Me.TopMost = False

        KBListSiteURL = objTeamSettings.KBListSiteURL
        KBListName = objTeamSettings.KBListName
        KBListGUID = objTeamSettings.KBListGUID
        Dim strURL As String = Trim(objTeamSettings.KBListSiteURL)

        ' The URL box is left empty when no site is saved, which later decides whether the list is
        ' loaded and which warning texts apply.
        If strURL <> "" Then
            strURL = mCommonCodes.fncClearEndSlash(strURL) & "/Lists/" & Trim(objTeamSettings.KBListName)
        End If
        txtSharePointListURL.Text = strURL

        ListAllFields(mSharePoint.colKbFields)

        ' LoadSPList is called without reload here, so ApplyMappings locks cells and applies the
        ' saved mapping.
        If Trim(txtSharePointListURL.Text) <> "" Then
            LoadSPList(KBListSiteURL, KBListName, KBListGUID)
        End If
        mCommonCodes.EndProgressDialog()
Leave:
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "fMappingKB.LoadMapping", "")
        Resume Leave
    End Sub

    ''' <summary>
    ''' Column 2 is hidden, so only the three visible column widths are restored.
    ''' </summary>
    Public Sub GridResize()
        On Error Resume Next
        With Me.FPS.ActiveSheet
            .Columns(0).Width = objUISettings.KBMappingUI_OutlookFieldWidth
            .Columns(1).Width = objUISettings.KBMappingUI_DataTypeWidth
            .Columns(3).Width = objUISettings.KBMappingUI_SharePointFieldWidth
        End With
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Window state is stored only when it is not Minimized, and width and height only when it is
    ''' Normal, so a maximized or minimized window does not overwrite the normal size.
    ''' </summary>
    Private Sub SaveUISettings()
        On Error GoTo errHandler

        With objUISettings
            .KBMappingUI_OutlookFieldWidth = Me.FPS.ActiveSheet.Columns(0).Width
            .KBMappingUI_DataTypeWidth = Me.FPS.ActiveSheet.Columns(1).Width
            .KBMappingUI_SharePointFieldWidth = Me.FPS.ActiveSheet.Columns(3).Width
            If Me.WindowState <> FormWindowState.Minimized Then
                .KBMappingUI_WindowState = Me.WindowState
            End If

            If Me.WindowState = FormWindowState.Normal Then
                .KBMappingUI_Width = Me.Width
                .KBMappingUI_Height = Me.Height
            End If


        End With
        objUISettings.SaveKBMappingUIValues()
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "fMappingKB.SaveUISettings", "")
    End Sub


    ''' <summary>
    ''' Shades the caption and data-type cells of every row that has an internal name in column 2,
    ''' so rows that come from Outlook fields stand out from any other rows.
    ''' </summary>
    Private Sub LoadBackColorForGrid()
        On Error GoTo errHandler


        Dim intRow As Long
        Dim strFieldName As String
4:      For intRow = 0 To (FPS.ActiveSheet.RowCount - 1)
5:          strFieldName = Me.FPS.ActiveSheet.GetText(intRow, 2)
6:          If strFieldName <> "" Then
8:              FPS.ActiveSheet.Cells(intRow, 0).BackColor = Color.MistyRose
9:              FPS.ActiveSheet.Cells(intRow, 1).BackColor = Color.MistyRose
17:         End If

18:     Next
19:     Exit Sub
errHandler:
20:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "fMappingKB.LoadBackColorForGrid", "")
    End Sub



    ''' <summary>
    ''' Acts only when the user picks the "[NEW LIST FIELD]" entry: it asks for a name, creates a
    ''' SharePoint field whose type comes from the row's data-type text, reloads the list so every
    ''' combo includes it, and puts the new name in the cell. Any error is reported and the sub
    ''' leaves through CancelSave.
    ''' </summary>
    Private Sub FPS_ComboCloseUp(sender As Object, e As EditorNotifyEventArgs) Handles FPS.ComboCloseUp
        On Error GoTo errHandler
        Dim strSharePointField As String = ""
        Dim strFieldName As String = ""
        Dim strRowValue As String = ""
        Dim strOutlookField As String = ""
        Dim myType As FieldType
        Dim blnFldAdded As Boolean
        strSharePointField = Me.FPS.ActiveSheet.Cells(e.Row, e.Column).Text

        strOutlookField = Me.FPS.ActiveSheet.GetText(e.Row, 1)
        strFieldName = Me.FPS.ActiveSheet.GetText(e.Row, 2)

        ' Column 1 holds the data-type text, which GetEquivalentSharePointDataType turns into a
        ' SharePoint FieldType.
        myType = mSharePoint.GetEquivalentSharePointDataType(strOutlookField)
        If strSharePointField = "[NEW LIST FIELD]" Then
            Dim strNewFieldName As String = InputBox(mLanguages.LANG_SPECIFY_UNIQUE_NAME, mLanguages.LANG_FIELD_NAME)
            ' Cleared first, so cancelling or entering nothing writes an empty cell and the row
            ' stays unmapped.
            strSharePointField = ""

            If strNewFieldName <> "" Then
                strSharePointField = strNewFieldName

                Dim NoteType As SPNoteFieldType
                ' Only the HTMLBody row gets a full-HTML rich-text note, and every other field is
                ' created with a plain note type.
                If strFieldName = "HTMLBody" Then
                    NoteType = SPNoteFieldType.RichTextFullHtml
                Else
                    NoteType = SPNoteFieldType.Plain
                End If
                blnFldAdded = AddNewFieldToSharePointList(strNewFieldName, myType, NoteType)

                If blnFldAdded = True Then
                    ' The reload happens before the cell is set, because rebuilding the combos
                    ' would otherwise replace the new value.
                    LoadSPList(KBListSiteURL, KBListName, KBListGUID, True)
                    FPS.ActiveSheet.SetText(e.Row, e.Column, strSharePointField)
                End If
            Else
                FPS.ActiveSheet.SetText(e.Row, e.Column, strSharePointField)
            End If
        End If
CancelSave:
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "fMappingKB.FPS_ComboSelChange", "")
        Resume CancelSave
    End Sub

    ''' <summary>
    ''' The auto-create button only opens the context menu, and each menu item picks a mode for
    ''' AutoCreateFields.
    ''' </summary>
    Private Sub cmdAutoCreateSPFields_Click(sender As Object, e As EventArgs) Handles cmdAutoCreateSPFields.Click
        mCommonCodes.ShowPopUpMenuButton(ctxFields, cmdAutoCreateSPFields)
    End Sub

    ''' <summary>
    ''' The All mode runs only after the user confirms, because it creates SharePoint fields for
    ''' every unmapped row.
    ''' </summary>
    Private Sub AllFieldsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AllFieldsToolStripMenuItem.Click
        On Error GoTo errHandler
        Dim intAns As MsgBoxResult = MsgBox("New Fields in SharePoint list will be automatically created and mapped for any of the unmapped helpdesk Outlook fields", MsgBoxStyle.YesNo, "PeldeNor Issue Tracker Helper")

        If intAns = MsgBoxResult.Yes Then
            AutoCreateFields(mSharePoint.AutoCreateFieldsMode.All)
        End If
Leave:
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "TeamHelpdeskSPMappings.fSharePointMappingKB.AllFieldsToolStripMenuItem_Click", "")
        Resume Leave
    End Sub

    ''' <summary>
    ''' This mode opens a chooser and creates fields only for the rows the user picks.
    ''' </summary>
    Private Sub ForTheFollowingFieldsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ForTheFollowingFieldsToolStripMenuItem.Click
        On Error GoTo errHandler
        AutoCreateFields(mSharePoint.AutoCreateFieldsMode.UserChosenFields)
Leave:
        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "KBMapping.fSharePointMappingKB.ForTheFollowingFieldsToolStripMenuItem_Click", "")
        Resume Leave
    End Sub
    ''' <summary>
    ''' Sorts the rows into mapped and unmapped Outlook fields and narrows the unmapped set
    ''' according to the mode. It then maps built-in SharePoint fields where one fits, creates the
    ''' missing SharePoint fields in one batch, and writes the chosen names into column 3. The user
    ''' still has to save for the mapping to be stored.
    ''' </summary>
    Public Sub AutoCreateFields(Type As mSharePoint.AutoCreateFieldsMode)
        On Error GoTo errHandler
        Dim i As Integer
        Dim strFieldName As String = ""
        Dim blnFieldCreated As Boolean = False
        Dim colNewFields As New Collection
        Dim strRowValue As String = ""
        Dim strOutlookField As String = ""
        Dim sFieldName As String
        Dim objSPField As cSharePointField
        Dim strOutlookFieldName As String
        Dim strOutlookFieldType As String
        Dim strCandidateField As String
        Dim strSPFieldName As String
        Dim myType As FieldType
        Dim blnUpdateRequired As Boolean
        Dim myNoteType As SPNoteFieldType = SPNoteFieldType.RichTextFullHtml


        Dim fChoose As frmChooseFieldsToBeCreated
        Dim objUnMappedFieldsKB As New cOutlookFieldsKB 'Only unmapped fields
        Dim objMappedFieldsKB As New cOutlookFieldsKB  ' Only mapped fields
        Dim objOutlookField As cOutlookFieldKB
        Dim objSingleOutputFields As cSharePointFields = New cSharePointFields  ' used to get unmapped fields upon sucessful creation of fields in sharepoint
        Dim objOutlookMapped As New cOutlookFieldsKB
        Dim strOutlookFieldToBeChecked As String
        Dim strOutlookFieldChoiceType As String
        Dim dicMappedFields As New Dictionary(Of String, String)
        Dim blnAddRequired As Boolean
        ' These four fields are the candidates for MandatoryFieldsOnly mode; colKbFields must
        ' contain each caption, or the lookup fails and the error handler ends the sub.
        With objOutlookMapped

            .dicList.Add(mLanguages.LANG_PROBLEM_CATEGORY, colKbFields.dicList(mLanguages.LANG_PROBLEM_CATEGORY))
            .dicList.Add(mLanguages.LANG_PROBLEM_TYPE, colKbFields.dicList(mLanguages.LANG_PROBLEM_TYPE))
            .dicList.Add(mLanguages.LANG_QUESTION, colKbFields.dicList(mLanguages.LANG_QUESTION))
            .dicList.Add(mLanguages.LANG_ANSWER, colKbFields.dicList(mLanguages.LANG_ANSWER))
        End With
        strCandidateField = ""
        strOutlookFieldChoiceType = ""
        dicMappedFields = New Dictionary(Of String, String)
        ' The field list loaded by LoadSPList becomes the pool of SharePoint fields that the
        ' built-in-field pass scans.
        objSingleOutputFields = objListFields
        For i = 0 To (FPS.ActiveSheet.RowCount - 1)
            '0 - fields 
            '1 - Data Type
            '2 - Field Name
            strFieldName = FPS.ActiveSheet.GetText(i, 0)
            strSPFieldName = Trim(FPS.ActiveSheet.GetText(i, 3)) 'get SharePoint Field Name Mapped Against these Rows
            ' Rows are keyed by their caption in column 0, which is also how colKbFields.dicList
            ' is looked up.
            If strSPFieldName = "" Then ' SharePoint field not mapped
                If colKbFields.dicList.ContainsKey(strFieldName) Then
                    objOutlookField = colKbFields.dicList.Item(strFieldName)
                    objUnMappedFieldsKB.dicList.Add(objOutlookField.FieldCaption, objOutlookField)
                End If

            Else
                strRowValue = Me.FPS.ActiveSheet.GetText(i, 2) 'Outlook FieldName
                If colKbFields.dicList.ContainsKey(strFieldName) Then
                    objOutlookField = colKbFields.dicList.Item(strFieldName)
                    objMappedFieldsKB.dicList.Add(objOutlookField.FieldCaption, objOutlookField) 'get all mapped fields
                    ' The SharePoint name suggested for this row's internal Outlook name is the
                    ' one taken out of the scan pool.
                    strCandidateField = mCommonCodes.fncNZ(mSharePoint.GetSharePointFieldName(strRowValue), Microsoft.VisualBasic.VariantType.Char) ' Get SharePoint Equivalent(if any) of Outlook Field Name
                    If Trim(strCandidateField) <> "" Then 'is there a matching SP field?
                        ' With it removed, the built-in-field pass below cannot map a field that
                        ' is already in use to a second Outlook field.
                        objSingleOutputFields.dicList.Remove(strCandidateField) 'ensure we dont try and add the same field twice
                    End If
                End If
            End If

        Next

        ' This check runs before the mode is applied, so every mode stops with a warning when
        ' nothing is unmapped.
        If objUnMappedFieldsKB.dicList.Count = 0 Then
            lblWarning.Text = "No umapped fields : All the Outlook fields are already mapped to corresponding SharePoint fields"
            Exit Sub
        End If
        ' In chooser mode, the set shrinks to the rows the user ticked, and cancelling the chooser
        ' ends the sub without creating anything.
        If Type = mSharePoint.AutoCreateFieldsMode.UserChosenFields Then
            fChoose = New frmChooseFieldsToBeCreated
            fChoose.LoadFieldsKB(objUnMappedFieldsKB)
            If fChoose.ShowDialog = Windows.Forms.DialogResult.OK Then

                Dim objChoice As frmChooseFieldsToBeCreated
                objChoice = DirectCast(fChoose, frmChooseFieldsToBeCreated)
                objUnMappedFieldsKB = objChoice.objSelectedFieldsKB
                objChoice = Nothing
                On Error Resume Next
                fChoose.Close()
                fChoose = Nothing
                Err.Clear()
            Else
                On Error Resume Next
                fChoose.Close()
                fChoose = Nothing
                Err.Clear()
                Exit Sub
            End If
        ElseIf Type = mSharePoint.AutoCreateFieldsMode.MandatoryFieldsOnly Then

            ' In MandatoryFieldsOnly mode, the four mandatory fields that are already mapped are
            ' removed, and only the rest are processed.
            For Each objOutlookField In objMappedFieldsKB.dicList.Values
                If objOutlookMapped.dicList.ContainsKey(objOutlookField.FieldCaption) Then
                    objOutlookMapped.dicList.Remove(objOutlookField.FieldCaption)
                End If
            Next
            objUnMappedFieldsKB = objOutlookMapped
        End If

        ' The chooser can return an empty selection, and mandatory mode can leave nothing to do.
        If objUnMappedFieldsKB.dicList.Count = 0 Then Exit Sub


        On Error GoTo errHandler


        ' Process Remaining unmapped fields
        For Each objSPField In objSingleOutputFields.dicList.Values
            ' Title of Text type goes to the question field and Comment of Note type to the answer
            ' field; Category of Choice type goes to the problem-category field. Those Outlook
            ' fields are then mapped to the existing column instead of getting a new one.
            If IsPreDefinedSharPointListFields(objSPField.Name) Then 'its an "Out of the Box" SharePoint list Field
                strOutlookFieldToBeChecked = ""
                Select Case objSPField.Name
                    Case "Title"
                        If objSPField.FieldType = FieldType.Text Then
                            strOutlookFieldToBeChecked = mLanguages.LANG_QUESTION
                        End If

                    Case "Comment", "Body"
                        If objSPField.FieldType = FieldType.Note Then
                            strOutlookFieldToBeChecked = mLanguages.LANG_ANSWER
                        End If

                    Case "Category"
                        If objSPField.FieldType = FieldType.Choice Then
                            strOutlookFieldToBeChecked = mLanguages.LANG_PROBLEM_CATEGORY
                        End If

                End Select
                ' The match is used only if that Outlook field is still unmapped, and it is then
                ' removed so no new field is created for it.
                If strOutlookFieldToBeChecked <> "" Then
                    If objUnMappedFieldsKB.dicList.ContainsKey(strOutlookFieldToBeChecked) Then
                        For i = 0 To (FPS.ActiveSheet.RowCount - 1)
                            If FPS.ActiveSheet.GetText(i, 0) = strOutlookFieldToBeChecked Then

                                FPS.ActiveSheet.SetText(i, 3, objSPField.Caption)
                                objUnMappedFieldsKB.dicList.Remove(strOutlookFieldToBeChecked)
                                Exit For
                            End If
                        Next
                    End If
                End If

            End If

        Next


        ' Each remaining field gets a suggested name; if the list already has a field by that name
        ' with the same type, it is reused, and otherwise a new field is queued. Every field that
        ' has a name is remembered in dicMappedFields for the grid update at the end.
        blnAddRequired = True
        If objUnMappedFieldsKB.dicList.Count > 0 Then
            For Each objOutlookField In objUnMappedFieldsKB.dicList.Values

                blnAddRequired = True
                objSPField = Nothing
                strOutlookFieldName = objOutlookField.FieldCaption

                strOutlookFieldType = objOutlookField.DataType ' Data Type in Outlook
                strOutlookField = objOutlookField.FieldName
                myType = mSharePoint.GetEquivalentSharePointDataType(strOutlookFieldType) ' Equivalent SharePoint Data Type for OutlookfieId
                ' An empty suggestion means the field is skipped: it is neither created nor
                ' mapped.
                strCandidateField = mSharePoint.GetCandidateSharePointFieldNameFromOutlookFieldName(strOutlookField) ' Get a uniquefield name for Outlook ID
                If strCandidateField <> "" Then
                    dicMappedFields.Add(strOutlookFieldName, strCandidateField)
                    If (objListFields.dicList.ContainsKey(strCandidateField)) Then  ' Does SharePoint Field exist - If it does then check if the field types match
                        objSPField = objListFields.dicList.Item(strCandidateField)

                        ' A matching name with a different type still queues a new field
                        ' definition instead of reusing the existing one.
                        If (objSPField.FieldType <> myType) Then
                            blnAddRequired = True 'create a new SharePoint field if the field type is different
                        Else
                            blnAddRequired = False
                        End If
                    End If
                    If blnAddRequired = True Then ' this field does not exist in SharePoint List
                        colNewFields.Add(mSharePoint.NewFieldSP(True, strCandidateField, myType, False, myNoteType))
                    End If
                End If
            Next
        End If


        ' All queued fields go in one AddNewFields call on a single connection.
        If colNewFields.Count > 0 Then
            Dim objSPCon As cSharePointConnection = Nothing
            objSPCon = mSharePoint.ConnectToSharePointListCommonCode(KBListSiteURL, KBListName, KBListGUID, False)
            If Not objSPCon Is Nothing Then
                blnFieldCreated = objSPCon.AddNewFields(colNewFields)

            End If
        Else
            ' With nothing to create, success is assumed, so fields that only reuse existing
            ' columns are still written to the grid.
            blnFieldCreated = True

        End If ' >0 new fields
        If blnFieldCreated = True Then
            ' Reloading before writing the grid makes the combos list the new fields and keeps the
            ' values written below from being overwritten.
            LoadSPList(KBListSiteURL, KBListName, KBListGUID, True)

            ' Each remaining unmapped field's remembered SharePoint name goes into column 3 of the
            ' row with its caption in column 0.
            For Each objOutlookField In objUnMappedFieldsKB.dicList.Values
                For i = 0 To (FPS.ActiveSheet.RowCount - 1)
                    If FPS.ActiveSheet.GetText(i, 0) = objOutlookField.FieldCaption Then
                        FPS.ActiveSheet.SetText(i, 3, dicMappedFields.Item(objOutlookField.FieldCaption))
                        Exit For
                    End If
                Next
            Next
        End If

        Exit Sub
errHandler:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "KBMapping.AutoCreateFields", "")
    End Sub
    ''' <summary>
    ''' Returns True only for "Title", "Comment" and "Category", so only these names go through the
    ''' built-in-field matching in AutoCreateFields.
    ''' </summary>
    Public Function IsPreDefinedSharPointListFields(ByVal strSharePointFieldName As String) As Boolean
        Select Case strSharePointFieldName
            Case "Title", "Comment", "Category"
                Return True
            Case Else
                Return False
        End Select
    End Function
End Class
