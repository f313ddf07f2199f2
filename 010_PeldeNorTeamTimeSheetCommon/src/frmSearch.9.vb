' Exports search results in two ways: selected list rows are re-read from the database and
' exported one by one through an HTML template, and the whole report is exported by menu format.
' For the report, a format key picks a branch in ExportToReport. That branch asks for a path
' through the shared SaveFileDialog1, then writes from the spreadsheet control fps or from report
' HTML. The tab shown decides which of these sources is used. HTML bound for Word-style formats
' goes through ExportToDOCX, which stores it in a temp file and converts it using the format
' mapped by GetDocFormatToSave. Failures mostly end in subGlobalErrorHandler, which gets the
' numeric line label from Erl.
Imports System.IO
Imports Microsoft.Win32
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one OR filter from the Name of every selected list item. For example, items named 12
    ''' and 15 give "Select * from tReportedTasks where ID = 12 OR ID = 15"; blnAppointmentMode
    ''' picks the appointments table instead. With more than one returned row, FBD asks for a folder
    ''' once, and each row is saved as folder\ReportID. With a single row, an empty output name goes
    ''' to ExportToFile2. Each row gets its placeholders filled, is written to a GUID-named .htm
    ''' temp file, is exported, and the temp file is then permanently deleted.
    ''' </summary>
    Public Sub ExportToFile(ByVal intFormat As mExportToWordDocument.typExportToFile)
