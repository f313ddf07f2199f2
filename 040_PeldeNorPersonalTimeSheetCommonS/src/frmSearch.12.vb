' Handles the search form's actions on the rows picked in the result list: deleting, printing,
' showing and editing time sheets kept in a SharePoint list. Each row's Name holds the SharePoint
' item ID, which the fetch routines put into CAML queries and the delete routine passes on as a
' collection. Fetched items are read into cSPData and then wrapped as appointment or task data,
' depending on blnAppointmentMode, which the two option buttons set. Each pair of buttons calls
' the same routine, and each routine sends its errors to subGlobalErrorHandler.
Imports System.Collections.ObjectModel
Imports PeldeNor.Core.SP
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports System.Linq
Imports Microsoft.SharePoint.Client
Imports AMTWebEditNET.WebEditNET

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Connects through mSharePoint before deleting. The result is True only when the list call
  ''' reports success; an error leaves the default False, so the caller keeps its rows.
  ''' </summary>
  Private Function DeleteDBItems(colItems As Collection, Optional ByVal blnOnlyDelete As Boolean = False, Optional ByRef varList As IEnumerable(Of ListItem) = Nothing) As Boolean
    '<EhHeader>
20: On Error GoTo DeleteDBItem_Error

    '</EhHeader>


120: Dim blnResult As Boolean = False


130: Call mSharePoint.ConnectToSharePointListCommonCode()

140: blnResult = objSharePoint.DeleteMultipleItemsInList(colItems)
150: Return blnResult

    '<EhFooter>
    Exit Function

' Once the handler returns, the function ends with its default False.
DeleteDBItem_Error:
180: Call subGlobalErrorHandler(Err, Erl(), "AuditManager" & "." & "DeleteDBItem")

    '</EhFooter>
  End Function

  Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click

    DeleteTimeSheets()

  End Sub

  ''' <summary>
  ''' Asks for confirmation showing the selection count, then collects each selected row's Name as
  ''' an item ID. An empty selection or a No answer changes nothing.
  ''' </summary>
  Private Sub DeleteTimeSheets()
    '<EhHeader>
10: On Error GoTo DeleteTimeSheets_Error

    '</EhHeader>

20: Dim iAnswer As MsgBoxResult
30: Dim colTimeSheets As Collection = New Collection

40: If lvResult.SelectedItems.Count > 0 Then

50:   Dim objItem As System.Windows.Forms.ListViewItem = Nothing

60:   iAnswer = MsgBox("Are you sure you want to delete the selected timesheets (" & lvResult.SelectedItems.Count & ")?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Personal TimeSheet Common Library")

70:   If iAnswer = MsgBoxResult.Yes Then

80:     For Each objItem In lvResult.SelectedItems

90:       Call colTimeSheets.Add(objItem.Name)

        Next objItem

110:    If DeleteDBItems(colTimeSheets, True) = True Then

120:      For Each objItem In lvResult.SelectedItems

            ' Rows leave the view only after the delete reports success, so a failed delete keeps
            ' them shown. UpdateSearchResults then refreshes the rest of the form.
            Call objItem.Remove()

          Next objItem


140:      Call UpdateSearchResults()

        Else


        End If


      End If


    End If

    '<EhFooter>
180: Exit Sub

