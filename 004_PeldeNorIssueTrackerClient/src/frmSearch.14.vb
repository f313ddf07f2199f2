' Exports search results and reports to files and drives the background refresh of the ticket
' summary. Report export funnels through ExportToReport, which asks SaveDialog for a path and then
' picks a writer by extension and by the tab shown in tabMain. Spreadsheet formats are written
' from the FarPoint grid fps, while Word-family formats (PDF, XPS, DOC, DOCX, RTF) go to
' ExportToDOCX as HTML and are converted there. Summary refreshes are debounced: list or scope
' changes cancel the running BackgroundWorker1 and re-arm TimerSummary, whose tick starts the
' worker only once it is idle.
Imports AMTWebEditNET
Imports PeldeNor.IssueTrackerHelper.mCommonCodes
Imports PeldeNor.IssueTrackerHelper.mExcelAutomation
Imports PeldeNor.IssueTrackerHelper.mExportToWordDocument
Imports PeldeNor.IssueTrackerHelper.mFileHandling
Imports PeldeNor.IssueTrackerHelper.mOutlook
Imports PeldeNor.IssueTrackerHelper.mRedemption
Imports PeldeNor.IssueTrackerHelper.mSharePoint
Imports PeldeNor.IssueTrackerHelper.mVariables
Imports PeldeNor.IssueTrackerHelper.modErrorHandling
Imports Microsoft.SharePoint.Client
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports FarPoint.Win.Spread
Imports FarPoint.Excel
Imports FarPoint.Win.Spread.Model

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Reporting"

    ''' <summary>
    ''' Exits with a warning when lvResult is empty, then builds a suggested file name from the
    ''' report header, the Outlook user and the generation time before branching on the upper-cased
    ''' extension. TXT writes sheet 0 tab-delimited with CRLF rows and custom column headers only,
    ''' and XML saves the whole grid with fps.Save. A cancelled dialog leaves strOutputFile empty,
    ''' so every branch's save is skipped. Extensions outside the listed cases fall through the
    ''' Select and do nothing.
    ''' </summary>
    Private Sub ExportToReport(Ext As String)
10:     Dim strOutputFile As String
20:     Dim strSaveFileName As String = ""
30:     If lvResult.Items.Count = 0 Then tsWarning.Text = "No report to export!" : Exit Sub
40:     strSaveFileName = GetValidWindowsFileName2(strReportHeader & " - By " & OutlookCurrentUserName & " On " & dtGenerated)
        ' The browser's report, or the editor's copy that ToHTML fills alike where the browser keeps
        ' no DocumentText (Mono's WebBrowser).
        Dim strBrowserHTML As String = webBrowser.DocumentText
        If strBrowserHTML = "" Then strBrowserHTML = wwwReportEditor.HTML
50:     On Error GoTo PROC_ERR
        'Excel 932003 xls
        'Excel 200720132016 xlsx
        'Word 932003 doc
        'Word 200720132016 docx
        'HTML HTM
        'Adobe PDF  Pdf
