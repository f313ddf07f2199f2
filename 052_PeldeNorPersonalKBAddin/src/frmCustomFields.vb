' Lets the user edit custom field definitions and named custom value lists taken from
' objTeamSettings. The fps grid holds one field per row, with the name in column 0 and a data type
' picked from a dropdown in column 1. lbLists shows the custom lists, and fpsList shows the values
' of the selected list. fpsList.Tag holds the name of the list now in fpsList, and
' SavePreviousListFromFPS must run before another list is loaded so that the grid's edits go back
' into that list in objTempCustomLists. Changes reach objTeamSettings and SaveSettingsToRegistry
' only when OK is pressed and SaveGlobalSettings passes its name checks.
Option Explicit On
Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports PeldeNor.PersonalKBHelper
Imports PeldeNor.PersonalKBHelper.mLanguages
Imports PeldeNor.PersonalKBHelper.mVariables
Imports PeldeNor.PersonalKBHelper.mOutlookCode

Public Class frmCustomFields

#Region "private variables"


    ''' <summary>
    ''' Working set of custom lists edited by the form. It is taken from objTeamSettings at load and
    ''' assigned back to it only after a successful save.
    ''' </summary>
    Private objTempCustomLists As cCustomLists = Nothing
    ''' <summary>
    ''' List found by the last selection, rename, delete or new-list action. Later handlers reuse it
    ''' to fill fpsList.
    ''' </summary>
    Private objCurrentList As cCustomList = Nothing
#End Region

#Region "Private subs"

    ''' <summary>
    ''' True shows one value column in fpsList and False collapses it to zero columns, which hides
    ''' its contents. Sorting is then enabled on the remaining columns before they are resized.
    ''' </summary>
    Private Sub subResize(ByVal blnGridMode As Boolean)
10:     On Error GoTo ErrorHandler
20:     If blnGridMode Then
30:         fpsList.ActiveSheet.ColumnCount = 1
40:     Else
50:         fpsList.ActiveSheet.ColumnCount = 0
60:     End If
70:     Dim intCount As Integer
80:     For intCount = 0 To fpsList.Sheets(0).ColumnCount - 1
90:         fpsList.Sheets(0).Columns(intCount).AllowAutoSort = True
100:    Next intCount
110:    subResizeSpreadSheets(fpsList)
120:    Exit Sub
' Reports the error under a routine name with the line number from Erl.
ErrorHandler:
130:    subGlobalErrorHandler(Err, Erl, "fCustomLists.subResize", "")
    End Sub

    ''' <summary>
    ''' Blanks column 0 for every row up to NonEmptyRowCount, so a list without values does not show
    ''' those of the list shown before it.
    ''' </summary>
    Private Sub ResetGrids()
10:     On Error GoTo ErrorHandler
20:     Dim objFPS As FpSpread
30:     Dim strValue As String
        ' Errors on single cells are cleared so the remaining rows are still blanked.
        For intCounter = 0 To fpsList.ActiveSheet.NonEmptyRowCount - 1
40:         objFPS = fpsList
50:         strValue = ""
60:         On Error Resume Next
70:         fpsList.ActiveSheet.SetText(intCounter, 0, strValue)
80:         Err.Clear()
90:         objFPS = Nothing
        Next
100:    Exit Sub
ErrorHandler:
110:    subGlobalErrorHandler(Err, Erl, "ResetGrids", "")
    End Sub

    ''' <summary>
    ''' Only the Delete key (46) acts, and it removes every row of the first selection range. For
    ''' example, a selection of rows 3 to 5 gives RemoveRows(3, 3).
    ''' </summary>
    Private Sub DeleteRows(ByVal fpsTemp As FpSpread, ByVal KeyCode As Integer)
10:     On Error GoTo ErrorHandler
20:     Dim intValue As Integer
30:     If KeyCode = 46 Then
40:         'delete key; kill the highlighted rows
50:         Dim objRange As CellRange = fpsTemp.ActiveSheet.GetSelection(0)
60:         Dim intRowCount As Integer = objRange.RowCount

