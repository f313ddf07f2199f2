' A dialog for editing the team's custom field definitions in a FarPoint Spread grid, with each
' row holding a field name and a data type picked from a combo list. On load, subSetCaptions
' labels the form, fills the sheet from objTeamSettings.objCustomFields and locks rows whose name
' contains "Contact_". The import button rebuilds those Contact_ rows from the fields chosen in
' GetOutlookContactFields. Save checks every non-empty name, writes the grid back into
' objCustomFields and saves global settings. Pressing Delete in the grid removes the selected
' rows.
Imports PeldeNor.TeamIssueTrackerHelper
Imports PeldeNor.TeamIssueTrackerHelper.mCommonCodes
Imports PeldeNor.TeamIssueTrackerHelper.mVariables

Public Class frmCustomFields

    Private Const SEPARATOR_CONTROL As Integer = 10
    Private Const SS_BDM_CURRENT_ROW As Integer = 4
    Dim intSelectedColumn As Long

    ''' <summary>
    ''' Acts only for key code 46, the Delete key, and removes every row of the first selection
    ''' range, so the rows below move up.
    ''' </summary>
    Private Sub DeleteRows(KeyCode As Integer)
1:
        On Error GoTo L0
2:
3:
        If KeyCode = 46 Then
4:
5:
            ' Only selection 0 is read, so any further ranges in a multi-range selection stay
            ' untouched.
            Dim cr As FarPoint.Win.Spread.Model.CellRange = fps.ActiveSheet.GetSelection(0)
            If cr IsNot Nothing Then
6:
                Dim intRows As Integer = cr.RowCount
7:
                If intRows > 0 Then
8:
                    fps.ActiveSheet.RemoveRows(cr.Row, intRows)
                End If
9:
            End If
10:
        End If
11:
        Exit Sub
L0:     'Send the relevant information to the global error handler to enter it in the error log and inform the user.
12:
        subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")
    End Sub

    ''' <summary>
    ''' Grid mode leaves one column and any other mode leaves none. Auto-sort is then switched on
    ''' for what remains, the background is tinted and the widths are spread again.
    ''' </summary>
    Private Sub subResize(blnGridMode As Boolean)
1:
        On Error GoTo L0
2:
        If blnGridMode Then
3:
            fps.ActiveSheet.ColumnCount = 1
4:
        Else
5:
            fps.ActiveSheet.ColumnCount = 0
6:
        End If
7:
8:
        For intId As Integer = 0 To fps.Sheets(0).ColumnCount - 1
9:
            fps.Sheets(0).Columns(intId).AllowAutoSort = True
10:
        Next
11:
        fps.Sheets(0).DefaultStyle.BackColor = Color.AliceBlue
12:
        subResizeSpreadSheets()
13:
        Exit Sub
