' Supplies helper routines for the search form: turning stored field names into display captions,
' reading resolved or rejected flags from a result row, colouring result rows, and handling the
' form's buttons and menus. The colour helpers all act on a ListViewItem and its sub-items, and
' the multi-colour overloads repeat their colours across the columns. Confirm copies the chosen
' row's ID and prefix code into form properties and then hides the form, so the caller can read
' them after the dialog ends. Printing goes to the editor, the browser or the spreadsheet,
' depending on which tab is active.
Imports PeldeNor.TeamIssueTrackerHelper
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps a stored field name to its caption, using a fixed language constant for built-in fields
    ''' and otherwise searching the team's custom lists, custom fields and parent/child lists; a
    ''' name that matches nothing returns an empty string.
    ''' </summary>
    Public Function GetDisplayNameForColumn(ByVal strFieldName As String) As String
10:     On Error GoTo ErrHandler

20:     Dim strReturnName As String = ""

30:     Select Case strFieldName
            Case "SharePointList"
40:             strReturnName = LANG_SHAREPOINT_LIST
50:
            Case "OpenDuration"
60:             strReturnName = LANG_OPEN_DURATION
70:
            Case "ResolutionDuration"
80:             strReturnName = LANG_RESOLUTION_DURATION
90:
            Case "ResponseDuration"
100:            strReturnName = LANG_RESPONSE_DURATION
110:
            Case "RaiseDuration"
120:            strReturnName = LANG_RAISE_DURATION
130:
            Case "BreachDuration"
140:            strReturnName = LANG_BREACH_DURATION
150:
            Case "TotalCost"
160:            strReturnName = LANG_TOTAL_COST
170:
            Case "AssignTo"
180:            strReturnName = LANG_ASSIGN_TO
190:
            Case "DueDate"
200:            strReturnName = LANG_DUE_DATE
210:
            Case "SenderName"
220:            strReturnName = LANG_CALLER
230:
            Case "SenderEmailAddress"
240:            strReturnName = LANG_EMAIL
250:
            Case "SenderMobile"
260:            strReturnName = LANG_MOBILE
270:
            Case "SenderContactNumber"
280:            strReturnName = LANG_PHONE
290:
            Case "SenderAddress"
300:            strReturnName = LANG_ADDRESS
310:
            Case "SenderCompanyName"
320:            strReturnName = LANG_COMPANY
330:
            Case "ResponseDate"
340:            strReturnName = LANG_RESPONSE_DATE
350:
            Case "Resolved"
360:            strReturnName = LANG_RESOLVED
370:
            Case "Rejected"
380:            strReturnName = LANG_REJECTED
390:
            Case "ResolvedDate"
400:            strReturnName = LANG_RESOLVED_DATE
410:
            Case "CompletedBy"
420:            strReturnName = LANG_COMPLETED_BY
430:
            Case "ProblemCategory"
440:            strReturnName = LANG_CATEGORY
450:
            Case "ProblemType"
460:            strReturnName = LANG_TYPE
470:
            Case "ProblemStatus"
480:            strReturnName = LANG_STATUS
490:
            Case "ServiceLevel"
500:            strReturnName = LANG_SERVICE_LEVEL
510:
            Case "Importance"
520:            strReturnName = LANG_IMPORTANCE
530:
            Case "TimeSpent"
540:            strReturnName = LANG_TIME_SPENT
550:
            Case "Rate"
560:            strReturnName = LANG_RATE
570:
            Case "Created"
580:            strReturnName = LANG_CREATED
590:
            Case "Modified"
600:            strReturnName = LANG_MODIFIED
610:
            Case "Author"
620:            strReturnName = LANG_AUTHOR
630:
            Case "Editor"
640:            strReturnName = LANG_MODIFIED_BY
650:
            ' Each dynamic field carries a prefix of "CL_", "CF_", "CLP_" or "CLC_", and no two of
            ' these can produce the same string, so a name matches in at most one loop and later
            ' loops cannot overwrite an earlier match; for example "CF_Region" returns "Region"
            ' only if a custom field named Region exists.
            Case Else
660:
670:            For Each objCustomList As cSingleList In mVariables.objTeamSettings.objCustomLists.DicList.Values
680:                If strFieldName = "CL_" & objCustomList.ListName Then
690:                    strReturnName = objCustomList.ListName
700:                    Exit For
                    End If
720:
                Next
730:

740:            For Each objCustomField As cCustomField In mVariables.objTeamSettings.objCustomFields.dicList.Values
750:                If strFieldName = "CF_" & objCustomField.Name Then
760:                    strReturnName = objCustomField.Name
770:                    Exit For
                    End If
790:
                Next

800:            For Each objParentList As cSingleList In mVariables.objTeamSettings.objParentLists.DicList.Values
810:                If strFieldName = "CLP_" & objParentList.ListName Then
820:                    strReturnName = objParentList.ListName
830:                    Exit For
                    End If

850:                If objParentList.ChildName <> "" Then
860:                    If strFieldName = "CLC_" & objParentList.ChildName Then
870:                        strReturnName = objParentList.ChildName
880:                        Exit For
                        End If
900:
                    End If
910:
                Next
920:
        End Select

930:    Return strReturnName

' Reached only on error, because the Return above leaves the function first; the caller then gets
' the function's default value rather than a caption.
ErrHandler:
950:    subGlobalErrorHandler(Err, Erl, "MyTickets.GetDisplayNameForColumn", "")
    End Function

    ''' <summary>
    ''' The ticket's state is kept as text in the Tag of the row's second column and is parsed with
    ''' GetEmailAndToDataFromText; if anything fails before the assignment, the result stays at the
    ''' Boolean default of False.
    ''' </summary>
    Private Function IsSelectedTicketResolved(ByVal selectedItem As ListViewItem) As Boolean