DeleteTimeSheets_Error:
190: Call subGlobalErrorHandler(Err, Erl(), "Search" & "." & "cmdDelete_Click")

    '</EhFooter>
  End Sub

  ''' <summary>
  ''' Builds one CAML In query over every selected ID, so all selected items come back in a single
  ''' call. Rows named 5 and 9 give two Counter values, 5 and 9, inside the In element's Values.
  ''' With nothing selected it returns Nothing.
  ''' </summary>
  Private Function GetTimeSheetsFromSharePoint() As IEnumerable(Of ListItem)
    '<EhHeader>
10: On Error GoTo GetTimeSheetsFromSharePoint_Error

    '</EhHeader>
    Dim bFound As Boolean = False
    Dim lstFields As List(Of String)
    Dim strQuery As String
    Dim strWhere As String
    Dim strValues As String
    ' Filled by GetListItems, which asks for the fields from AllMappedFields and sets bFound.
    Dim lstListItems As IEnumerable(Of ListItem)

50: strWhere = ""
60: Dim ID As Integer = 0
70: ID = lvResult.SelectedItems.Count

80: If ID > 0 Then
90:   strQuery = "<Query><Where><In><FieldRef Name=""ID"" /><Values>"

100:  For Each ItemX In lvResult.SelectedItems
110:    strWhere = strWhere & "<Value Type=""Counter"">" & ItemX.Name & "</Value>"
      Next ItemX

130:  strQuery = strQuery & strWhere & "</Values></In></Where></Query>"

140:  lstFields = AllMappedFields()
180:  lstListItems = Nothing
190:  lstListItems = objSharePoint.GetListItems(lstFields, strQuery, bFound)
200:  Return lstListItems
    End If


    '<EhFooter>
220: Exit Function

GetTimeSheetsFromSharePoint_Error:
230: Call subGlobalErrorHandler(Err, Erl(), "Search" & "." & "GetTimeSheetsFromSharePoint")

    '</EhFooter>
  End Function

  ''' <summary>
  ''' Fetches the item for the first selected row only, through an Eq query on ID, and returns it as
  ''' cSPData. It returns Nothing when nothing is selected, when the query finds nothing or when the
  ''' first result is Nothing.
  ''' </summary>
  Private Function GetSingleTimeSheetFromSharePoint() As cSPData
    '<EhHeader>
10: On Error GoTo GetSingleTimeSheetFromSharePoint_Error

    '</EhHeader>
    Dim bFound As Boolean = False
    Dim lstFields As List(Of String)
    Dim strQuery As String
    Dim strWhere As String
    Dim strValues As String
    Dim lstListItems As IEnumerable(Of ListItem)
    Dim objItem As ListItem

50: strWhere = ""
60: Dim ID As Integer = 0
70: Dim objListItem As System.Windows.Forms.ListViewItem = Nothing
80: Dim objData As cSPData = Nothing

90: ID = lvResult.SelectedItems.Count

110: If ID > 0 Then

120:  objListItem = lvResult.SelectedItems.Item(0)

130:  strQuery = "<Query><Where>"

140:  strWhere = strWhere & "<Eq><FieldRef Name=*ID* />"

150:  strWhere = strWhere & "<Value Type=*Counter*>" & objListItem.Name & "</Value></Eq>"