L0:     'Send the relevant information to the global error handler to enter it in the error log and inform the user.
14:
        subGlobalErrorHandler(Err, Erl, "fCustomLists.subResize", "")
    End Sub

    ''' <summary>
    ''' Splits the control width evenly among the visible columns and takes 50 off each one. For
    ''' example, a width of 800 with two visible columns gives each column 800 / 2 - 50 = 350.
    ''' Errors are ignored and then cleared, so a failure here never reaches the caller.
    ''' </summary>
    Public Sub subResizeSpreadSheets()
1:
        'Adjust the column width automatically
2:
        Dim lngCount As Long = 0
3:
        On Error Resume Next
4:
        If fps.ActiveSheet.ColumnCount > 0 Then
5:
            ' The visible columns are counted first because that count is the divisor for every
            ' width set in the second loop.
            For intId As Integer = 0 To fps.ActiveSheet.ColumnCount - 1
6:
                If fps.ActiveSheet.GetColumnVisible(intId) Then
7:
                    lngCount += 1
8:
                End If
9:
            Next
10:
            For intId As Integer = 0 To fps.ActiveSheet.ColumnCount - 1
11:
                If fps.ActiveSheet.GetColumnVisible(intId) Then
12:
                    fps.ActiveSheet.SetColumnWidth(intId, (fps.Width / lngCount) - 50)
13:
                End If
14:
            Next
15:
        End If
16:
        Err.Clear()
    End Sub

    Private Sub subSetCaptions()
10:
        On Error GoTo L0
        Dim i As Integer = 0
20:
        Text = LANG_CUSTOM_FIELDS
30:
        cmdSave.Text = LANG_SAVE
40:
        cmdExit.Text = LANG_EXIT
50:
        With fps.ActiveSheet
60:
            ' The sheet is given a fixed 20000 rows. Later loops read only up to NonEmptyRowCount.
            .RowCount = 20000
70:
            .ColumnCount = 2
80:
            .ColumnHeader.Cells(0, 0).Text = LANG_CUSTOM_FIELDS
90:
            .ColumnHeader.Cells(0, 1).Text = LANG_DATA_TYPE
100:
            ' The data type column becomes a drop-down whose list is this ListBox, so the six
            ' entries below are the choices offered.
            Dim cbt As New FarPoint.Win.Spread.CellType.ComboBoxCellType
110:
            .Columns(1).CellType = cbt
120:
            Dim list As New ListBox
130:
            With list
140:
                .Items.Add("Currency") 'This is done to match Outlook fo Currency Fields
150:
                .Items.Add("Date/Time") 'This is done to match Outlook fo Date Fields
160:
                .Items.Add("Numeric") 'This is done to match Outlook fo Numeric Fields
170:
                .Items.Add("Text")
180:
                .Items.Add("Yes/No") 'This is done to match Outlook fo Checkbox Fields
190:
                .Items.Add("Note") 'This is done to match Outlook fo Notes
200:
            End With
            list.BackColor = Color.Beige
210:
            list.BorderStyle = BorderStyle.Fixed3D
220:
            list.ForeColor = Color.Red
230:
            list.ItemHeight = 30
240:
            cbt.ListControl = list
250:
        End With
260:
        ' Stored fields are loaded only when the dictionary has entries. ToArray is laid into the
        ' sheet starting at cell (0,0).
        If objTeamSettings.objCustomFields.dicList.Count > 0 Then
270:
            fps.ActiveSheet.SetArray(0, 0, objTeamSettings.objCustomFields.ToArray)
280:
            If fps.ActiveSheet.NonEmptyRowCount > 0 Then
290:
                For i = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
300:
                    ' InStr matches "Contact_" anywhere in the name, not only at the start.
                    ' Matching rows are locked and tinted like the rows that the contact import
                    ' adds, so they cannot be typed over.
                    If InStr(fps.ActiveSheet.GetText(i, 0), "Contact_") > 0 Then
310:
                        fps.ActiveSheet.Cells(i, 0, i, 1).Locked = True
320:
                        fps.ActiveSheet.Cells(i, 0, i, 1).BackColor = Color.AliceBlue
330:
                    End If
340:
                Next
350:
            End If
360:
        End If
370:
        subResizeSpreadSheets()
380:
390:
        For intId As Integer = 0 To fps.Sheets(0).ColumnCount - 1
400:
            fps.Sheets(0).Columns(intId).AllowAutoSort = True
410:
        Next
        TopMost = False
420:
        Exit Sub
L0:     'Send the relevant information to the global error handler to enter it in the error log and inform the user.
430:
        subGlobalErrorHandler(Err, Erl, "Form.CustomFields.SetCaptions", "")
    End Sub

    ''' <summary>
    ''' Returns True only when every non-empty name passes all checks. The first failing name shows
    ''' a message and stops the loop, and nothing is saved.
    ''' </summary>
    Private Function subSaveSettings() As Boolean
10:
        Dim blnReturn As Boolean = True
20:
        On Error Resume Next
30:
        ' The active cell is moved to a row below the data. Any error from the move is dropped by
        ' Resume Next and Err.Clear.
        fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 0)
40:
        Err.Clear()
50:
        Dim strCustomFieldName As String = ""
60:
70:
        ' The checks run in a fixed order: Outlook naming rules, then simple custom lists, then
        ' parent lists, then child fields. Only the first conflict found is reported.
        For i As Integer = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
80:
            strCustomFieldName = fps.ActiveSheet.GetText(i, 0)
90:
            If Not IsValidOutlookFieldName(strCustomFieldName) Then
100:
                MsgBox("The custom field name '" & strCustomFieldName & "' cannot contain any of the special characters/symbols [ ] . ! ` # @ $ % ^ & * ( ) + =| \ / {} : ; ' < > ?", MsgBoxStyle.Information)
110:
                blnReturn = False
120:
                Exit For
130:
            ElseIf objTeamSettings.objCustomLists.DicList.ContainsKey(strCustomFieldName) Then
140:
                MsgBox("'" & strCustomFieldName & "' is already used as a simple Custom List field. Please choose another name.", MsgBoxStyle.Information)
150:
                blnReturn = False
160:
                Exit For
170:
            ElseIf objTeamSettings.objParentLists.DicList.ContainsKey(strCustomFieldName) Then
180:
                MsgBox("'" & strCustomFieldName & "' is already used as a Parent/Child Custom List field. Please choose another name.", MsgBoxStyle.Information)
190:
                blnReturn = False
200:
                Exit For
210:
            ElseIf objTeamSettings.objParentLists.ContainsChildField(strCustomFieldName) Then
220:
                MsgBox("'" & strCustomFieldName & "' is already used as a Child Custom List field. Please choose another name.", MsgBoxStyle.Information)
230:
                blnReturn = False
240:
                Exit For
250:
            End If
260:
        Next
270:
        If blnReturn Then
280:
            ' Error handling switches from Resume Next to the global handler so that save failures
            ' are logged. On that path the function result is never assigned, so it returns False
            ' and the form stays open.
            On Error GoTo L0
290:
            ' The grid contents replace objCustomFields before the settings are saved.
            objTeamSettings.objCustomFields.ToObject(fps)
300:
            objTeamSettings.SaveGlobalSettings(6)
310:
        End If
320:
        subSaveSettings = blnReturn
330:
        Exit Function
L0:     'Send the relevant information to the global error handler to enter it in the error log and inform the user.
340:
        subGlobalErrorHandler(Err, Erl, "Form.CustomFields.SaveSettings", "")
    End Function

    Private Sub frmCustomFields_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = False
        subSetCaptions()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        ' The message is sent and the form closed only after a successful save.
        If subSaveSettings() Then
            subSendMessage(555)
            Me.Close()
        End If
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Every key release is passed on, and DeleteRows decides whether it was Delete.
    ''' </summary>
    Private Sub fps_KeyUp(sender As Object, e As KeyEventArgs) Handles fps.KeyUp