70:         If intRowCount > 0 Then
80:             fpsTemp.ActiveSheet.RemoveRows(objRange.Row, intRowCount)
90:         End If
100:    End If
110:    Exit Sub
ErrorHandler:
120:    subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")
    End Sub

    ''' <summary>
    ''' Splits the control width evenly over the visible columns and takes 50 off each share. For
    ''' example, width 400 with 2 visible columns gives 150 per column, and fpsList at width 300
    ''' with one column gives 250. Hidden columns keep their width, and errors are ignored.
    ''' </summary>
    Public Sub subResizeSpreadSheets(ByVal fpsTemp As FpSpread)
10:     Dim lngMaxWidth As Long = 0
20:     Dim intLoopCounter As Integer
30:     On Error Resume Next
40:     If fpsTemp.ActiveSheet.ColumnCount > 0 Then
50:         For intLoopCounter = 0 To fpsTemp.ActiveSheet.ColumnCount - 1
60:             If fpsTemp.ActiveSheet.GetColumnVisible(intLoopCounter) Then
70:                 lngMaxWidth = lngMaxWidth + 1
80:             End If
90:         Next
100:        For intLoopCounter = 0 To fpsTemp.ActiveSheet.ColumnCount - 1
110:            If fpsTemp.ActiveSheet.GetColumnVisible(intLoopCounter) Then
120:                fpsTemp.ActiveSheet.SetColumnWidth(intLoopCounter, fpsTemp.Width / lngMaxWidth - 50)
130:            End If
140:        Next
150:    End If
160:    Err.Clear()

    End Sub

    ''' <summary>
    ''' Load-time setup. It binds objTempCustomLists and fills lbLists, hides the list grid and the
    ''' rename/delete buttons until a list is chosen, and sizes fps to 500 rows by 2 columns. Column
    ''' 1 becomes a dropdown of six data types, and any saved field definitions are copied in from
    ''' row 0.
    ''' </summary>
    Private Sub subSetCaptions()
10:     On Error GoTo ErrorHandler
20:     ' standard settings go here
30:     objTempCustomLists = objTeamSettings.objCustomLists
40:     objTempCustomLists.ToListBox(lbLists)
50:     cmdNewList.Text = "New List..."
60:     cmdRenameList.Visible = False
70:     cmdDeleteList.Visible = False
80:     'set initial length
90:     fpsList.Visible = False
100:     With fps.ActiveSheet
110:         .RowCount = 500
120:         .ColumnCount = 2
130:         .ColumnHeader.Cells(0, 0).Text = "Custom Field"
140:         .ColumnHeader.Cells(0, 1).Text = "Data Type"
150:         'create combobox celltype
160:         Dim objTempCell As ComboBoxCellType = New ComboBoxCellType()
170:         .Columns(1).CellType = objTempCell
             'create list-values
180:         Dim objList As ListBox = New ListBox()
190:         With objList
200:             .Items.Add("Currency")
210:             .Items.Add("Date/Time")
220:             .Items.Add("Numeric")
230:             .Items.Add("Text")
240:             .Items.Add("Yes/No")
250:             .Items.Add("Note")
260:         End With
             ' The styled ListBox serves only as the dropdown list of the combo cell type through
             ' ListControl.
             objList.BackColor = Color.Beige
270:         objList.BorderStyle = BorderStyle.Fixed3D
280:         objList.ForeColor = Color.Red
290:         objList.ItemHeight = 30
300:         objTempCell.ListControl = objList
310:     End With
320:     'set arrays, if any
330:     'standard settings go here
350:     If objTeamSettings.objCustomFields.dicList.Count > 0 Then
360:         fps.ActiveSheet.SetArray(0, 0, objTeamSettings.objCustomFields.ToArray)
370:     End If
380:     subResizeSpreadSheets(fps)

390:     Dim intCount As Integer
400:     For intCount = 0 To fps.Sheets(0).ColumnCount - 1
410:         fps.Sheets(0).Columns(intCount).AllowAutoSort = True
420:     Next intCount
         Me.TopMost = False
470:     Exit Sub
' TopMost is cleared on both the normal and the error path.
ErrorHandler:
         Me.TopMost = False
480:     subGlobalErrorHandler(Err, Erl, "Form.CustomFields.SetCaptions", "")
    End Sub

#End Region

#Region "public subs"

    ''' <summary>
    ''' Returns False and writes nothing if a field name or a list name fails the check for
    ''' characters or is a reserved Outlook name. It also returns False if a list shares its name
    ''' with a field. Only the first problem found is reported. On success it copies the fps grid
    ''' into objCustomFields, hands objTempCustomLists to objTeamSettings and calls
    ''' SaveSettingsToRegistry for the custom fields and lists section.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo ErrorHandler
20:     Dim blnReturnValue As Boolean = True
30:     On Error Resume Next
40:     fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 0)
50:     Err.Clear()
60:     Dim strValue As String = ""
70:     'check for invalid or reserved field names
80:     Dim intLoopCounter As Integer
        For intLoopCounter = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
90:         strValue = fps.ActiveSheet.GetText(intLoopCounter, 0)
100:        If IsValidOutlookFieldName(strValue) = False Then
110:            PopupMessage("The custom field name '" & strValue & "' cannot contain the [, ], _, ., !, ` or # characters", "Personal Knowledgebase Add-in")
120:            blnReturnValue = False
130:            GoTo ExitPoint
140:        ElseIf OutlookPredefinedFieldsDic.ContainsKey(LCase(strValue)) Then
150:            PopupMessage("The custom field name '" & strValue & "' is a reserved Outlook fieldname and can't be used. Please choose another name.", "Personal Knowledgebase Add-in")
160:            blnReturnValue = False
170:            GoTo ExitPoint
180:        End If
190:    Next
        ' save data to disk
        Dim objTempList As cCustomList
200:    SavePreviousListFromFPS()
210:    'first loop check if the list names are valid
220:    For Each objTempList In objTempCustomLists.DicList.Values
230:        If IsValidOutlookFieldName(objTempList.Name) = False Then
240:            PopupMessage("The custom List name '" & objTempList.Name & "' cannot contain the [, ], _, ., !, ` or # characters", "Personal Knowledgebase Add-in")
250:            blnReturnValue = False
260:            GoTo ExitPoint
270:        ElseIf OutlookPredefinedFieldsDic.ContainsKey(LCase(objTempList.Name)) Then
280:            PopupMessage("The custom List name '" & objTempList.Name & "' is a reserved Outlook fieldname and can't be used. Please choose another name.", "Personal Knowledgebase Add-in")
290:            blnReturnValue = False
300:            GoTo ExitPoint
310:        End If
320:    Next
        'second loop sanitize fieldnames
330:    For Each objTempList In objTempCustomLists.DicList.Values
340:        For intLoopCounter = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
350:            strValue = fps.ActiveSheet.GetText(intLoopCounter, 0)
360:            If objTempList.Name = strValue Then
370:                PopupMessage("You cannot have 2 or more custom fields with the same name '" & objTempList.Name & "'", "Personal Knowledgebase Add-in")
380:                blnReturnValue = False
390:                GoTo ExitPoint
400:            End If
410:        Next
420:    Next
430:    If blnReturnValue = True Then
440:        objTeamSettings.objCustomFields.ToObject(fps)
450:        objTeamSettings.objCustomLists = objTempCustomLists
470:        objTeamSettings.SaveSettingsToRegistry(mVariables.eAdminSections.CustomFieldsCustomLists)
500:    End If
' Every failed check jumps here past the save, so objTeamSettings keeps its earlier field and list
' data.
ExitPoint:
510:    SaveGlobalSettings = blnReturnValue
520:    Exit Function
' The function result is never assigned on this path, so it returns False.
ErrorHandler:
530:    subGlobalErrorHandler(Err, Erl, "ucMyFields.SaveGlobalSettings", "")
    End Function

#End Region

#Region "Events"

    Private Sub ucMyFields_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error Resume Next
20:     subSetCaptions()
    End Sub

    ''' <summary>
    ''' Writes the values in fpsList back into the list named by fpsList.Tag. It then clears Tag and
    ''' blanks the grid, so a second call does nothing until another list is loaded. A Tag naming no
    ''' list in DicList is skipped silently.
    ''' </summary>
    Private Sub SavePreviousListFromFPS()
