' Backs a ticket search dialog. It maps result column field names to localized headings and reads
' resolved and rejected flags from data kept in the Tag of a row's second cell. It also colors
' result rows and cells, and handles the confirm, cancel, print and export buttons. Routines with
' line labels use On Error GoTo to pass failures, with their name and the Erl label, to the shared
' global handler. Confirm stores the chosen ticket's ID and prefix code and hides the form, so the
' caller reads them once the dialog returns OK.
Imports System.ComponentModel
Imports PeldeNor.IssueTrackerHelper
Imports PeldeNor.IssueTrackerHelper.mCommonCodes
Imports PeldeNor.IssueTrackerHelper.mConstants
Imports PeldeNor.IssueTrackerHelper.mLanguages
Imports PeldeNor.IssueTrackerHelper.mMain
Imports PeldeNor.IssueTrackerHelper.mVariables
Imports PeldeNor.IssueTrackerHelper.modErrorHandling
Imports PeldeNor.IssueTrackerHelper.modAMTListViewItemSorter2

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns a stored field name into a column heading. Built-in fields map to fixed LANG_ strings.
    ''' Any other name is matched against the team's custom lists (prefix "CL_") and then custom
    ''' fields (prefix "CF_"), and the bare name is returned; for example "CL_Region" gives
    ''' "Region". A name that matches nothing gives an empty string.
    ''' </summary>
    Public Function GetDisplayNameForColumn(strFieldName As String) As String
10:     On Error GoTo Err_Handler

20:     Dim strName As String = ""

        'CxLogic_DetailLabels: Beginning of Select statement added by CodeXchanger

30:     Select Case strFieldName
            Case "SharePointList"
40:             strName = LANG_SHAREPOINT_LIST
50:
            Case "OpenDuration"
60:             strName = LANG_OPEN_DURATION
70:
            Case "ResolutionDuration"
80:             strName = LANG_RESOLUTION_DURATION
90:
            Case "ResponseDuration"
100:            strName = LANG_RESPONSE_DURATION
110:
            Case "RaiseDuration"
120:            strName = LANG_RAISE_DURATION
130:
            Case "BreachDuration"
140:            strName = LANG_BREACH_DURATION
150:
            Case "TotalCost"
160:            strName = LANG_TOTAL_COST
170:
            Case "AssignTo"
180:            strName = LANG_ASSIGN_TO
190:
            Case "DueDate"
200:            strName = LANG_DUE_DATE
210:
            ' The sender name is shown under the caller label rather than a sender label.
            Case "SenderName"
220:            strName = LANG_CALLER
230:
            Case "SenderEmailAddress"
240:            strName = LANG_EMAIL
2301:
            Case "AssociatedUsers"
2401:           strName = LANG_ASSOCIATED_USERS
250:
            Case "SenderMobile"
260:            strName = LANG_MOBILE
270:
            Case "SenderContactNumber"
280:            strName = LANG_PHONE
290:
            Case "SenderAddress"
300:            strName = LANG_ADDRESS
310:
            Case "SenderCompanyName"
320:            strName = LANG_COMPANY
330:
            Case "ResponseDate"
340:            strName = LANG_RESPONSE_DATE
350:
            Case "Resolved"
360:            strName = LANG_RESOLVED
370:
            Case "Rejected"
380:            strName = LANG_REJECTED
390:
            Case "ResolvedDate"
400:            strName = LANG_RESOLVED_DATE
410:
            Case "CompletedBy"
420:            strName = LANG_COMPLETED_BY
430:
            Case "ProblemCategory"
440:            strName = LANG_CATEGORY
450:
            Case "ProblemType"
460:            strName = LANG_TYPE
470:
            Case "ProblemStatus"
480:            strName = LANG_STATUS
490:
            Case "ServiceLevel"
500:            strName = LANG_SERVICE_LEVEL
510:
            Case "Importance"
520:            strName = LANG_IMPORTANCE
530:
            Case "TimeSpent"
