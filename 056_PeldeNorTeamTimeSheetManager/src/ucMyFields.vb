' Copied from the SharePoint line's manager forms (021) and joined to the database line's library (010).
Option Explicit On

Imports FarPoint.Win.Spread
Imports PeldeNor.TeamTimeSheetCommon
Imports PeldeNor.TeamTimeSheetCommon.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommon.mLanguages
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommon.mCommonCodes
Imports PeldeNor.TeamTimeSheetCommon.mOutlookCode

Public Class ucMyFields
    ''' <summary>
    ''' Edits go through this reference. SaveGlobalSettings assigns it back to
    ''' objGlobalSettings.objCustomLists only after every name passes validation.
    ''' </summary>
    Dim objTempCustomLists As TeamTimeSheetCommon.cCustomLists = Nothing
    ''' <summary>
    ''' Holds the list most recently looked up by selection, rename, delete or creation.
    ''' </summary>
    Dim objCurrentList As TeamTimeSheetCommon.cCustomList = Nothing


    ''' <summary>
    ''' True shows one column for the selected list's values. False sets zero columns, so no values
    ''' show when no list is selected.
    ''' </summary>
    Private Sub subResize(ByVal blnGridMode As Boolean)
        On Error GoTo ErrorHandler

        If blnGridMode Then
            fpsList.ActiveSheet.ColumnCount = 1
        Else
            fpsList.ActiveSheet.ColumnCount = 0
        End If


        Dim i As Integer

        For i = 0 To fpsList.Sheets(0).ColumnCount - 1
            fpsList.Sheets(0).Columns(i).AllowAutoSort = True
        Next

        Call subResizeSpreadSheets(fpsList)
Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.subResize", "")

    End Sub


    ''' <summary>
    ''' Blanks column 0 of every filled row so the next list loaded into the shared grid starts
    ''' empty. The rows themselves remain.
    ''' </summary>
    Private Sub ResetGrids()
        On Error GoTo ErrorHandler
        Dim i As Integer
        Dim fpsTemp As FpSpread
        Dim strString As String

        For i = 0 To fpsList.ActiveSheet.NonEmptyRowCount - 1
            fpsTemp = fpsList

            strString = ""

            ' A failure on one row must not stop the rest from being blanked. From here on, errors
            ' in this sub are resumed rather than sent to ErrorHandler.
            On Error Resume Next

            fpsList.ActiveSheet.SetText(i, 0, strString)

            Err.Clear()

        Next

        Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "ResetGrids", "")
    End Sub


    'This subroutine process KEY DELETE

    Private Sub DeleteRows(ByVal fpsTemp As FpSpread, ByVal KeyCode As Integer)

        On Error GoTo ErrorHandler
        Dim crdRange As FarPoint.Win.Spread.Model.CellRange
        Dim intRowNumbers As Integer


        If KeyCode <> Keys.Delete Then
            Exit Sub

        End If

        crdRange = fpsTemp.ActiveSheet.GetSelection(0)
        intRowNumbers = crdRange.RowCount

        If intRowNumbers > 0 Then

            fpsTemp.ActiveSheet.RemoveRows(crdRange.Row, intRowNumbers)

        End If

        Exit Sub

ErrorHandler:

        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")
    End Sub


    ''' <summary>
    ''' Splits the control width evenly among visible columns, less 50 each. For example, fpsList at
    ''' 414 wide with one column gives 414 / 1 - 50 = 364. The division is only reached when a
    ''' visible column exists, so lngCol is at least 1 there.
    ''' </summary>
    Public Sub subResizeSpreadSheets(ByVal fpsTemp As FarPoint.Win.Spread.FpSpread)
        Dim i As Integer
        Dim lngCol As Long = 0

        'resize spreadsheet columns
        On Error Resume Next
        If fpsTemp.ActiveSheet.ColumnCount > 0 Then

            For i = 0 To fpsTemp.ActiveSheet.ColumnCount - 1

                If fpsTemp.ActiveSheet.GetColumnVisible(i) Then
                    lngCol += 1
                End If

            Next

            For i = 0 To fpsTemp.ActiveSheet.ColumnCount - 1

                If fpsTemp.ActiveSheet.GetColumnVisible(i) Then
                    fpsTemp.ActiveSheet.SetColumnWidth(i, (fpsTemp.Width / lngCol) - 50)
                End If

            Next

        End If

        Err.Clear()
    End Sub


    Private Sub subSetCaptions()
        On Error GoTo ErrorHandler
        Me.Text = CONST_CUSTOM_FIELDS
        Dim ctlFarPoint As FarPoint.Win.Spread.CellType.CheckBoxCellType
        Dim intCounter As Integer
        Dim objSheet As SheetView

        objTempCustomLists = objGlobalSettings.objCustomLists
        objTempCustomLists.ToListBox(lbLists, True)
        cmdNewList.Text = "New List..."
        ' Rename and delete stay hidden until a list is selected in lbLists.
        cmdRenameList.Visible = False
        cmdDeleteList.Visible = False
        fpsList.Visible = False

        objSheet = fps.ActiveSheet

        ' The fields grid has a fixed 500 rows. NonEmptyRowCount decides which rows are read back
        ' on save.
        objSheet.RowCount = 500
        objSheet.ColumnCount = 3

        objSheet.ColumnHeader.Cells(0, 0).Text = CONST_NAME
        objSheet.ColumnHeader.Cells(0, 1).Text = CONST_TYPE
        objSheet.ColumnHeader.Cells(0, 2).Text = CONST_MANDATORY

        Dim objCelType As New FarPoint.Win.Spread.CellType.ComboBoxCellType

        objSheet.Columns(1).CellType = objCelType

        Dim cboTemp As New ListBox

        With cboTemp.Items
            .Add("Currency")
            .Add("Date/Time")
            .Add("Numeric")
            .Add("Text")
            .Add("Yes/No")
            .Add("Note")
        End With

        cboTemp.BackColor = System.Drawing.Color.Beige
        cboTemp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        cboTemp.ForeColor = System.Drawing.Color.Red
        cboTemp.ItemHeight = 30

        objCelType.ListControl = cboTemp
        objSheet = Nothing

        ctlFarPoint = New FarPoint.Win.Spread.CellType.CheckBoxCellType
        fps.ActiveSheet.Columns(2).CellType = ctlFarPoint
        fps.ActiveSheet.Columns(2).HorizontalAlignment = CellHorizontalAlignment.Center
        If objGlobalSettings.objCustomFields.dicList.Count > 0 Then
            fps.ActiveSheet.SetArray(0, 0, objGlobalSettings.objCustomFields.ToArray())
        End If
        Call subResizeSpreadSheets(fps)

        For intCounter = 0 To fps.Sheets(0).ColumnCount - 1
            fps.Sheets(0).Columns(intCounter).AllowAutoSort = True
        Next

        Dim strGeneralFieldTitle As String

        strGeneralFieldTitle = Trim(objGlobalSettings.GeneralSettings.GetValue("tpoCustomFieldsTitle", VariantType.String))

        ' A blank or all-space title falls back to the default text.
        If strGeneralFieldTitle = "" Then
            strGeneralFieldTitle = "Additional Fields"
        End If

        txtCustomFieldsGeneralTitle.Text = strGeneralFieldTitle

        Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "Form.CustomFields.SetCaptions", "")
    End Sub


    '###################################################################################################################
    'This public function save global settings 
    '-------------------------------------------------------------------------------------------------------------------

    Public Function SaveGlobalSettings() As Boolean
        ' this function validates custom fields name
        ' then it saves each field
        On Error GoTo ErrorHandler
        Dim boolSaveRequired As Boolean

        Dim intCounter As Integer
        Dim strValue As String

        boolSaveRequired = True

        On Error Resume Next
        ' Moves the active cell below the filled rows so the cell being edited is left before its
        ' text is read back.
        fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 0)
        Err.Clear()
        strValue = ""
        'First let's check all custom field names
        For intCounter = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
            strValue = fps.ActiveSheet.GetText(intCounter, 0)

            If Not IsValidOutlookFieldName(strValue) Then
                subSendMessage("The custom field name '" & strValue & "' cannot contain the [, ], (, ), {, }, _, ., !, :, *, +, |, &, $, ^, @, ~, <, >,?,=, -, \. /, ` or # characters", False)
                boolSaveRequired = False
                ' Exit Function returns the function's default False. boolSaveRequired is not what
                ' is returned here.
                Exit Function
            ElseIf OutlookPredefinedFieldsDic.ContainsKey(LCase(strValue)) Then
                subSendMessage("The custom field name '" & strValue & "' is a reserved Outlook fieldname and can't be used. Please choose another name.", False)
                boolSaveRequired = False
                Exit Function
            End If

        Next

        ' Must run before the list checks so that edits in the list currently shown are written
        ' into objTempCustomLists. It also blanks the list grid and clears its Tag.
        Call SavePreviousListFromFPS()

        Dim objEnumCustomList As cCustomList

        For Each objEnumCustomList In objTempCustomLists.DicList.Values

            If Not IsValidOutlookFieldName(objEnumCustomList.Name) Then
                subSendMessage("The custom List name '" & objEnumCustomList.Name & "' cannot contain the [, ], (, ), {, }, _, ., !, :, *, +, |, &, $, ^, @, ~, <, >,?,=, -, \. /, ` or # characters", False)
                boolSaveRequired = False
                Exit Function
            ElseIf OutlookPredefinedFieldsDic.ContainsKey(LCase(objEnumCustomList.Name)) Then
                subSendMessage("The custom List name '" & objEnumCustomList.Name & "' is a reserved Outlook fieldname and can't be used. Please choose another name.", False)
                boolSaveRequired = False
                Exit Function
            End If

        Next

        ' Only list names are compared against field names here.
        For Each objEnumCustomList In objTempCustomLists.DicList.Values

            For intCounter = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
                strValue = fps.ActiveSheet.GetText(intCounter, 0)

                If objEnumCustomList.Name = strValue Then
                    subSendMessage("You cannot have 2 or more custom fields with the same name '" & objEnumCustomList.Name & "'", False)
                    boolSaveRequired = False
                    Exit Function
                End If

            Next


        Next

        If boolSaveRequired Then

            ' Nothing is written into objGlobalSettings until all the checks above have passed.
            objGlobalSettings.GeneralSettings.SetValue("tpoCustomFieldsTitle", Trim(txtCustomFieldsGeneralTitle.Text))
            objGlobalSettings.objCustomFields.ToObject(fps)
            objGlobalSettings.objCustomLists = objTempCustomLists

            If objGlobalSettings.SaveGlobalSettings(eAdminSections.CUSTOM_LISTS) Then
                'do nothing, everything is done in the above function
            End If
        End If

        Return boolSaveRequired