10:     On Error GoTo ErrHandler

20:     Dim objID As CallerEmailAndToData
30:
40:     objID = GetEmailAndToDataFromText(CStr(selectedItem.SubItems(1).Tag))
50:     IsSelectedTicketResolved = objID.Resolved
        objID = Nothing

60:     Exit Function

ErrHandler:
80:     subGlobalErrorHandler(Err, Erl, "Search.IsSelectedTicketResolved", "")
    End Function


    ''' <summary>
    ''' Works like IsSelectedTicketResolved, but reads the Rejected flag from the same parsed Tag
    ''' text.
    ''' </summary>
    Private Function IsSelectedTicketRejected(ByVal selectedItem As ListViewItem) As Boolean
10:     On Error GoTo ErrHandler

20:     Dim objID As CallerEmailAndToData
30:
40:     objID = GetEmailAndToDataFromText(CStr(selectedItem.SubItems(1).Tag))
50:     IsSelectedTicketRejected = objID.Rejected
        objID = Nothing

60:     Exit Function

ErrHandler:
80:     subGlobalErrorHandler(Err, Erl, "Search.IsSelectedTicketRejected", "")
    End Function

    ''' <summary>
    ''' Turning off UseItemStyleForSubItems is required, because otherwise the list view draws every
    ''' column with the row's style and ignores the colour set on the single cell.
    ''' </summary>
    Private Sub SetSingleCellBackColor(ByRef objFieldListItem As ListViewItem, _
                                       ByRef objFieldSubListItem As ListViewItem.ListViewSubItem, _
                                       ByVal color1 As Color)

10:     On Error GoTo ErrHandler

20:     objFieldListItem.UseItemStyleForSubItems = False

30:     objFieldSubListItem.BackColor = color1

40:     Exit Sub

ErrHandler:
50:     subGlobalErrorHandler(Err, Erl, "Search.SetSingleCellBackColor", "")
    End Sub

    ''' <summary>
    ''' Needs the same UseItemStyleForSubItems switch as the back-colour version, so that this one
    ''' cell's text colour is shown.
    ''' </summary>
    Private Sub SetSingleCellForeColor(ByRef objFieldListItem As ListViewItem, _
                                       ByRef objFieldSubListItem As ListViewItem.ListViewSubItem, _
                                       ByVal color1 As Color)
