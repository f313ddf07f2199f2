' Drives an Outlook inspector side form for a knowledge-base post item. When a post inspector
' opens, it captures the item and its user properties, fills the labels, the category and type
' combo boxes and a spreadsheet grid of team-defined custom lists and fields, and opens the item
' for editing depending on admin mode and team settings. Edits on the form go straight into the
' item's user properties as each control changes, and blnJustLoaded keeps the filling during load
' from writing anything back. On the item's first Write, subSaveKBForm assigns a new KB ID, author
' and editor and saves. Closing the inspector releases the COM references the form holds.
Option Explicit On

Imports Microsoft.Office.Interop
Imports PeldeNor.PelviVanHelper
Imports AddinExpress.OL

Public Class adxKBForm
    Inherits AddinExpress.OL.ADXOlForm

    ''' <summary>
    ''' Declared WithEvents so the Write and Close handlers below follow whichever item and
    ''' inspector ADXNewInspector assigns; setting them to Nothing in UnloadAllControls detaches
    ''' those handlers.
    ''' </summary>
    Private WithEvents ouiPostItem As Outlook.PostItem
    Private WithEvents ouiCurrInspector As Outlook.Inspector

    ''' <summary>
    ''' True only while LoadDataToForm fills the controls; the change handlers return early while it
    ''' is set, so programmatic filling does not write back to the item's user properties.
    ''' </summary>
    Private blnJustLoaded As Boolean = False
    ''' <summary>
    ''' Counts Write events on the item so that subSaveKBForm runs only for the first one during
    ''' this form's lifetime.
    ''' </summary>
    Private iUnloadCount As Integer = 0

    Private ArticleID As Integer
    Private strProblemType As String
    Private strProblemCategory As String
    ''' <summary>
    ''' Holds the text "True" or "False" rather than a Boolean, set from whether the item has an
    ''' EntryID, and read back with CBool.
    ''' </summary>
    Private blnNewEmptyKB As String
    Private GridLoaded As Boolean = False
    Private strKBFolderPath As String = ""
    ''' <summary>
    ''' Once True, later saves skip ID, author and editor assignment and only reapply the message
    ''' class and save.
    ''' </summary>
    Private blnSaved As Boolean
    ''' <summary>
    ''' User properties collection of the current post item; every funcGetUserDefinedFieldValue and
    ''' subSetUserDefinedFieldValue call in this form reads or writes through it.
    ''' </summary>
    Private objFields As Outlook.UserProperties = Nothing

    Private Sub ouiPostItem_Write(ByRef Cancel As Boolean) Handles ouiPostItem.Write
        On Error GoTo L0

        ' The counter rises on every Write, so only the first Write, whether from closing with
        ' save or from another save, reaches subSaveKBForm; a Write that arrives already cancelled
        ' is counted but not saved.
        iUnloadCount = iUnloadCount + 1
        If iUnloadCount = 1 Then
            If Not Cancel Then
                ' Save all values that are manually entered on the form
                subSaveKBForm()
            End If
        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "adxKBForm.Item.Write", "")
    End Sub

    Private Sub ouiCurrInspector_Close() Handles ouiCurrInspector.Close
        On Error Resume Next
        ' Releases the item and its property collection when the inspector closes; errors are
        ' ignored so that a failed release does not interrupt the close.
        UnloadAllControls()
        Exit Sub
    End Sub

    Private Sub cbDeleteKB_Click(sender As System.Object, e As System.EventArgs) Handles cbDeleteKB.Click
        On Error GoTo L0

        Dim retval As MsgBoxResult

        retval = MsgBox("Are you sure you want to delete this KB permanently?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Team Knowledgebase Add-in")
        If retval = MsgBoxResult.Yes Then
            ' The item is deleted only after the user answers Yes.
            ouiPostItem.Delete()
        End If
        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "adxKBForm.cbDeleteKB_Click", "")
    End Sub


    Private Sub cbExit_Click(sender As System.Object, e As System.EventArgs) Handles cbExit.Click
        On Error GoTo L0

        ' Closing with olPromptForSave lets Outlook ask whether to keep changes; saving then
        ' raises Write, which runs subSaveKBForm.
        CType(ouiCurrInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olPromptForSave)
        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "adxKBForm.cbExit_Click", "")
    End Sub



    Private Sub cbPublishToSharePoint_Click(sender As System.Object, e As System.EventArgs) Handles cbPublishKB.Click
        On Error GoTo L0

        ' The button is disabled first so that a second click cannot request another close;
        ' closing with olSave saves without asking and raises the item's Write event, which runs
        ' subSaveKBForm.
        cbPublishKB.Enabled = False
        ouiPostItem.Close(Outlook.OlInspectorClose.olSave)
        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "adxKBForm.cbPublishToSharePoint_Click", "")
    End Sub

    Private Sub UnloadAllControls()
        On Error Resume Next

        ' The property collection is released before the item it came from, and then the
        ' WithEvents fields are cleared, which detaches their handlers.
        Call PeldeNor.PelviVanHelper.mRedemption.ReleaseCOM(objFields)
        objFields = Nothing

        Call mRedemption.ReleaseCOM(ouiPostItem)
        ouiPostItem = Nothing

        ouiCurrInspector = Nothing
        Err.Clear()
        Exit Sub
    End Sub

    Private Sub adxKBForm_ADXAfterFormHide(sender As Object, e As AddinExpress.OL.ADXOlForm.ADXAfterFormHideEventArgs) Handles Me.ADXAfterFormHide
        On Error GoTo L0

        With mVariables.objUISettings
            ' The layout chosen through cbLeft or cbRight is kept by the add-in module; it is
            ' copied into KBForm_Layout before SaveKBFormvalues persists the form settings.
            KBForm_Layout = CType(Me.AddinModule.getKBFormLayOut, Integer)

            .SaveKBFormvalues()
        End With
        Err.Clear()

        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "adxKBForm.adxKBForm_ADXAfterFormHide", "")
    End Sub

    Private Sub adxKBForm_ADXNewInspector(sender As Object, args As AddinExpress.OL.ADXOlForm.ADXNewInspectorEventArgs) Handles Me.ADXNewInspector
        On Error GoTo L0

        ' Only post items are taken over; for any other item class both fields keep their previous
        ' values.
        If Not IsNothing(MyBase.InspectorObj) Then
            If MyBase.InspectorObj.CurrentItem.Class = Outlook.OlObjectClass.olPost Then
                ouiPostItem = CType(MyBase.InspectorObj.CurrentItem, Outlook.PostItem)
                ouiCurrInspector = CType(MyBase.InspectorObj, Outlook.Inspector)
            End If
        End If

        If Not ouiPostItem Is Nothing Then
            Dim strCheckKBExists As String = ""

            ' Reading EntryID can fail on an item that was never saved; the error is discarded and
            ' the empty string kept, so such an item counts as new, just like an unsaved item
            ' whose EntryID is empty.
            On Error Resume Next
            strCheckKBExists = ouiPostItem.EntryID
            Err.Clear()

            On Error GoTo L0
            If strCheckKBExists = "" Then
                blnNewEmptyKB = CStr(True)
                ' This is before the user has actually selected to Post
            Else
                blnNewEmptyKB = CStr(False)
            End If
            ' The property collection must be set before LoadDataToForm, which reads every stored
            ' KB value through it.
            objFields = ouiPostItem.UserProperties

            Call LoadDataToForm()

        End If
        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "adxKBForm.Load", "")
    End Sub

    ''' <summary>
    ''' Fills every control from the item's user properties and the team settings, builds the custom
    ''' field grid and finally opens the item for editing when allowed.
    ''' </summary>
    Private Sub LoadDataToForm()
        On Error GoTo L0

        ' Stays set for the whole load, so SelectedIndexChanged, CheckedChanged and grid Change
        ' handlers raised by filling the controls below return without writing to the item.
        blnJustLoaded = True
        ' A fresh settings object is created on each load and its stored form values are read
        ' before anything uses them.
        mVariables.objUISettings = New cUISettings
        mVariables.objUISettings.ReadKBFormValues()

        ' KB.ID is stored as text; the converted ArticleID decides further down whether the form
        ' shows an existing article number or the new-article captions.
        ArticleID = CInt(fnz(funcGetUserDefinedFieldValue(objFields, "KB.ID", VariantType.String, ""), VariantType.Integer))
        strKBFolderPath = CStr(fnz(funcGetUserDefinedFieldValue(objFields, "KB.FolderPath", VariantType.String, ""), VariantType.Char))

        ' If no SharePoint folder information is present, try to set it to the first String in the ConfiguredListsMail
        ' collection.

        If strKBFolderPath = "" Then
            ' This fallback folder path is only shown in txtSite; unlike LoadSPListConfig, it is
            ' not written to the item's KB.FolderPath property here.
            If mVariables.objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
                Dim objCfgList As cConfiguredList = mVariables.objTeamSettings.objConfiguredListsMail.GetFirst
                strKBFolderPath = GetKeyFromConfiguredListObject(objCfgList)
            End If
        End If

        ' Set Default values for KB Unique fields
        Call setDefaultValues()
        ' setDefaultValues has already run before KB.ProblemCategory and KB.ProblemType are read
        ' below, so for a new item the defaults it wrote to the item are what the combo boxes
        ' show.
        txtSite.Text = strKBFolderPath
        Dim strPath As String = ""

        strPath = mVariables.objTeamSettings.FormLogoPath
        If strPath <> "" Then

            ' With a team logo path, the logo picture is shown and the lblAMT link label is
            ' hidden.
            picAMT.ImageLocation = strPath
            picAMT.Visible = False
            picAMT.Visible = True


            lblAMT.Visible = False
        End If
        cboCategory.Items.Clear()
        Call mCommonCodes.subAddToComboOrList(cboCategory, mVariables.objTeamSettings.dicProblemCategories.dicList, True)


        ' The type list is cleared even if setDefaultValues filled it; it is refilled below only
        ' when the stored category is a known key that has a types list.
        cboType.Items.Clear()

        strProblemType = Trim(CStr(funcGetUserDefinedFieldValue(objFields, "KB.ProblemType", VariantType.String, "")))
        strProblemCategory = Trim(CStr(funcGetUserDefinedFieldValue(objFields, "KB.ProblemCategory", VariantType.String, "")))

        cboCategory.Text = strProblemCategory
        cboType.Text = strProblemType

        If cboCategory.Text <> "" Then
            If mVariables.objTeamSettings.dicProblemCategories.dicList.ContainsKey(cboCategory.Text) Then
                On Error Resume Next
                ' A failed lookup is swallowed and leaves objTypes Nothing, so an unmatched
                ' category leaves the type list empty while keeping the stored type text.
                Dim objTypes As cPlainList = mVariables.objTeamSettings.problemCategoryTypes.Item(cboCategory.Text)
                Err.Clear()
                If Not objTypes Is Nothing Then
                    Call mCommonCodes.subAddToComboOrList(cboType, objTypes.dicList, True)
                End If
            End If
        End If

        ' KB.NotReadyForUse is written as CInt of the check state, -1 for checked and 0 for
        ' unchecked, and converted back to Boolean here.
        chkNotReadyForUse.Checked = CType(fnz(funcGetUserDefinedFieldValue(objFields, "KB.NotReadyForUse", VariantType.String, ""), VariantType.Boolean), Boolean)

        ' An ID above 0 means the item already has one: the number is shown and the publish button
        ' reads Update; otherwise the new-article captions and a Save button are used.
        If ArticleID > 0 Then
            txtID.Text = CStr(ArticleID)
            tbKBNumber.Text = mLanguages.LANG_KB_ARTICLE & " #" & CStr(ArticleID)
            tbKBNumber.Tag = ArticleID
            cbPublishKB.Text = mLanguages.LANG_UPDATE & " KB"
            tt.SetToolTip(cbPublishKB, mLanguages.LANG_UPDATE_KB_TT)
        Else
            tbDateCreated.Text = ""
            tbLastModified.Text = ""
            tbKBNumber.Text = mLanguages.LANG_NEW_KB
            tt.SetToolTip(cbPublishKB, mLanguages.LANG_RAISE_KB_TT)
            cbPublishKB.Text = mLanguages.LANG_SAVE & " KB"
        End If

        tbAuthor.Text = CStr(funcGetUserDefinedFieldValue(objFields, "KB.Author", VariantType.String, ""))
        tbLastModifiedBy.Text = CStr(funcGetUserDefinedFieldValue(objFields, "KB.Editor", VariantType.String, ""))

        Dim dtTime As Date
        dtTime = ouiPostItem.LastModificationTime
        ' Dates are shown only when IsValidDate accepts them; a rejected date leaves its box as it
        ' was.
        If IsValidDate(dtTime) Then
            tbLastModified.Text = CStr(dtTime)
        End If
        dtTime = ouiPostItem.CreationTime
        If IsValidDate(dtTime) Then
            tbDateCreated.Text = CStr(dtTime)
        End If


        lblProblemCategory.Text = mLanguages.LANG_CATEGORY
        lblProblemType.Text = mLanguages.LANG_TYPE

        lblDateCreated.Text = mLanguages.LANG_CREATED
        lblModified.Text = mLanguages.LANG_MODIFIED
        lblAuthor.Text = mLanguages.LANG_AUTHOR
        lblLastModifiedBy.Text = mLanguages.LANG_MODIFIED_BY


        cbEditSolution.Text = mLanguages.LANG_EDIT_SOLUTION
        cbDeleteKB.Text = mLanguages.LANG_DELETE & " KB"
        cbExit.Text = mLanguages.LANG_EXIT

        ' A nonzero KBForm_Layout selects the right side; checking either box raises its
        ' CheckedChanged handler, which stores the same layout back in the add-in module, because
        ' those handlers do not test blnJustLoaded.
        If KBForm_Layout Then
            cbRight.Checked = True
        Else
            cbLeft.Checked = True
        End If


        With tt
            .SetToolTip(lblProblemCategory, mLanguages.LANG_CATEGORY_TT)
            .SetToolTip(cboCategory, mLanguages.LANG_CATEGORY_TT)

            ' The [CATEGORY] placeholder is replaced with the category text as loaded, so the
            ' tooltip does not follow later category changes.
            .SetToolTip(lblProblemType, Replace(mLanguages.LANG_TYPE_TT, "[CATEGORY]", cboCategory.Text))
            .SetToolTip(cboType, Replace(mLanguages.LANG_TYPE_TT, "[CATEGORY]", cboCategory.Text))


            .SetToolTip(cbEditSolution, mLanguages.LANG_EDIT_SOLUTION_TT)
            .SetToolTip(cbDeleteKB, mLanguages.LANG_DELETE_KB_TT)
            .SetToolTip(cbExit, mLanguages.LANG_EXIT_TT)

            .SetToolTip(cbRight, mLanguages.LANG_PLACE_FORM_RIGHT_SIDE)
            .SetToolTip(cbLeft, mLanguages.LANG_PLACE_FORM_LEFT_SIDE)
            .SetToolTip(tbKBNumber, mLanguages.LANG_KB_NUMBER_TT)
        End With


        If GridLoaded = False Then
            Call SetUpGrid()
        End If

        ' Editing is opened for admins and for new items in every case; for an existing item, a
        ' non-admin gets it only when intDontAllowUserToEditKB is 0.
        If Not AdminMode() Then
            If Not CBool(blnNewEmptyKB) Then
                ' >> Outlook-Specific Part:
                If mVariables.objTeamSettings.intDontAllowUserToEditKB = 0 Then
                    mOutlookCode.EditPostItem(ouiCurrInspector)
                    ' >> End Outlook-Specific Part
                End If
            Else
                mOutlookCode.EditPostItem(ouiCurrInspector)

            End If
        Else
            mOutlookCode.EditPostItem(ouiCurrInspector)

        End If
        blnJustLoaded = False

        Exit Sub

L0:

        subGlobalErrorHandler(Err, Erl, "adxKBForm.LoadDataToForm", "")

    End Sub


    ''' <summary>
    ''' Applies the team's default category and type to a new item, in the combo boxes and in the
    ''' item's properties.
    ''' </summary>
    Private Sub setDefaultValues()
        On Error GoTo L0

        Dim teamSettings As cTeamSettings

        ' Because the defaults are written to KB.ProblemCategory and KB.ProblemType as well, a new
        ' article is stored with them even if the user changes nothing.
        If CBool(blnNewEmptyKB) Then
            teamSettings = mVariables.objTeamSettings

            cboCategory.Text = teamSettings.strDefaultProblemCategory
            Call mOutlookCode.subSetUserDefinedFieldValue(objFields, "KB.ProblemCategory", teamSettings.strDefaultProblemCategory, VariantType.String, False, False)
            ' Problem Types
            Dim objTypes As cPlainList
            ' Types are listed only when the default category is a key of the category list; a
            ' failed lookup in problemCategoryTypes is discarded and leaves objTypes Nothing.
            If mVariables.objTeamSettings.dicProblemCategories.dicList.ContainsKey(teamSettings.strDefaultProblemCategory) Then
                On Error Resume Next
                objTypes = mVariables.objTeamSettings.problemCategoryTypes.Item(teamSettings.strDefaultProblemCategory)
                Err.Clear()
                If Not objTypes Is Nothing Then
                    Call mCommonCodes.subAddToComboOrList(cboType, objTypes.dicList, True)
                End If
            End If
            objTypes = Nothing


            ' Errors from setting the default type are ignored, so a default that fits no list
            ' entry cannot stop the load.
            On Error Resume Next
            cboType.Text = teamSettings.strDefaultProblemType
            Call mOutlookCode.subSetUserDefinedFieldValue(objFields, "KB.ProblemType", teamSettings.strDefaultProblemType, VariantType.String, False, False)
            Err.Clear()
            On Error GoTo L0
            teamSettings = Nothing
        End If


        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxKBForm.subSetupCaptions", "")
    End Sub

    Private Sub LoadSPListConfig(ByVal strList As String)
        On Error GoTo L0

        ' The given list key is written to KB.FolderPath first; an empty key is replaced with the
        ' key of the first configured mail list, if any, and written again.
        strKBFolderPath = strList

        Call mOutlookCode.subSetUserDefinedFieldValue(objFields, "KB.FolderPath", strKBFolderPath, VariantType.String, False, False)

        If strKBFolderPath = "" Then
            If mVariables.objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
                Dim objCfgList As cConfiguredList = mVariables.objTeamSettings.objConfiguredListsMail.GetFirst
                strKBFolderPath = GetKeyFromConfiguredListObject(objCfgList)
                Call mOutlookCode.subSetUserDefinedFieldValue(objFields, "KB.FolderPath", strKBFolderPath, VariantType.String, False, False)
            End If
        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "adxKBForm.LoadSPListConfig", "")
    End Sub

    Public Sub ClearFPS()
        On Error GoTo L0

        With fps

            If .ActiveSheet.RowCount > 0 Then
                ' The cleared range spans every row and column of the active sheet, and it is
                ' cleared only when there are rows.
                .ActiveSheet.ClearRange(0, 0, .ActiveSheet.RowCount, .ActiveSheet.ColumnCount, True)
            End If
            ' Reset returns the control to its defaults, so the border, dock and scroll bar
            ' settings are applied again after it.
            .Reset()
            .BorderStyle = BorderStyle.None
            .Dock = System.Windows.Forms.DockStyle.Fill
            .HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
            .VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded

        End With
        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "adxKBForm.ClearFPS", "")
    End Sub

    ''' <summary>
    ''' Builds one grid row per custom list and custom field, loads each value from the item, then
    ''' trims, locks and sorts the sheet.
    ''' </summary>
    Private Sub SetUpGrid()
        On Error GoTo L0
        Dim objCustomList As cCustomList
        ' Admin mode decides only whether the add-custom-fields link is visible.
        Dim bSetup As Boolean = AdminMode()
        Dim rowCustomLists As Long

        Call ClearFPS()

        Dim iArrIndex As Integer

        ' With no custom fields and no lists, the no-fields picture and, for admins, the add link
        ' are shown; the code below still runs and hides the picture, and the NonEmptyRowCount
        ' check at the end shows it again when the sheet stays empty.
        If mVariables.objTeamSettings.objCustomFields.dicList.Count = 0 And mVariables.objTeamSettings.objCustomLists.DicList.Count = 0 Then
            With fps.ActiveSheet
                .ColumnCount = 4
                .RowCount = 0
                .RowHeader.Visible = False
                .ColumnHeader.Visible = False
            End With

            lbCF.Text = mLanguages.LANG_ADD & ": " & mLanguages.LANG_CUSTOM_FIELDS

            lbCF.Visible = bSetup

            picNoCF.Visible = True
        End If

        On Error GoTo L0
        iArrIndex = 0

        picNoCF.Visible = False

        Dim strFieldName As String = ""
        Dim strValue As String = ""
        Dim owsField As cCustomField

        With fps.ActiveSheet
            .GrayAreaBackColor = SystemColors.ButtonFace
            .ColumnCount = 2
            ' 2000 rows leave room for the lists and fields; the sheet is trimmed to the filled
            ' rows afterwards.
            .RowCount = 2000
            .ColumnHeader.Cells(0, 0).Text = mLanguages.LANG_CUSTOM_FIELDS
            .ColumnHeader.Cells(0, 1).Text = mLanguages.LANG_VALUE

            .ColumnHeader.Cells(0, 0).BackColor = SystemColors.ButtonFace
            .ColumnHeader.Cells(0, 1).BackColor = SystemColors.ButtonFace

            .Columns(0).Width = 140
            .Columns(1).Width = 230

            .Columns(0).TextIndent = CInt(6)

            .RowHeader.Visible = False
            .ColumnHeader.Visible = False

            ' Custom lists fill the first rows and custom fields continue from the same counter,
            ' one row each, with the name in column 0 and the value in column 1.
            For Each objCustomList In mVariables.objTeamSettings.objCustomLists.DicList.Values

                .SetText(rowCustomLists, 0, objCustomList.Name)
                .Cells(rowCustomLists, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

                Dim cbxCell As New FarPoint.Win.Spread.CellType.ComboBoxCellType
                .Cells(rowCustomLists, 1).CellType = cbxCell
                Dim lbValues As New ListBox
                ' The list's stored Values text is parsed into a cPlainList, and its entries
                ' become the drop-down items of the combo box cell.
                Dim objValues As New cPlainList : objValues.FromString(objCustomList.Values) : lbValues.Items.AddRange(objValues.dicList.ToArray())
                lbValues.BackColor = Color.Beige
                lbValues.BorderStyle = BorderStyle.Fixed3D
                lbValues.ForeColor = Color.Red
                lbValues.ItemHeight = 30
                cbxCell.ListControl = lbValues
                ' The stored value is looked up under the property name that GetTITCustomFieldName
                ' builds from the list name, the same name UpdateCustomFieldValueToOutlookItem
                ' writes to.
                strValue = CStr(funcGetUserDefinedFieldValue(objFields, GetTITCustomFieldName(objCustomList.Name), VariantType.String, ""))
                .SetText(rowCustomLists, 1, strValue)

                rowCustomLists = rowCustomLists + 1
            Next
        End With

        For Each owsField In mVariables.objTeamSettings.objCustomFields.dicList.Values

            With fps.ActiveSheet


                .SetText(rowCustomLists, 0, owsField.Name)
                .Cells(rowCustomLists, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

                ' The cell type comes from the field's Type text; the Note branch casts it to a
                ' text cell, so GetCellTypeFromCustomField has to return one for Note.
                Dim cellX As FarPoint.Win.Spread.CellType.BaseCellType = mCommonCodes.GetCellTypeFromCustomField(owsField.Type)
                .Cells(rowCustomLists, 1).CellType = cellX

                Dim multiLineCell As FarPoint.Win.Spread.CellType.TextCellType

                If owsField.Type = "Note" Then

                    multiLineCell = CType(cellX, FarPoint.Win.Spread.CellType.TextCellType)
                    ' Note fields get a row height of 100 and a multiline cell that accepts up to
                    ' 32000 characters.
                    .SetRowHeight(rowCustomLists, 100)
                    multiLineCell.MaxLength = 32000
                    multiLineCell.Multiline = True
                Else
                    If owsField.Type = "Currency" Or owsField.Type = "Numeric" Then
                        .Cells(rowCustomLists, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                    End If
                End If
                strValue = CStr(funcGetUserDefinedFieldValue(objFields, GetTITCustomFieldName(owsField.Name), VariantType.String, ""))

                ' An empty stored value leaves the cell blank; Date/Time values are stored as text
                ' and converted with StringToDate for display, the reverse of DateToString in
                ' UpdateCustomFieldValueToOutlookItem.
                If strValue <> "" Then
                    If owsField.Type = "Date/Time" Then
                        .SetText(rowCustomLists, 1, CStr(StringToDate(strValue)))

                    Else
                        .SetText(rowCustomLists, 1, strValue)
                    End If
                End If
                rowCustomLists = rowCustomLists + 1

            End With
        Next

        With fps.ActiveSheet
            ' Trims the 2000 rows to the filled ones; for example, 3 lists and 2 fields leave 5
            ' rows, numbered 0 to 4.
            .RowCount = .NonEmptyRowCount

            If .RowCount > 0 Then
                ' Locks and greys the name column over all rows, so only the value column can be
                ' edited.
                Call LockCells(0, 0, 0, .RowCount - 1, True)

            End If

            If .NonEmptyRowCount = 0 Then
                .ColumnHeader.Visible = False
                .RowHeader.Visible = False
                lbCF.Text = mLanguages.LANG_ADD & ": " & mLanguages.LANG_CUSTOM_FIELDS

                lbCF.Visible = bSetup

                picNoCF.Visible = True
            End If


        End With

        Dim strLogoPath As String = ""

        strLogoPath = mVariables.objTeamSettings.FormLogoPath

        If strLogoPath <> "" Then
            picMy.ImageLocation = strLogoPath
            picAMT.Visible = False
            picMy.Visible = True
            lblAMT.Visible = False
        End If

        ' Sorting on column 0 ascending interleaves lists and fields by name; because each row
        ' carries its own name, UpdateCustomFieldValueToOutlookItem still finds the right property
        ' after the sort.
        With fps.Sheets(0)
            Dim intCol As Integer
            For intCol = 0 To .ColumnCount - 1
                .Columns(intCol).AllowAutoSort = True
            Next intCol
            .SortRows(0, True, True)
        End With

        Exit Sub

L0:

        subGlobalErrorHandler(Err, Erl, "adxKBForm.SetUpGrid", "")

    End Sub

    Public Sub LockCells(Col As Long,
                         col2 As Long,
                         Row As Long,
                         row2 As Long,
                         celllock As Boolean)
        On Error GoTo L0
        ' The four arguments select the block from the first corner to the second; its lock state
        ' and grey back colour are set together.
        fps.ActiveSheet.Cells(CInt(Row), CInt(Col), CInt(row2), CInt(col2)).Locked = celllock
        fps.ActiveSheet.Cells(CInt(Row), CInt(Col), CInt(row2), CInt(col2)).BackColor = SystemColors.ButtonFace

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxKBForm.LockCells", "")

    End Sub

    Private Sub cboCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCategory.SelectedIndexChanged ' Marshal Problem Types
        On Error GoTo L0

        ' Ignored during load; afterwards the chosen category is stored, the type list and text
        ' are cleared, and the types for the new category are loaded.
        If blnJustLoaded Then Exit Sub

        Call mOutlookCode.subSetUserDefinedFieldValue(objFields, "KB.ProblemCategory", cboCategory.Text, VariantType.String, False, False)
        cboType.Items.Clear()
        cboType.Text = ""
        If mVariables.objTeamSettings.dicProblemCategories.dicList.ContainsKey(Trim(cboCategory.Text)) Then
            ' The category-to-types collection is filled on first need, when it is still empty.
            If mVariables.objTeamSettings.problemCategoryTypes.Count = 0 Then
                mVariables.objTeamSettings.LoadProblemTypeCollection()
            End If

            On Error Resume Next

            Dim objTypes As cPlainList = mVariables.objTeamSettings.problemCategoryTypes.Item(Trim(cboCategory.Text))
            Err.Clear()
            If Not objTypes Is Nothing Then


                mCommonCodes.subAddToComboOrList(cboType, objTypes.dicList, True)

            End If
            objTypes = Nothing


        End If

        Err.Clear()
        Exit Sub


L0:
        subGlobalErrorHandler(Err, Erl, "adxKBForm.cmbProblemCategory.Change", "")
    End Sub

    Private Sub cboType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboType.SelectedIndexChanged '  Marshal Problem Types

        ' Writes the selected type to KB.ProblemType except while the form is loading.
        If blnJustLoaded Then Exit Sub
        Call mOutlookCode.subSetUserDefinedFieldValue(objFields, "KB.ProblemType", cboType.Text, VariantType.String, False, False)

    End Sub


    Private Sub cboCategory_Leave(sender As Object, e As EventArgs) Handles cboCategory.Leave  ' Marshal Problem Types
        If blnJustLoaded Then Exit Sub

        On Error Resume Next
        ' Covers text typed into the box rather than picked from the list; the comparison uses the
        ' value read at load, which is not updated later, so any differing text is written again
        ' on each leave.
        If Trim(cboCategory.Text) <> Trim(strProblemCategory) Then
            Call mOutlookCode.subSetUserDefinedFieldValue(objFields, "KB.ProblemCategory", cboCategory.Text, VariantType.String, False, False)
        End If
        Err.Clear()
        Exit Sub

    End Sub

    Private Sub cboType_Leave(sender As Object, e As EventArgs) Handles cboType.Leave  ' Marshal Problem Types
        If blnJustLoaded Then Exit Sub

        On Error Resume Next
        If Trim(cboType.Text) <> Trim(strProblemType) Then
            Call mOutlookCode.subSetUserDefinedFieldValue(objFields, "KB.ProblemType", cboType.Text, VariantType.String, False, False)
        End If
        Err.Clear()

        Exit Sub

    End Sub

    Private Sub cbEditSolution_Click(sender As Object, e As EventArgs) Handles cbEditSolution.Click

        ' >> Outlook-Specific Part:
        mOutlookCode.EditPostItem(ouiCurrInspector)
        ' >> End Outlook-Specific Part
        Exit Sub

    End Sub

    Private Sub lblAMT_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblAMT.LinkClicked
        ' Opens a fixed web address through the shell.
        Dim strLink As String = "http://www.kbvendor.example"
        Call mFileHandling.ExecuteShell(strLink)
    End Sub

    Private Sub cbLeft_CheckedChanged(sender As Object, e As EventArgs) Handles cbLeft.CheckedChanged

        ' 0 stores the left-side layout and 1 the right side, matching how LoadDataToForm treats
        ' KBForm_Layout.
        Me.AddinModule.setKBFormLayOut(0)

    End Sub

    Private Sub cbRight_CheckedChanged(sender As Object, e As EventArgs) Handles cbRight.CheckedChanged

        Me.AddinModule.setKBFormLayOut(1)

    End Sub

    Private Sub lbCF_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbCF.LinkClicked
        ' Opens the admin section for custom field setup; the link is visible only in admin mode.
        mMain.subLoadSectionAdmin(mVariables.eAdminSections.nCustomFieldSetup)
    End Sub

    Private Sub fps_Change(sender As Object, e As FarPoint.Win.Spread.ChangeEventArgs) Handles fps.Change
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub

        ' e.Row identifies the edited row, and UpdateCustomFieldValueToOutlookItem reads the field
        ' name from column 0 of that row.
        UpdateCustomFieldValueToOutlookItem(e.Row)
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxKBForm.fps_Change", "")

    End Sub


    ''' <summary>
    ''' Writes one grid row's value to the item property named after the row's field, converting it
    ''' by the cell type.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(row As Integer)
        On Error GoTo L0
        If blnJustLoaded Then Exit Sub


        Dim strValue As String = ""
        Dim strField As String = ""
        Dim strDateValue As String = ""
        Dim dblValue As Double
        Dim dateValue As Date = Nothing
        Dim bChecked As Boolean
        Dim newGUID As String = ""

        With fps.ActiveSheet
            strField = .GetText(row, 0)
            ' Rows with a blank name in column 0 are skipped.
            If Trim(strField) <> "" Then

                strField = GetTITCustomFieldName(strField)

                ' The value is converted according to the cell type of column 1, which SetUpGrid
                ' assigned.
                If TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.CurrencyCellType Then
                    On Error Resume Next
                    ' Currency text that cannot be parsed is stored as 0.
                    dblValue = CDbl(.GetText(row, 1))
                    If Err.Number <> 0 Then dblValue = 0
                    Err.Clear()
                    On Error GoTo L0
                    Call mOutlookCode.subSetUserDefinedFieldValue(objFields, strField, dblValue, VariantType.String, False, False)
                Else
                    If TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.DateTimeCellType Then
                        strDateValue = Trim(.GetText(row, 1))
                        ' An empty date cell writes nothing, so clearing a date in the grid leaves
                        ' the old stored value in place.
                        If strDateValue <> "" Then
                            dateValue = CDate(fnz(.GetText(row, 1), VariantType.Date))
                            Call mOutlookCode.subSetUserDefinedFieldValue(objFields, strField, DateToString(dateValue), VariantType.String, False, False)

                        End If
                    Else
                        If TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.CheckBoxCellType Then
                            On Error Resume Next
                            ' CInt(True) is -1 in Visual Basic, so Math.Abs turns a checked box
                            ' into 1 and an unchecked one into 0; text that does not convert to
                            ' Boolean counts as unchecked.
                            bChecked = CBool(.GetText(row, 1))
                            If Err.Number <> 0 Then
                                bChecked = False
                            End If
                            Call mOutlookCode.subSetUserDefinedFieldValue(objFields, strField, Math.Abs(CInt(bChecked)), VariantType.String, False, False)
                        Else
                            If TypeOf .Cells(row, 1).CellType Is FarPoint.Win.Spread.CellType.NumberCellType Then
                                strValue = .GetText(row, 1)
                                Call mOutlookCode.subSetUserDefinedFieldValue(objFields, strField, strValue, VariantType.String, False, False)
                            Else
                                strValue = .GetText(row, 1)
                                Call mOutlookCode.subSetUserDefinedFieldValue(objFields, strField, strValue, VariantType.String, False, False)
                            End If
                        End If
                    End If
                End If

            End If
        End With

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "adxKBForm.UpdateCustomFieldValueToOutlookItem", "")

    End Sub


    Private Sub chkReadyForUse_CheckedChanged(sender As Object, e As EventArgs) Handles chkNotReadyForUse.CheckedChanged
        If blnJustLoaded Then Exit Sub
        ' CInt of the checked state gives -1 for checked and 0 for unchecked.
        Call mOutlookCode.subSetUserDefinedFieldValue(objFields, "KB.NotReadyForUse", CInt(chkNotReadyForUse.Checked), VariantType.String, False, False)
    End Sub


    ''' <summary>
    ''' Assigns ID, author and editor once per form, then sets the KB message class and saves the
    ''' item, reporting a permission failure.
    ''' </summary>
    Private Sub subSaveKBForm()

        Dim intID As Integer = 0
        ' Reads the ID already stored on the item rather than ArticleID, so an ID assigned through
        ' AssignNewID is seen here.
        intID = CInt(fnz(Trim(CStr(funcGetUserDefinedFieldValue(objFields, "KB.ID", VariantType.String, ""))), VariantType.Integer))

        If blnSaved = False Then
            ' Only an item without an ID gets one; if GetNewKBID returns 0, nothing is written and
            ' the item is saved without an ID.
            If intID = 0 Then
                ' New KB - Create ID
                intID = mTicket.GetNewKBID()
                If intID <> 0 Then
                    Call mOutlookCode.subSetUserDefinedFieldValue(objFields, "KB.ID", intID, VariantType.String, False, False)
                    ' KB.IDS holds the ID plus 100000000 as text; for example, 42 becomes
                    ' 100000042, which gives each ID below 900000000 a nine-digit form whose text
                    ' order matches the numeric order.
                    Call mOutlookCode.subSetUserDefinedFieldValue(objFields, "KB.IDS", CStr(intID + 100000000L), VariantType.String, False, False)

                    ' When the team setting is nonzero, GetKBSubjectWithID rebuilds the subject to
                    ' include the new ID.
                    If mVariables.objTeamSettings.intAddIdToKBSubject Then
                        ouiPostItem.Subject = mTicket.GetKBSubjectWithID(intID, ouiPostItem.Subject)
                    End If
                End If

            End If
            ' Author is set only when none is shown; Editor is set to the current Outlook user on
            ' the first save of this form.
            If Trim(tbAuthor.Text) = "" Then
                Call mOutlookCode.subSetUserDefinedFieldValue(objFields, "KB.Author", mRedemption.OutlookCurrentUserName, VariantType.String, False, False)
            End If

            Call mOutlookCode.subSetUserDefinedFieldValue(objFields, "KB.Editor", mRedemption.OutlookCurrentUserName, VariantType.String, False, False)
            blnSaved = True
        End If


        With ouiPostItem
            ' The message class and unread flag are applied on every save, even after blnSaved is
            ' True.
            .MessageClass = mVariables.KB_MESSAGE_CLASSS
            .UnRead = True

            ' Save errors do not raise; Err is checked afterwards.
            On Error Resume Next
            .Save()

        End With

        ' This error number is reported as missing folder permission through the friendly message,
        ' whose SCO_FOLDER placeholder is replaced by the <SCO_KBFOLDER> token.
        If Err.Number = -2147024891 Then
            Call modErrorHandling.subGlobalFriendlyError(Replace( _
                "You don't appear to have enough permission over the SCO_FOLDER folder. " _
                & vbCrLf _
                & "To continue, you would need to request the owner of the folder <SCO_OWNER>" _
                & vbCrLf _
                & "(or other users that have owner's permission over the folder) to grant you one " _
                & vbCrLf _
                & "of the following permission levels:" _
                & vbCrLf _
                & vbCrLf _
                & "1) Author - to be able to create, read, edit, and delete their own items" _
                & vbCrLf _
                & "2) Editor - to be able to create, read, edit and delete all cases in the folder" _
                & vbCrLf _
                & "3) Publishing Editor - Editor + to be able to create sub-folders" _
                & vbCrLf _
                & "4) Owner - Publishing Editor + to be able to modify permissions for all other users of the folder" _
                , "SCO_FOLDER", "<SCO_KBFOLDER>"), Err.Description, Err.Number, Erl, "KBForm.subSaveUnboundFields")

            Err.Clear()
            Exit Sub
        End If

    End Sub

    Private Sub cbSaveDraft_Click(sender As Object, e As EventArgs) Handles cbSaveDraft.Click
        Call AssignNewID()
    End Sub

    ''' <summary>
    ''' Asks through frmNewKBId whether to renumber the article, and on confirmation stores a fresh
    ''' ID from GetNewKBID and saves the item.
    ''' </summary>
    Private Sub AssignNewID()
        On Error GoTo L0
        Dim iNewID As Integer

        Dim dr As DialogResult = DialogResult.Cancel
        Dim iCurrentId As Integer

        iCurrentId = CInt(fnz(funcGetUserDefinedFieldValue(objFields, "KB.ID", VariantType.String, ""), VariantType.Integer))

        Dim frmNewKBId As New frmNewKBId
        ' The ID stored on the item is shown in the dialog as the current ID.
        frmNewKBId.txtCurrentID.Text = CStr(iCurrentId)
        dr = frmNewKBId.ShowDialog()
        If dr = DialogResult.OK Then

            If Not frmNewKBId Is Nothing Then
                iNewID = frmNewKBId.NewID
                ' The number from the dialog only decides whether to go on; the ID actually stored
                ' is a fresh one from GetNewKBID, and a 0 from it aborts with a message.
                If iNewID <> 0 Then

                    ' Assign new KB ID 
                    iNewID = mTicket.GetNewKBID()
                    If iNewID = 0 Then
                        mPipes.PopupMessage("Can't get an iterated counter from the KB database", "Team Knowledgebase Add-in")
                        Exit Sub
                    End If

                    iCurrentId = iNewID
                    Call mOutlookCode.subSetUserDefinedFieldValue(objFields, "KB.ID", iNewID, VariantType.String, False, False)
                    ' KB.IDS gets the same plus 100000000 offset as in subSaveKBForm.
                    Call mOutlookCode.subSetUserDefinedFieldValue(objFields, "KB.IDS", CStr(iNewID + 100000000L), VariantType.String, False, False)
                    On Error Resume Next
                    If mVariables.objTeamSettings.intAddIdToKBSubject Then
                        ouiPostItem.Subject = mTicket.GetKBSubjectWithID(iNewID, ouiPostItem.Subject)


                    End If
                    ouiPostItem.Save()
                    ' The captions and ArticleID are updated only when the save succeeded; the
                    ' user properties already hold the new ID either way.
                    If Err.Number = 0 Then
                        txtID.Text = CStr(iNewID)
                        ArticleID = iNewID
                        tbKBNumber.Text = mLanguages.LANG_KB_ARTICLE & " #" & CStr(ArticleID)


                    End If

                End If
            End If

        End If
        frmNewKBId = Nothing
        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "KBForm.AssignNewID", "")
    End Sub

End Class
