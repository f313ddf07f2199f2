''' <summary>
''' Edits the add-in's custom field definitions and custom value lists in one dialog, and stores
''' them in team settings and the registry only when OK passes validation. The fps grid holds field
''' names with a data-type combo column, while lbLists picks which list the single-column fpsList
''' grid shows. fpsList.Tag holds the name of the list currently in that grid. Selection changes,
''' new lists and saving each first call SavePreviousListFromFPS, which copies the grid back into
''' objTempCustomLists and then clears the Tag and the grid. Many dictionary lookups run under On
''' Error Resume Next, so a missing key leaves the target variable unchanged instead of stopping the
''' method.
''' </summary>
Public Class frmCustomFields
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists being edited, taken from team settings at load and assigned back to them in
    ''' SaveGlobalSettings; adds, renames and deletes change its DicList, which is keyed by list
    ''' name.
    ''' </summary>
    Private objTempCustomLists As cCustomLists = Nothing
    ''' <summary>
    ''' The list last looked up or created; the grid itself is tied to a list through fpsList.Tag,
    ''' not through this field.
    ''' </summary>
    Private objCurrentList As cCustomList = Nothing

    ''' <summary>
    ''' Grid mode gives fpsList one column for the selected list's values, while zero columns leave
    ''' the grid empty when no list is selected; sorting and widths are reapplied after each change.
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

        subResizeSpreadSheets(fpsList)

        Exit Sub
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fCustomLists.subResize", "")
    End Sub
    ''' <summary>
    ''' Blanks column 0 of fpsList for each row up to NonEmptyRowCount so values from one list do
    ''' not show under another; a failing cell is skipped and the loop continues.
    ''' </summary>
    Private Sub ResetGrids()
        On Error GoTo ErrorHandler

        With fpsList
            Dim stemp As String
            For i As Integer = 0 To fpsList.ActiveSheet.NonEmptyRowCount - 1
                stemp = ""
                On Error Resume Next
                fpsList.ActiveSheet.SetText(i, 0, stemp)
                Err.Clear()
            Next

        End With
        Exit Sub
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "ResetGrids", "")
    End Sub
    ''' <summary>
    ''' Removes every row spanned by the first selection range, only when the released key is
    ''' Delete. Example: selecting rows 3 to 5 gives Row 3 and RowCount 3, so those three rows go
    ''' and later rows move up.
    ''' </summary>
    Private Sub DeleteRows(ByVal fpsTemp As FarPoint.Win.Spread.FpSpread, ByVal KeyCode As Integer)
        On Error GoTo ErrorHandler

        If KeyCode = Keys.Delete Then
            Dim cellRange As FarPoint.Win.Spread.Model.CellRange = fpsTemp.ActiveSheet.GetSelection(0)
            Dim rowCount As Integer = cellRange.RowCount
            If rowCount > 0 Then
                fpsTemp.ActiveSheet.RemoveRows(cellRange.Row, rowCount)
            End If
        End If

        Exit Sub
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")
    End Sub
    ''' <summary>
    ''' Splits the control width evenly across visible columns, less 50 each. Example: width 600
    ''' with two visible columns gives 600 / 2 - 50 = 250. The width loop only touches visible
    ''' columns, so no division happens when none are visible; any error is cleared.
    ''' </summary>
    Public Sub subResizeSpreadSheets(ByVal fpsTemp As FarPoint.Win.Spread.FpSpread)
        Dim i As Integer
        Dim intColumns As Long = 0

        On Error Resume Next

        If fpsTemp.ActiveSheet.ColumnCount > 0 Then

            For i = 0 To fpsTemp.ActiveSheet.ColumnCount - 1
                If fpsTemp.ActiveSheet.GetColumnVisible(i) Then
                    intColumns = intColumns + 1
                End If
            Next

            For i = 0 To fpsTemp.ActiveSheet.ColumnCount - 1
                If fpsTemp.ActiveSheet.GetColumnVisible(i) Then
                    fpsTemp.ActiveSheet.SetColumnWidth(i, (fpsTemp.Width / intColumns) - 50)
                End If
            Next
        End If

        Err.Clear()
    End Sub
    ''' <summary>
    ''' Runs at load: fills the list box from team settings, and hides rename, delete and the values
    ''' grid until a list is chosen. It then builds the field grid with 500 rows and a combo column
    ''' offering six data types, and loads the saved fields into it.
    ''' </summary>
    Private Sub subSetCaptions()
        On Error GoTo ErrorHandler

        objTempCustomLists = PersonalKBSPHelper.mVariables.objTeamSettings.objCustomLists
        objTempCustomLists.ToListBox(lbLists)

        cmdNewList.Text = "New List..."
        cmdRenameList.Visible = False
        cmdDeleteList.Visible = False

        fpsList.Visible = False

        With fps.ActiveSheet
            .RowCount = 500
            .ColumnCount = 2

            .ColumnHeader.Cells(0, 0).Text = "Custom Field"
            .ColumnHeader.Cells(0, 1).Text = "Data Type"

            Dim colType As New FarPoint.Win.Spread.CellType.ComboBoxCellType
            .Columns(1).CellType = colType
            Dim lb As New System.Windows.Forms.ListBox
            With lb
                .Items.Add("Currency")
                .Items.Add("Date/Time")
                .Items.Add("Numeric")
                .Items.Add("Text")
                .Items.Add("Yes/No")
                .Items.Add("Note")
            End With
            lb.BackColor = Color.Beige
            lb.BorderStyle = BorderStyle.Fixed3D
            lb.ForeColor = Color.Red
            lb.ItemHeight = 30
            colType.ListControl = lb
        End With

        ' SetArray is skipped when no fields are saved, leaving the 500 blank rows.
        If PersonalKBSPHelper.mVariables.objTeamSettings.objCustomFields.dicList.Count > 0 Then
            fps.ActiveSheet.SetArray(0, 0, PersonalKBSPHelper.mVariables.objTeamSettings.objCustomFields.ToArray)
        End If
        subResizeSpreadSheets(fps)

        Dim i As Integer

        For i = 0 To fps.Sheets(0).ColumnCount - 1
            fps.Sheets(0).Columns(i).AllowAutoSort = True
        Next

        ' TopMost is cleared on both the normal and the error path.
        TopMost = False

        Exit Sub
ErrorHandler:
        TopMost = False
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "Form.CustomFields.SetCaptions", "")
    End Sub
    ''' <summary>
    ''' Returns True only after every check passes and the settings are stored. Checks run in order:
    ''' field names, then list names, then list names that equal a field name. A failed check shows
    ''' a message and exits with the default False before team settings are touched.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
        On Error GoTo ErrorHandler

        Dim bolIsValid As Boolean = True
        Dim sName As String = ""

        ' Validate 
        On Error Resume Next
        ' Moving the active cell below the filled rows takes focus off any cell being edited
        ' before names are read; errors from the move are ignored.
        fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 0)
        Err.Clear()

        Dim i As Integer
        Dim objCustomList As cCustomList

        For i = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
            sName = fps.ActiveSheet.GetText(i, 0)
            If Not mOutlookCode.IsValidOutlookFieldName(sName) Then
                PersonalKBSPHelper.mPipes.PopupMessage("The custom field name '" & sName & "' cannot contain the [, ], _, ., !, ` or # characters", "Personal Knowledgebase Add-in")
                bolIsValid = False
                Exit Function
            ElseIf mAddinOutlookCode.OutlookPredefinedFieldsDic.ContainsKey(LCase(sName)) Then
                PersonalKBSPHelper.mPipes.PopupMessage("The custom field name '" & sName & "' is a reserved Outlook fieldname and can't be used. Please choose another name.", "Personal Knowledgebase Add-in")
                bolIsValid = False
                Exit Function
            End If
        Next

        ' Flushes the list shown in fpsList into objTempCustomLists so its latest values take part
        ' in the list checks and the save; this also clears fpsList.Tag and blanks the grid.
        SavePreviousListFromFPS()

        For Each objCustomList In objTempCustomLists.DicList.Values
            If Not mOutlookCode.IsValidOutlookFieldName(objCustomList.Name) Then
                PersonalKBSPHelper.mPipes.PopupMessage("The custom List name '" & objCustomList.Name & "' cannot contain the [, ], _, ., !, ` or # characters", "Personal Knowledgebase Add-in")
                bolIsValid = False
                Exit Function
            ElseIf mAddinOutlookCode.OutlookPredefinedFieldsDic.ContainsKey(LCase(objCustomList.Name)) Then
                PersonalKBSPHelper.mPipes.PopupMessage("The custom List name '" & objCustomList.Name & "' is a reserved Outlook fieldname and can't be used. Please choose another name.", "Personal Knowledgebase Add-in")
                bolIsValid = False
                Exit Function
            End If
        Next

        ' Rejects a list whose name equals the column 0 text of any field row, compared with =
        ' rather than lower-cased.
        For Each objCustomList In objTempCustomLists.DicList.Values
            For i = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
                sName = fps.ActiveSheet.GetText(i, 0)
                If objCustomList.Name = sName Then
                    PersonalKBSPHelper.mPipes.PopupMessage("You cannot have 2 or more custom fields with the same name '" & objCustomList.Name & "'", "Personal Knowledgebase Add-in")
                    bolIsValid = False
                    Exit Function
                End If
            Next
        Next

        ' Reads the field rows back from the grid and puts the edited lists into team settings.
        ' Only the custom list section is then written to the registry.
        If bolIsValid Then
            PersonalKBSPHelper.mVariables.objTeamSettings.objCustomFields.ToObject(fps)
            PersonalKBSPHelper.mVariables.objTeamSettings.objCustomLists = objTempCustomLists

            PersonalKBSPHelper.mVariables.objTeamSettings.SaveSettingsToRegistry(PersonalKBSPHelper.mVariables.eAdminSections.eCustomListInfo)
        End If

        SaveGlobalSettings = bolIsValid

        Exit Function
ErrorHandler:
        ' An error leaves the result at False, so cmdOK keeps the form open.
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "ucMyFields.SaveGlobalSettings", "")
    End Function
    Private Sub ucMyFields_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error Resume Next

        subSetCaptions()
    End Sub
    ''' <summary>
    ''' An empty Tag means no list is in the grid and nothing is written. If the Tag names no key of
    ''' DicList, the failed lookup leaves List as Nothing and nothing is written either. Tag and
    ''' grid are cleared on every non-error path, so a second call in a row saves nothing.
    ''' </summary>
    Private Sub SavePreviousListFromFPS()
        On Error GoTo ErrorHandler

        Dim listName As String = fpsList.Tag

        If listName <> "" Then
            On Error Resume Next
            Dim List As cCustomList = objTempCustomLists.DicList(listName)
            Err.Clear()
            If Not List Is Nothing Then

                ' Moves the active cell past the values, reads the grid into the list's values and
                ' stores the list back under its key.
                fpsList.ActiveSheet.SetActiveCell(fpsList.ActiveSheet.NonEmptyRowCount + 1, 0)
                List.objValues.ToObject(fpsList)
                objTempCustomLists.DicList(listName) = List
            End If
        End If

        fpsList.Tag = ""
        ResetGrids()

        Exit Sub
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fCustomLists.SavePreviousListFromFPS", "")
    End Sub
    ''' <summary>
    ''' Loads the selected list into fpsList and ties the grid to it through Tag. A selection with
    ''' no matching list, including no selection, drops the grid to zero columns.
    ''' </summary>
    Private Sub lbLists_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbLists.SelectedIndexChanged
        On Error GoTo ErrorHandler

        ' Before switching the updated list in the FPS into the cCustomList object
        SavePreviousListFromFPS()

        Dim sSelItm As String = lbLists.SelectedItem

        On Error Resume Next
        ' A missing key raises an error that is cleared, so objCurrentList keeps its earlier value
        ' rather than becoming Nothing.
        objCurrentList = objTempCustomLists.DicList(sSelItm)
        Err.Clear()

        On Error GoTo ErrorHandler
        If Not objCurrentList Is Nothing Then
            cmdDeleteList.Visible = True
            cmdRenameList.Visible = True
            fpsList.Visible = True
            With fpsList
                .ActiveSheet.ColumnCount = 1
                .ActiveSheet.ColumnHeader.Cells(0, 0).Text = objCurrentList.Name
                .Tag = objCurrentList.Name
            End With
            If objCurrentList.objValues.dicList.Count > 0 Then
                fpsList.ActiveSheet.SetArray(0, 0, objCurrentList.objValues.ToArray)
            End If
            subResize(True)

        Else
            subResize(False)
        End If

        Exit Sub
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fCustomLists.lbLists_SelectedIndexChanged", "")
    End Sub
    ''' <summary>
    ''' Renames by re-keying: the same list object gets the new name on itself and on objValues, is
    ''' removed from DicList under the old key and is added under the new one. An empty answer,
    ''' including Cancel, changes nothing.
    ''' </summary>
    Private Sub cmdRenameList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRenameList.Click
        On Error GoTo ErrorHandler

        Dim sSelItm As String = lbLists.SelectedItem
        Dim sNewName As String

        On Error Resume Next
        If sSelItm = "" Then
            Exit Sub
        End If
        objCurrentList = objTempCustomLists.DicList(sSelItm)
        Err.Clear()

        On Error GoTo ErrorHandler
        If Not objCurrentList Is Nothing Then
            sNewName = InputBox(Replace(Replace(LANG_CUSTOM_LIST_RENAME, "[LIST_NAME]", sSelItm), "[NEXT_LINE]", vbNewLine & vbNewLine), "Personal Knowledgebase Add-in")
            If sNewName <> "" Then
                objCurrentList.Name = sNewName
                objCurrentList.objValues.ListName = sNewName
                objTempCustomLists.DicList.Remove(sSelItm)
                objTempCustomLists.DicList.Add(sNewName, objCurrentList)
                ' Tag follows the new name so the next flush writes the grid into the renamed
                ' entry.
                fpsList.Tag = sNewName

                With fpsList
                    .ActiveSheet.ColumnCount = 1
                    .ActiveSheet.ColumnHeader.Cells(0, 0).Text = objCurrentList.Name
                    .Tag = objCurrentList.Name
                End With

                If objCurrentList.objValues.dicList.Count > 0 Then
                    fpsList.ActiveSheet.SetArray(0, 0, objCurrentList.objValues.ToArray)
                End If

                ' The list box is rebuilt from DicList and the new name reselected. That selection
                ' can run lbLists_SelectedIndexChanged, which flushes under the new Tag and
                ' reloads the grid.
                objTempCustomLists.ToListBox(lbLists)

                On Error Resume Next
                lbLists.SelectedItem = sNewName
                Err.Clear()
            End If
        End If

        Exit Sub
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fCustomLists.cmdRenameList_Click", "")
    End Sub
    ''' <summary>
    ''' Removes the selected list from DicList after a Yes to the confirmation. Clearing Tag stops a
    ''' later flush from writing the grid back under the deleted name. The list box is then rebuilt
    ''' with nothing selected.
    ''' </summary>
    Private Sub cmdDeleteList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteList.Click
        On Error GoTo ErrorHandler

        Dim sSelItm As String = lbLists.SelectedItem
        On Error Resume Next
        If sSelItm = "" Then
            Exit Sub
        End If
        objCurrentList = objTempCustomLists.DicList(sSelItm)
        Err.Clear()
        On Error GoTo ErrorHandler
        If Not objCurrentList Is Nothing Then
            If MsgBox(Replace(LANG_CUSTOM_LIST_REMOVE_CONFIRMATION, "[LIST_NAME]", sSelItm), vbQuestion + vbYesNo, "Personal Knowledgebase Add-in") = vbYes Then
                objTempCustomLists.DicList.Remove(sSelItm)
                fpsList.Tag = ""
                subResize(False)
                objTempCustomLists.ToListBox(lbLists)
                lbLists.SelectedIndex = -1
            End If
        End If

        Exit Sub
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fCustomLists.cmdDeleteList_Click", "")
    End Sub
    ''' <summary>
    ''' Both grids share DeleteRows, and only the Delete key removes rows.
    ''' </summary>
    Private Sub fps_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fps.KeyUp
        On Error Resume Next
        DeleteRows(fps, e.KeyCode)
        Err.Clear()
    End Sub
    Private Sub fpsList_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fpsList.KeyUp
        On Error Resume Next
        DeleteRows(fpsList, e.KeyCode)
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Adds an empty list after flushing the current one. Cancel or an empty name does nothing. For
    ''' an existing name, OK jumps back to NewList to ask again and Cancel clears the selection.
    ''' </summary>
    Private Sub cmdNewList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewList.Click
        On Error GoTo ErrorHandler

        ' Before switching the updated list in the FPS into the cCustomList object
        SavePreviousListFromFPS()

        Dim sSelItm As String = lbLists.SelectedItem
        Dim sNewName As String

        subResize(False)

NewList:
        cmdDeleteList.Visible = False
        cmdRenameList.Visible = False
        fpsList.Visible = True

        sNewName = InputBox(LANG_ENTER_NAME_CUSTOM_LIST, LANG_NEW_CUSTOM_LIST)

        If sNewName = "" Then
            ' do nothing
        ElseIf objTempCustomLists.DicList.ContainsKey(sNewName) Then
            Dim iMsg As MsgBoxResult
            iMsg = MsgBox(Replace(Replace(LANG_LIST_NAME_ALREADY_EXIST_TRY_AGAIN, "[LIST_NAME]", sNewName), "[NEXT_LINE]", vbNewLine & vbNewLine), vbInformation + vbOKCancel, "Personal Knowledgebase Add-in")
            If iMsg = MsgBoxResult.Ok Then
                sNewName = ""
                GoTo NewList
            Else
                lbLists.SelectedIndex = -1
            End If
        Else
            ' Selecting the new item runs the selection handler before the list is in DicList; the
            ' grid setup below runs afterwards either way. The rename and delete buttons hidden
            ' above stay hidden until the selection changes again.
            lbLists.Items.Add(sNewName)
            lbLists.SelectedItem = sNewName
            objCurrentList = New cCustomList
            objCurrentList.Name = sNewName

            objCurrentList.objValues.ListName = sNewName

            objTempCustomLists.DicList.Add(sNewName, objCurrentList)

            With fpsList
                .ActiveSheet.ColumnCount = 1
                .ActiveSheet.ColumnHeader.Cells(0, 0).Text = objCurrentList.Name
                .Tag = sNewName
            End With

            ' Blanks values left in the column by the previous list, so the new list starts empty.
            ResetGrids()
            subResize(True)
        End If

        Exit Sub
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fCustomLists.cmdNewList_Click", "")
    End Sub
    ''' <summary>
    ''' The form hides only when saving succeeds, so after a validation message it stays open for
    ''' correction.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If SaveGlobalSettings() Then
            Me.Hide()
        End If
    End Sub
    ''' <summary>
    ''' Hides without calling SaveGlobalSettings, so this button writes nothing to the registry.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub
End Class