10:     On Error GoTo ErrHandler

20:     objFieldListItem.UseItemStyleForSubItems = False

30:     objFieldSubListItem.ForeColor = color1

40:     Exit Sub

ErrHandler:
50:     subGlobalErrorHandler(Err, Erl, "Search.SetSingleCellForeColor", "")
    End Sub

    ''' <summary>
    ''' Sets the row colour and then paints every sub-item with it as well; a row with only its
    ''' first column (Count of 1) gets the row colour alone.
    ''' </summary>
    Private Sub SetBackColor(ByRef objFieldListItem As ListViewItem, ByVal color1 As Color)

10:     On Error GoTo ErrHandler

20:     Dim objFieldSubListItem As ListViewItem.ListViewSubItem = Nothing

30:     objFieldListItem.BackColor = color1
40:

50:     If objFieldListItem.SubItems.Count > 1 Then

60:         For Each objFieldSubListItem In objFieldListItem.SubItems
150:            objFieldSubListItem.BackColor = color1
170:
            Next
180:
        End If
190:    objFieldSubListItem = Nothing

200:    Exit Sub

ErrHandler:
210:    subGlobalErrorHandler(Err, Erl, "Search.SetBackColor", "")
    End Sub

    ''' <summary>
    ''' Alternates two colours across the columns: even indexes get color1 and odd indexes get
    ''' color2, so 5 sub-items (intList 4) give 0, 2 and 4 in color1 and 1 and 3 in color2; a row
    ''' with a single sub-item is left unchanged.
    ''' </summary>
    Private Sub SetBackColor(ByRef objFieldListItem As ListViewItem, ByVal color1 As Color, ByVal color2 As Color)

10:     On Error GoTo ErrHandler

20:     Dim objFieldSubListItem As ListViewItem.ListViewSubItem = Nothing
30:     Dim intList As Integer = 0

40:     objFieldListItem.UseItemStyleForSubItems = False

50:     If objFieldListItem.SubItems.Count > 1 Then
60:         intList = objFieldListItem.SubItems.Count - 1

70:         For i As Integer = 0 To intList Step 2
80:             objFieldSubListItem = objFieldListItem.SubItems.Item(i)
90:             objFieldSubListItem.BackColor = color1
100:
            Next

110:        For i As Integer = 1 To intList Step 2
120:            objFieldSubListItem = objFieldListItem.SubItems.Item(i)
130:            objFieldSubListItem.BackColor = color2
140:
            Next
150:
        End If
160:    objFieldSubListItem = Nothing

170:    Exit Sub

ErrHandler:
180:    subGlobalErrorHandler(Err, Erl, "Search.SetBackColor2", "")
    End Sub

    ''' <summary>
    ''' Repeats three colours across the columns by index modulo 3; with 7 sub-items (intList 6),
    ''' color1 goes to 0, 3 and 6, color2 to 1 and 4, and color3 to 2 and 5.
    ''' </summary>
    Private Sub SetBackColor(ByRef objFieldListItem As ListViewItem, _
                             ByVal color1 As Color, _
                             ByVal color2 As Color, _
                             ByVal color3 As Color)

10:     On Error GoTo ErrHandler

20:     Dim objFieldSubListItem As ListViewItem.ListViewSubItem = Nothing
30:     Dim intList As Integer = 0

40:     objFieldListItem.UseItemStyleForSubItems = False

50:     If objFieldListItem.SubItems.Count > 1 Then
60:         intList = objFieldListItem.SubItems.Count - 1

70:         For i As Integer = 0 To intList Step 3
80:             objFieldSubListItem = objFieldListItem.SubItems.Item(i)
90:             objFieldSubListItem.BackColor = color1
100:
            Next

110:        For i As Integer = 1 To intList Step 3
                objFieldSubListItem = objFieldListItem.SubItems.Item(i)
120:            objFieldSubListItem.BackColor = color2
130:
            Next

140:        For i As Integer = 2 To intList Step 3
                objFieldSubListItem = objFieldListItem.SubItems.Item(i)
150:            objFieldSubListItem.BackColor = color3
160:
            Next

170:
        End If
180:    objFieldSubListItem = Nothing

190:    Exit Sub

ErrHandler:
200:    subGlobalErrorHandler(Err, Erl, "Search.SetBackColor2", "")
    End Sub

    ''' <summary>
    ''' Here intList holds the count itself, so each loop runs to intList - 1; with 6 sub-items,
    ''' color1 goes to 0 and 4, color2 to 1 and 5, color3 to 2, and color4 to 3. Rows with 2 or 3
    ''' columns stop early through the nested count checks.
    ''' </summary>
    Private Sub SetBackColor(ByRef objFieldListItem As ListViewItem, _
                            ByVal color1 As Color, _
                            ByVal color2 As Color, _
                            ByVal color3 As Color, _
                            ByVal color4 As Color)