10:     On Error GoTo ErrorHandler
20:     Dim strListName As String = CStr(fpsList.Tag)
30:     If strListName <> "" Then
40:         On Error Resume Next
50:         Dim objList As cCustomList = objTempCustomLists.DicList.Item(strListName)
60:         Err.Clear()
70:         If Not objList Is Nothing Then
80:             'save previous list in object for current list
90:             fpsList.ActiveSheet.SetActiveCell(fpsList.ActiveSheet.NonEmptyRowCount + 1, 0)
100:            objList.objValues.ToObject(fpsList)
110:            objTempCustomLists.DicList.Item(strListName) = objList
120:        End If
130:    End If
140:    fpsList.Tag = ""
150:    ResetGrids()
160:    Exit Sub
ErrorHandler:
170:    subGlobalErrorHandler(Err, Erl, "fCustomLists.SavePreviousListFromFPS", "")
    End Sub

    ''' <summary>
    ''' Saves the list that was shown before loading the selected one, so edits are kept when the
    ''' user moves between lists. SetArray runs only for lists that have values, because the grid
    ''' was already blanked by the save step.
    ''' </summary>
    Private Sub lbLists_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lbLists.SelectedIndexChanged
10:     On Error GoTo ErrorHandler
20:     SavePreviousListFromFPS()
30:     Dim strListName As String = CStr(Me.lbLists.SelectedItem)
40:     On Error Resume Next
50:     objCurrentList = objTempCustomLists.DicList.Item(strListName)
60:     Err.Clear()
70:     On Error GoTo ErrorHandler
80:     If Not objCurrentList Is Nothing Then
90:         cmdDeleteList.Visible = True
100:        cmdRenameList.Visible = True
110:        fpsList.Visible = True
120:        'change in edit-state
130:        With fpsList
140:            .ActiveSheet.ColumnCount = 1
150:            .ActiveSheet.ColumnHeader.Cells(0, 0).Text = objCurrentList.Name
160:            .Tag = objCurrentList.Name
170:        End With
            If objCurrentList.objValues.dicList.Count > 0 Then
180:            fpsList.ActiveSheet.SetArray(0, 0, objCurrentList.objValues.ToArray)
190:        End If
200:        'end change in edit-state
210:        subResize(True)
220:    Else
230:        subResize(False)
240:    End If
250:    Exit Sub
ErrorHandler:
260:    subGlobalErrorHandler(Err, Erl, "fCustomLists.lbLists_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Prompts for a new name, re-keys the list in DicList under that name and updates Tag and the
    ''' column header to match. It then rebuilds lbLists and selects the new name. An empty answer,
    ''' as from Cancel, leaves the list unchanged.
    ''' </summary>
    Private Sub cmdRenameList_Click(sender As Object, e As EventArgs) Handles cmdRenameList.Click