540:            strName = LANG_TIME_SPENT
550:
            Case "Rate"
560:            strName = LANG_RATE
570:
            Case "Created"
580:            strName = LANG_CREATED
590:
            Case "Modified"
600:            strName = LANG_MODIFIED
610:
            Case "Author"
620:            strName = LANG_AUTHOR
630:
            ' Editor is shown as the modified-by heading, matching the Modified date above.
            Case "Editor"
640:            strName = LANG_MODIFIED_BY
650:
            ' Both loops always run, but the two prefixes differ, so at most one of them can set
            ' strName; Exit For stops at the first match within a loop.
            Case Else
660:
670:            For Each objList As cSingleList In objTeamSettings.objCustomLists.DicList.Values
680:                If strFieldName = "CL_" & objList.ListName Then
690:                    strName = objList.ListName
700:                    Exit For
                    End If
720:
                Next

730:
740:            For Each objField As cCustomField In objTeamSettings.objCustomFields.dicList.Values
750:                If strFieldName = "CF_" & objField.Name Then
760:                    strName = objField.Name
770:                    Exit For
                    End If
790:
                Next
920:
        End Select
        'CxLogic_DetailLabels: End of Select statement added by CodeXchanger

930:    Return strName

' Reached only by error, since Return leaves earlier; if the handler returns, the function yields
' Nothing.
Err_Handler:
950:    subGlobalErrorHandler(Err, Erl(), "MyTickets.GetDisplayNameForColumn", "")
    End Function

    ''' <summary>
    ''' Decodes the text held in the Tag of sub item 1 with GetEmailAndToDataFromText and returns
    ''' its Resolved flag, so the result depends only on that stored data and not on visible cell
    ''' text. If decoding fails and the handler returns, the Boolean result stays False.
    ''' </summary>
    Private Function IsSelectedTicketResolved(selectedItem As ListViewItem) As Boolean
        'This should return true/false
        'Returns true if  ***0**   Offer rejected by Customer       Customer has rejected this offer
        ' OR    ****************    Any Status from the SLA in the Resolved Group which has 4 statuses defined by default:
        '*********   1   Resolved by IT Supporter   An IT Supporter has resolved this issue
        '*********   2   Solution approved by Customer     Customer has accepted this solution
        '*********   3 Solved by the First line Support     An IT Supporter has found a solution
        '*********  4  Completed by the Second Line Support   An IT Supporter has completed the request


        'Otherwise returns false

10:     On Error GoTo Err_Handler

20:
30:
40:     Dim objCaller1 As CallerEmailAndToData = GetEmailAndToDataFromText(selectedItem.SubItems(1).Tag)

50:     IsSelectedTicketResolved = objCaller1.Resolved
        objCaller1 = Nothing

60:     Exit Function

Err_Handler:
80:     subGlobalErrorHandler(Err, Erl(), "Search.IsSelectedTicketResolved", "")

    End Function
    ''' <summary>
    ''' Same path as IsSelectedTicketResolved but returns the Rejected flag from the decoded Tag
    ''' data; on error it likewise yields False.
    ''' </summary>
    Private Function IsSelectedTicketRejected(selectedItem As ListViewItem) As Boolean
        'This should return true/false
        'Returns true ****0**   Offer rejected by Customer       Customer has rejected this offer


        'Otherwise returns false

10:     On Error GoTo Err_Handler

20:
30:
40:     Dim objCaller1 As CallerEmailAndToData = GetEmailAndToDataFromText(selectedItem.SubItems(1).Tag)

50:     IsSelectedTicketRejected = objCaller1.Rejected
        objCaller1 = Nothing

60:     Exit Function

Err_Handler:
80:     subGlobalErrorHandler(Err, Erl(), "Search.IsSelectedTicketRejected", "")

    End Function

    ''' <summary>
    ''' UseItemStyleForSubItems must be False or WinForms draws every sub item with the row's own
    ''' style and ignores the cell color set here; that switch stays off for the whole row
    ''' afterwards.
    ''' </summary>
    Private Sub SetSingleCellBackColor(ByRef objFieldListItem As ListViewItem, ByRef objFieldSubListItem As ListViewItem.ListViewSubItem, color1 As Color)

