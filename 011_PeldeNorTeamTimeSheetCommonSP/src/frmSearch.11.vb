' Exports search results and timesheet reports to files, by two routes. ExportToFile loads the
' chosen timesheets from SharePoint and wraps each one as a cSPData. It then turns each into an
' appointment or task object, according to blnAppointmentMode, fills the print template with it,
' writes the result as temporary HTML and hands that to ExportToFile2 in the chosen Word format.
' ExportToReport saves the current report. It takes its source from the spread control fps, the
' web browser's HTML or the editor's HTML, chosen by format and by tabMain's selected tab;
' HTML-based formats go through ExportToDOCX and GetDocFormatToSave. Numbered line labels let
' subGlobalErrorHandler report the failing step through Erl, while several save steps switch to On
' Error Resume Next and judge success by whether the output file exists.
Imports PeldeNor.Core.SP.mCoreCodes
Imports Microsoft.SharePoint.Client
Imports FarPoint.Win.Spread.CellType
Imports Microsoft.SharePoint.Client.WebParts

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each of these six menu handlers does nothing but pass one typExportToFile value to
    ''' ExportToFile, so the menu item chosen fixes the Word output format for every exported
    ''' timesheet.
    ''' </summary>
    Private Sub AsWord972003DocumentdocToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsWord972003DocumentdocToolStripMenuItem.Click
        ExportToFile(mExportToWordDocument.typExportToFile.wdFormatDocument)
    End Sub

    Private Sub AsWord20072016DocumentdocxToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsWord20072016DocumentdocxToolStripMenuItem.Click
        ExportToFile(mExportToWordDocument.typExportToFile.wdFormatDocumentDefault)

    End Sub

    Private Sub AsRichTextrtfToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsRichTextrtfToolStripMenuItem.Click
        ExportToFile(mExportToWordDocument.typExportToFile.wdFormatRTF)
    End Sub

    Private Sub AsOpenOfficeDocumentodtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsOpenOfficeDocumentodtToolStripMenuItem.Click
        ExportToFile(mExportToWordDocument.typExportToFile.wdFormatOpenDocumentText)
    End Sub

    Private Sub AsWebpagehtmToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsWebpagehtmToolStripMenuItem.Click
        ExportToFile(mExportToWordDocument.typExportToFile.wdFormatFilteredHTML)
    End Sub

    Private Sub AsArchivedWebpagemhtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsArchivedWebpagemhtToolStripMenuItem.Click
        ExportToFile(mExportToWordDocument.typExportToFile.wdFormatMHT)
    End Sub

    ''' <summary>
    ''' Builds the list of SharePoint field names to read: ID, Created and Author come first, then
    ''' the SharePointField of every mapping in either the appointment or the task mapping set,
    ''' according to blnAppointmentMode. Duplicates are kept, so a mapping that names ID adds it a
    ''' second time.
    ''' </summary>
    Private Function AllMappedFields() As List(Of String)
10:     On Error GoTo error_handler

20:     Dim lstFields As New List(Of String)

30:     lstFields.Add("ID")
        lstFields.Add("Created")
        lstFields.Add("Author")
40:     If blnAppointmentMode Then
50:         For Each mapping As cMapping In objGlobalSettings.MappingAppointments.dicList.Values
60:             lstFields.Add(mapping.SharePointField)
            Next
        Else
90:         For Each mapping As cMapping In objGlobalSettings.MappingTasks.dicList.Values
100:            lstFields.Add(mapping.SharePointField)
            Next
        End If

130:    Return lstFields

' Only a raised error reaches this label, because the Return above leaves first; after the handler
' runs, the function ends without a Return and so yields Nothing, which callers must allow for.
error_handler:
150:    subGlobalErrorHandler(Err, Erl, "AllMappedFields", "")

    End Function

    ''' <summary>
    ''' Exports each timesheet returned by GetTimeSheetsFromSharePoint as its own file. When there
    ''' is more than one, a folder is asked for once and each file is named folder\ReportID; a
    ''' single timesheet passes an empty name to ExportToFile2 together with SaveFileDialog1. If the
    ''' call returns Nothing or an empty set, nothing is written.
    ''' </summary>
    Public Sub ExportToFile(intFormat As mExportToWordDocument.typExportToFile)
10:     On Error GoTo error_handler
50:     Dim intFiles As Integer = 0
60:     Dim strOutputHTMLFile As String = ""
        ' Declared As Object, so FromSharePointItem, SubstituePlaceHolders and ReportID are bound
        ' late at run time; cAppointmentData and cTaskData must both expose these members with the
        ' same signatures.
        Dim objReport As Object
        ' Filled once by GetValidPrintTemplate before the loop and reused for every item; the
        ' filled HTML for each item comes from SubstituePlaceHolders.
        Dim strPrintTemplate As String
70:     Dim strHTMLContent As String = ""
        ' Holds the folder from the browse dialog. It is set only when several timesheets are
        ' exported and OK is pressed; otherwise it stays empty.
        Dim strOutputFile As String = ""
80:     Dim strOutputFileName As String = ""

140:    If lvResult.SelectedItems Is Nothing Then Exit Sub

150:    Dim lstFiles As IEnumerable(Of ListItem) = Nothing
        ' A new cSPData is created for each ListItem and sits between the raw SharePoint item and
        ' the report object that fills the template.
        Dim objTimeSheet As cSPData

160:    lstFiles = GetTimeSheetsFromSharePoint()
170:    If lstFiles IsNot Nothing Then
190:        intFiles = lstFiles.Count
200:        If intFiles > 0 Then
210:            If intFiles > 1 Then
220:                FBD.ShowNewFolderButton = True
230:                FBD.Description = "Choose the folder where you want to save the selected timesheets to.."
240:                If FBD.ShowDialog() = DialogResult.OK Then
250:                    strOutputFile = FBD.SelectedPath
                    End If
                End If


310:            strPrintTemplate = GetValidPrintTemplate()

280:            For Each newTimeSheet As ListItem In lstFiles
290:                objTimeSheet = New cSPData
300:                objTimeSheet.FromSharePointListItem(newTimeSheet)
330:                If blnAppointmentMode Then
340:                    objReport = New cAppointmentData
                    Else
360:                    objReport = New cTaskData
                    End If

380:                objReport.FromSharePointItem(objTimeSheet)

390:                If objReport IsNot Nothing Then
400:                    strHTMLContent = objReport.SubstituePlaceHolders(strPrintTemplate)
410:                    strOutputHTMLFile = mCommonCodes.fncClearEndSlash(mFileHandling.fncGetTempPath()) & "\" & mFileHandling.GenerateGUID & ".htm"

420:                    My.Computer.FileSystem.WriteAllText(strOutputHTMLFile, strHTMLContent, False)

430:                    If My.Computer.FileSystem.FileExists(strOutputHTMLFile) Then
440:                        If intFiles > 1 Then
450:                            strOutputFileName = mCommonCodes.fncClearEndSlash(strOutputFile) & "\" & objReport.ReportID
460:                            ExportToFile2(SaveFileDialog1, strOutputHTMLFile, intFormat, strOutputFileName)
                            Else
480:                            ExportToFile2(SaveFileDialog1, strOutputHTMLFile, intFormat, "")
                            End If
                        End If


510:                    On Error Resume Next
520:                    My.Computer.FileSystem.DeleteFile(strOutputHTMLFile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
530:                    Err.Clear()
                    End If

                Next
            End If


        End If

580:    objReport = Nothing
600:    Exit Sub
' Once the first temporary HTML file is deleted under On Error Resume Next, that mode stays in
' force for the rest of the loop, so errors with later items continue at the next statement
' instead of coming here.
error_handler:
610:    subGlobalErrorHandler(Err, Erl, "MyTickets.ExportToFile", "")
    End Sub

    ''' <summary>
    ''' These ten handlers pass a format key to ExportToReport, which upper-cases it before the
    ''' Select Case, so the case of the key does not matter.
    ''' </summary>
    Private Sub ExportToExcel20072013xlsxToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToExcel20072013xlsxToolStripMenuItem.Click
        ExportToReport("XLSX")
    End Sub

    Private Sub Excel932003xlsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Excel932003xlsToolStripMenuItem.Click
        ExportToReport("XLS")
    End Sub

    Private Sub Word20072013docxToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Word20072013docxToolStripMenuItem.Click
        ExportToReport("DOCX")
    End Sub

    Private Sub Word932003docToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Word932003docToolStripMenuItem.Click
        ExportToReport("DOC")
    End Sub

    Private Sub AdobePDFpdfToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AdobePDFpdfToolStripMenuItem.Click
        ExportToReport("PDF")
    End Sub

    Private Sub MicrosoftXPSxpsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MicrosoftXPSxpsToolStripMenuItem.Click
        ExportToReport("XPS")
    End Sub

    Private Sub PlainTexttxtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PlainTexttxtToolStripMenuItem.Click
        ExportToReport("TXT")
    End Sub

    Private Sub RichTextrtfToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RichTextrtfToolStripMenuItem.Click
        ExportToReport("RTF")
    End Sub

    Private Sub WebPagehtmToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WebPagehtmToolStripMenuItem.Click
        ExportToReport("HTML")
    End Sub

    Private Sub XMLxmlToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles XMLxmlToolStripMenuItem.Click
        ExportToReport("XML")
    End Sub

    ''' <summary>
    ''' Saves the current report in the format named by Ext. The suggested file name joins
    ''' strReportHeader, the user name and dtGenerated through GetValidWindowsFileName2.
    ''' Spreadsheet, text and XML exports always come from fps; the other formats take their source
    ''' from the selected tab.
    ''' </summary>
    Private Sub ExportToReport(Ext As String)

10:     Dim FullPath As String
20:     Dim strFileName As String = ""

30:     If lvResult.Items.Count = 0 Then
            ' An empty result list only sets the status warning; no save dialog opens.
            tsWarning.Text = "No report to export!"
            Exit Sub
        End If

40:     strFileName = GetValidWindowsFileName2(strReportHeader & " - By " & strCurrentUserName & " On " & dtGenerated)
        ' The browser's report, or the editor's copy that ToHTML fills alike where the browser keeps
        ' no DocumentText (Mono's WebBrowser).
        Dim strBrowserHTML As String = webBrowser.DocumentText
        ' Read once, before the Select Case, and used for tabs 0 and 1 and also for tab 3 in the
        ' XPS, DOCX, DOC and RTF exports.
        If strBrowserHTML = "" Then strBrowserHTML = wwwReportEditor.HTML
50:     On Error GoTo error_handler
60:     Select Case UCase(Ext)
            ' The active sheet is unprotected before saving. An error is reported only when the
            ' file is missing and Err is set, so a cancelled dialog (FullPath = "", which
            ' FileExists reports as missing, with Err.Number 0) shows nothing.
            Case "XLS"
70:             fps.ActiveSheet.Protect = False
80:             FullPath = SaveDialog("Excel SpreadSheets 93-2003 (*.xls)|*.xls", strFileName)
90:             On Error Resume Next
100:            If FullPath <> "" Then fps.SaveExcel(FullPath, FarPoint.Excel.ExcelSaveFlags.DisplayTextCellValues)
110:            If My.Computer.FileSystem.FileExists(FullPath) = False Then
120:                If Err.Number <> 0 Then
130:                    subSendMessage(Err.Description & vbCrLf & "Error Number: " & Err.Number, False)
140:                    Err.Clear()
                    End If
                End If

            ' First tries a direct OOXML save. If no file appears, the sheet is saved as a
            ' temporary .xls and converted with fncConvertExcelDocuments. A file under 50 bytes
            ' counts as a failed save and goes the same way, after being deleted.
            Case "XLSX"
180:            fps.ActiveSheet.Protect = False
190:            FullPath = SaveDialog("Excel SpreadSheets 2007-2016 (*.xlsx)|*.xlsx", strFileName)
200:            On Error Resume Next
210:            If FullPath <> "" Then fps.SaveExcel(FullPath, FarPoint.Excel.ExcelSaveFlags.IncludeHiddenCellValues + FarPoint.Excel.ExcelSaveFlags.DisplayTextCellValues + FarPoint.Excel.ExcelSaveFlags.UseOOXMLFormat)
220:            If My.Computer.FileSystem.FileExists(FullPath) = False Then
230:                Err.Clear()
                    ' The temporary workbook gets a GUID name in the temp folder, so runs do not
                    ' collide; it is deleted after the conversion whether or not the conversion
                    ' succeeded.
                    Dim strTempXLS As String

240:                On Error Resume Next
250:                strTempXLS = mCommonCodes.fncClearEndSlash(mFileHandling.fncGetTempPath()) & "\" & mFileHandling.GenerateGUID & ".xls"
                    On Error Resume Next
260:                fps.SaveExcel(strTempXLS, FarPoint.Excel.ExcelSaveFlags.DisplayTextCellValues)
270:                If My.Computer.FileSystem.FileExists(strTempXLS) = True Then
280:                    fncConvertExcelDocuments(strTempXLS, FullPath)
                    End If
300:                On Error Resume Next
310:                My.Computer.FileSystem.DeleteFile(strTempXLS)
320:                Err.Clear()
                Else
                    ' Reached only when the direct save produced a file; its size decides whether
                    ' that file is kept.
                    Dim xFile As System.IO.FileInfo
350:                xFile = My.Computer.FileSystem.GetFileInfo(FullPath)
360:                If xFile.Length < 50 Then
370:                    xFile = Nothing
380:                    On Error Resume Next
390:                    My.Computer.FileSystem.DeleteFile(FullPath)
400:                    If My.Computer.FileSystem.FileExists(FullPath) = True Then
410:                        FullPath = mCommonCodes.fncClearEndSlash(mFileHandling.GetFilePathWithoutExtension(FullPath)) & mCommonCodes.GetRandom(1000, 9999) & ".xlsx"
                        End If

                        ' Example: if the undersized Report.xlsx cannot be deleted, the target
                        ' becomes the path without its extension plus a random number from
                        ' GetRandom(1000, 9999) plus ".xlsx", for example Report4821.xlsx, and the
                        ' converted file is written there instead.
                        Dim strTempXLS As String

430:                    On Error Resume Next
440:                    strTempXLS = mCommonCodes.fncClearEndSlash(mFileHandling.fncGetTempPath()) & "\" & mFileHandling.GenerateGUID & ".xls"
450:                    fps.SaveExcel(strTempXLS, FarPoint.Excel.ExcelSaveFlags.DisplayTextCellValues)
460:                    If My.Computer.FileSystem.FileExists(strTempXLS) = True Then
470:                        fncConvertExcelDocuments(strTempXLS, FullPath)
                        End If
490:                    On Error Resume Next
500:                    My.Computer.FileSystem.DeleteFile(strTempXLS)
510:                    Err.Clear()
                    End If
                End If

            ' Writes only the first sheet, with custom column headers; rows end in CRLF and tabs
            ' separate the values.
            Case "TXT"
550:            FullPath = SaveDialog("Text files (*.txt)|*.txt", strFileName)
560:            On Error Resume Next
570:            If FullPath <> "" Then fps.Sheets(0).SaveTextFile(FullPath, _
                                         FarPoint.Win.Spread.TextFileFlags.None, FarPoint.Win.Spread.Model.IncludeHeaders.ColumnHeadersCustomOnly, vbCrLf, vbTab, vbTab)
580:            If My.Computer.FileSystem.FileExists(FullPath) = False Then
590:                GoTo error_handler
                Else
610:                Err.Clear()
                End If

            ' Tabs 0 and 1 write the browser HTML, tab 2 writes the editor HTML and tab 3 writes
            ' fps's first sheet through SaveHtml. Any other tab index writes nothing.
            Case "HTML"
640:            FullPath = SaveDialog("Web Page (*.htm;*.html)|*.htm;*.html", strFileName)
650:            Select Case tabMain.SelectedIndex
                    Case 0, 1 'WEB BROWSER _ PRINT TEMPLATE
660:                    If FullPath <> "" Then My.Computer.FileSystem.WriteAllText(FullPath, strBrowserHTML, False)

                    Case 2 'EDITOR
680:                    If FullPath <> "" Then My.Computer.FileSystem.WriteAllText(FullPath, wwwReportEditor.HTML, False)

                    Case 3 'RESULT
700:                    On Error Resume Next
710:                    If FullPath <> "" Then fps.Sheets(0).SaveHtml(FullPath)
720:                    If My.Computer.FileSystem.FileExists(FullPath) = False Then
730:                        GoTo error_handler
                        Else
750:                        Err.Clear()
                        End If
                End Select

            Case "XML"
790:            FullPath = SaveDialog("XML files (*.xml)|*.xml", strFileName)
800:            On Error Resume Next
810:            If FullPath <> "" Then fps.Save(FullPath, True)
820:            If My.Computer.FileSystem.FileExists(FullPath) = False Then
830:                GoTo error_handler
                Else
850:                Err.Clear()
                End If

            ' Tabs 0, 1 and 2 convert HTML through ExportToDOCX, but tab 3 prints fps's first
            ' sheet straight to PDF through saveToPDF and checks that the file exists.
            Case "PDF"
880:            FullPath = SaveDialog("Adobe PDF (*.pdf)|*.pdf", strFileName)
890:            If FullPath <> "" Then
900:                Select Case tabMain.SelectedIndex
                        Case 0, 1 'WEB BROWSER _ PRINT TEMPLATE
910:                        ExportToDOCX("PDF", FullPath, strBrowserHTML)
                        Case 2 'EDITOR
930:                        ExportToDOCX("PDF", FullPath, wwwReportEditor.HTML)
                        Case 3 'RESULT
950:                        On Error Resume Next
960:                        saveToPDF(FullPath)
970:                        If My.Computer.FileSystem.FileExists(FullPath) = False Then
980:                            GoTo error_handler
                            Else
1000:                           Err.Clear()
                            End If
                    End Select
                End If

            ' Unlike PDF and HTML, tab 3 here uses the browser HTML, not the spread sheet; the
            ' same holds for DOCX, DOC and RTF below.
            Case "XPS"
1040:           FullPath = SaveDialog("Microsoft XPS (*.xps)|*.xps", strFileName)
1050:           If FullPath <> "" Then
1060:               Select Case tabMain.SelectedIndex
                        Case 0, 1, 3 'WEB BROWSER _ PRINT TEMPLATE _ RESULT
1070:                       ExportToDOCX("XPS", FullPath, strBrowserHTML)
                        Case 2
1090:                       ExportToDOCX("XPS", FullPath, wwwReportEditor.HTML)
                    End Select
                End If

            Case "DOCX"
1120:           FullPath = SaveDialog("Word Document 2007-2016 (*.docx)|*.docx", strFileName)
1130:           If FullPath <> "" Then
1140:               Select Case tabMain.SelectedIndex
                        Case 0, 1, 3 'WEB BROWSER _ PRINT TEMPLATE _ RESULT
1150:                       ExportToDOCX("DOCX", FullPath, strBrowserHTML)
                        Case 2
1170:                       ExportToDOCX("DOCX", FullPath, wwwReportEditor.HTML)
                    End Select
                End If

            Case "DOC"
1200:           FullPath = SaveDialog("Word Document 93-2003 (*.doc)|*.doc", strFileName)
1210:           If FullPath <> "" Then
1220:               Select Case tabMain.SelectedIndex
                        Case 0, 1, 3 'WEB BROWSER _ PRINT TEMPLATE _ RESULT
1230:                       ExportToDOCX("DOC", FullPath, strBrowserHTML)
                        Case 2
1250:                       ExportToDOCX("DOC", FullPath, wwwReportEditor.HTML)
                    End Select
                End If

            Case "RTF"
1280:           FullPath = SaveDialog("Rich Text (*.rtf)|*.rtf", strFileName)
1290:           If FullPath <> "" Then
1300:               Select Case tabMain.SelectedIndex
                        Case 0, 1, 3 'WEB BROWSER _ PRINT TEMPLATE _ RESULT
1310:                       ExportToDOCX("RTF", FullPath, strBrowserHTML)
                        Case 2
1330:                       ExportToDOCX("RTF", FullPath, wwwReportEditor.HTML)
                    End Select
                End If
        End Select
1360:   Exit Sub


error_handler:
1370:   subGlobalErrorHandler(Err, Erl, "fReports.ExportToFile", "")

    End Sub

    ''' <summary>
    ''' Writes the HTML to a GUID-named .htm file in the temp folder and converts it to OutputFile
    ''' with fncConvertRTF2WordDocuments, in the format mapped from FormatExtension and at
    ''' PageWidth. An empty OutputFile does nothing. With no handler of its own, an error raised
    ''' here is taken by the handler active in ExportToReport.
    ''' </summary>
    Private Sub ExportToDOCX(FormatExtension As String, OutputFile As String, strHTMLContent As String)
        Dim TempRTFDoc As String = ""

        If OutputFile <> "" Then
            TempRTFDoc = mCommonCodes.fncClearEndSlash(mFileHandling.fncGetTempPath()) & "\" & mFileHandling.GenerateGUID & ".htm"
            My.Computer.FileSystem.WriteAllText(TempRTFDoc, strHTMLContent, False)
            fncConvertRTF2WordDocuments(TempRTFDoc, OutputFile, GetDocFormatToSave(UCase(FormatExtension)), PageWidth)
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Maps an extension key to a Word save format. A key matching no case, such as "HTML", leaves
    ''' the return value at the enum's default of zero. After an error is handled, the function also
    ''' returns zero.
    ''' </summary>
    Private Function GetDocFormatToSave(Ext As String) As mExportToWordDocument.typExportToFile