10:     On Error Resume Next
20:     Dim strListName As String = CStr(Me.lbLists.SelectedItem)
30:     If strListName = "" Then
            ' CStr of a missing selection gives "", so nothing happens when no list is selected.
            Exit Sub
        End If
40:     On Error Resume Next
50:     objCurrentList = objTempCustomLists.DicList.Item(strListName)
60:     Err.Clear()
70:     On Error GoTo ErrorHandler
80:     If Not objCurrentList Is Nothing Then
90:         Dim strNewName As String = InputBox(Replace(Replace(LANG_CUSTOM_LIST_RENAME, "[LIST_NAME]", strListName), "[NEXT_LINE]", vbNewLine & vbNewLine), "Personal Knowledgebase Add-in")
100:        If strNewName <> "" Then
110:            objCurrentList.Name = strNewName
120:            objCurrentList.objValues.ListName = strNewName
130:            objTempCustomLists.DicList.Remove(strListName)
140:            objTempCustomLists.DicList.Add(strNewName, objCurrentList)
150:            fpsList.Tag = strNewName
160:            With fpsList
170:                .ActiveSheet.ColumnCount = 1
180:                .ActiveSheet.ColumnHeader.Cells(0, 0).Text = objCurrentList.Name
190:                .Tag = objCurrentList.Name
200:            End With
210:            If objCurrentList.objValues.dicList.Count > 0 Then
220:                fpsList.ActiveSheet.SetArray(0, 0, objCurrentList.objValues.ToArray)
230:            End If
240:            objTempCustomLists.ToListBox(lbLists)
250:            On Error Resume Next
260:            lbLists.SelectedItem = strNewName
270:            Err.Clear()
280:        End If
290:    End If
300:    Exit Sub
ErrorHandler:
310:    subGlobalErrorHandler(Err, Erl, "fCustomLists.cmdRenameList_Click", "")
    End Sub

    ''' <summary>
    ''' After the user confirms, removes the list from the working set only. Tag is cleared first,
    ''' so the later save step finds no list to write back. The grid is collapsed and the selection
    ''' cleared.
    ''' </summary>
    Private Sub cmdDeleteList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDeleteList.Click
10:     On Error Resume Next
20:     Dim strListName As String = CStr(Me.lbLists.SelectedItem)
30:     If strListName = "" Then
            Exit Sub
        End If
40:     On Error Resume Next
50:     objCurrentList = objTempCustomLists.DicList.Item(strListName)
60:     Err.Clear()
70:     On Error GoTo ErrorHandler
80:     If Not objCurrentList Is Nothing Then
90:         If MsgBox(Replace(LANG_CUSTOM_LIST_REMOVE_CONFIRMATION, "[LIST_NAME]", strListName), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Personal Knowledgebase Add-in") = MsgBoxResult.Yes Then
100:            objTempCustomLists.DicList.Remove(strListName)
110:            fpsList.Tag = ""
120:            subResize(False)
130:            objTempCustomLists.ToListBox(lbLists)
140:            lbLists.SelectedIndex = -1
150:        End If
160:    End If
170:    Exit Sub
ErrorHandler:
180:    subGlobalErrorHandler(Err, Erl, "fCustomLists.cmdDeleteList_Click", "")
    End Sub

    ''' <summary>
    ''' Both grids share DeleteRows, so Delete removes selected field rows here and selected value
    ''' rows in fpsList.
    ''' </summary>
    Private Sub fps_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fps.KeyUp
10:     On Error Resume Next
20:     DeleteRows(fps, CInt(e.KeyCode))
30:     Err.Clear()
    End Sub

    Private Sub fpsList_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fpsList.KeyUp
10:     On Error Resume Next
20:     DeleteRows(fpsList, CInt(e.KeyCode))
30:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Saves the shown list and collapses the grid, then asks for a name until it gets one not
    ''' already in DicList. Answering OK to the duplicate message asks again, while Cancel or an
    ''' empty name ends without adding a list.
    ''' </summary>
    Private Sub cmdNewList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNewList.Click