160:  strQuery = strQuery & strWhere & "</Where></Query>"
      ' Asterisks stand in for double quotes while the query is built and are turned into quotes
      ' here. For ID 12 the query compares FieldRef Name="ID" with Value Type="Counter" 12.
      strQuery = Replace(strQuery, "*", """")

170:  lstFields = AllMappedFields()

190:  lstListItems = Nothing
200:  lstListItems = objSharePoint.GetListItems(lstFields, strQuery, bFound)

210:  If bFound = True Then
230:    If (Not lstListItems Is Nothing) Then
250:      If lstListItems.Count > 0 Then

270:        objItem = Nothing
280:        objItem = lstListItems(0)

290:        If Not objItem Is Nothing Then

310:          objData = New cSPData

320:          Call objData.FromSharePointListItem(objItem)

            End If


          End If

          lstListItems = Nothing
        End If
      End If

370:  Return objData

    Else


    End If

    '<EhFooter>
390: Exit Function

GetSingleTimeSheetFromSharePoint_Error:
400: Call subGlobalErrorHandler(Err, Erl(), "Search" & "." & "GetSingleTimeSheetFromSharePoint")

    '</EhFooter>
  End Function

  Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click

    Call subPrintSelectedItems()

  End Sub

  ''' <summary>
  ''' Prints every selected time sheet through the HTML template. A single row opens the print
  ''' dialog; several rows are confirmed once and then each is printed directly.
  ''' </summary>
  Private Sub subPrintSelectedItems()
    '<EhHeader>
10: On Error GoTo subPrintSelectedItems_Error

    '</EhHeader>
    Dim objItem As ListItem = Nothing
    Dim lstItems As IEnumerable(Of ListItem) = Nothing
    Dim strTemplate As String
    ' Typed as Object so the appointment and task classes are called late-bound by member name.
    Dim objListItem As Object
    Dim objData As cSPData
    Dim lTotal As Long
    Dim strMsg As String
    Dim iAnswer As MsgBoxResult

80: If lvResult.SelectedItems Is Nothing Then
      ' A missing selection collection ends the routine before any count is read.
      Exit Sub
    End If

90: If lvResult.SelectedItems.Count > 0 Then


100:  lTotal = lvResult.SelectedItems.Count

110:  iAnswer = MsgBoxResult.Yes

120:  If lTotal > 1 Then
130:    strMsg = "Are you sure you want to print [TOTAL] reported item(s)?"

        ' With three selected rows the prompt reads "Are you sure you want to print 3 reported
        ' item(s)?". A single row skips the prompt because iAnswer already holds Yes.
        strMsg = Replace(strMsg, "[TOTAL]", lTotal)

        iAnswer = MsgBox(strMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Personal TimeSheet Common Library")

      End If

150:  If iAnswer = MsgBoxResult.Yes Then

160:    lstItems = GetTimeSheetsFromSharePoint()


170:    If Not lstItems Is Nothing Then
180:      If lstItems.Count > 0 Then

190:        For Each objItem In lstItems

              ' A fresh cSPData for each item keeps the previous item's fields from carrying over.
              objData = New cSPData

              ' The template is then reloaded for every item, because substitution writes the
              ' filled text back into strTemplate.
              Call objData.FromSharePointListItem(objItem)


200:          strTemplate = GetValidPrintTemplate()

220:          If blnAppointmentMode = True Then
230:            objListItem = New cAppointmentData
              Else
250:            objListItem = New cTaskData

              End If


270:          Call objListItem.FromSharePointItem(objData)

280:          If objListItem Is Nothing = False Then

290:            strTemplate = objListItem.SubstituePlaceHolders(strTemplate)

300:            Call ToHTML(strTemplate)

305:            On Error Resume Next
310:            If lTotal = 1 Then

320:              webBrowser.ShowPrintDialog()

                Else

340:              webBrowser.Print()

                End If
                ' a browser that cannot print (Mono's: not implemented): the editor, which ToHTML fills alike, prints it (as 087)
341:            If Err.Number <> 0 Then
342:              Err.Clear()
343:              On Error GoTo subPrintSelectedItems_Error
344:              wwwReportEditor.PrintDocument()
                End If
345:            On Error GoTo subPrintSelectedItems_Error

              End If

            Next objItem

          End If

        End If

      End If

    End If
420: objListItem = Nothing

    '<EhFooter>
430: Exit Sub

' Errors outside the guarded print step end up here. objListItem is not reset on this path.
subPrintSelectedItems_Error:
440: Call subGlobalErrorHandler(Err, Erl(), "Search" & "." & "subPrintSelectedItems")

    '</EhFooter>
  End Sub

  Private Sub cmdInfo_Click(sender As Object, e As EventArgs) Handles cmdInfo.Click

    Call ShowInfo()

  End Sub

  ''' <summary>
  ''' Loads the first selected time sheet, wraps it by mode and shows its fields in a modal
  ''' frmShowTimeSheet. If nothing is found, no window opens.
  ''' </summary>
  Private Sub ShowInfo()
    '<EhHeader>
10: On Error GoTo ShowInfo_Error

    '</EhHeader>

    Dim objData As cSPData = Nothing
50: Dim objObject As Object = Nothing

90: If lvResult.SelectedItems.Count > 0 Then

100:  objData = GetSingleTimeSheetFromSharePoint()

110:  If Not objData Is Nothing Then
120:    If blnAppointmentMode = True Then

130:      objObject = New cAppointmentData

        Else

150:      objObject = New cTaskData

        End If

170:    Dim frm As New frmShowTimeSheet

180:    objObject.FromSharePointItem(objData)
190:    objObject.ToListView(frm)

200:    frm.ShowDialog()

      End If

    End If

    '<EhFooter>
230: Exit Sub

ShowInfo_Error:
240: Call subGlobalErrorHandler(Err, Erl(), "Search" & "." & "ShowInfo")

    '</EhFooter>
  End Sub

  Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click

    Call EditTimeSheet()

  End Sub

  ''' <summary>
  ''' Opens the first selected time sheet in frmEditTimeSheet. After OK, it copies the edited
  ''' project, activity, minutes and cost into the row's sub-items, but only for keys the row has.
  ''' </summary>
  Private Sub EditTimeSheet()
    '<EhHeader>
10: On Error GoTo EditTimeSheet_Error

    '</EhHeader>
20: Dim lvItem As System.Windows.Forms.ListViewItem = Nothing
    Dim frm As frmEditTimeSheet

    ' Holds billable minutes: the hours text times 60 plus cboMinutes, so "2" and "30" give 150. A
    ' non-numeric hours text is skipped under Resume Next and leaves 0.
    Dim lItems As Long
    Dim entActivity As cTask

50: Dim objObject As Object = Nothing
    ' Stays Nothing when the SharePoint fetch finds no item, and then no form opens.
    Dim objData As cSPData

80: If lvResult.SelectedItems.Count > 0 Then

90:   lvItem = lvResult.SelectedItems(0)

100:  If lvItem Is Nothing Then

        Exit Sub

      Else

        ' Reads the same first selected row as lvItem, so the fetched data and the updated row
        ' match.
        objData = GetSingleTimeSheetFromSharePoint()

180:    If Not objData Is Nothing Then

220:      If blnAppointmentMode = True Then

230:        objObject = New cAppointmentData

          Else

250:        objObject = New cTaskData

          End If

270:      frm = New frmEditTimeSheet


280:      objObject.FromSharePointItem(objData)

          ' Must be set before ToEditForm, which fills the form's controls from it.
          frm.objData = objObject

290:      Call frm.ToEditForm()

300:      If frm.ShowDialog() = DialogResult.OK Then

310:        If lvItem.SubItems.ContainsKey("ProjectValue") Then

320:          lvItem.SubItems.Item("ProjectValue").Text = frm.cboProject.Text

            End If

340:        If lvItem.SubItems.ContainsKey("ActivityValue") Then

350:          lvItem.SubItems.Item("ActivityValue").Text = frm.cboActivity.Text

            End If


370:        If lvItem.SubItems.ContainsKey("BillableHours") Then

390:          On Error Resume Next

400:          lItems = frm.txtHours.Text

410:          Err.Clear()

420:          lItems = lItems * 60 + CInt(frm.cboMinutes.Text)

430:          lvItem.SubItems.Item("BillableHours").Text = lItems

            End If


450:        If lvItem.SubItems.ContainsKey("TotalCost") Then

460:          lvItem.SubItems.Item("TotalCost").Text = frm.tbCost.Text

            End If

          End If

        End If

      End If

    End If

540: lvItem = Nothing

    '<EhFooter>
550: Exit Sub

EditTimeSheet_Error:
560: Call subGlobalErrorHandler(Err, Erl(), "Search" & "." & "EditTimeSheet")

    '</EhFooter>
  End Sub

  ''' <summary>
  ''' The second set of buttons runs the same routines as the first.
  ''' </summary>
  Private Sub cmdInfo2_Click(sender As Object, e As EventArgs) Handles cmdInfo2.Click

    Call ShowInfo()

  End Sub

  Private Sub cmdPrint2_Click(sender As Object, e As EventArgs) Handles cmdPrint2.Click

    Call subPrintSelectedItems()

  End Sub

  Private Sub cmdEdit2_Click(sender As Object, e As EventArgs) Handles cmdEdit2.Click

    Call EditTimeSheet()

  End Sub

  Private Sub cmdDelete2_Click(sender As Object, e As EventArgs) Handles cmdDelete2.Click

    Call DeleteTimeSheets()

  End Sub

  Private Sub tbDurationValue_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbDurationValue.KeyPress

    ' Filters each keystroke typed into the duration box through the shared numeric-and-minus
    ' rule.
    Call mCommonCodes.AllowOnlyNumericAndMinusInTextBox(e.KeyChar)

  End Sub

  Private Sub optAppointments_CheckedChanged(sender As Object, e As EventArgs) Handles optAppointments.CheckedChanged

    ' The print, info and edit routines read this flag to choose cAppointmentData over cTaskData.
    blnAppointmentMode = True

  End Sub

  Private Sub optTasks_CheckedChanged(sender As Object, e As EventArgs) Handles optTasks.CheckedChanged

    ' Any change on this button selects cTaskData for later fetches.
    blnAppointmentMode = False

  End Sub

End Class