20:     On Error GoTo error_handler
30:     Select Case UCase(Ext)
            Case "PDF" : GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatPDF
            Case "XPS" : GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatXPS
            Case "MHT" : GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatMHT
            Case "DOC" : GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatDocument
            Case "DOCX" : GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatDocumentDefault
            Case "RTF" : GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatRTF
            Case "ODT" : GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatOpenDocumentText
        End Select
        Exit Function
error_handler:
190:    subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetDocFormatToSave", "")
    End Function

    ''' <summary>
    ''' Builds a PrintInfo that writes a new PDF file at strOutputFile and assigns it to fps's first
    ''' sheet, replacing that sheet's earlier print settings. The assignment must come before
    ''' PrintSheet, because printing reads the settings then in place.
    ''' </summary>
    Private Sub saveToPDF(strOutputFile As String)
10:     On Error GoTo error_handler
20:     Dim PrtInfo As New FarPoint.Win.Spread.PrintInfo
        With PrtInfo
30:         .PrintToPdf = True
40:         .PdfWriteMode = FarPoint.Win.Spread.PdfWriteMode.[New]
50:         .PdfWriteTo = FarPoint.Win.Spread.PdfWriteTo.File
60:         .PdfFileName = strOutputFile
        End With
70:     fps.Sheets(0).PrintInfo = PrtInfo

80:     fps.PrintSheet(0)

90:     Exit Sub
error_handler:
100:    subGlobalErrorHandler(Err, Erl, "fReports.saveToPDF", "")
    End Sub

    ''' <summary>
    ''' Reuses the form's single SaveFileDialog1, so the filter and suggested name are set on every
    ''' call. OK or Yes returns the chosen path; any other result returns "", which every caller
    ''' checks before writing.
    ''' </summary>
    Private Function SaveDialog(strFilter As String, Optional strSuggestedName As String = "") As String
        Dim strReturn = "" : SaveFileDialog1.Filter = strFilter : SaveFileDialog1.FileName = strSuggestedName
        Select Case SaveFileDialog1.ShowDialog
            Case Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
                strReturn = SaveFileDialog1.FileName
        End Select
        SaveDialog = strReturn
    End Function

    ''' <summary>
    ''' Rebuilds the report HTML through ConvertListToHTML, but only when the result list has items;
    ''' with an empty list the click does nothing.
    ''' </summary>
    Private Sub cmdSyncFromList_Click(sender As Object, e As EventArgs) Handles cmdRefreshReport.Click
10:     On Error GoTo error_handler
20:     If lvResult.Items.Count > 0 Then
30:         ConvertListToHTML()
        End If
50:     Exit Sub
error_handler:
60:     subGlobalErrorHandler(Err, Erl, "Search.cmdSyncFromList_Click", "")
    End Sub

    ''' <summary>
    ''' The refresh button is enabled on every tab except tab 0 and disabled on tab 0.
    ''' </summary>
    Private Sub tabMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabMain.SelectedIndexChanged
10:     On Error GoTo error_handler
20:     If tabMain.SelectedIndex <> 0 Then
30:         cmdRefreshReport.Enabled = True
        Else
50:         cmdRefreshReport.Enabled = False
        End If
70:     Exit Sub
error_handler:
80:     subGlobalErrorHandler(Err, Erl, "Search.tabMain_SelectedIndexChanged", "")
    End Sub
End Class