10:     On Error GoTo ErrHandler

20:     Dim objFieldSubListItem As ListViewItem.ListViewSubItem = Nothing
30:     Dim intList As Integer = 0

40:     objFieldListItem.UseItemStyleForSubItems = False

50:     If objFieldListItem.SubItems.Count > 1 Then

60:         intList = objFieldListItem.SubItems.Count

70:         For i As Integer = 0 To intList - 1 Step 4
80:             objFieldSubListItem = objFieldListItem.SubItems.Item(i)
90:             objFieldSubListItem.BackColor = color1
100:
            Next

110:        For i As Integer = 1 To intList - 1 Step 4
120:            objFieldSubListItem = objFieldListItem.SubItems.Item(i)
130:            objFieldSubListItem.BackColor = color2
140:
            Next

150:        If intList >= 3 Then
160:            For i As Integer = 2 To intList - 1 Step 4
170:                objFieldSubListItem = objFieldListItem.SubItems.Item(i)
180:                objFieldSubListItem.BackColor = color3
190:
                Next

200:            If intList >= 4 Then
210:                For i As Integer = 3 To intList - 1 Step 4
220:                    objFieldSubListItem = objFieldListItem.SubItems.Item(i)
230:                    objFieldSubListItem.BackColor = color4
240:
                    Next
250:
                End If
260:
            End If
270:
        End If
280:    objFieldSubListItem = Nothing

290:    Exit Sub

ErrHandler:
300:    subGlobalErrorHandler(Err, Erl, "Search.SetBackColor2", "")
    End Sub

    ''' <summary>
    ''' Accepts only a single selected row; if none or several are selected, a prompt appears in
    ''' lblOutcome and the form stays open.
    ''' </summary>
    Private Sub cmdConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdConfirm.Click
10:     On Error GoTo ErrHandler

20:     If lvResult.SelectedItems.Count = 1 Then
30:         Dim objItem As ListViewItem = lvResult.SelectedItems(0)
40:         If objItem IsNot Nothing Then
                ' The row's Tag holds the ticket ID, and the second column's text is turned into a
                ' prefix code, so both must be set when the result rows are filled.
                SelectedTicketID = CStr(objItem.Tag)
                ' These properties are filled in before DialogResult is set and the form is
                ' hidden, so the caller can read them once the dialog returns.
                SelectedPrefixCode = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(objItem.SubItems(1).Text)
50:             Me.DialogResult = DialogResult.OK

60:             Me.Hide()
70:
            Else
80:             lblOutcome.Text = LANG_SELECT_A_TICKET_TO_CONTINUE
90:
            End If
100:
        Else
110:        lblOutcome.Text = LANG_SELECT_A_TICKET_TO_CONTINUE
120:
        End If

130:    Exit Sub