10:     On Error GoTo Err_Handler

20:     objFieldListItem.UseItemStyleForSubItems = False
30:     objFieldSubListItem.BackColor = color1
40:     Exit Sub


Err_Handler:
50:     subGlobalErrorHandler(Err, Erl(), "Search.SetSingleCellBackColor", "")
    End Sub
    ''' <summary>
    ''' Same as SetSingleCellBackColor but for text color; turning off the item style is what lets
    ''' one cell differ from the rest of the row.
    ''' </summary>
    Private Sub SetSingleCellForeColor(ByRef objFieldListItem As ListViewItem, ByRef objFieldSubListItem As ListViewItem.ListViewSubItem, color1 As Color)

10:     On Error GoTo Err_Handler

20:     objFieldListItem.UseItemStyleForSubItems = False
30:     objFieldSubListItem.ForeColor = color1
40:     Exit Sub


Err_Handler:
50:     subGlobalErrorHandler(Err, Erl(), "Search.SetSingleCellForeColor", "")
    End Sub

    ''' <summary>
    ''' Colors the whole row: the item's own BackColor, then each sub item when there is more than
    ''' one. Sub item 0 is the item itself in WinForms, so it gets the color twice. Item style for
    ''' sub items is left as it is.
    ''' </summary>
    Private Sub SetBackColor(ByRef objFieldListItem As ListViewItem, color1 As Color)

10:     On Error GoTo Err_Handler

20:     Dim listitem As ListViewItem.ListViewSubItem = Nothing

30:     objFieldListItem.BackColor = color1

40:     Dim i As Integer = 0
50:     If objFieldListItem.SubItems.Count > 1 Then
60:         For Each listitem In objFieldListItem.SubItems

150:            listitem.BackColor = color1

170:
            Next
180:
        End If

190:    listitem = Nothing

200:    Exit Sub

Err_Handler:
210:    subGlobalErrorHandler(Err, Erl(), "Search.SetBackColor", "")
    End Sub
    ''' <summary>
    ''' Alternates two colors across cells by index: even indices get color1 and odd ones color2.
    ''' With 5 sub items, i = 4, so cells 0, 2 and 4 get color1 and 1 and 3 get color2. A row with a
    ''' single sub item keeps its colors.
    ''' </summary>
    Private Sub SetBackColor(ByRef objFieldListItem As ListViewItem, color1 As Color, color2 As Color)

10:     On Error GoTo Err_Handler

20:     Dim listitem As ListViewItem.ListViewSubItem = Nothing

30:     Dim i As Integer = 0

40:     objFieldListItem.UseItemStyleForSubItems = False

50:     If objFieldListItem.SubItems.Count > 1 Then
60:         i = objFieldListItem.SubItems.Count - 1
70:         For r As Integer = 0 To i Step 2
80:             listitem = objFieldListItem.SubItems(r)
90:             listitem.BackColor = color1

100:
            Next
110:        For r As Integer = 1 To i Step 2
120:            listitem = objFieldListItem.SubItems(r)
130:            listitem.BackColor = color2

140:
            Next
150:
        End If

160:    listitem = Nothing

170:    Exit Sub

Err_Handler:
180:    subGlobalErrorHandler(Err, Erl(), "Search.SetBackColor2", "")
    End Sub
    ''' <summary>
    ''' Cycles three colors by index modulo 3. With 5 sub items, i = 4, so cells 0 and 3 get color1,
    ''' 1 and 4 get color2, and 2 gets color3.
    ''' </summary>
    Private Sub SetBackColor(ByRef objFieldListItem As ListViewItem, color1 As Color, color2 As Color, color3 As Color)

