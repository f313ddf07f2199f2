' Exports reported timesheets and the search report to files in many formats, and handles a few
' small form events. ExportToFile loads the rows picked in lvResult from the database, fills the
' print template once per row, and hands each filled temp .htm file to ExportToFile2. Each export
' menu item passes a format code to ExportToReport, which asks for a target path through
' SaveDialog. Depending on the format and the selected tabMain page, ExportToReport writes from
' the browser HTML, the editor HTML or the fps spreadsheet. Word-family and XPS output goes
' through ExportToDOCX and GetDocFormatToSave, spreadsheet PDF goes through saveToPDF, and
' failures go to subGlobalErrorHandler.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.IO

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports System.Linq
Imports System.Data
Imports PeldeNor.PersonalTimeSheetCommon.mExportToWordDocument
Imports FarPoint.Win
Imports System.Drawing

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "PRINT/EXPORT"

    ''' <summary>
    ''' Builds one filter from the selected items' Name values, each passed through Val, and queries
    ''' the table for the current mode. For example, items named "12" and "15" in task mode give
    ''' "Select * from tReportedTasks where ID = 12 OR ID = 15".
    ''' </summary>
    Public Sub ExportToFile(intFormat As typExportToFile)
        Const strModTitle As String = "MyTickets.ExportToFile"

        On Error GoTo ErrorHandler

        Dim lngItems As Long
        Dim lvItem As ListViewItem
        Dim strPrintTemplate As String
        Dim objCurItem As Object
        Dim lngCount As Long
        Dim drNextRec As DataRow

        Dim strSelect As String = ""
        Dim dTblSelection As DataTable = Nothing

        Dim strSelectedTimesheets As Integer = 0

        Dim strTempFile As String = ""

        Dim strTargetFolder As String = ""

        ' Nothing is queried unless at least one list item is selected; with no rows returned the
        ' loop is skipped too.
        If lvResult.SelectedItems Is Nothing Then Exit Sub
        If lvResult.SelectedItems.Count > 0 Then
            lngItems = lvResult.SelectedItems.Count

            For Each lvItem In lvResult.SelectedItems
                If strSelect = "" Then
                    strSelect = "ID = " & Val(lvItem.Name)
                Else
                    strSelect = strSelect & " OR ID = " & Val(lvItem.Name)
                End If
            Next

            If blnAppointmentMode Then
                strSelect = "Select * from tReportedAppointments where " & strSelect
            Else
                strSelect = "Select * from tReportedTasks where " & strSelect
            End If
            dTblSelection = fncReturnDBRecordset(strSelect, Nothing, True, False)

            If dTblSelection.Rows.Count > 0 Then

                strSelectedTimesheets = dTblSelection.Rows.Count
                ' A folder is asked for only when more than one row came back; a single row is
                ' passed on with an empty output name instead.
                If strSelectedTimesheets > 1 Then

                    FBD.ShowNewFolderButton = True
                    FBD.Description = "Choose the folder where you want to save the selected timesheets to.."
                    If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        strTargetFolder = FBD.SelectedPath
                    End If
                End If

                Dim strOutputFile As String = ""

                For Each drNextRec In dTblSelection.Rows
                    lngCount = lngCount + 1

                    ' The template is read again on every pass because the line below overwrites
                    ' strPrintTemplate with the filled text; reusing it would give the next record
                    ' a template whose placeholders are already gone.
                    strPrintTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoPrintTemplate")
                    ' From here to the end of the procedure a failing statement is skipped instead
                    ' of jumping to ErrorHandler, so one bad record does not stop the rest of the
                    ' loop.
                    On Error Resume Next
                    ' objCurItem is typed Object, so FromRecordset, SubstituePlaceHolders and
                    ' ReportID are bound late on either data class.
                    If (blnAppointmentMode) Then
                        objCurItem = New cAppointmentData
                    Else
                        objCurItem = New cTaskData
                    End If
                    objCurItem.FromRecordset(drNextRec)
                    If objCurItem Is Nothing Then Continue For
                    strPrintTemplate = objCurItem.SubstituePlaceHolders(strPrintTemplate)

                    ' A GUID file name keeps each record's temp HTML apart from the others and
                    ' from earlier runs.
                    strTempFile = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateGUID() & ".htm"
                    My.Computer.FileSystem.WriteAllText(strTempFile, strPrintTemplate, False)

                    ' Conversion runs only if the temp file was actually written.
                    If My.Computer.FileSystem.FileExists(strTempFile) Then

                        If strSelectedTimesheets > 1 Then

                            ' With several records, each output is named after that record's
                            ' ReportID inside the chosen folder.
                            strOutputFile = fncClearEndSlash(strTargetFolder) & "\" & objCurItem.ReportID
                            ExportToFile2(SaveFileDialog1, strTempFile, intFormat, strOutputFile)
                        Else
                            ExportToFile2(SaveFileDialog1, strTempFile, intFormat, "")
                        End If
                    End If

                    ' The temp file is deleted on every pass, whether or not the export ran.
                    My.Computer.FileSystem.DeleteFile(strTempFile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                Next

            End If
        End If

        objCurItem = Nothing

        lvItem = Nothing

        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, strModTitle, "")
    End Sub


    ''' <summary>
    ''' Each export menu item passes a format code that must match a Case label in ExportToReport
    ''' exactly after UCase; an unmatched code falls through the Select and does nothing.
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
        ' The code is "HTML", not "HTM", to match the Case label in ExportToReport.
        ExportToReport("HTML")

    End Sub



    Private Sub XMLxmlToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles XMLxmlToolStripMenuItem.Click
        ExportToReport("XML")

    End Sub
    ''' <summary>
    ''' Picks the export source by format and tab. XLS, XLSX, TXT and XML always come from the fps
    ''' spreadsheet. HTML and PDF use the browser HTML on tabs 0 and 1, the editor HTML on tab 2,
    ''' and fps on tab 3. XPS, DOCX, DOC and RTF use the browser HTML on every tab except 2.
    ''' </summary>
    Private Sub ExportToReport(Ext As String)

        Dim strOutputFile As String
        Dim strDefaultFileName As String = ""


        ' An empty result list only sets a status warning; no dialog is shown.
        If lvResult.Items.Count = 0 Then
            tsWarning.Text = "No report to export!"
            Exit Sub
        End If

        ' The suggested file name joins the report header, the user name and the generation time,
        ' then passes through GetValidWindowsFileName2.
        strDefaultFileName = GetValidWindowsFileName2(strReportHeader & " - By " & strCurrentUserName & " On " & dtGenerated)
        ' The browser's report, or the editor's copy that ToHTML fills alike where the browser keeps
        ' no DocumentText (Mono's WebBrowser).
        Dim strBrowserHTML As String = webBrowser.DocumentText
        If strBrowserHTML = "" Then strBrowserHTML = wwwReportEditor.HTML

        ' The handler is set only here, so an error in the lines above goes to the caller rather
        ' than to ErrorHandler.
        On Error GoTo ErrorHandler

        Select Case UCase(Ext)
            Case "XLS"
                'Excel SpreadSheets 93-2003 (*.xls)
                fps.ActiveSheet.Protect = False
                ' SaveDialog returns "" when the user cancels, and the save below is skipped.
                strOutputFile = SaveDialog("Excel SpreadSheets 93-2003 (*.xls)|*.xls", strDefaultFileName)

                ' Resume Next lets a failed SaveExcel be reported through subSendMessage below
                ' instead of going to the global handler.
                On Error Resume Next
                If strOutputFile <> "" Then
                    fps.SaveExcel(strOutputFile, FarPoint.Excel.ExcelSaveFlags.SaveAsViewed)
                End If

                ' A message appears only if no file exists and an error was recorded; the error is
                ' then cleared so later checks start clean.
                If Not My.Computer.FileSystem.FileExists(strOutputFile) Then
                    If Err.Number <> 0 Then
                        subSendMessage(Err.Description & vbCrLf & "Error Number: " & Err.Number)
                        Err.Clear()
                    End If
                End If

            Case "XLSX"
                'Excel SpreadSheets 2007-2016 (*.xlsx)	xlsx	xlsb	xlsm	xlam	
                fps.ActiveSheet.Protect = False
                strOutputFile = SaveDialog("Excel SpreadSheets 2007-2016 (*.xlsx)|*.xlsx", strDefaultFileName)

                On Error Resume Next

                If strOutputFile <> "" Then
                    ' The UseOOXMLFormat flag asks fps to write the xlsx file directly.
                    fps.SaveExcel(strOutputFile, FarPoint.Excel.ExcelSaveFlags.SaveCustomRowHeaders Or FarPoint.Excel.ExcelSaveFlags.SaveAsViewed Or FarPoint.Excel.ExcelSaveFlags.UseOOXMLFormat)
                End If

                ' If the direct xlsx save produced no file, the sheet is saved as a temporary .xls
                ' and fncConvertExcelDocuments converts it to the chosen path.
                If Not My.Computer.FileSystem.FileExists(strOutputFile) Then
                    Err.Clear()

                    On Error Resume Next

                    Dim strTempDestination As String = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateGUID() & ".xls"
                    On Error Resume Next
                    fps.SaveExcel(strTempDestination, FarPoint.Excel.ExcelSaveFlags.SaveAsViewed)

                    If My.Computer.FileSystem.FileExists(strTempDestination) Then
                        fncConvertExcelDocuments(strTempDestination, strOutputFile)
                    End If

                    On Error Resume Next

                    ' The temp .xls is removed and any error from the fallback is cleared, so
                    ' ErrorHandler never sees it.
                    My.Computer.FileSystem.DeleteFile(strTempDestination)
                    Err.Clear()
                Else
                    Dim fInfo As FileInfo
                    fInfo = My.Computer.FileSystem.GetFileInfo(strOutputFile)
                    ' A saved file under 50 bytes is treated as a failed save. It is deleted and
                    ' rebuilt through the same .xls-and-convert route.
                    If fInfo.Length < 50 Then
                        fInfo = Nothing
                        On Error Resume Next

                        My.Computer.FileSystem.DeleteFile(strOutputFile)
                        ' If the small file could not be deleted, a new target name is built with
                        ' a random number from 1000 to 9999 and a .xlsx ending, so the conversion
                        ' does not collide with the stuck file.
                        If My.Computer.FileSystem.FileExists(strOutputFile) Then
                            strOutputFile = fncClearEndSlash(GetFilePathWithoutExtension(strOutputFile)) & GetRandom(1000, 9999) & ".xlsx"
                        End If

                        On Error Resume Next

                        Dim strTempDestination As String = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateGUID() & ".xls"
                        fps.SaveExcel(strTempDestination, FarPoint.Excel.ExcelSaveFlags.SaveAsViewed)

                        If My.Computer.FileSystem.FileExists(strTempDestination) Then
                            fncConvertExcelDocuments(strTempDestination, strOutputFile)
                        End If

                        On Error Resume Next

                        My.Computer.FileSystem.DeleteFile(strTempDestination)
                        Err.Clear()
                    End If
                End If
            Case "TXT"
                'Text files (*.txt)|*.txt
                strOutputFile = SaveDialog("Text files (*.txt)|*.txt", strDefaultFileName)
                On Error Resume Next
                If strOutputFile <> "" Then
                    ' Saves only the first sheet as delimited text with its custom column headers,
                    ' using CRLF and tab as the delimiters passed here.
                    fps.Sheets(0).SaveTextFile(strOutputFile, TextFileFlags.None, IncludeHeaders.ColumnHeadersCustomOnly, vbCrLf, vbTab, vbTab)
                End If

                ' A missing file jumps to ErrorHandler, which reports whatever error Resume Next
                ' held back.
                If Not My.Computer.FileSystem.FileExists(strOutputFile) Then
                    GoTo ErrorHandler
                Else
                    Err.Clear()
                End If

            Case "HTML"
                'Web Page (*.htm;*.html)|*.htm;*.html
                strOutputFile = SaveDialog("Web Page (*.htm;*.html)|*.htm;*.html", strDefaultFileName)
                ' Tab indexes other than 0 to 3 match no Case, so nothing is written.
                Select Case tabMain.SelectedIndex
                    Case 0, 1
                        My.Computer.FileSystem.WriteAllText(strOutputFile, strBrowserHTML, False)
                    Case 2
                        My.Computer.FileSystem.WriteAllText(strOutputFile, wwwReportEditor.HTML, False)
                    Case 3
                        On Error Resume Next
                        If strOutputFile <> "" Then
                            fps.Sheets(0).SaveHtml(strOutputFile)
                        End If
                        If Not My.Computer.FileSystem.FileExists(strOutputFile) Then
                            GoTo ErrorHandler
                        Else
                            Err.Clear()
                        End If
                End Select

            Case "XML"
                strOutputFile = SaveDialog("XML files (*.xml)|*.xml", strDefaultFileName)

                On Error Resume Next

                If strOutputFile <> "" Then
                    ' Saves the whole fps control, not just the first sheet, to the chosen path.
                    fps.Save(strOutputFile, True)
                End If

                If Not My.Computer.FileSystem.FileExists(strOutputFile) Then
                    GoTo ErrorHandler
                Else
                    Err.Clear()
                End If
            Case "PDF"
                'Adobe PDF (*.pdf)	
                strOutputFile = SaveDialog("Adobe PDF (*.pdf)|*.pdf", strDefaultFileName)

                If strOutputFile <> "" Then
                    ' Only tab 3 prints the spreadsheet straight to PDF; the other tabs convert
                    ' report HTML through ExportToDOCX.
                    Select Case tabMain.SelectedIndex
                        Case 0, 1
                            ExportToDOCX("PDF", strOutputFile, strBrowserHTML)
                        Case 2
                            ExportToDOCX("PDF", strOutputFile, wwwReportEditor.HTML)
                        Case 3
                            On Error Resume Next
                            saveToPDF(strOutputFile)

                            If Not My.Computer.FileSystem.FileExists(strOutputFile) Then
                                GoTo ErrorHandler
                            Else
                                Err.Clear()
                            End If

                    End Select
                End If
            Case "XPS"
                strOutputFile = SaveDialog("Microsoft XPS (*.xps)|*.xps", strDefaultFileName)
                If strOutputFile <> "" Then
                    Select Case tabMain.SelectedIndex
                        ' Tab 3 also converts the browser HTML, since these formats are built only
                        ' from HTML and not from the spreadsheet.
                        Case 0, 1, 3
                            ExportToDOCX("XPS", strOutputFile, strBrowserHTML)
                        Case 2
                            ExportToDOCX("XPS", strOutputFile, wwwReportEditor.HTML)
                    End Select
                End If

            Case "DOCX"
                strOutputFile = SaveDialog("Word Document 2007-2016 (*.docx)|*.docx", strDefaultFileName)
                If strOutputFile <> "" Then
                    Select Case tabMain.SelectedIndex
                        Case 0, 1, 3
                            ExportToDOCX("DOCX", strOutputFile, strBrowserHTML)
                        Case 2
                            ExportToDOCX("DOCX", strOutputFile, wwwReportEditor.HTML)
                    End Select
                End If

            Case "DOC"
                strOutputFile = SaveDialog("Word Document 93-2003 (*.doc)|*.doc", strDefaultFileName)
                If strOutputFile <> "" Then
                    Select Case tabMain.SelectedIndex
                        Case 0, 1, 3
                            ExportToDOCX("DOC", strOutputFile, strBrowserHTML)
                        Case 2
                            ExportToDOCX("DOC", strOutputFile, wwwReportEditor.HTML)
                    End Select
                End If

            Case "RTF"
                'Rich Text (*.rtf)|*.rtf
                strOutputFile = SaveDialog("Rich Text (*.rtf)|*.rtf", strDefaultFileName)

                If strOutputFile <> "" Then
                    Select Case tabMain.SelectedIndex
                        Case 0, 1, 3
                            ExportToDOCX("RTF", strOutputFile, strBrowserHTML)
                        Case 2
                            ExportToDOCX("RTF", strOutputFile, wwwReportEditor.HTML)
                    End Select
                End If

        End Select

        Exit Sub
ErrorHandler:
        ' Errors here are logged under a different module title than the procedure's name.
        Call subGlobalErrorHandler(Err, Erl, "fReports.ExportToFile", "")

    End Sub
    ''' <summary>
    ''' Writes the given HTML to a GUID-named temp .htm file and passes it to
    ''' fncConvertRTF2WordDocuments with the format mapped from the code and the form's PageWidth.
    ''' </summary>
    Private Sub ExportToDOCX(FormatExtension As String, OutputFile As String, strHTMLContent As String)
        Dim strTempFile As String = ""

        If OutputFile = "" Then Exit Sub

        strTempFile = ""
        strTempFile = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateGUID() & ".htm"
        My.Computer.FileSystem.WriteAllText(strTempFile, strHTMLContent, False)
        fncConvertRTF2WordDocuments(strTempFile, OutputFile, GetDocFormatToSave(UCase(FormatExtension)), PageWidth)
    End Sub

    ''' <summary>
    ''' Maps a format code, in any letter case, to its typExportToFile value. A code not listed
    ''' here, such as "TXT", matches no Case and returns the enum's zero value.
    ''' </summary>
    Private Function GetDocFormatToSave(Ext As String) As typExportToFile
        Const strModTitle As String = "EmptyTicketData.GetDocFormatToSave"

        On Error GoTo ErrorHandler

        Select Case UCase(Ext)
            Case "PDF"
                GetDocFormatToSave = typExportToFile.wdFormatPDF
            Case "XPS"
                GetDocFormatToSave = typExportToFile.wdFormatXPS
            Case "MHT"
                GetDocFormatToSave = typExportToFile.wdFormatMHT
            Case "DOC"
                GetDocFormatToSave = typExportToFile.wdFormatDocument
            Case "DOCX"
                GetDocFormatToSave = typExportToFile.wdFormatDocumentDefault
            Case "RTF"
                GetDocFormatToSave = typExportToFile.wdFormatRTF
            Case "ODT"
                GetDocFormatToSave = typExportToFile.wdFormatOpenDocumentText
        End Select


        Exit Function
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, strModTitle, "")
    End Function
    ''' <summary>
    ''' Points a new PrintInfo at the target file in new-file, write-to-file PDF mode and prints
    ''' sheet 0 through it. The sheet keeps this PrintInfo after the call.
    ''' </summary>
    Private Sub saveToPDF(strOutputFile As String)
        Const strModTitle As String = "fReports.saveToPDF"

        On Error GoTo ErrorHandler

        Dim pdfPrintInfo As New PrintInfo
        pdfPrintInfo.PrintToPdf = True
        pdfPrintInfo.PdfWriteMode = PdfWriteMode.[New]
        pdfPrintInfo.PdfWriteTo = PdfWriteTo.File
        pdfPrintInfo.PdfFileName = strOutputFile

        fps.Sheets(0).PrintInfo = pdfPrintInfo
        fps.PrintSheet(0)

        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, strModTitle, "")
    End Sub
#End Region

    ''' <summary>
    ''' Sets the filter and suggested name on the shared SaveFileDialog1 for each call. The chosen
    ''' path is returned only for OK or Yes; any other result returns "", which callers test for
    ''' before saving.
    ''' </summary>
    Private Function SaveDialog(ByVal strFilter As String, Optional strSuggestedName As String = "") As String
        Dim fd As DialogResult
        SaveDialog = ""

        SaveFileDialog1.Filter = strFilter
        SaveFileDialog1.FileName = strSuggestedName
        fd = SaveFileDialog1.ShowDialog()
        If fd = DialogResult.OK Or fd = DialogResult.Yes Then SaveDialog = SaveFileDialog1.FileName

    End Function

    ''' <summary>
    ''' Handles cmdRefreshReport despite its name, and rebuilds the report HTML from the list
    ''' through ConvertListToHTML only when the list has items.
    ''' </summary>
    Private Sub cmdSyncFromList_Click(sender As Object, e As EventArgs) Handles cmdRefreshReport.Click

        Const strModTitle As String = "Search.cmdSyncFromList_Click"

        On Error GoTo ErrorHandler

        If lvResult.Items.Count > 0 Then
            ConvertListToHTML()

        End If

        Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, strModTitle, "")

    End Sub

    ''' <summary>
    ''' The refresh button is enabled on every tab except the first.
    ''' </summary>
    Private Sub tabMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabMain.SelectedIndexChanged

        Const strModTitle As String = "Search.tabMain_SelectedIndexChanged"
        On Error GoTo ErrorHandler

        If tabMain.SelectedIndex <> 0 Then
            cmdRefreshReport.Enabled = True
        Else
            cmdRefreshReport.Enabled = False
        End If

        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, strModTitle, "")
    End Sub

    ''' <summary>
    ''' Enforces a minimum size of 825 by 400 once a resize ends, not while dragging. For example, a
    ''' window dragged to 700 by 350 snaps back to 825 by 400.
    ''' </summary>
    Private Sub frmSearch_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        Const strModTitle As String = "Search.frmSearch_ResizeEnd"
        On Error GoTo ErrorHandler

        If Me.Width < 825 Then Me.Width = 825
        If Me.Height < 400 Then Me.Height = 400
        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, strModTitle, "")
    End Sub

End Class