60:     Select Case UCase(Ext)
            ' XLS writes the filtered rows of the unprotected active sheet, and a failed save is
            ' reported only when the file is missing and Err is set. XLSX first tries a direct
            ' OOXML save. If no file appears, it saves XLS to a temp file with a random
            ' 7-character name and converts that with fncConvertExcelDocuments. An XLSX smaller
            ' than 50 bytes is treated as broken, deleted and rebuilt the same way. If the delete
            ' fails, the target becomes GetFilePathWithoutExtension's result plus GetRandom(1000,
            ' 9999) and ".xlsx". For example, a result ending in "Report" gives a name like
            ' "Report4821.xlsx".
            Case "XLS"
70:             fps.ActiveSheet.Protect = False
80:             strOutputFile = SaveDialog("Excel SpreadSheets 93-2003 (*.xls)|*.xls", strSaveFileName)
90:             On Error Resume Next
100:            If strOutputFile <> "" Then fps.SaveExcel(strOutputFile, FarPoint.Excel.ExcelSaveFlags.SaveAsFiltered)
110:            If My.Computer.FileSystem.FileExists(strOutputFile) = False Then
120:                If Err.Number Then
130:                    subSendMessage(Err.Description & vbCrLf & "Error Number: " & Err.Number)
140:                    Err.Clear()
150:                End If
160:            End If

170:        Case "XLSX"
180:            fps.ActiveSheet.Protect = False
190:            strOutputFile = SaveDialog("Excel SpreadSheets 2007-2016 (*.xlsx)|*.xlsx", strSaveFileName)
200:            On Error Resume Next
210:            If strOutputFile <> "" Then fps.SaveExcel(strOutputFile, FarPoint.Excel.ExcelSaveFlags.UseOOXMLFormat Or FarPoint.Excel.ExcelSaveFlags.SaveAsFiltered Or FarPoint.Excel.ExcelSaveFlags.SaveCustomColumnHeaders)
220:            If My.Computer.FileSystem.FileExists(strOutputFile) = False Then
230:                Err.Clear()
240:                On Error Resume Next
250:                Dim strTempFileXLSFormat As String = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateRandomString(7) & ".xls"
260:                On Error Resume Next
270:                fps.SaveExcel(strTempFileXLSFormat, FarPoint.Excel.ExcelSaveFlags.SaveAsFiltered)

280:                If My.Computer.FileSystem.FileExists(strTempFileXLSFormat) Then
290:                    fncConvertExcelDocuments(strTempFileXLSFormat, strOutputFile)
300:                End If
310:                On Error Resume Next
320:                My.Computer.FileSystem.DeleteFile(strTempFileXLSFormat)
330:                Err.Clear()
340:            Else
350:                Dim f2 As FileInfo
360:                f2 = My.Computer.FileSystem.GetFileInfo(strOutputFile)
370:                If f2.Length < 50 Then
380:                    f2 = Nothing
390:                    On Error Resume Next
400:                    My.Computer.FileSystem.DeleteFile(strOutputFile)
410:                    If My.Computer.FileSystem.FileExists(strOutputFile) Then    'Cannot delete?
420:                        strOutputFile = fncClearEndSlash(GetFilePathWithoutExtension(strOutputFile)) & GetRandom(1000, 9999) & ".xlsx"
430:                    End If


440:                    On Error Resume Next
450:                    Dim strTempFileXLSFormat As String = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateRandomString(7) & ".xls"
460:                    fps.SaveExcel(strTempFileXLSFormat, FarPoint.Excel.ExcelSaveFlags.SaveAsFiltered)

470:                    If My.Computer.FileSystem.FileExists(strTempFileXLSFormat) Then
480:                        fncConvertExcelDocuments(strTempFileXLSFormat, strOutputFile)
490:                    End If
500:                    On Error Resume Next
510:                    My.Computer.FileSystem.DeleteFile(strTempFileXLSFormat)
520:                    Err.Clear()
530:                End If
540:            End If

550:        Case "TXT"
560:            strOutputFile = SaveDialog("Text files (*.txt)|*.txt", strSaveFileName)
570:            On Error Resume Next
580:            If strOutputFile <> "" Then fps.Sheets(0).SaveTextFile(strOutputFile, TextFileFlags.None, IncludeHeaders.ColumnHeadersCustomOnly, vbCrLf, vbTab, vbTab)
590:            If My.Computer.FileSystem.FileExists(strOutputFile) = False Then
600:                GoTo PROC_ERR
610:            Else
620:                Err.Clear()
630:            End If

640:        Case "HTML"
650:            strOutputFile = SaveDialog("Web Page (*.htm;*.html)|*.htm;*.html", strSaveFileName)
660:            Select Case tabMain.SelectedIndex
                    ' Tabs 0 and 1 write the captured browser HTML, and tab 2 writes the editor's
                    ' own HTML. Tab 3 writes sheet 0 of the grid as HTML and jumps to PROC_ERR if
                    ' no file results. Any other tab index writes nothing.
                    Case 0, 1
670:                    If strOutputFile <> "" Then My.Computer.FileSystem.WriteAllText(strOutputFile, strBrowserHTML, False)
680:                Case 2
690:                    If strOutputFile <> "" Then My.Computer.FileSystem.WriteAllText(strOutputFile, wwwReportEditor.HTML, False)
700:                Case 3
710:                    On Error Resume Next
720:                    If strOutputFile <> "" Then fps.Sheets(0).SaveHtml(strOutputFile)
730:                    If My.Computer.FileSystem.FileExists(strOutputFile) = False Then
740:                        GoTo PROC_ERR
750:                    Else
760:                        Err.Clear()
770:                    End If
780:            End Select

790:        Case "XML"
800:            strOutputFile = SaveDialog("XML files (*.xml)|*.xml", strSaveFileName)
810:            On Error Resume Next
820:            If strOutputFile <> "" Then fps.Save(strOutputFile, True)
830:            If My.Computer.FileSystem.FileExists(strOutputFile) = False Then
840:                GoTo PROC_ERR
850:            Else
860:                Err.Clear()
870:            End If

880:        Case "PDF"
890:            strOutputFile = SaveDialog("Adobe PDF (*.pdf)|*.pdf", strSaveFileName)
900:            If strOutputFile <> "" Then
910:                Select Case tabMain.SelectedIndex
                        ' Only tab 3 prints the grid straight to PDF through saveToPDF. The other
                        ' tabs pass HTML to the Word conversion in ExportToDOCX.
                        Case 0, 1
920:                        ExportToDOCX("PDF", strOutputFile, strBrowserHTML)
930:                    Case 2
940:                        ExportToDOCX("PDF", strOutputFile, wwwReportEditor.HTML)
950:                    Case 3
960:                        On Error Resume Next
970:                        saveToPDF(strOutputFile)
980:                        If My.Computer.FileSystem.FileExists(strOutputFile) = False Then
990:                            GoTo PROC_ERR
1000:                       Else
1010:                           Err.Clear()
1020:                       End If
1030:               End Select
1040:           End If

            ' XPS has no grid path, so tab 3 exports the browser HTML just like tabs 0 and 1.
            Case "XPS"
1050:           strOutputFile = SaveDialog("Microsoft XPS (*.xps)|*.xps", strSaveFileName)
1060:           If strOutputFile <> "" Then
1070:               Select Case tabMain.SelectedIndex
                        ' Tab 2 is the only one that takes the editor's HTML instead of the
                        ' browser's.
                        Case 0, 1, 3
1080:                       ExportToDOCX("XPS", strOutputFile, strBrowserHTML)
1090:                   Case 2
1100:                       ExportToDOCX("XPS", strOutputFile, wwwReportEditor.HTML)
1110:               End Select
1120:           End If

            ' DOCX follows the same tab rules as XPS: only tab 2 uses the editor's HTML.
            Case "DOCX"
1130:           strOutputFile = SaveDialog("Word Document 2007-2016 (*.docx)|*.docx", strSaveFileName)
1140:           If strOutputFile <> "" Then
1150:               Select Case tabMain.SelectedIndex
                        ' The format string is mapped to a Word format code inside ExportToDOCX
                        ' via GetDocFormatToSave.
                        Case 0, 1, 3
1160:                       ExportToDOCX("DOCX", strOutputFile, strBrowserHTML)
1170:                   Case 2
1180:                       ExportToDOCX("DOCX", strOutputFile, wwwReportEditor.HTML)
1190:               End Select
1200:           End If

            ' DOC uses the same HTML-to-Word route as DOCX, differing only in the format code
            ' passed along.
            Case "DOC"
1210:           strOutputFile = SaveDialog("Word Document 93-2003 (*.doc)|*.doc", strSaveFileName)
1220:           If strOutputFile <> "" Then
1230:               Select Case tabMain.SelectedIndex
                        ' Tabs 0, 1 and 3 share the browser HTML captured before error handling
                        ' was switched on.
                        Case 0, 1, 3
1240:                       ExportToDOCX("DOC", strOutputFile, strBrowserHTML)
1250:                   Case 2
1260:                       ExportToDOCX("DOC", strOutputFile, wwwReportEditor.HTML)
1270:               End Select
1280:           End If

            ' RTF also goes through the Word converter, not through a separate rich-text writer.
            Case "RTF"
1290:           strOutputFile = SaveDialog("Rich Text (*.rtf)|*.rtf", strSaveFileName)
1300:           If strOutputFile <> "" Then
1310:               Select Case tabMain.SelectedIndex
                        ' An empty dialog result skips this block, so no temp file is written.
                        Case 0, 1, 3
1320:                       ExportToDOCX("RTF", strOutputFile, strBrowserHTML)
1330:                   Case 2
1340:                       ExportToDOCX("RTF", strOutputFile, wwwReportEditor.HTML)
1350:               End Select
1360:           End If

        End Select
1370:   Exit Sub
' Reached on unexpected errors and on the explicit jumps taken when a TXT, XML, tab-3 HTML or
' tab-3 PDF save leaves no file. Erl supplies the numbered label of the failing line.
PROC_ERR:
1380:   subGlobalErrorHandler(Err, Erl, "fReports.ExportToFile", "")
    End Sub

    ''' <summary>
    ''' Writes the HTML to a temp .htm file with a random 7-character name, then hands it to
    ''' fncConvertRTF2WordDocuments. The converter receives the extension-stripped output name, the
    ''' Word format code and the form's PageWidth. An empty OutputFile does nothing.
    ''' </summary>
    Private Sub ExportToDOCX(FormatExtension As String, OutputFile As String, strHTMLContent As String)
        If OutputFile <> "" Then
            OutputFile = GetFileNameWithoutExtension(OutputFile)
            Dim strFileTemp As String = ""
            strFileTemp = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateRandomString(7) & ".htm"
            My.Computer.FileSystem.WriteAllText(strFileTemp, strHTMLContent, False)
            fncConvertRTF2WordDocuments(strFileTemp, OutputFile, GetDocFormatToSave(UCase(FormatExtension)), PageWidth)

        End If
    End Sub

    ''' <summary>
    ''' Maps an extension, upper-cased again here so callers may pass any case, to the Word save
    ''' format. For example, "docx" gives wdFormatDocumentDefault. Unlisted extensions such as "XLS"
    ''' leave the result at the enum's zero value.
    ''' </summary>
    Private Function GetDocFormatToSave(Ext As String) As mExportToWordDocument.typExportToFile
20:     On Error GoTo PROC_ERR
30:     Select Case UCase(Ext)
            ' PDF and XPS are fixed-layout targets. The remaining cases are editable document
            ' formats.
            Case "PDF"
40:             GetDocFormatToSave = typExportToFile.wdFormatPDF

50:         Case "XPS"
60:             GetDocFormatToSave = typExportToFile.wdFormatXPS

70:         Case "MHT"
80:             GetDocFormatToSave = typExportToFile.wdFormatMHT

90:         Case "DOC"
100:            GetDocFormatToSave = typExportToFile.wdFormatDocument

110:        Case "DOCX"
120:            GetDocFormatToSave = typExportToFile.wdFormatDocumentDefault

130:        Case "RTF"
140:            GetDocFormatToSave = typExportToFile.wdFormatRTF

150:        Case "ODT"
160:            GetDocFormatToSave = typExportToFile.wdFormatOpenDocumentText

170:    End Select
180:    Exit Function
' Errors are logged under a different procedure label than the form's other handlers use.
PROC_ERR:
190:    subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetDocFormatToSave", "")
    End Function

    ''' <summary>
    ''' Replaces sheet 0's print settings with a fresh PrintInfo that targets a new PDF file, so
    ''' PrintSheet(0) writes to disk instead of a printer. Any earlier print settings on that sheet
    ''' are overwritten.
    ''' </summary>
    Private Sub saveToPDF(strOutputFile As String)
10:     On Error GoTo PROC_ERR
20:     Dim objInfo As New PrintInfo()
30:     objInfo.PrintToPdf = True
40:     objInfo.PdfWriteMode = PdfWriteMode.[New]
50:     objInfo.PdfWriteTo = PdfWriteTo.File
60:     objInfo.PdfFileName = strOutputFile
70:     fps.Sheets(0).PrintInfo = objInfo
80:     fps.PrintSheet(0)
90:     Exit Sub
' Failures are logged here. The caller then checks whether the PDF exists.
PROC_ERR:
100:    subGlobalErrorHandler(Err, Erl, "fReports.saveToPDF", "")
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or an empty string for any result other than OK or Yes. Callers
    ''' test for the empty string to skip saving.
    ''' </summary>
    Private Function SaveDialog(strFilter As String, Optional strSuggestedName As String = "") As String
        SaveDialog = ""
        SaveFileDialog1.Filter = strFilter
        SaveFileDialog1.FileName = strSuggestedName
        Select Case SaveFileDialog1.ShowDialog()
            ' Yes is accepted alongside OK, so either confirmation counts as a chosen file.
            Case Is = Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
                SaveDialog = SaveFileDialog1.FileName
        End Select
    End Function

    ''' <summary>
    ''' Each report menu item passes a fixed extension string that ExportToReport's Select Case
    ''' matches.
    ''' </summary>
    Private Sub Excel932003xlsToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles Excel932003xlsToolStripMenuItem.Click
        ExportToReport("XLS")
    End Sub

    Private Sub Word20072013docxToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles Word20072013docxToolStripMenuItem.Click
        ExportToReport("DOCX")
    End Sub

    Private Sub Word932003docToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles Word932003docToolStripMenuItem.Click
        ExportToReport("DOC")
    End Sub

    Private Sub AdobePDFpdfToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles AdobePDFpdfToolStripMenuItem.Click
        ExportToReport("PDF")
    End Sub

    Private Sub MicrosoftXPSxpsToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles MicrosoftXPSxpsToolStripMenuItem.Click
        ExportToReport("XPS")
    End Sub

    Private Sub PlainTexttxtToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles PlainTexttxtToolStripMenuItem.Click
        ExportToReport("TXT")
    End Sub

    Private Sub RichTextrtfToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles RichTextrtfToolStripMenuItem.Click
        ExportToReport("RTF")
    End Sub

    Private Sub WebPagehtmToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles WebPagehtmToolStripMenuItem.Click
        ExportToReport("HTML")
    End Sub

    Private Sub XMLxmlToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles XMLxmlToolStripMenuItem.Click
        ExportToReport("XML")
    End Sub

    ''' <summary>
    ''' Closes the form. Any error raised during closing is routed to the global handler.
    ''' </summary>
    Private Sub cmdExitReport_Click(sender As System.Object, e As System.EventArgs) Handles cmdExitReport.Click
        ' Closing can raise form-closing events, so errors are trapped here.
        On Error GoTo PROC_ERR
        ' Everything after the close depends on the form's own closing handlers.
        Me.Close()
90:     Exit Sub
' Logs under the Search form's label.
PROC_ERR:
100:    subGlobalErrorHandler(Err, Erl, "Search.cmdExitReport_Click", "")
    End Sub

#End Region

    ''' <summary>
    ''' The edit context menu opens only in Search mode and only on a right click, at the click
    ''' position. Errors are ignored.
    ''' </summary>
    Private Sub lvResult_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvResult.MouseClick
10:     On Error Resume Next
20:     If SearchMode = enSearchMode.Search Then
30:         If e.Button = MouseButtons.Right Then
40:             cmsEdit.Show(sender, e.Location)
50:         End If
60:     End If
70:     Err.Clear()
    End Sub

    Private Sub ReplyToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles cmdReplyM.Click
    End Sub

    ''' <summary>
    ''' The context-menu handlers below delegate to the form's ticket actions without extra checks.
    ''' </summary>
    Private Sub ReplyWithAKBToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles cmdReplyWithAKBM.Click
        ReplyWithKB()
    End Sub

    Private Sub FowardToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles cmdForwardM.Click
        Forward()
    End Sub

    Private Sub EditToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles cmdEditM.Click
        EditTicketInit()
    End Sub

    Private Sub MarkCompletedToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles cmdResolvedM.Click
        MarkResolved()
    End Sub

    Private Sub ReOpenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles cmdReopenM.Click
        ReopenTicket()
    End Sub

    Private Sub RejectToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles cmdRejectM.Click
        RejectTicket()
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles cmdDeleteM.Click
        DeleteTicket()
    End Sub

    Private Sub OpenInWebBrowserToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles cmdOpenInBrowserM.Click
        OpenTicketInWebBrowser()
    End Sub

    Private Sub PrintToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrintM.Click
        PrintTicket()
    End Sub

    ''' <summary>
    ''' These items route to ExportToFile, not ExportToReport. ODT, HTM and MHT appear only here.
    ''' </summary>
    Private Sub AsAdobePDFToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AsAdobePDFToolStripMenuItem.Click
        ExportToFile("PDF")
    End Sub

    Private Sub AsXPSDocumentToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AsXPSDocumentToolStripMenuItem.Click
        ExportToFile("XPS")
    End Sub

    Private Sub AsExcel972003DocumentToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AsExcel972003DocumentToolStripMenuItem.Click
        ExportToFile("XLS")
    End Sub

    Private Sub AsExcel20072016DocumentToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AsExcel20072016DocumentToolStripMenuItem.Click
        ExportToFile("XLSX")
    End Sub

    Private Sub AsWord972003DocumentdocToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AsWord972003DocumentdocToolStripMenuItem.Click
        ExportToFile("DOC")
    End Sub

    Private Sub AsWord20072016DocumentdocxToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AsWord20072016DocumentdocxToolStripMenuItem.Click
        ExportToFile("DOCX")
    End Sub

    Private Sub AsRichTextrtfToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AsRichTextrtfToolStripMenuItem.Click
        ExportToFile("RTF")
    End Sub

    Private Sub AsOpenOfficeDocumentodtToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AsOpenOfficeDocumentodtToolStripMenuItem.Click
        ExportToFile("ODT")
    End Sub

    Private Sub AsXMLxmlToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AsXMLxmlToolStripMenuItem.Click
        ExportToFile("XML")
    End Sub

    Private Sub AsWebpagehtmToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AsWebpagehtmToolStripMenuItem.Click
        ExportToFile("HTM")
    End Sub

    Private Sub AsArchivedWebpagemhtToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AsArchivedWebpagemhtToolStripMenuItem.Click
        ExportToFile("MHT")
    End Sub

    Private Sub AsPlainTexttxtToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AsPlainTexttxtToolStripMenuItem.Click
        ExportToFile("TXT")
    End Sub

    ''' <summary>
    ''' The timer acts as a one-shot delay. It switches itself off and starts the worker only when
    ''' the worker is idle. While the worker is busy it re-enables itself, so the start is retried
    ''' one interval later and never overlaps a running job.
    ''' </summary>
    Private Sub TimerSummary_Tick(sender As Object, e As System.EventArgs) Handles TimerSummary.Tick
10:     On Error GoTo PROC_ERR
20:     TimerSummary.Enabled = False
30:     If BackgroundWorker1.IsBusy Then
40:         TimerSummary.Enabled = True
50:     Else
60:         BackgroundWorker1.RunWorkerAsync()
70:     End If

80:     Exit Sub
' Errors here stop the retry loop, because the timer stays disabled.
PROC_ERR:
90:     subGlobalErrorHandler(Err, Erl, "adxSummary.TimerSummary_Tick", "")
    End Sub

    ''' <summary>
    ''' Ignored until the form has finished loading, so filling the combo during startup triggers no
    ''' refresh.
    ''' </summary>
    Private Sub cmbSharePointListsWIN7_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbSharePointListsWIN7.SelectedIndexChanged
10:     On Error GoTo PROC_ERR
20:     If blnFullyLoaded = False Then Exit Sub
        ' Marks the change as a search request before the summary is restarted.
        blnSearchClicked = True
30:     CancelSummaryAction()
40:     TimerSummary.Enabled = True
50:     Exit Sub
' Logs the failure; no refresh is scheduled in that case.
PROC_ERR:
60:     subGlobalErrorHandler(Err, Erl, "adxSummary.cmbSharePointListsWIN7_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' A scope change cancels any running summary and re-arms the timer, so rapid toggles collapse
    ''' into a single refresh.
    ''' </summary>
    Private Sub optScopeAllTickets_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optScopeAllTickets.CheckedChanged
10:     On Error GoTo PROC_ERR
20:     If blnFullyLoaded = False Then Exit Sub
30:     CancelSummaryAction()
40:     TimerSummary.Enabled = True
50:     Exit Sub
' Logs the failure without re-arming the timer.
PROC_ERR:
60:     subGlobalErrorHandler(Err, Erl, "adxSummary.optScopeAllTickets_CheckedChanged", "")
    End Sub

    ''' <summary>
    ''' Behaves like the all-tickets option, so either radio button firing restarts the summary.
    ''' </summary>
    Private Sub optScopeMyTickets_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optScopeMyTickets.CheckedChanged
10:     On Error GoTo PROC_ERR
20:     If blnFullyLoaded = False Then Exit Sub
30:     CancelSummaryAction()
40:     TimerSummary.Enabled = True
50:     Exit Sub
' Logs the failure without re-arming the timer.
PROC_ERR:
60:     subGlobalErrorHandler(Err, Erl, "adxSummary.optScopeMyTickets_CheckedChanged", "")
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread, so the summary work must not touch controls directly.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:     On Error GoTo PROC_ERR
        ' Passes the DoWork arguments through to TimeSummaryAction.
        TimeSummaryAction(e)
130:    Exit Sub
' Errors raised in TimeSummaryAction are caught here rather than surfacing in RunWorkerCompleted.
PROC_ERR:
140:    subGlobalErrorHandler(Err, Erl, "adxSummary.BackgroundWorker1_DoWork", "")
    End Sub

    ''' <summary>
    ''' Hides the progress bar, stops the pending timer start, and requests cancellation.
    ''' CancelAsync only sets CancellationPending, so a running job stops only if it checks that
    ''' flag. Dispose does not abort running work.
    ''' </summary>
    Private Sub CancelSummaryAction()
10:     On Error GoTo PROC_ERR
20:     pbSummary.Visible = False
30:     TimerSummary.Enabled = False
40:     BackgroundWorker1.CancelAsync()
50:     BackgroundWorker1.Dispose()
60:     Exit Sub
' CancelAsync raises an exception when the worker does not support cancellation, and it would be
' logged here.
PROC_ERR:
70:     subGlobalErrorHandler(Err, Erl, "adxSummary.CancelSummaryAction", "")
    End Sub

    ''' <summary>
    ''' Progress values are step counts on a 0–13 scale, not percentages. For example, a reported
    ''' value of 13 fills the bar. A value above 13 makes the Value setter throw, and the error is
    ''' logged below.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(sender As System.Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
10:     On Error GoTo PROC_ERR
40:     pbSummary.Maximum = 13
50:     pbSummary.Value = e.ProgressPercentage
        ' The bar is hidden by CancelSummaryAction and shown again only once progress arrives.
        pbSummary.Visible = True
70:     Exit Sub
' Logs progress-bar errors without affecting the worker.
PROC_ERR:
80:     subGlobalErrorHandler(Err, Erl, "adxSummary.BackgroundWorker1_ProgressChanged", "")

    End Sub

    ''' <summary>
    ''' Only disposes the worker on completion. The timer is not re-armed, so the next refresh needs
    ''' another list or scope change.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        BackgroundWorker1.Dispose()
    End Sub

End Class