10:     On Error GoTo Err_Handler

20:     Dim listitem As ListViewItem.ListViewSubItem = Nothing

30:     Dim i As Integer = 0

40:     objFieldListItem.UseItemStyleForSubItems = False

50:     If objFieldListItem.SubItems.Count > 1 Then
60:         i = objFieldListItem.SubItems.Count - 1
70:         For r As Integer = 0 To i Step 3
80:             listitem = objFieldListItem.SubItems(r)
90:             listitem.BackColor = color1

100:
            Next
110:        For r As Integer = 1 To i Step 3
                listitem = objFieldListItem.SubItems(r)
120:            listitem.BackColor = color2

130:
            Next
140:        For r As Integer = 2 To i Step 3
                listitem = objFieldListItem.SubItems(r)
150:            listitem.BackColor = color3

160:
            Next
170:
        End If

180:    listitem = Nothing

190:    Exit Sub

Err_Handler:
200:    subGlobalErrorHandler(Err, Erl(), "Search.SetBackColor2", "")
    End Sub
    ''' <summary>
    ''' Cycles four colors by index modulo 4, with i holding the full count here and each loop
    ''' ending at i - 1. With 6 sub items, cells 0 and 4 get color1, 1 and 5 color2, 2 color3 and 3
    ''' color4. The count guards only skip loops that would have no cells to color.
    ''' </summary>
    Private Sub SetBackColor(ByRef objFieldListItem As ListViewItem, color1 As Color, color2 As Color, color3 As Color, color4 As Color)

10:     On Error GoTo Err_Handler

20:     Dim listitem As ListViewItem.ListViewSubItem = Nothing

30:     Dim i As Integer = 0

40:     objFieldListItem.UseItemStyleForSubItems = False

50:     If objFieldListItem.SubItems.Count > 1 Then

60:         i = objFieldListItem.SubItems.Count
70:         For r As Integer = 0 To i - 1 Step 4
80:             listitem = objFieldListItem.SubItems(r)
90:             listitem.BackColor = color1

100:
            Next
110:        For r As Integer = 1 To i - 1 Step 4
120:            listitem = objFieldListItem.SubItems(r)
130:            listitem.BackColor = color2

140:
            Next
150:        If i >= 3 Then
160:            For r As Integer = 2 To i - 1 Step 4
170:                listitem = objFieldListItem.SubItems(r)
180:                listitem.BackColor = color3

190:
                Next
200:            If i >= 4 Then
210:                For r As Integer = 3 To i - 1 Step 4
220:                    listitem = objFieldListItem.SubItems(r)
230:                    listitem.BackColor = color4

240:
                    Next
250:
                End If
260:
            End If
270:
        End If

280:    listitem = Nothing

290:    Exit Sub

Err_Handler:
300:    subGlobalErrorHandler(Err, Erl(), "Search.SetBackColor2", "")
    End Sub

    ''' <summary>
    ''' Confirms only when exactly one row is selected. Otherwise the outcome label asks for a
    ''' selection and the dialog stays open.
    ''' </summary>
    Private Sub cmdConfirm_Click(sender As Object, e As EventArgs) Handles cmdConfirm.Click
10:     On Error GoTo Err_Handler

20:     If Me.lvResult.SelectedItems.Count = 1 Then

30:         Dim objSelectedItem As ListViewItem = Me.lvResult.SelectedItems(0)
40:         If objSelectedItem IsNot Nothing Then
                ' The row's Tag holds the ticket ID, and the prefix code is parsed from the
                ' visible text of sub item 1.
                SelectedTicketID = objSelectedItem.Tag
                ' DialogResult is set only after both values are stored, so a caller seeing OK can
                ' read them.
                SelectedPrefixCode = GetPrefixCodeFromPrefixCodeIDString(objSelectedItem.SubItems(1).Text)
50:             Me.DialogResult = System.Windows.Forms.DialogResult.OK
60:             Me.Hide()
70:
            Else
80:             Me.lblOutcome.Text = LANG_SELECT_A_TICKET_TO_CONTINUE
90:
            End If
100:
        Else
110:        Me.lblOutcome.Text = LANG_SELECT_A_TICKET_TO_CONTINUE
120:
        End If
130:    Exit Sub

Err_Handler:
140:    subGlobalErrorHandler(Err, Erl(), "Search.cmdConfirm_Click", "")

    End Sub

    ''' <summary>
    ''' Hides without setting DialogResult or touching the stored ticket ID and prefix code.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub

    Private Sub cmbSharePointLists_DropDownClosed(sender As Object, e As EventArgs) Handles cmbSharePointLists.DropDownClosed

    End Sub

    ''' <summary>
    ''' The report tab and the add-to-ticket tab share one field chooser.
    ''' </summary>
    Private Sub cmdChooseFieldsReport_Click(sender As Object, e As EventArgs) Handles cmdChooseFieldsReport.Click
        ChooseFields()
    End Sub

    Private Sub cmdChooseFieldsAddToTicket_Click(sender As Object, e As EventArgs) Handles cmdChooseFieldsAddToTicket.Click
        ChooseFields()
    End Sub

    ''' <summary>
    ''' Opens the export context menu at the button; the chosen menu item does the export.
    ''' </summary>
    Private Sub cmdExportToFileReport_Click(sender As Object, e As EventArgs) Handles cmdExportToFileReport.Click
        'Style 1
        'setup and display menu
        ShowPopUpMenuButton(cmsExportReport, cmdExportToFileReport)

    End Sub

    ''' <summary>
    ''' Prints whichever control belongs to the active tab. Tabs 0 and 1 print the report editor,
    ''' tab 2 the web browser, and tab 3 the spreadsheet. Any other index prints nothing.
    ''' </summary>
    Private Sub cmdPrintReport_Click(sender As Object, e As EventArgs) Handles cmdPrintReport.Click

10:     On Error GoTo Err_Handler

        'CxLogic_UnassignedLabels: Beginning of SelectedIndex statement added by CodeXchanger

20:     Select Case tabMain.SelectedIndex
            Case 0, 1
30:             wwwReportEditor.PrintDocument()
40:
            ' Errors are ignored only around the browser call. The handler is set back before the
            ' editor fallback, so a failure there still reaches Err_Handler, and it is restored
            ' again after the If for the other path.
            Case 2
                ' a browser that cannot print (Mono's: not implemented): the editor, which holds the same report, prints it
45:             On Error Resume Next
50:             webBrowser.ShowPrintDialog()
51:             If Err.Number <> 0 Then
52:                 Err.Clear()
53:                 On Error GoTo Err_Handler
54:                 wwwReportEditor.PrintDocument()
                End If
55:             On Error GoTo Err_Handler
60:
            ' The dialog flag is set on the active sheet before printing, so the user picks the
            ' printer; the sheet printed is the one at index 0.
            Case 3
70:             fps.ActiveSheet.PrintInfo.ShowPrintDialog = True

80:             fps.PrintSheet(0)
90:
        End Select
        'CxLogic_UnassignedLabels: End of SelectedIndex statement added by CodeXchanger

100:    Exit Sub

Err_Handler:
110:    subGlobalErrorHandler(Err, Erl(), "Search.Print_Click", "")

    End Sub
    ''' <summary>
    ''' Passes the format code "XLSX" to ExportToReport, which does the export itself; this handler
    ''' only routes a failure to the global handler.
    ''' </summary>
    Private Sub ExportToExcel20072013xlsxToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToExcel20072013xlsxToolStripMenuItem.Click
        On Error GoTo Err_Handler
        'Xlsx
        ExportToReport("XLSX")
100:    Exit Sub

Err_Handler:
110:    subGlobalErrorHandler(Err, Erl(), "Search.ExportToExcel20072013xlsxToolStripMenuItem_Click", "")

    End Sub

End Class