10:     On Error GoTo ErrorHandler
20:     SavePreviousListFromFPS()
30:     Dim strListName As String = CStr(Me.lbLists.SelectedItem)
40:     Dim strNewList As String
50:     Dim msres As MsgBoxResult
60:     subResize(False)
70:     cmdDeleteList.Visible = False
80:     cmdRenameList.Visible = False
90:     fpsList.Visible = True
100:    Do
110:        strNewList = InputBox(LANG_ENTER_NAME_CUSTOM_LIST, LANG_NEW_CUSTOM_LIST)
120:        If strNewList = "" Then Exit Sub
130:        If objTempCustomLists.DicList.ContainsKey(strNewList) = False Then GoTo AddNewList
140:        msres = MsgBox(Replace(Replace(LANG_LIST_NAME_ALREADY_EXIST_TRY_AGAIN, "[LIST_NAME]", strNewList), "[NEXT_LINE]", vbNewLine & vbNewLine), MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Personal Knowledgebase Add-in")
150:        If msres <> MsgBoxResult.Ok Then Exit Do
160:        strNewList = ""
170:    Loop
190:    Me.lbLists.SelectedIndex = -1
200:    GoTo ExitHere
' Adds the name to lbLists and selects it before the new cCustomList is built. The header, Tag and
' grid are then set up here directly.
AddNewList:
210:    lbLists.Items.Add(strNewList)
220:    lbLists.SelectedItem = strNewList
230:    objCurrentList = New cCustomList()
240:    objCurrentList.Name = strNewList
260:    objCurrentList.objValues.ListName = strNewList
270:    objTempCustomLists.DicList.Add(strNewList, objCurrentList)
280:    With fpsList
290:        .ActiveSheet.ColumnCount = 1
300:        .ActiveSheet.ColumnHeader.Cells(0, 0).Text = objCurrentList.Name
310:        .Tag = strNewList
320:    End With
        ' Clears any values still in the grid so the new list starts empty.
        ResetGrids()
330:    subResize(True)
ExitHere:
360:    Exit Sub
ErrorHandler:
370:    subGlobalErrorHandler(Err, Erl, "fCustomLists.cmdNewList_Click", "")
    End Sub

#End Region

    ''' <summary>
    ''' The form stays open when validation fails, so the user can correct the reported name.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
10:     If SaveGlobalSettings() = True Then
20:         Me.Hide()
30:     End If
    End Sub

    ''' <summary>
    ''' Hides the form without calling SaveGlobalSettings, so nothing is passed to
    ''' SaveSettingsToRegistry.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
10:     Me.Hide()
    End Sub
End Class
