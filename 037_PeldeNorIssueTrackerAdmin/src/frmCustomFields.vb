' Provides an editor for a team's custom fields, where each grid row holds a field name and a data
' type picked from a combo list. On load, the grid gets 20000 rows and two columns and is filled
' from the team settings' custom field dictionary. Rows whose name contains "Contact_" are locked
' and tinted. Saving checks each name, writes the grid back into the settings object, persists it
' and sends message 555. Importing from contacts reconciles the Contact_ rows with the field set
' returned by the Outlook helper, and the Delete key removes selected rows.
Imports PeldeNor.IssueTrackerHelper

Public Class frmCustomFields

    Private intSelectedColumn As Long
    Private Const SEPARATOR_CONTROL As Integer = 10
    Private Const SS_BDM_CURRENT_ROW As Integer = 4

    ''' <summary>
    ''' Called from fps_KeyUp with every released key, but acts only on Delete. It removes the
    ''' contiguous block of the first selection range, starting at its top row and spanning RowCount
    ''' rows; any further selection ranges are ignored.
    ''' </summary>
    Private Sub DeleteRows(ByVal KeyCode As Integer)
1:      On Error GoTo PROC_ERR
2:
3:      If KeyCode = Keys.Delete Then
4:          Dim objRow As FarPoint.Win.Spread.Model.CellRange

5:          objRow = fps.ActiveSheet.GetSelection(0)
            ' A Nothing result means no range was returned, so no row is removed.
            If objRow IsNot Nothing Then
                Dim lngRowCount As Integer

6:              lngRowCount = objRow.RowCount
7:              If lngRowCount > 0 Then
8:                  fps.ActiveSheet.RemoveRows(objRow.Row, lngRowCount)
9:              End If
10:         End If
11:     End If

        Exit Sub

' Erl reports the numeric label of the failing line, which is why the statements carry line
' labels.
PROC_ERR:
12:     subGlobalErrorHandler(Err, Erl, "fCustomLists.DeleteRows", "")
    End Sub

    ''' <summary>
    ''' In grid mode the sheet keeps one column, otherwise it drops to zero. Any remaining columns
    ''' on sheet 0 get auto sort, the default style is tinted, and the widths are then spread again.
    ''' </summary>
    Private Sub subResize(ByVal blnGridMode As Boolean)
1:      On Error GoTo PROC_ERR

2:      If blnGridMode Then
3:          fps.ActiveSheet.ColumnCount = 1
4:      Else
5:          fps.ActiveSheet.ColumnCount = 0
6:      End If

7:      Dim intCol As Integer
8:      For intCol = 0 To fps.Sheets(0).ColumnCount - 1
9:          fps.Sheets(0).Columns(intCol).AllowAutoSort = True
10:     Next

11:     fps.Sheets(0).DefaultStyle.BackColor = Color.AliceBlue
12:     Call subResizeSpreadSheets()
13:     Exit Sub

PROC_ERR:
14:     subGlobalErrorHandler(Err, Erl, "fCustomLists.subResize", "")
    End Sub

    ''' <summary>
    ''' Counts visible columns first, then gives each visible one an equal share of the control
    ''' width minus 50. For example, a width of 800 with two visible columns gives 800 / 2 - 50 =
    ''' 350 each. Hidden columns keep their width, and any error is swallowed.
    ''' </summary>
    Public Sub subResizeSpreadSheets()
1:      Dim intCol As Integer
2:      Dim lngCount As Long = 0

3:      On Error Resume Next

4:      If fps.ActiveSheet.ColumnCount > 0 Then
5:          For intCol = 0 To fps.ActiveSheet.ColumnCount - 1
                'column may be hidden so take that in to account
6:              If fps.ActiveSheet.GetColumnVisible(intCol) = True Then
7:                  lngCount = lngCount + 1
8:              End If
9:          Next

10:         For intCol = 0 To fps.ActiveSheet.ColumnCount - 1
11:             If fps.ActiveSheet.GetColumnVisible(intCol) = True Then
12:                 fps.ActiveSheet.SetColumnWidth(intCol, (fps.Width / lngCount) - 50)
13:             End If
14:         Next
15:     End If

16:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Builds the grid: the header texts, a combo cell type on column 1, and the stored fields
    ''' loaded with SetArray from row 0. The Contact_ test is a case-sensitive InStr, so a name like
    ''' "My_Contact_X" is locked as well, and locked rows cannot be edited in place.
    ''' </summary>
    Private Sub subSetCaptions()
10:     On Error GoTo PROC_ERR
        Dim i As Integer = 0

20:     Me.Text = LANG_CUSTOM_FIELDS

30:     cmdSave.Text = LANG_SAVE
40:     cmdExit.Text = LANG_EXIT

50:     With fps.ActiveSheet
60:         .RowCount = 20000
70:         .ColumnCount = 2
80:         .ColumnHeader.Cells(0, 0).Text = LANG_CUSTOM_FIELDS
90:         .ColumnHeader.Cells(0, 1).Text = LANG_DATA_TYPE
100:        Dim typComboBox As New FarPoint.Win.Spread.CellType.ComboBoxCellType()
110:        .Columns(1).CellType = typComboBox

120:        Dim ctrl As New ListBox
130:        With ctrl
140:            .Items.Add("Currency")
150:            .Items.Add("Date/Time")
160:            .Items.Add("Numeric")
170:            .Items.Add("Text")
180:            .Items.Add("Yes/No")
190:            .Items.Add("Note")
200:        End With
            ' The ListBox becomes the combo's drop-down list, so its six entries, in this order,
            ' are the only choices offered for the data type column.
            ctrl.BackColor = Color.Beige
210:        ctrl.BorderStyle = BorderStyle.Fixed3D
220:        ctrl.ForeColor = Color.Red
230:        ctrl.ItemHeight = 30
240:        typComboBox.ListControl = ctrl
250:    End With

260:    If objTeamSettings.objCustomFields.dicList.Count > 0 Then
270:        fps.ActiveSheet.SetArray(0, 0, objTeamSettings.objCustomFields.ToArray)

            ' disallow deletion of contact fields imported from outlook since they are copied from outlook
280:        If fps.ActiveSheet.NonEmptyRowCount > 0 Then
290:            For i = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
300:                If InStr(fps.ActiveSheet.GetText(i, 0), "Contact_", CompareMethod.Binary) > 0 Then
310:                    fps.ActiveSheet.Cells(i, 0, i, 1).Locked = True
320:                    fps.ActiveSheet.Cells(i, 0, i, 1).BackColor = Color.AliceBlue
330:                End If
340:            Next
350:        End If
360:    End If

370:    Call subResizeSpreadSheets()
380:    Dim intCol As Integer
390:    For intCol = 0 To fps.Sheets(0).ColumnCount - 1
400:        fps.Sheets(0).Columns(intCol).AllowAutoSort = True
410:    Next

        Me.TopMost = False

420:    Exit Sub

' Errors anywhere in setup go to the shared handler, and the form still opens with whatever was
' built so far.
PROC_ERR:
430:    subGlobalErrorHandler(Err, Erl, "Form.CustomFields.SetCaptions", "")
    End Sub

    ''' <summary>
    ''' Returns True only when every row name passes IsValidOutlookFieldName and none is already a
    ''' key in the custom lists dictionary. The first failing row shows a message and returns False
    ''' before anything is written. On success, ToObject reads the grid into the settings,
    ''' SaveGlobalSettings persists them and message 555 is sent.
    ''' </summary>
    Private Function subSaveSettings() As Boolean
10:     Dim blnSuccess As Boolean = True

20:     On Error Resume Next
30:     fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 0)
40:     Err.Clear()

50:     Dim strName As String = ""

60:     Dim i As Integer
70:     For i = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
80:         strName = fps.ActiveSheet.GetText(i, 0)
90:         If Not IsValidOutlookFieldName(strName) Then
100:            MsgBox("The custom field name '" & strName & "' cannot contain any of the special characters/symbols [ ] . ! ` # @ $ % ^ & * ( ) + =| \ / {} : ; ' < > ?", MsgBoxStyle.Information)
110:            blnSuccess = False

120:            GoTo PROC_EXIT
130:        Else
                'ISSUE10130: This list cannot contain any duplicate values
                If objTeamSettings.objCustomLists.DicList.ContainsKey(strName) Then
140:                MsgBox("'" & strName & "' is already used as a simple Custom List field. Please choose another name.", MsgBoxStyle.Information)
150:                blnSuccess = False

160:                GoTo PROC_EXIT
250:            End If
            End If
260:    Next

270:    If blnSuccess Then
280:        On Error GoTo PROC_ERR
290:        objTeamSettings.objCustomFields.ToObject(fps)
300:        objTeamSettings.SaveGlobalSettings(SettingsType.CustomFields)
2:          subSendMessage(555) 'this will cause a reload of all settings across the app for all users

310:    End If
' Both the validation failures and the successful save arrive here with blnSuccess already set.
PROC_EXIT:
320:    Return blnSuccess
330:    Exit Function

' After the handler runs, the function falls off its end and returns the default False, so
' cmdSave_Click keeps the form open.
PROC_ERR:
340:    subGlobalErrorHandler(Err, Erl, "Form.CustomFields.SaveSettings", "")
    End Function

    Private Sub frmCustomFields_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False
        ' All grid setup and data loading happen here, once per load.
        Call subSetCaptions()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' The form closes only after a successful save, so a rejected name stays on screen for
        ' correction.
        If subSaveSettings() Then Me.Close()
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' Closes without calling ToObject, so grid edits never reach the settings object.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Errors raised while deleting rows are cleared here, so a key press never surfaces one.
    ''' </summary>
    Private Sub fps_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fps.KeyUp
