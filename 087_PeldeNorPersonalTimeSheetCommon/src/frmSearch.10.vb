' The search form's edit, delete, info and print handlers of the database line: written after the
' SharePoint twin's frmSearch.12.vb (040), reading and removing the reported rows in the database
' (tReportedAppointments / tReportedTasks) instead of SharePoint list items.
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The stored row of the first selected result, or Nothing when none is selected or the row is
    ''' gone.
    ''' </summary>
    Private Function GetSingleTimeSheetFromDB() As DataRow
10:     On Error GoTo GetSingleTimeSheetFromDB_Error

        Dim strSQL As String
        Dim dtRows As DataTable

20:     If lvResult.SelectedItems.Count = 0 Then Return Nothing

30:     If blnAppointmentMode Then
40:         strSQL = "Select * from tReportedAppointments where ID = " & Val(lvResult.SelectedItems(0).Name)
        Else
50:         strSQL = "Select * from tReportedTasks where ID = " & Val(lvResult.SelectedItems(0).Name)
        End If

60:     dtRows = fncReturnDBRecordset(strSQL, Nothing, True, False)
70:     If dtRows Is Nothing Then Return Nothing
80:     If dtRows.Rows.Count = 0 Then Return Nothing

90:     Return dtRows.Rows(0)

GetSingleTimeSheetFromDB_Error:
100:    Call subGlobalErrorHandler(Err, Erl(), "Search.GetSingleTimeSheetFromDB", "")
    End Function

    ''' <summary>
    ''' The reported item as its data class (appointment or task, by the form's mode), filled from
    ''' its stored row.
    ''' </summary>
    Private Function GetSelectedTimeSheetData() As Object
10:     On Error GoTo GetSelectedTimeSheetData_Error

        Dim drRow As DataRow
        Dim objObject As Object

20:     drRow = GetSingleTimeSheetFromDB()
30:     If drRow Is Nothing Then Return Nothing

40:     If blnAppointmentMode = True Then
50:         objObject = New cAppointmentData
        Else
60:         objObject = New cTaskData
        End If

70:     objObject.FromRecordset(drRow)

80:     Return objObject

GetSelectedTimeSheetData_Error:
90:     Call subGlobalErrorHandler(Err, Erl(), "Search.GetSelectedTimeSheetData", "")
    End Function

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        DeleteTimeSheets()
    End Sub

    Private Sub cmdDelete2_Click(sender As Object, e As EventArgs) Handles cmdDelete2.Click
        DeleteTimeSheets()
    End Sub

    ''' <summary>
    ''' Asks once for all selected rows; each row's Name is its report ID. A row leaves the list
    ''' only when its record was removed from the database.
    ''' </summary>
    Private Sub DeleteTimeSheets()
10:     On Error GoTo DeleteTimeSheets_Error

20:     Dim iAnswer As MsgBoxResult
        Dim objItem As System.Windows.Forms.ListViewItem
        Dim colRemoved As New List(Of System.Windows.Forms.ListViewItem)

30:     If lvResult.SelectedItems.Count > 0 Then

40:         iAnswer = MsgBox("Are you sure you want to delete the selected timesheets (" & lvResult.SelectedItems.Count & ")?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Personal TimeSheet Common Library")

50:         If iAnswer = MsgBoxResult.Yes Then
60:             For Each objItem In lvResult.SelectedItems
70:                 If RemoveRecordFromTable(CStr(Val(objItem.Name)), blnAppointmentMode) > 0 Then
80:                     colRemoved.Add(objItem)
                    End If
                Next

90:             For Each objItem In colRemoved
100:                objItem.Remove()
                Next

110:            Call UpdateSearchResults()
            End If
        End If

120:    Exit Sub

DeleteTimeSheets_Error:
130:    Call subGlobalErrorHandler(Err, Erl(), "Search.DeleteTimeSheets", "")
    End Sub

    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        Call subPrintSelectedItems()
    End Sub

    Private Sub cmdPrint2_Click(sender As Object, e As EventArgs) Handles cmdPrint2.Click
        Call subPrintSelectedItems()
    End Sub

    ''' <summary>
    ''' Fills the print template with each selected stored row and prints it from the HTML view; one
    ''' item opens the print dialog, several ask once and print without it.
    ''' </summary>
    Private Sub subPrintSelectedItems()
10:     On Error GoTo subPrintSelectedItems_Error

        Dim strTemplate As String
        Dim objListItem As Object
        Dim lTotal As Long
        Dim iAnswer As MsgBoxResult
        Dim objItem As System.Windows.Forms.ListViewItem
        Dim dtRows As DataTable
        Dim strTable As String

20:     If lvResult.SelectedItems Is Nothing Then Exit Sub
30:     lTotal = lvResult.SelectedItems.Count
40:     If lTotal = 0 Then Exit Sub

50:     iAnswer = MsgBoxResult.Yes
60:     If lTotal > 1 Then
70:         iAnswer = MsgBox(Replace("Are you sure you want to print [TOTAL] reported item(s)?", "[TOTAL]", lTotal), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Personal TimeSheet Common Library")
        End If
80:     If iAnswer <> MsgBoxResult.Yes Then Exit Sub

90:     strTable = IIf(blnAppointmentMode, "tReportedAppointments", "tReportedTasks")

100:    For Each objItem In lvResult.SelectedItems
110:        dtRows = fncReturnDBRecordset("Select * from " & strTable & " where ID = " & Val(objItem.Name), Nothing, True, False)
120:        If dtRows IsNot Nothing AndAlso dtRows.Rows.Count > 0 Then
130:            If blnAppointmentMode = True Then
140:                objListItem = New cAppointmentData
                Else
150:                objListItem = New cTaskData
                End If
160:            objListItem.FromRecordset(dtRows.Rows(0))

                ' The template is read again for each item: the substitution overwrites it.
170:            strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoPrintTemplate")
180:            strTemplate = objListItem.SubstituePlaceHolders(strTemplate)
190:            Call ToHTML(strTemplate)

195:            On Error Resume Next
200:            If lTotal = 1 Then
210:                webBrowser.ShowPrintDialog()
                Else
220:                webBrowser.Print()
                End If
                ' a browser that cannot print (Mono's: not implemented): the editor, which ToHTML fills alike, prints it
221:            If Err.Number <> 0 Then
222:                Err.Clear()
223:                On Error GoTo subPrintSelectedItems_Error
224:                wwwReportEditor.PrintDocument()
                End If
225:            On Error GoTo subPrintSelectedItems_Error
            End If
        Next

230:    Exit Sub

subPrintSelectedItems_Error:
240:    Call subGlobalErrorHandler(Err, Erl(), "Search.subPrintSelectedItems", "")
    End Sub

    Private Sub cmdInfo_Click(sender As Object, e As EventArgs) Handles cmdInfo.Click
        Call ShowInfo()
    End Sub

    Private Sub cmdInfo2_Click(sender As Object, e As EventArgs) Handles cmdInfo2.Click
        Call ShowInfo()
    End Sub

    ''' <summary>
    ''' Shows the stored record of the selected row in a modal window.
    ''' </summary>
    Private Sub ShowInfo()
10:     On Error GoTo ShowInfo_Error

        Dim objObject As Object

20:     objObject = GetSelectedTimeSheetData()
30:     If objObject Is Nothing Then Exit Sub

40:     Dim frm As New frmShowTimeSheet
50:     objObject.ToListView(frm)
60:     frm.ShowDialog()

70:     Exit Sub

ShowInfo_Error:
80:     Call subGlobalErrorHandler(Err, Erl(), "Search.ShowInfo", "")
    End Sub

    Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click
        Call EditTimeSheet()
    End Sub

    Private Sub cmdEdit2_Click(sender As Object, e As EventArgs) Handles cmdEdit2.Click
        Call EditTimeSheet()
    End Sub

    ''' <summary>
    ''' Opens the stored record in the edit window (which saves it to the database); on OK the
    ''' result row shows the new project, activity, hours and cost.
    ''' </summary>
    Private Sub EditTimeSheet()
10:     On Error GoTo EditTimeSheet_Error

        Dim lvItem As System.Windows.Forms.ListViewItem
        Dim frm As frmEditTimeSheet
        Dim lItems As Long
        Dim objObject As Object

20:     If lvResult.SelectedItems.Count = 0 Then Exit Sub
30:     lvItem = lvResult.SelectedItems(0)

40:     objObject = GetSelectedTimeSheetData()
50:     If objObject Is Nothing Then Exit Sub

60:     frm = New frmEditTimeSheet
70:     Call frm.ToEditForm(objObject)

80:     If frm.ShowDialog() = DialogResult.OK Then
90:         If lvItem.SubItems.ContainsKey("ProjectValue") Then lvItem.SubItems.Item("ProjectValue").Text = frm.cboProject.Text
100:        If lvItem.SubItems.ContainsKey("ActivityValue") Then lvItem.SubItems.Item("ActivityValue").Text = frm.cboActivity.Text
110:        If lvItem.SubItems.ContainsKey("BillableHours") Then
120:            On Error Resume Next
130:            lItems = frm.txtHours.Text
140:            Err.Clear()
150:            lItems = lItems * 60 + CInt(frm.cboMinutes.Text)
160:            lvItem.SubItems.Item("BillableHours").Text = lItems
            End If
170:        If lvItem.SubItems.ContainsKey("TotalCost") Then lvItem.SubItems.Item("TotalCost").Text = frm.tbCost.Text
        End If

180:    Exit Sub

EditTimeSheet_Error:
190:    Call subGlobalErrorHandler(Err, Erl(), "Search.EditTimeSheet", "")
    End Sub

    Private Sub tbDurationValue_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbDurationValue.KeyPress
        Call mCommonCodes.AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

End Class