ErrHandler:
140:    subGlobalErrorHandler(Err, Erl, "Search.cmdConfirm_Click", "")
    End Sub

    ''' <summary>
    ''' Hides the form without filling in the selected ticket properties.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Refreshes the caption once the user closes the checkbox dropdown, so it shows what was
    ''' checked.
    ''' </summary>
    Private Sub cmbSharePointLists_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles cmbSharePointLists.DropDownClosed
        DisplayChosenSitesCaption()
    End Sub


    ''' <summary>
    ''' Writes a summary of the checked SharePoint lists into the combo's text: the list's Name when
    ''' one is checked, a count such as "3 SharePoint Lists Chosen" when several are checked, and a
    ''' choose-a-list prompt when none are checked.
    ''' </summary>
    Private Sub DisplayChosenSitesCaption()

10:     On Error GoTo ErrHandler

        ' The caption is rewritten only when blnWin7 is False; otherwise the combo's text is left
        ' as it is.
        If Not blnWin7 Then

20:         If cmbSharePointLists.CheckedItems.Count > 0 Then
30:             If cmbSharePointLists.CheckedItems.Count = 1 Then
40:                 cmbSharePointLists.Text = CStr(cmbSharePointLists.CheckedItems(0).Name)
50:
                Else
60:                 cmbSharePointLists.Text = CStr(cmbSharePointLists.CheckedItems.Count) & " SharePoint Lists Chosen"
70:
                End If
80:
            Else
90:             cmbSharePointLists.Text = LANG_CHOOSE_A_LIST
100:
            End If

        End If

110:    Exit Sub

ErrHandler:
120:    subGlobalErrorHandler(Err, Erl, "Search.DisplayChosenSitesCaption", "")
    End Sub


    ''' <summary>
    ''' Uses the same ChooseFields routine as the Add To Ticket tab's button.
    ''' </summary>
    Private Sub cmdChooseFieldsReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChooseFieldsReport.Click
        ChooseFields()
    End Sub

    Private Sub cmdChooseFieldsAddToTicket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChooseFieldsAddToTicket.Click
        ChooseFields()
    End Sub

    ''' <summary>
    ''' Opens the export choices as a popup menu attached to the button instead of exporting at
    ''' once.
    ''' </summary>
    Private Sub cmdExportToFileReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExportToFileReport.Click
        mCommonCodes.ShowPopUpMenuButton(cmsExportReport, cmdExportToFileReport)
    End Sub

    ''' <summary>
    ''' Chooses what to print from the active tab; any index other than 0 to 3 prints nothing.
    ''' </summary>
    Private Sub cmdPrintReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrintReport.Click
10:     On Error GoTo ErrHandler

20:     Select Case tabMain.SelectedIndex
            ' On the first two tabs the report is printed from the editor control.
            Case 0, 1
30:             wwwReportEditor.PrintDocument()
40:
            ' Error trapping is switched to Resume Next only around the browser call, so that a
            ' failure can be caught and the editor used instead, and it is switched back
            ' afterwards so that later errors go to the shared handler.
            Case 2
                ' a browser that cannot print (Mono's: not implemented): the editor, which holds the same report, prints it
45:             On Error Resume Next
50:             webBrowser.ShowPrintDialog()
51:             If Err.Number <> 0 Then
52:                 Err.Clear()
53:                 On Error GoTo ErrHandler
54:                 wwwReportEditor.PrintDocument()
                End If
55:             On Error GoTo ErrHandler
60:
            ' On the spreadsheet tab, the print dialog is enabled first and then only the first
            ' sheet is sent to print.
            Case 3
70:             fps.ActiveSheet.PrintInfo.ShowPrintDialog = True
80:             fps.PrintSheet(0)
90:
        End Select

100:    Exit Sub

ErrHandler:
110:    subGlobalErrorHandler(Err, Erl, "Search.Print_Click", "")
    End Sub

    ''' <summary>
    ''' Sends the "XLSX" format code to ExportToReport, which performs the export.
    ''' </summary>
    Private Sub ExportToExcel20072013xlsxToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcel20072013xlsxToolStripMenuItem.Click
        On Error GoTo ErrHandler

        ExportToReport("XLSX")

100:    Exit Sub

ErrHandler:
110:    subGlobalErrorHandler(Err, Erl, "Search.ExportToExcel20072013xlsxToolStripMenuItem_Click", "")
    End Sub


End Class