10:     On Error GoTo ErrHand
20:     Dim lngCounter As Long
30:     Dim objItem As System.Windows.Forms.ListViewItem
40:     Dim strTemplate As String
50:     Dim objData As Object
60:     Dim lngCount As Long
70:     Dim drRow As System.Data.DataRow
80:     Dim strSQL As String = ""
90:     Dim dtData As System.Data.DataTable = Nothing
100:    Dim intRows As Integer = 0
110:    Dim strTempFile As String = ""
120:    Dim strFolder As String = ""
130:    If lvResult.SelectedItems Is Nothing Then Exit Sub
140:    If lvResult.SelectedItems.Count > 0 Then
150:        lngCount = lvResult.SelectedItems.Count
160:        For Each objItem In lvResult.SelectedItems
170:            If strSQL = "" Then
180:                strSQL = "ID = " & objItem.Name
190:            Else
200:                strSQL = strSQL & " OR ID = " & objItem.Name
210:            End If
220:        Next
230:        If blnAppointmentMode Then
240:            strSQL = "Select * from tReportedAppointments where " & strSQL
250:        Else
260:            strSQL = "Select * from tReportedTasks where " & strSQL
270:        End If
280:        dtData = fncReturnDBRecordset(strSQL, Nothing, True, False)
290:        If dtData.Rows.Count > 0 Then
300:            intRows = dtData.Rows.Count
310:            If intRows > 1 Then
320:                FBD.ShowNewFolderButton = True
330:                FBD.Description = "Choose the folder where you want to save the selected timesheets to.."
340:                If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
350:                    strFolder = FBD.SelectedPath
360:                End If
370:            End If
380:            Dim strOutputName As String = ""
390:            For Each drRow In dtData.Rows
400:                lngCounter = lngCounter + 1
410:                strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoPrintTemplate")
420:                On Error Resume Next
430:                If blnAppointmentMode Then
440:                    objData = New cAppointmentData
450:                Else
460:                    objData = New cTaskData
470:                End If
480:                objData.FromRecordset(drRow)
490:                If objData IsNot Nothing Then
500:                    strTemplate = objData.SubstituePlaceHolders(strTemplate)
510:                    strTempFile = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateGUID() & ".htm"
520:                    My.Computer.FileSystem.WriteAllText(strTempFile, strTemplate, False)
530:                    If My.Computer.FileSystem.FileExists(strTempFile) Then
540:                        If intRows > 1 Then
550:                            strOutputName = fncClearEndSlash(strFolder) & "\" & objData.ReportID
560:                            ExportToFile2(SaveFileDialog1, strTempFile, intFormat, strOutputName)
570:                        Else
580:                            ExportToFile2(SaveFileDialog1, strTempFile, intFormat, "")
590:                        End If
600:                    End If
610:                    My.Computer.FileSystem.DeleteFile(strTempFile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
620:                End If
630:            Next
640:        End If
650:    End If
660:    objData = Nothing
670:    objItem = Nothing
680:    Exit Sub
' Only errors raised before the On Error Resume Next inside the row loop arrive here. From that
' point on, the procedure skips failing statements and goes on instead of jumping to this label.
ErrHand:
690:    subGlobalErrorHandler(Err, Erl(), "MyTickets.ExportToFile", "")
    End Sub

    ''' <summary>
    ''' Every export menu item passes a fixed upper-case format key, and the key alone selects the
    ''' Case branch in ExportToReport.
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

    ''' <summary>
    ''' The HTML key, unlike the spreadsheet-only formats, takes its content from the browser, the
    ''' editor or the spreadsheet, depending on the selected tab.
    ''' </summary>
    Private Sub WebPagehtmToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WebPagehtmToolStripMenuItem.Click
        ExportToReport("HTML")
    End Sub

    Private Sub XMLxmlToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles XMLxmlToolStripMenuItem.Click
        ExportToReport("XML")
    End Sub
    ''' <summary>
    ''' Stops with a status-strip warning when the result list is empty, so no dialog opens.
    ''' Otherwise it suggests a file name made from the report header, current user and generation
    ''' time, passed through GetValidWindowsFileName2. Tabs 0 and 1 export the rendered report HTML,
    ''' tab 2 exports the editor's HTML, and tab 3 exports the fps spreadsheet, according to the
    ''' Case comments. A cancelled dialog gives an empty path, which most branches check before
    ''' writing.
    ''' </summary>
    Private Sub ExportToReport(ByVal Ext As String)
10:     Dim strOuputFile_Report As String
20:     Dim strReportFileName As String = ""
30:     If lvResult.Items.Count = 0 Then
            ' Set before any dialog opens, so the user sees why nothing happened.
            tsWarning.Text = "No report to export!"
            Exit Sub
        End If
40:     strReportFileName = GetValidWindowsFileName2(strReportHeader & " - By " & strCurrentUserName & " On " & dtGenerated)
        ' The browser's report, or the editor's copy that ToHTML fills alike where the browser keeps
        ' no DocumentText (Mono's WebBrowser).
        Dim strBrowserHTML As String = webBrowser.DocumentText
        If strBrowserHTML = "" Then strBrowserHTML = wwwReportEditor.HTML
50:     On Error GoTo SaveTicketDataError
60:     Select Case UCase(Ext)
            ' The active sheet is unprotected before saving. For XLS, a missing output file
            ' together with a pending error is shown through subSendMessage with its number, not
            ' through the global handler, and the error is then cleared.
            Case "XLS"
70:             fps.ActiveSheet.Protect = False
80:             strOuputFile_Report = SaveDialog("Excel SpreadSheets 93-2003 (*.xls)|*.xls", strReportFileName)

90:             On Error Resume Next
100:            If strOuputFile_Report <> "" Then fps.SaveExcel(strOuputFile_Report, FarPoint.Excel.ExcelSaveFlags.SaveAsFiltered)
110:            If My.Computer.FileSystem.FileExists(strOuputFile_Report) = False Then
120:                If Err.Number <> 0 Then
130:                    subSendMessage(Err.Description & vbCrLf & "Error Number: " & Err.Number, False)
140:                    Err.Clear()
150:                End If
160:            End If
170:        Case "XLSX"
180:            fps.ActiveSheet.Protect = False
190:            strOuputFile_Report = SaveDialog("Excel SpreadSheets 2007-2016 (*.xlsx)|*.xlsx", strReportFileName)

200:            On Error Resume Next
210:            If strOuputFile_Report <> "" Then fps.SaveExcel(strOuputFile_Report, FarPoint.Excel.ExcelSaveFlags.UseOOXMLFormat Or FarPoint.Excel.ExcelSaveFlags.SaveAsFiltered Or FarPoint.Excel.ExcelSaveFlags.SaveCustomColumnHeaders)
220:            If My.Computer.FileSystem.FileExists(strOuputFile_Report) = False Then
230:                Err.Clear()
240:                On Error Resume Next
250:                Dim strTempFilePath As String = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateGUID() & ".xls"
                    ' The XLSX branch has a fallback for when the direct OOXML save leaves no
                    ' file: the sheet is saved as .xls to a GUID-named temp path,
                    ' fncConvertExcelDocuments converts it to the chosen path, and the temp file
                    ' is deleted. A file that exists but is under 50 bytes counts as a failed
                    ' save. It is deleted, and if it survives the delete, a GetRandom(1000, 9999)
                    ' number plus ".xlsx" is added to the extensionless path before the same
                    ' conversion runs.
                    On Error Resume Next
260:                fps.SaveExcel(strTempFilePath, FarPoint.Excel.ExcelSaveFlags.SaveAsFiltered)
270:                If My.Computer.FileSystem.FileExists(strTempFilePath) = True Then
280:                    fncConvertExcelDocuments(strTempFilePath, strOuputFile_Report)
290:                End If
300:                On Error Resume Next
310:                My.Computer.FileSystem.DeleteFile(strTempFilePath)
320:                Err.Clear()
330:            Else
350:                Dim fiFileInfo As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(strOuputFile_Report)
360:                If fiFileInfo.Length < 50 Then
370:                    fiFileInfo = Nothing
380:                    On Error Resume Next
390:                    My.Computer.FileSystem.DeleteFile(strOuputFile_Report)
400:                    If My.Computer.FileSystem.FileExists(strOuputFile_Report) Then
410:                        strOuputFile_Report = fncClearEndSlash(GetFilePathWithoutExtension(strOuputFile_Report)) & GetRandom(1000, 9999) & ".xlsx"
420:                    End If
430:                    On Error Resume Next

440:                    Dim strTempFilePath As String = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateGUID() & ".xls"

450:                    fps.SaveExcel(strTempFilePath, FarPoint.Excel.ExcelSaveFlags.SaveAsFiltered)
460:                    If My.Computer.FileSystem.FileExists(strTempFilePath) = True Then
470:                        fncConvertExcelDocuments(strTempFilePath, strOuputFile_Report)
480:                    End If
490:                    On Error Resume Next
500:                    My.Computer.FileSystem.DeleteFile(strTempFilePath)
510:                    Err.Clear()
520:                End If
530:            End If
540:        Case "TXT"
550:            strOuputFile_Report = SaveDialog("Text files (*.txt)|*.txt", strReportFileName)

560:            On Error Resume Next

570:            If strOuputFile_Report <> "" Then fps.Sheets(0).SaveTextFile(strOuputFile_Report)
580:            If My.Computer.FileSystem.FileExists(strOuputFile_Report) = False Then
590:                GoTo SaveTicketDataError
600:            Else
610:                Err.Clear()
620:            End If
630:        Case "HTML"
640:            strOuputFile_Report = SaveDialog("Web Page (*.htm;*.html)|*.htm;*.html", strReportFileName)

                ' Resume Next covers the whole HTML branch, so a failed write does not reach the
                ' handler. The exception is tab 3, which jumps there when SaveHtml leaves no file.
                ' If another tab index is selected, nothing is written.
                On Error Resume Next

650:            Select Case tabMain.SelectedIndex
                    ' Uses the browser HTML, or the editor copy when the browser returns an empty
                    ' DocumentText.
                    Case 0, 1   'View Report Output Summary / Detailed
660:                    My.Computer.FileSystem.WriteAllText(strOuputFile_Report, strBrowserHTML, False)
670:                Case 2  'EDIT REPORT
680:                    My.Computer.FileSystem.WriteAllText(strOuputFile_Report, wwwReportEditor.HTML, False)
690:                Case 3  'FS
700:                    On Error Resume Next
710:                    If strOuputFile_Report <> "" Then fps.Sheets(0).SaveHtml(strOuputFile_Report)
720:                    If My.Computer.FileSystem.FileExists(strOuputFile_Report) = False Then
730:                        GoTo SaveTicketDataError
740:                    Else
750:                        Err.Clear()
760:                    End If
770:            End Select
                ' Clears whatever error the writes left, so the branch ends quietly. Only the tab
                ' 3 missing-file check has already reported one.
                Err.Clear()
780:        Case "XML"
790:            strOuputFile_Report = SaveDialog("XML files (*.xml)|*.xml", strReportFileName)

800:            On Error Resume Next

810:            If strOuputFile_Report <> "" Then fps.Save(strOuputFile_Report, True)
820:            If My.Computer.FileSystem.FileExists(strOuputFile_Report) = False Then
830:                GoTo SaveTicketDataError
840:            Else
850:                Err.Clear()
860:            End If
870:        Case "PDF"
880:            strOuputFile_Report = SaveDialog("Adobe PDF (*.pdf)|*.pdf", strReportFileName)
890:            If strOuputFile_Report <> "" Then
900:                Select Case tabMain.SelectedIndex
                        ' Tabs 0 to 2 turn HTML into PDF through the Word conversion in
                        ' ExportToDOCX. Tab 3 instead prints the spreadsheet straight to PDF and
                        ' sends a missing result file to the handler.
                        Case 0, 1  'View Report Output Summary / Detailed
910:                        ExportToDOCX("PDF", strOuputFile_Report, strBrowserHTML)
920:                    Case 2  'EDIT REPORT
930:                        ExportToDOCX("PDF", strOuputFile_Report, wwwReportEditor.HTML)
940:                    Case 3  'FS

950:                        On Error Resume Next

960:                        saveToPDF(strOuputFile_Report)
970:                        If My.Computer.FileSystem.FileExists(strOuputFile_Report) = False Then
980:                            GoTo SaveTicketDataError
990:                        Else
1000:                           Err.Clear()
1010:                       End If
1020:               End Select
                End If
1030:       Case "XPS"
1040:           strOuputFile_Report = SaveDialog("Microsoft XPS (*.xps)|*.xps", strReportFileName)
1050:           If strOuputFile_Report <> "" Then
1060:               Select Case tabMain.SelectedIndex
                        ' Unlike PDF, tab 3 here uses the browser HTML rather than the
                        ' spreadsheet, because only the HTML conversion route exists for XPS.
                        Case 0, 1, 3 'View Report Output Summary / Detailed
1070:                       ExportToDOCX("XPS", strOuputFile_Report, strBrowserHTML)
1080:                   Case 2  'EDIT REPORT
1090:                       ExportToDOCX("XPS", strOuputFile_Report, wwwReportEditor.HTML)
1100:               End Select
                End If
1110:       Case "DOCX"
1120:           strOuputFile_Report = SaveDialog("Word Document 2007-2016 (*.docx)|*.docx", strReportFileName)
1130:           If strOuputFile_Report <> "" Then
1140:               Select Case tabMain.SelectedIndex
                        ' DOCX is mapped to wdFormatDocumentDefault by GetDocFormatToSave.
                        Case 0, 1, 3 'View Report Output Summary / Detailed
1150:                       ExportToDOCX("DOCX", strOuputFile_Report, strBrowserHTML)
1160:                   Case 2  'EDIT REPORT
1170:                       ExportToDOCX("DOCX", strOuputFile_Report, wwwReportEditor.HTML)
1180:               End Select
                End If
1190:       Case "DOC"
1200:           strOuputFile_Report = SaveDialog("Word Document 93-2003 (*.doc)|*.doc", strReportFileName)
1210:           If strOuputFile_Report <> "" Then
1220:               Select Case tabMain.SelectedIndex
                        ' DOC is mapped to the older wdFormatDocument.
                        Case 0, 1, 3  'View Report Output Summary / Detailed
1230:                       ExportToDOCX("DOC", strOuputFile_Report, strBrowserHTML)
1240:                   Case 2  'EDIT REPORT
1250:                       ExportToDOCX("DOC", strOuputFile_Report, wwwReportEditor.HTML)
1260:               End Select
                End If
1270:       Case "RTF"
1280:           strOuputFile_Report = SaveDialog("Rich Text (*.rtf)|*.rtf", strReportFileName)
1290:           If strOuputFile_Report <> "" Then
1300:               Select Case tabMain.SelectedIndex
                        ' RTF goes through the same HTML-to-Word conversion and is mapped to
                        ' wdFormatRTF.
                        Case 0, 1, 3  'View Report Output Summary / Detailed
1310:                       ExportToDOCX("RTF", strOuputFile_Report, strBrowserHTML)
1320:                   Case 2  'EDIT REPORT
1330:                       ExportToDOCX("RTF", strOuputFile_Report, wwwReportEditor.HTML)
1340:               End Select
                End If
1350:   End Select

1360:   Exit Sub
        '//----------------------------------------------------------------------------------------------------------------
SaveTicketDataError:
1370:   subGlobalErrorHandler(Err, Erl(), "fReports.ExportToFile", "")
    End Sub
    ''' <summary>
    ''' Shared by every Word-style export. It does nothing for an empty output path. Otherwise the
    ''' HTML is written to a GUID-named .htm temp file, because fncConvertRTF2WordDocuments takes a
    ''' source file path rather than a string.
    ''' </summary>
    Private Sub ExportToDOCX(ByVal FormatExtension As String, ByVal OutputFile As String, ByVal strHTMLContent As String)
        If OutputFile <> "" Then
            Dim strTempHTMLFile As String = ""
            strTempHTMLFile = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateGUID() & ".htm"
            My.Computer.FileSystem.WriteAllText(strTempHTMLFile, strHTMLContent, False)
            ' The format key is upper-cased and mapped to the converter's enum. PageWidth, a
            ' member of the class, is passed along so that the converted document uses the form's
            ' page width.
            fncConvertRTF2WordDocuments(strTempHTMLFile, OutputFile, GetDocFormatToSave(UCase(FormatExtension)), PageWidth)
        End If
    End Sub
    ''' <summary>
    ''' Maps an extension key to the converter's format enum without regard to case. A key with no
    ''' matching Case, such as "TXT", leaves the function at its default value, because nothing is
    ''' assigned.
    ''' </summary>
    Private Function GetDocFormatToSave(ByVal Ext As String) As mExportToWordDocument.typExportToFile



20:     On Error GoTo aError
30:     Select Case UCase(Ext)
            Case "PDF"
40:             GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatPDF
50:         Case "XPS"
60:             GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatXPS
70:         Case "MHT"
80:             GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatMHT
90:         Case "DOC"
100:            GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatDocument
110:        Case "DOCX"
120:            GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatDocumentDefault
130:        Case "RTF"
140:            GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatRTF
150:        Case "ODT"
160:            GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatOpenDocumentText
170:    End Select
        ' Keeps the normal path from falling into the error handler below.
        Exit Function
' Errors here are reported under the name given in the call, and the function then returns its
' default value.
aError:     '//----------------------------------------------------------------------------------------------------------------
190:    subGlobalErrorHandler(Err, Erl(), "EmptyTicketData.GetDocFormatToSave", "")
    End Function
    ''' <summary>
    ''' Writes sheet 0 of fps to a PDF file instead of a printer. Setting PrintToPdf, write mode New
    ''' and destination File makes PrintSheet(0) produce the file at strOutputFile. The PrintInfo
    ''' must be assigned to the sheet before PrintSheet is called, or the sheet's earlier print
    ''' settings would apply.
    ''' </summary>
    Private Sub saveToPDF(ByVal strOutputFile As String)
10:     On Error GoTo aError
20:     Dim pdf_info As New FarPoint.Win.Spread.PrintInfo
30:     pdf_info.PrintToPdf = True
40:     pdf_info.PdfWriteMode = FarPoint.Win.Spread.PdfWriteMode.[New]
50:     pdf_info.PdfWriteTo = FarPoint.Win.Spread.PdfWriteTo.File
60:     pdf_info.PdfFileName = strOutputFile ' C:\Output.pdf
70:     fps.Sheets(0).PrintInfo = pdf_info

80:     fps.PrintSheet(0)
90:     Exit Sub
' Errors are handled inside this routine, so the caller learns of a failure only through its own
' check for the output file.
aError:     '//----------------------------------------------------------------------------------------------------------------
100:    subGlobalErrorHandler(Err, Erl(), "fReports.saveToPDF", "")
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or "" when the dialog ends with any result other than OK or Yes;
    ''' callers treat "" as cancel. The filter and suggested name are reset on every call because
    ''' ExportToFile uses SaveFileDialog1 as well.
    ''' </summary>
    Private Function SaveDialog(ByVal strFilter As String, Optional strSuggestedName As String = "") As String
        SaveDialog = ""
        SaveFileDialog1.Filter = strFilter
        SaveFileDialog1.FileName = strSuggestedName
        Dim ResultAnswer As DialogResult = SaveFileDialog1.ShowDialog()
        ' Or is evaluated fully here, which does no harm because both sides only compare enum
        ' values.
        If ResultAnswer = Windows.Forms.DialogResult.OK Or ResultAnswer = Windows.Forms.DialogResult.Yes Then SaveDialog = SaveFileDialog1.FileName
    End Function

    ''' <summary>
    ''' Rebuilds the report HTML from the current list only when the list has rows, so an empty
    ''' search leaves the existing report as it is.
    ''' </summary>
    Private Sub cmdSyncFromList_Click(sender As Object, e As EventArgs) Handles cmdRefreshReport.Click
10:     On Error GoTo ErrHand
20:     If lvResult.Items.Count > 0 Then
30:         ConvertListToHTML()
40:     End If

50:     Exit Sub
ErrHand:    '//----------------------------------------------------------------------------------------------------------------
60:     subGlobalErrorHandler(Err, Erl(), "Search.cmdSyncFromList_Click", "")
    End Sub
    ''' <summary>
    ''' Refresh is enabled on every tab except the first, and its state is updated each time the tab
    ''' changes.
    ''' </summary>
    Private Sub tabMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabMain.SelectedIndexChanged
10:     On Error GoTo ErrHand
20:     If tabMain.SelectedIndex <> 0 Then
30:         cmdRefreshReport.Enabled = True
40:     Else
50:         cmdRefreshReport.Enabled = False
60:     End If
70:     Exit Sub
' Any error raised while switching tabs is reported here and leaves the button in whatever state
' it already had.
ErrHand:    '//----------------------------------------------------------------------------------------------------------------
80:     subGlobalErrorHandler(Err, Erl(), "Search.tabMain_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Runs only when a resize drag ends, so the form can be smaller while it is being dragged. For
    ''' example, a width of 700 snaps back to 825, and a height of 450 stays as it is because it is
    ''' not below 400.
    ''' </summary>
    Private Sub frmSearch_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' 20151109 - Sets minimum frmSearch Form dimensions
10:     On Error GoTo ErrHand
20:     If Me.Width < 825 Then
30:         Me.Width = 825
40:     End If
50:     If Me.Height < 400 Then
60:         Me.Height = 400
70:     End If
80:     Exit Sub

' Reports failures while setting the size, and leaves the form at whatever size it has.
ErrHand:    '//----------------------------------------------------------------------------------------------------------------
90:     subGlobalErrorHandler(Err, Erl(), "Search.frmSearch_ResizeEnd", "")
    End Sub

End Class