1:
        On Error Resume Next
2:
        DeleteRows(e.KeyCode)
3:
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The stripped names of the current Contact_ rows are passed to GetOutlookContactFields, which
    ''' gives back the selected fields and the dialog result. For example, with Contact_Email and
    ''' Contact_Phone in the grid and Email and Birthday chosen, the Phone row is removed,
    ''' Contact_Birthday is appended and the Email row is kept.
    ''' </summary>
    Private Sub cmdImportFromContact_Click(sender As Object, e As EventArgs) Handles cmdImportFromContact.Click
10:
        On Error GoTo L0
20:
30:
        Dim dicFields As Dictionary(Of String, cImportField)
        Dim dicExistingFields As New Dictionary(Of String, String)
40:
50:
60:
70:
        Dim i As Integer
        Dim dlg As DialogResult
        Dim strName As String
        Dim fld As cImportField
        Dim strFieldname As String = ""
80:
        If fps.ActiveSheet.NonEmptyRowCount > 0 Then
90:
            For i = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
100:
                strName = fps.ActiveSheet.GetText(i, 0)
110:
                If InStr(strName, "Contact_") > 0 Then
120:
                    ' Replace strips every occurrence of "Contact_", and the result is used as the
                    ' key for the grid's existing contact fields.
                    strFieldname = Replace(strName, "Contact_", "")