' Any unhandled error reports and returns False.
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "ucMyFields.SaveGlobalSettings", "")
        SaveGlobalSettings = False
    End Function

    Private Sub ucMyFields_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error Resume Next
        Call subSetCaptions()
    End Sub

    ''' <summary>
    ''' fpsList.Tag holds the name of the list shown in the grid; an empty Tag means none is shown.
    ''' This writes the mandatory flag and grid values back to that list, then empties the grid. It
    ''' must run before the grid is reused for another list.
    ''' </summary>
    Private Sub SavePreviousListFromFPS()
        On Error GoTo ErrorHandler
        Dim strPreviousList As String
        Dim objList As cCustomList

        strPreviousList = fpsList.Tag

        If strPreviousList <> "" Then

            On Error Resume Next
            ' If the name is no longer a key in DicList, the grid contents are discarded.
            objList = objTempCustomLists.DicList.Item(strPreviousList)
            Err.Clear()

            If objList IsNot Nothing Then
                objList.Mandatory = chkMandatory.Checked
                fpsList.ActiveSheet.SetActiveCell(fpsList.ActiveSheet.NonEmptyRowCount + 1, 0)
                objList.objValues.ToObject(fpsList)
                objTempCustomLists.DicList.Item(strPreviousList) = objList
            End If

        End If
        fpsList.Tag = ""
        Call ResetGrids()
        Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.SavePreviousListFromFPS", "")
    End Sub

    Private Sub lbLists_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbLists.SelectedIndexChanged
        On Error GoTo ErrorHandler
        Dim strPreviousList As String
        ' Both lists share one grid and Tag, so the outgoing list is saved before the new one is
        ' loaded.
        Call SavePreviousListFromFPS()

        strPreviousList = lbLists.SelectedItem

        On Error Resume Next
        objCurrentList = objTempCustomLists.DicList.Item(strPreviousList)
        Err.Clear()
        On Error GoTo ErrorHandler

        If objCurrentList IsNot Nothing Then
            cmdDeleteList.Visible = True
            cmdRenameList.Visible = True
            fpsList.Visible = True
            chkMandatory.Checked = False
            With fpsList
                .ActiveSheet.ColumnCount = 1

                .ActiveSheet.ColumnHeader.Cells(0, 0).Text = objCurrentList.Name

                .Tag = objCurrentList.Name
            End With

            ' ResetGrids has already blanked the grid, so an empty list needs no SetArray.
            If objCurrentList.objValues.dicList.Count > 0 Then
                fpsList.ActiveSheet.SetArray(0, 0, objCurrentList.objValues.ToArray())
            End If

            chkMandatory.Checked = objCurrentList.Mandatory
            Call subResize(True)
        Else
            Call subResize(False)

        End If

        Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.lbLists_SelectedIndexChanged", "")

    End Sub

    Private Sub cmdRenameList_Click(sender As Object, e As EventArgs) Handles cmdRenameList.Click
        On Error Resume Next

        Dim strPreviousList As String
        strPreviousList = lbLists.SelectedItem

        ' InputBox and an empty selection both give "", which cancels.
        If strPreviousList = "" Then
            Exit Sub
        End If

        On Error Resume Next
        objCurrentList = objTempCustomLists.DicList.Item(strPreviousList)
        Err.Clear()
        On Error GoTo ErrorHandler

        If objCurrentList IsNot Nothing Then

            Dim strRename As String
            strRename = InputBox(Replace(Replace(LANG_CUSTOM_LIST_RENAME, "[LIST_NAME]", strPreviousList), "[NEXT_LINE]", vbNewLine & vbNewLine), "Team TimeSheet Manager Process (SP)")

            If strRename <> "" Then
                objCurrentList.Name = strRename
                objCurrentList.objValues.ListName = strRename
                ' The dictionary is keyed by name, so a rename removes the old key and adds the
                ' new one.
                objTempCustomLists.DicList.Remove(strPreviousList)
                objTempCustomLists.DicList.Add(strRename, objCurrentList)
                ' Re-selecting below raises SelectedIndexChanged. The Tag must carry the new name
                ' so that handler's save finds the list under its new key.
                fpsList.Tag = strRename

                With fpsList
                    .ActiveSheet.ColumnCount = 1

                    .Tag = objCurrentList.Name
                End With

                If objCurrentList.objValues.dicList.Count > 0 Then
                    fpsList.ActiveSheet.SetArray(1, 1, objCurrentList.objValues.ToArray())
                End If

                Call objTempCustomLists.ToListBox(lbLists, True)
                On Error Resume Next
                lbLists.SelectedItem = strRename
                Err.Clear()
            End If
        End If

        Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.cmdRenameList_Click", "")

    End Sub

    Private Sub cmdDeleteList_Click(sender As Object, e As EventArgs) Handles cmdDeleteList.Click
        On Error Resume Next
        Dim strPreviousList As String
        strPreviousList = lbLists.SelectedItem

        If strPreviousList = "" Then
            Exit Sub
        End If

        On Error Resume Next
        objCurrentList = objTempCustomLists.DicList.Item(strPreviousList)
        Err.Clear()

        On Error GoTo ErrorHandler

        If objCurrentList IsNot Nothing Then

            If MsgBox(Replace(LANG_CUSTOM_LIST_REMOVE_CONFIRMATION, "[LIST_NAME]", strPreviousList), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Team TimeSheet Manager Process (SP)") = vbYes Then
                objTempCustomLists.DicList.Remove(strPreviousList)
                ' The Tag is cleared before the list box is rebuilt so that no later save looks
                ' for the removed list.
                fpsList.Tag = ""
                Call subResize(False)
                Call objTempCustomLists.ToListBox(lbLists, True)
                lbLists.SelectedIndex = -1
            End If
        End If

        Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.cmdDeleteList_Click", "")

    End Sub

    Private Sub fps_KeyUp(sender As Object, e As KeyEventArgs) Handles fps.KeyUp
        On Error Resume Next
        Call DeleteRows(fps, e.KeyCode)
        Err.Clear()
    End Sub


    Private Sub fpsList_KeyUp(sender As Object, e As KeyEventArgs) Handles fpsList.KeyUp
        On Error Resume Next
        Call DeleteRows(fpsList, e.KeyCode)
        Err.Clear()
    End Sub

    Private Sub cmdNewList_Click(sender As Object, e As EventArgs) Handles cmdNewList.Click
        On Error GoTo ErrorHandler

        ' Saves edits to the open list before the grid is reused for the new one.
        Call SavePreviousListFromFPS()
        Dim strPreviousList As String = lbLists.SelectedItem

        Call subResize(False)

        Dim strNewListName As String

        Do While True

            cmdDeleteList.Visible = False
            cmdRenameList.Visible = False
            fpsList.Visible = True
            chkMandatory.Checked = False

            strNewListName = InputBox(LANG_ENTER_NAME_CUSTOM_LIST, LANG_NEW_CUSTOM_LIST)

            ' Cancel or an empty name leaves without creating anything.
            If strNewListName = "" Then
                Exit Sub
            End If

            ' Only a name not already a key is accepted. Otherwise the user retries or gives up.
            If Not objTempCustomLists.DicList.ContainsKey(strNewListName) Then
                Exit Do
            End If

            If MsgBox(Replace(Replace(LANG_LIST_NAME_ALREADY_EXIST_TRY_AGAIN, "[LIST_NAME]", strNewListName), "[NEXT_LINE]", vbNewLine & vbNewLine), MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "Team TimeSheet Manager Process (SP)") <> vbOK Then
                lbLists.SelectedIndex = -1
                Exit Sub
            End If
            strNewListName = ""

        Loop

        lbLists.Items.Add(strNewListName)

        ' Selecting raises SelectedIndexChanged while the name is not yet in DicList. The lines
        ' below therefore set the header, Tag and blank grid themselves, overriding whatever that
        ' handler did.
        lbLists.SelectedItem = strNewListName
        objCurrentList = New cCustomList
        objCurrentList.Name = strNewListName
        objCurrentList.Mandatory = False
        objCurrentList.objValues.ListName = strNewListName

        objTempCustomLists.DicList.Add(strNewListName, objCurrentList)

        With fpsList
            .ActiveSheet.ColumnCount = 1

            .ActiveSheet.ColumnHeader.Cells(0, 0).Text = objCurrentList.Name

            .Tag = strNewListName

        End With

        Call ResetGrids()

        Call subResize(True)


        Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "fCustomLists.cmdNewList_Click", "")
    End Sub


End Class