1:      On Error Resume Next
2:      Call Me.DeleteRows(e.KeyCode)
3:      Err.Clear()
    End Sub

    ''' <summary>
    ''' Collects the current Contact_ rows with the prefix stripped, then passes them to the Outlook
    ''' helper. On OK, rows missing from the returned set are removed and returned fields not yet
    ''' present are appended. For example, current {A, B} and returned {B, C} removes the
    ''' "Contact_A" row and adds a locked "Contact_C" row.
    ''' </summary>
    Private Sub cmdImportFromContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImportFromContact.Click
10:     On Error GoTo PROC_ERR

        ' Keyed by field name, so its keys are compared directly with the stripped names in
        ' dicCurrentFields.
        Dim dicNewFields As Generic.Dictionary(Of String, cImportField)
20:     'load current fields
30:     Dim dicCurrentFields As New Generic.Dictionary(Of String, String)
40:
50:     'add new fields if they do not exist
60:     'add new fields to table
70:     Dim intCount As Integer
        Dim strField As String
        Dim objField As cImportField
        Dim strFieldName As String = ""

80:     If fps.ActiveSheet.NonEmptyRowCount > 0 Then
90:         For intCount = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
100:            strField = fps.ActiveSheet.GetText(intCount, 0)
110:            If InStr(strField, "Contact_") > 0 Then
120:                strFieldName = Replace(strField, "Contact_", "")
130:                If Not dicCurrentFields.ContainsKey(strFieldName) Then
140:                    dicCurrentFields.Add(strFieldName, strFieldName)
150:                End If
160:            End If
170:        Next
180:    End If

        ' Starts as Cancel and is read after the helper call. If the helper leaves it unchanged,
        ' the grid is not touched.
        Dim dlgResult As DialogResult = DialogResult.Cancel
190:    dicNewFields = mOutlookCode.GetOutlookContactFields(dicCurrentFields, dlgResult)

        If dlgResult = DialogResult.OK Then
200:
210:
240:        Dim strCurrentField As String
            ' Comma-joined list of stripped names that the helper no longer returned. It is later
            ' split and each name is removed from both the grid and dicCurrentFields.
            Dim strDeletedField As String = ""

250:        For Each strCurrentField In dicCurrentFields.Values
260:            If Not dicNewFields.ContainsKey(strCurrentField) Then
290:                If strDeletedField = "" Then
310:                    strDeletedField = strCurrentField
320:                Else
340:                    strDeletedField = strDeletedField & "," & strCurrentField
350:                End If
370:            End If
380:        Next

390:        If strDeletedField <> "" Then
460:
470:            Dim arrDeletedFields() As String = Split(strDeletedField, ",")
480:            For Each strField In arrDeletedFields
440:                Call RemoveRowFrommatchingName(strField)
490:                dicCurrentFields.Remove(strField)
500:            Next
510:        End If

520:        intCount = fps.ActiveSheet.NonEmptyRowCount

530:        For Each objField In dicNewFields.Values
540:            If Not dicCurrentFields.ContainsKey(objField.Name) Then
550:                intCount = fps.ActiveSheet.NonEmptyRowCount
560:                fps.ActiveSheet.SetText(intCount, 0, "Contact_" & objField.Name)
570:                fps.ActiveSheet.SetText(intCount, 1, objField.Type)
                    ' Imported rows are locked and tinted the same way as on load. Each one is
                    ' written at the current NonEmptyRowCount, so it lands directly below the last
                    ' filled row.
                    fps.ActiveSheet.Cells(intCount, 0, intCount, 1).Locked = True
                    fps.ActiveSheet.Cells(intCount, 0, intCount, 1).BackColor = Color.AliceBlue
580:            End If
590:        Next

        End If
600:    objField = Nothing
610:
620:    dicNewFields = Nothing
630:    Exit Sub

PROC_ERR:
640:    subGlobalErrorHandler(Err, Erl, "Form.cmdImportFromContact_Click", "")
    End Sub

    ''' <summary>
    ''' Removes only the first row whose text exactly equals "Contact_" plus the given name. When no
    ''' row matches, the grid is left unchanged.
    ''' </summary>
    Private Sub RemoveRowFrommatchingName(ByVal strName As String)
10:     On Error GoTo PROC_ERR

20:     Dim intRow As Integer = -1

30:     If fps.ActiveSheet.NonEmptyRowCount > 0 Then
40:         Dim i As Integer = 0
50:         For i = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
60:             If fps.ActiveSheet.GetText(i, 0) = "Contact_" & strName Then
70:                 intRow = i
80:                 Exit For
                End If
100:        Next
110:        If intRow >= 0 Then
120:            fps.ActiveSheet.Rows.Remove(intRow, 1)
130:        End If
140:    End If

150:    Exit Sub

PROC_ERR:
160:    subGlobalErrorHandler(Err, Erl, "Form.RemoveRowFrommatchingName", "")
    End Sub
End Class