130:
                    If Not dicExistingFields.ContainsKey(strFieldname) Then
140:
                        dicExistingFields.Add(strFieldname, strFieldname)
150:
                    End If
160:
                End If
170:
            Next
180:
        End If
        ' Set to Cancel first, so unless the call changes dlg to OK, the grid is left as it is.
        dlg = DialogResult.Cancel
190:
        dicFields = GetOutlookContactFields(dicExistingFields, dlg)
        If dlg = Windows.Forms.DialogResult.OK Then
200:
210:
240:
            Dim strRemoveList As String = ""
250:
            ' Names to remove are only collected here and are removed after the loop, because
            ' changing dicExistingFields while its Values are being enumerated would throw.
            For Each strName In dicExistingFields.Values
260:
                If Not dicFields.ContainsKey(strName) Then
290:
                    If strRemoveList = "" Then
310:
                        strRemoveList = strName
320:
                    Else
340:
                        strRemoveList &= "," & strName
350:
                    End If
370:
                End If
380:
            Next
390:
            Dim strRows() As String
            If strRemoveList <> "" Then
460:
470:
                strRows = Split(strRemoveList, ",")
480:
                For Each strName In strRows
440:
                    ' Each removal takes one grid row and the dictionary entry with the same name,
                    ' so the append loop below re-adds none of them.
                    RemoveRowFrommatchingName(strName)
490:
                    dicExistingFields.Remove(strName)
500:
                Next
510:
            End If
520:
            i = fps.ActiveSheet.NonEmptyRowCount
530:
            For Each fld In dicFields.Values
540:
                If Not dicExistingFields.ContainsKey(fld.Name) Then
550:
                    ' Recomputed on each pass so that every new field lands in the row just after
                    ' the last non-empty row, which includes the row written on the previous pass.
                    i = fps.ActiveSheet.NonEmptyRowCount
560:
                    fps.ActiveSheet.SetText(i, 0, "Contact_" & fld.Name)
570:
                    fps.ActiveSheet.SetText(i, 1, fld.Type)
                    fps.ActiveSheet.Cells(i, 0, i, 1).Locked = True
                    fps.ActiveSheet.Cells(i, 0, i, 1).BackColor = Color.AliceBlue
580:
                End If
590:
            Next
        End If
600:
        fld = Nothing
610:
620:
        dicFields = Nothing
630:
        Exit Sub
L0:     'Send the relevant information to the global error handler to enter it in the error log and inform the user.
640:
        subGlobalErrorHandler(Err, Erl, "Form.cmdImportFromContact_Click", "")
    End Sub

    ''' <summary>
    ''' Deletes only the first row whose text is exactly "Contact_" plus the name. Unlike the InStr
    ''' checks elsewhere, this is a whole-text comparison.
    ''' </summary>
    Private Sub RemoveRowFrommatchingName(strName As String)
10:
        On Error GoTo L0
20:
        Dim intRow As Integer = -1
30:
        If fps.ActiveSheet.NonEmptyRowCount > 0 Then
40:
            Dim i As Integer = 0
50:
            For i = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
60:
                If fps.ActiveSheet.GetText(i, 0) = "Contact_" & strName Then
70:
                    intRow = i
80:
                    Exit For
                End If
100:
            Next
110:
            If intRow >= 0 Then
120:
                fps.ActiveSheet.Rows.Remove(intRow, 1)
130:
            End If
140:
        End If
150:
        Exit Sub
L0:     'Send the relevant information to the global error handler to enter it in the error log and inform the user.
160:
        subGlobalErrorHandler(Err, Erl, "Form.RemoveRowFrommatchingName", "")
    End Sub

End Class
