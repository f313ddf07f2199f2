Imports AMTWebEditNET
Imports PeldeNor.TeamIssueTrackerHelper.mCommonCodes
Imports PeldeNor.TeamIssueTrackerHelper.mExcelAutomation
Imports PeldeNor.TeamIssueTrackerHelper.mExportToWordDocument
Imports PeldeNor.TeamIssueTrackerHelper.mFileHandling
Imports PeldeNor.TeamIssueTrackerHelper.mOutlook
Imports PeldeNor.TeamIssueTrackerHelper.mRedemption
Imports PeldeNor.TeamIssueTrackerHelper.mSharePoint
Imports PeldeNor.TeamIssueTrackerHelper.mVariables
Imports PeldeNor.TeamIssueTrackerHelper.modErrorHandling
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
    ''' Exports the current report in the format named by Ext, matched case-insensitively. An empty
    ''' result list only sets a status warning, and no dialog opens. The suggested name joins the
    ''' report header, the current Outlook user and the generation date. The date becomes text in
    ''' the current culture before GetValidWindowsFileName2 sees it. Many steps run under On Error
    ''' Resume Next, so whether the output file exists, not a raised error, decides if a step
    ''' failed. For XLSX, if no file appears, the sheet is saved to a random temporary .xls and
    ''' converted to the chosen path. A file shorter than 50 bytes is deleted and rebuilt the same
    ''' way. If that delete fails, a number from GetRandom(1000, 9999) is added to the name, so
    ''' "C:\Out\Report.xlsx" becomes e.g. "C:\Out\Report4821.xlsx".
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
            ' Sheet protection is switched off before saving and is not switched back on in this
            ' routine. An error is shown only when no file was written.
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
                    ' Tabs 0 and 1 write the browser's HTML, tab 2 the editor's HTML, and tab 3
                    ' the sheet itself. Any other tab index writes nothing.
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
                        ' PDF from tabs 0 to 2 goes through the Word conversion. Only tab 3 prints
                        ' the sheet straight to PDF.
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

            Case "XPS"
1050:           strOutputFile = SaveDialog("Microsoft XPS (*.xps)|*.xps", strSaveFileName)
1060:           If strOutputFile <> "" Then
1070:               Select Case tabMain.SelectedIndex
                        ' Unlike the HTML and PDF cases, tab 3 takes the browser's HTML here, not
                        ' the sheet.
                        Case 0, 1, 3
1080:                       ExportToDOCX("XPS", strOutputFile, strBrowserHTML)
1090:                   Case 2
1100:                       ExportToDOCX("XPS", strOutputFile, wwwReportEditor.HTML)
1110:               End Select
1120:           End If

            Case "DOCX"
1130:           strOutputFile = SaveDialog("Word Document 2007-2016 (*.docx)|*.docx", strSaveFileName)
1140:           If strOutputFile <> "" Then
1150:               Select Case tabMain.SelectedIndex
                        Case 0, 1, 3
1160:                       ExportToDOCX("DOCX", strOutputFile, strBrowserHTML)
1170:                   Case 2
1180:                       ExportToDOCX("DOCX", strOutputFile, wwwReportEditor.HTML)
1190:               End Select
1200:           End If

            Case "DOC"
1210:           strOutputFile = SaveDialog("Word Document 93-2003 (*.doc)|*.doc", strSaveFileName)
1220:           If strOutputFile <> "" Then
1230:               Select Case tabMain.SelectedIndex
                        Case 0, 1, 3
1240:                       ExportToDOCX("DOC", strOutputFile, strBrowserHTML)
1250:                   Case 2
1260:                       ExportToDOCX("DOC", strOutputFile, wwwReportEditor.HTML)
1270:               End Select
1280:           End If

            Case "RTF"
1290:           strOutputFile = SaveDialog("Rich Text (*.rtf)|*.rtf", strSaveFileName)
1300:           If strOutputFile <> "" Then
1310:               Select Case tabMain.SelectedIndex
                        Case 0, 1, 3
1320:                       ExportToDOCX("RTF", strOutputFile, strBrowserHTML)
1330:                   Case 2
1340:                       ExportToDOCX("RTF", strOutputFile, wwwReportEditor.HTML)
1350:               End Select
1360:           End If

        End Select
1370:   Exit Sub
' Erl returns the last numeric line label reached, so the labels in this routine locate the
' failing step in the global handler's report.
PROC_ERR:
1380:   subGlobalErrorHandler(Err, Erl, "fReports.ExportToFile", "")
    End Sub

    ''' <summary>
    ''' Writes the HTML to a random temporary .htm file and converts that file to the requested
    ''' format. The output path is passed on without its extension, and PageWidth goes to the
    ''' converter unchanged. An empty OutputFile does nothing.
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
    ''' Maps an extension to the export type. An extension outside the listed cases leaves the
    ''' return value at the enum's zero default.
    ''' </summary>
    Private Function GetDocFormatToSave(Ext As String) As mExportToWordDocument.typExportToFile
20:     On Error GoTo PROC_ERR
30:     Select Case UCase(Ext)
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
PROC_ERR:
190:    subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetDocFormatToSave", "")
    End Function

    ''' <summary>
    ''' Prints sheet 0 to a new PDF file. The sheet's PrintInfo is replaced and stays set after this
    ''' call, so later prints of that sheet keep these PDF settings.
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
PROC_ERR:
100:    subGlobalErrorHandler(Err, Erl, "fReports.saveToPDF", "")
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or an empty string when the dialog is cancelled. Callers test for
    ''' the empty string to skip saving. Each call replaces the filter on the shared dialog.
    ''' </summary>
    Private Function SaveDialog(strFilter As String, Optional strSuggestedName As String = "") As String
        SaveDialog = ""
        SaveFileDialog1.Filter = strFilter
        SaveFileDialog1.FileName = strSuggestedName
        Select Case SaveFileDialog1.ShowDialog()
            Case Is = Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
                SaveDialog = SaveFileDialog1.FileName
        End Select
    End Function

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

    Private Sub cmdExitReport_Click(sender As System.Object, e As System.EventArgs) Handles cmdExitReport.Click
        On Error GoTo PROC_ERR
        Me.Close()
90:     Exit Sub
PROC_ERR:
100:    subGlobalErrorHandler(Err, Erl, "Search.cmdExitReport_Click", "")
    End Sub

#End Region

    ''' <summary>
    ''' The menu appears only in list-view search mode and only for the right button, at the click
    ''' point within the list.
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
        Reply()
    End Sub

    Private Sub ReplyWithAKBToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles cmdReplyWithAKBM.Click
        ReplyWithKB()
    End Sub

    Private Sub FowardToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles cmdForwardM.Click
        Forward()
    End Sub

    Private Sub EditToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles cmdEditM.Click
        EditTicket()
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


    ''' <summary>Shows the HTML report in the report editor and the browser tab.</summary>
    Private Sub ToHTML(strNewHTML As String)
10:     On Error GoTo PROC_ERR
20:     wwwReportEditor.HTML = strNewHTML
30:     webBrowser.DocumentText = strNewHTML
50:     Exit Sub
PROC_ERR:
60:     subGlobalErrorHandler(Err, Erl, "fReports.OutputHTML", "")
    End Sub

    ''' <summary>
    ''' Opens the column chooser; on OK stores the chosen columns for this search mode and rebuilds
    ''' the result columns.
    ''' </summary>
    Private Sub ChooseFields()
10:     On Error GoTo errHandler
        SaveUISettings()
20:     Dim objColumnChooser As New frmColumns
30:     CurrentChosenColumns.FromText(objUISettings.Search_Columns)
40:     objColumnChooser.LoadColumns(CurrentChosenColumns, SearchMode)
50:     If objColumnChooser.ShowDialog() = Windows.Forms.DialogResult.OK Then
60:         CurrentChosenColumns = objColumnChooser.NewChosenColumns
70:         objUISettings.Search_Columns = CurrentChosenColumns.ToText()
80:         objUISettings.SaveSearchUIValues(SearchMode)
90:         subsetupListViewColumns()
100:    End If
110:    On Error Resume Next
120:    objColumnChooser.Close()
130:    objColumnChooser = Nothing
140:    Err.Clear()
150:    lvResult.Refresh()
160:    Exit Sub
errHandler:
170:    subGlobalErrorHandler(Err, Erl, "MyTickets.ChooseFields", "")
    End Sub

    ''' <summary>
    ''' Rebuilds the result columns from the saved settings: Subject and TicketID first, then the
    ''' chosen columns in their saved order, widths and display positions.
    ''' </summary>
    Private Sub subsetupListViewColumns()
10:     On Error GoTo errHandler
20:     Dim lngColumnWidth As Integer = 0
30:     Dim lngDisplayIndex As Integer = 0
40:     CurrentChosenColumns = New cColumnsToShow
50:     CurrentChosenColumns.FromText(objUISettings.Search_Columns)
60:     CurrentColumnsWidths.FromText(objUISettings.Search_ColumnsWidths)
70:     lvResult.SuspendLayout()
80:     lvResult.Items.Clear()
90:     lvResult.Columns.Clear()
100:    With lvResult
110:        lngColumnWidth = CurrentColumnsWidths.GetWidth("Subject")
120:        If lngColumnWidth = 0 Then lngColumnWidth = 250
130:        .Columns.Add("Subject", LANG_SUBJECT, lngColumnWidth).Tag = "Subject"
140:        lngColumnWidth = CurrentColumnsWidths.GetWidth("TicketID")
150:        If lngColumnWidth = 0 Then lngColumnWidth = 100
160:        .Columns.Add("TicketID", LANG_TICKET_ID, lngColumnWidth).Tag = "TicketID"
170:        For Each strFieldName As String In CurrentChosenColumns.DicList.Values
180:            If strFieldName <> "" Then
190:                lngColumnWidth = CurrentColumnsWidths.GetWidth(strFieldName)
200:                If lngColumnWidth = 0 Then lngColumnWidth = 120
210:                .Columns.Add(strFieldName, Trim(GetDisplayNameForColumn(strFieldName)), lngColumnWidth).Tag = strFieldName
220:            End If
230:        Next
240:        For Each objListViewColumn As ColumnHeader In .Columns
250:            lngDisplayIndex = CurrentColumnsWidths.GetDisplayIndex(objListViewColumn.Tag)
260:            If lngDisplayIndex <> -1 And lngDisplayIndex < .Columns.Count Then objListViewColumn.DisplayIndex = lngDisplayIndex
270:        Next
280:    End With
290:    lvResult.ResumeLayout()
300:    Exit Sub
errHandler:
310:    subGlobalErrorHandler(Err, Erl, "MyTickets.subsetupListViewColumns", "")
    End Sub

    ''' <summary>True on Windows 7 or earlier (NT 6.1 and below); False elsewhere, also off Windows.</summary>
    Private Function IsWindows7OrEarlierOS() As Boolean
        With Environment.OSVersion
            Return .Platform = PlatformID.Win32NT AndAlso (.Version.Major < 6 OrElse (.Version.Major = 6 AndAlso .Version.Minor <= 1))
        End With
    End Function

End Class

''' <summary>Which tickets a report covers, kept in cUISettings.Search_Scope (0 = all).</summary>
Public Enum enReportScope
    All = 0
    Mine = 1
End Enum
