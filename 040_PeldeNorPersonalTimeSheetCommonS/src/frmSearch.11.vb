' Exports search results from this form and keeps a few of its controls in order. ExportToFile
' fetches the chosen timesheets from SharePoint, fills one print template per item and hands each
' temporary HTML file to ExportToFile2. Each format menu item calls ExportToReport with a format
' code. ExportToReport then saves from one of three sources, chosen by tabMain.SelectedIndex: the
' web browser's HTML, the WYSIWYG editor's HTML, or the fps spreadsheet. Word-based formats go
' through ExportToDOCX and GetDocFormatToSave, which write a temporary .htm file and convert it.
' blnAppointmentMode decides whether appointment or task mappings and data classes are used.
Imports System.Drawing.Printing
Imports FarPoint.Win.Spread

Imports System.IO

Imports Microsoft.SharePoint.Client

Imports PeldeNor.Core.SP
Imports System.Xml
Imports PeldeNor.Core.SP.mCSOMUtilities

Imports PeldeNor.PersonalTimeSheetCommonSP.mcommoncodes
Imports PeldeNor.PersonalTimeSheetCommonSP.mDateAndTime
Imports PeldeNor.PersonalTimeSheetCommonSP.mFileHandling
Imports PeldeNor.PersonalTimeSheetCommonSP.mGlobalVariables
Imports PeldeNor.PersonalTimeSheetCommonSP.mOutlookCode
Imports PeldeNor.PersonalTimeSheetCommonSP.mSharePoint

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the SharePoint field names for the current mode. It always starts with ID, Created
    ''' and Author, then adds each mapping's SharePointField from the appointment or task settings.
    ''' A List keeps duplicates, so a mapping that also names ID appears twice.
    ''' </summary>
    Private Function AllMappedFields() As List(Of String)
        On Error GoTo ErrHandler

        Dim lstResult As New List(Of String)
        lstResult.Add("ID")
        lstResult.Add("Created")
        lstResult.Add("Author")

        ' blnAppointmentMode is a shared flag, so the result changes when the mode changes, even
        ' with the same settings object.
        If blnAppointmentMode Then
            For Each cm As cMapping In objMySettings.MappingAppointments.dicList.Values
                lstResult.Add(cm.SharePointField)
            Next
        Else
            For Each cm As cMapping In objMySettings.MappingTasks.dicList.Values
                lstResult.Add(cm.SharePointField)
            Next
        End If

        Return lstResult

        ErrHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "AllMappedFields", "")
    End Function

    ''' <summary>
    ''' Exports each selected timesheet by filling the print template with its data, writing the
    ''' result to a temporary .htm file and passing that to ExportToFile2. For a single item,
    ''' ExportToFile2 gets an empty subfolder. For several items, each gets a subfolder named after
    ''' its ReportID inside a folder the user picks once.
    ''' </summary>
    Sub ExportToFile(ByVal intFormat As mExportToWordDocument.typExportToFile)

        On Error GoTo ErrHandler

        Dim lngTicketsCount As Integer = 0
        Dim strTempFile As String = ""
        Dim strTempSubFolder As String = ""
        Dim strHTML As String = ""
        Dim strTicketFolder As String = ""
        ' Declared as Object so the same variable can hold either cAppointmentData or cTaskData.
        ' The calls to FromSharePointItem, SubstituePlaceHolders and ReportID are therefore
        ' resolved at run time.
        Dim objTicketData As Object
        Dim strTemplate As String

        '- Entry Validations
        If lvResult.SelectedItems Is Nothing Then
            Exit Sub
        End If

        '- Grab the items from SharePoint
        Dim spitems As IEnumerable(Of Microsoft.SharePoint.Client.ListItem) = Nothing
        ' Items are read again from SharePoint rather than taken from the list view, so exported
        ' data reflects the server at export time.
        spitems = GetTimeSheetsFromSharePoint()
        If spitems Is Nothing Then
            Exit Sub
        End If

        lngTicketsCount = spitems.Count
        If lngTicketsCount = 0 Then
            Exit Sub
        End If

        ' The folder prompt appears only for more than one item. If the dialog is not confirmed,
        ' strTicketFolder stays empty and each subfolder path then starts with a backslash
        ' followed by the ReportID.
        If lngTicketsCount > 1 Then
            FBD.ShowNewFolderButton = True
            FBD.Description = "Choose the folder where you want to save the selected timesheets to.."
            If FBD.ShowDialog = DialogResult.OK Then
                strTicketFolder = FBD.SelectedPath
            End If
        End If

        ' The template is fetched once before the loop and reused for every item.
        strTemplate = GetValidPrintTemplate()

        For Each spitem In spitems

            Dim spData As New cSPData
            ' The raw SharePoint item is first wrapped in cSPData, and the mode-specific data
            ' object then reads from that wrapper.
            spData.FromSharePointListItem(spitem)

            '- Convert SP Data to local Timesheet data
            If blnAppointmentMode Then
                objTicketData = New cAppointmentData
            Else
                objTicketData = New cTaskData
            End If

            objTicketData.FromSharePointItem(spData)

            '- Prepare HTML data
            If Not objTicketData Is Nothing Then

                strHTML = objTicketData.SubstituePlaceHolders(strTemplate)

                '-  Save it temporary on files
                strTempFile = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateGUID() & ".htm"

                My.Computer.FileSystem.WriteAllText(strTempFile, strHTML, False)

                '-Do we have the file?
                If My.Computer.FileSystem.FileExists(strTempFile) Then
                    If lngTicketsCount > 1 Then
                        strTempSubFolder = fncClearEndSlash(strTicketFolder) & "\" & objTicketData.ReportID
                        ExportToFile2(SaveFileDialog1, strTempFile, intFormat, strTempSubFolder)
                    Else
                        ExportToFile2(SaveFileDialog1, strTempFile, intFormat, "")
                    End If
                End If

                '- Delete temporary HTML file
                On Error Resume Next
                My.Computer.FileSystem.DeleteFile(strTempFile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                Err.Clear()
            End If
        Next

        objTicketData = Nothing

        Exit Sub

ErrHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "MyTickets.ExportToFile", "")
    End Sub

    ''' <summary>
    ''' Each format menu item below only forwards a format code to ExportToReport, which does the
    ''' work.
    ''' </summary>
    Private Sub ExportToExcel20072013xlsxToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportToExcel20072013xlsxToolStripMenuItem.Click
        ExportToReport("XLSX")
    End Sub

    Private Sub Excel932003xlsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Excel932003xlsToolStripMenuItem.Click
        ExportToReport("XLS")
    End Sub

    Private Sub Word20072013docxToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Word20072013docxToolStripMenuItem.Click
        ExportToReport("DOCX")
    End Sub

    Private Sub Word932003docToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Word932003docToolStripMenuItem.Click
        ExportToReport("DOC")
    End Sub

    Private Sub AdobePDFpdfToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdobePDFpdfToolStripMenuItem.Click
        ExportToReport("PDF")
    End Sub

    Private Sub MicrosoftXPSxpsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MicrosoftXPSxpsToolStripMenuItem.Click
        ExportToReport("XPS")
    End Sub

    Private Sub PlainTexttxtToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlainTexttxtToolStripMenuItem.Click
        ExportToReport("TXT")
    End Sub

    Private Sub RichTextrtfToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextrtfToolStripMenuItem.Click
        ExportToReport("RTF")
    End Sub

    Private Sub WebPagehtmToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebPagehtmToolStripMenuItem.Click
        ExportToReport("HTML")
    End Sub

    Private Sub XMLxmlToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles XMLxmlToolStripMenuItem.Click
        ExportToReport("XML")
    End Sub

    '- Pass XLSX, HTML, XML, TXT, RTF
    Private Sub ExportToReport(ByVal Ext As String)
        Dim strOutput As String
        Dim strFileName As String = ""

        Dim strSpreadSheetGood As String
        Dim strSpreadSheetXML As String


        ' This check runs before the error handler is set up; with an empty list only the status
        ' text is updated.
        If lvResult.Items.Count = 0 Then
            tsWarning.Text = "No report to export!"
            Exit Sub
        End If

        ' The suggested name combines the report header, the current user and the generation time,
        ' passed through GetValidWindowsFileName2.
        strFileName = GetValidWindowsFileName2(strReportHeader & " - By " & strCurrentUserName & " On " & dtGenerated)

        On Error GoTo ErrHandler

        Select Case UCase(Ext)
            Case "XLS"
                ' The active sheet's protection is switched off before saving and is not switched
                ' back on here.
                fps.ActiveSheet.Protect = False
                strOutput = SaveDialog("Excel SpreadSheets 93-2003 (*.xls)|*.xls", strFileName)

                On Error Resume Next
                If strOutput <> "" Then fps.SaveExcel(strOutput, 4)

                '- Verify file
                If My.Computer.FileSystem.FileExists(strOutput) = False Then
                    ' An error is shown to the user only when the file is missing and an error
                    ' number was recorded. A cancelled dialog leaves strOutput empty with no
                    ' error, so nothing is shown.
                    If Err.Number <> 0 Then
                        subSendMessage(Err.Description & vbCrLf & "Error Number: " & Err.Number)
                        Err.Clear()
                    End If
                End If

            Case "XLSX"
                fps.ActiveSheet.Protect = False
                ' The XLSX path has two fallbacks. If the direct save produced no file, an XLS
                ' copy is saved to the temp folder and converted to the requested path. If the
                ' file exists but is under 50 bytes, it is treated as unusable and rebuilt the
                ' same way.
                strOutput = SaveDialog("Excel SpreadSheets 2007-2016 (*.xlsx)|*.xlsx", strFileName)

                On Error Resume Next
                If strOutput <> "" Then fps.SaveExcel(strOutput, 22)

                If Not My.Computer.FileSystem.FileExists(strOutput) Then

                    '- The XLSX is incorrect. We generate an XLS then an XLSX

                    Err.Clear()
                    '- XLS
                    On Error Resume Next
                    strSpreadSheetGood = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateGUID() & ".xls"

                    On Error Resume Next
                    fps.SaveExcel(strSpreadSheetGood, 4)
                    If My.Computer.FileSystem.FileExists(strSpreadSheetGood) Then
                        ' fncConvertExcelDocuments is called only when the temporary XLS file was
                        ' written.
                        fncConvertExcelDocuments(strSpreadSheetGood, strOutput)
                    End If

                    On Error Resume Next
                    My.Computer.FileSystem.DeleteFile(strSpreadSheetGood)
                    Err.Clear()

                Else

                    '- Problem Identified:
                    '      In some cases, the XLSX opens with SharePoint and Excel flaw, Excel cannot recover it 
                    '      We then move to XLS which is stable. The lines below generate an XLS file
                    '      If XLSX is greater than 50 bytes then fine, otherwise we fall back to XLS
                    Dim file As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(strOutput)
                    ' The threshold is strict: a 49-byte file triggers the rebuild, while a
                    ' 50-byte file is kept as saved.
                    If file.Length < 50 Then
                        file = Nothing

                        '- Delete unusable file
                        On Error Resume Next
                        My.Computer.FileSystem.DeleteFile(strOutput)

                        '- Check if we have successfully delete the file
                        If My.Computer.FileSystem.FileExists(strOutput) Then
                            ' If the small file could not be deleted, the rebuilt file gets a new
                            ' name. A number from GetRandom(1000, 9999) is appended to the path
                            ' without its extension, and .xlsx is added back.
                            strOutput = fncClearEndSlash(GetFilePathWithoutExtension(strOutput)) & GetRandom(1000, 9999) & ".xlsx"
                        End If

                        '- Firstly XLS
                        On Error Resume Next
                        strSpreadSheetXML = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateGUID() & ".xls"

                        ' Same rebuild as above: save an XLS copy to a GUID-named temp file,
                        ' convert it into strOutput, then delete the temp copy.
                        fps.SaveExcel(strSpreadSheetXML, 4)
                        If My.Computer.FileSystem.FileExists(strSpreadSheetXML) Then
                            fncConvertExcelDocuments(strSpreadSheetXML, strOutput)
                        End If

                        On Error Resume Next
                        My.Computer.FileSystem.DeleteFile(strSpreadSheetXML)
                        Err.Clear()
                    End If
                End If

            Case "TXT"
                strOutput = SaveDialog("Text files (*.txt)|*.txt", strFileName)

                On Error Resume Next

                ' Writes the first sheet as text with CRLF between rows and tabs between cells,
                ' including custom column headers only.
                If strOutput <> "" Then fps.Sheets(0).SaveTextFile(strOutput, TextFileFlags.None, Model.IncludeHeaders.ColumnHeadersCustomOnly, vbCrLf, vbTab, vbTab)

                ' A missing output file sends control to ErrHandler, as with the HTML and XML
                ' spreadsheet saves below.
                If Not My.Computer.FileSystem.FileExists(strOutput) Then
                    GoTo ErrHandler
                Else
                    Err.Clear()
                End If

            Case "HTML"
                strOutput = SaveDialog("Web Page (*.htm;*.html)|*.htm;*.html", strFileName)
                If strOutput <> "" Then

                    ' Tabs 0 and 1 export the browser's HTML and tab 2 the editor's HTML. Only tab
                    ' 3 saves the spreadsheet itself as HTML.
                    Select Case tabMain.SelectedIndex

                        Case 0, 1
                            '- Use Plain HTML
                            My.Computer.FileSystem.WriteAllText(strOutput, webBrowser.DocumentText, False)

                        Case 2
                            '- Use WYSIWYG EDITOR
                            My.Computer.FileSystem.WriteAllText(strOutput, wwwReportEditor.HTML, False)

                        Case 3
                            On Error Resume Next
                            If strOutput <> "" Then fps.Sheets(0).SaveHtml(strOutput)

                            If Not My.Computer.FileSystem.FileExists(strOutput) Then
                                GoTo ErrHandler
                            Else
                                Err.Clear()
                            End If

                    End Select

                End If

            Case "XML"
                strOutput = SaveDialog("XML files (*.xml)|*.xml", strFileName)

                On Error Resume Next
                ' Saves the fps workbook in the spreadsheet control's own XML format rather than
                ' as HTML-derived content.
                If strOutput <> "" Then fps.Save(strOutput, True)

                If Not My.Computer.FileSystem.FileExists(strOutput) Then
                    GoTo ErrHandler
                Else
                    Err.Clear()
                End If

            Case "PDF"
                strOutput = SaveDialog("Adobe PDF (*.pdf)|*.pdf", strFileName)
                If strOutput <> "" Then

                    '- SharePoint Report for search function
                    Select Case tabMain.SelectedIndex

                        Case 0, 1
                            '- Use Plain HTML
                            ExportToDOCX("PDF", strOutput, webBrowser.DocumentText)

                        Case 2
                            '- Use WYSIWYG EDITOR
                            ExportToDOCX("PDF", strOutput, wwwReportEditor.HTML)

                        Case 3
                            '- Use Spreadsheet
                            On Error Resume Next
                            saveToPDF(strOutput)

                            If Not My.Computer.FileSystem.FileExists(strOutput) Then
                                GoTo ErrHandler
                            Else
                                Err.Clear()
                            End If

                    End Select

                End If

            Case "XPS"
                strOutput = SaveDialog("Microsoft XPS (*.xps)|*.xps", strFileName)
                If strOutput <> "" Then

                    Select Case tabMain.SelectedIndex

                        ' For XPS, as for DOCX, DOC and RTF below, tab 3 has no spreadsheet path
                        ' and exports the browser's HTML instead.
                        Case 0, 1, 3
                            '- Use Plain HTML and Spreadsheet
                            ExportToDOCX("XPS", strOutput, webBrowser.DocumentText)

                        Case 2
                            '- Use WYSIWYG EDITOR
                            ExportToDOCX("XPS", strOutput, wwwReportEditor.HTML)

                    End Select
                End If

            Case "DOCX"
                strOutput = SaveDialog("Word Document 2007-2016 (*.docx)|*.docx", strFileName)
                If strOutput <> "" Then

                    '- SharePoint Report for search function
                    Select Case tabMain.SelectedIndex

                        Case 0, 1, 3
                            '- Plain HTML and Spreadsheets
                            ExportToDOCX("DOCX", strOutput, webBrowser.DocumentText)

                        Case 2
                            '- Use WYSIWYG EDITOR
                            ExportToDOCX("DOCX", strOutput, wwwReportEditor.HTML)

                    End Select

                End If

            Case "DOC"
                strOutput = SaveDialog("Word Document 93-2003 (*.doc)|*.doc", strFileName)
                If strOutput <> "" Then

                    '- SharePoint Report for search function
                    Select Case tabMain.SelectedIndex

                        Case 0, 1, 3
                            '- Plain HTML and Spreadsheets
                            ExportToDOCX("DOC", strOutput, webBrowser.DocumentText)

                        Case 2
                            '- Use WYSIWYG EDITOR
                            ExportToDOCX("DOC", strOutput, wwwReportEditor.HTML)

                    End Select

                End If

            Case "RTF"
                strOutput = SaveDialog("Rich Text (*.rtf)|*.rtf", strFileName)
                If strOutput <> "" Then

                    '- SharePoint Report for search function
                    Select Case tabMain.SelectedIndex

                        Case 0, 1, 3
                            '- Plain HTML and Spreadsheets
                            ExportToDOCX("RTF", strOutput, webBrowser.DocumentText)

                        Case 2
                            '- Use WYSIWYG EDITOR
                            ExportToDOCX("RTF", strOutput, wwwReportEditor.HTML)

                    End Select

                End If

        End Select


        Exit Sub

ErrHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fReports.ExportToFile", "")
    End Sub

    ''' <summary>
    ''' Writes the HTML to a GUID-named .htm file in the temp folder. That file is then converted
    ''' into OutputFile in the Word format mapped from FormatExtension, using the form's PageWidth.
    ''' An empty OutputFile does nothing. The temporary .htm file is not removed here.
    ''' </summary>
    Private Sub ExportToDOCX(ByVal FormatExtension As String, ByVal OutputFile As String, ByVal strHTMLContent As String)
        If OutputFile <> "" Then
            Dim strHTMLFile As String = ""

            strHTMLFile = mCommonCodes.fncClearEndSlash(fncGetTempPath()) & "\" & GenerateGUID() & ".htm"
            My.Computer.FileSystem.WriteAllText(strHTMLFile, strHTMLContent, False)
            fncConvertRTF2WordDocuments(strHTMLFile, OutputFile, GetDocFormatToSave(UCase(FormatExtension)), PageWidth)
        End If
    End Sub

    ''' <summary>
    ''' Maps a format code, case-insensitively, to the Word save format used for conversion. MHT and
    ''' ODT are mapped here although ExportToReport never passes them. Any other code leaves the
    ''' result at the enum's default zero value.
    ''' </summary>
    Private Function GetDocFormatToSave(ByVal Ext As String) As mExportToWordDocument.typExportToFile
        On Error GoTo ErrHandler

        Select Case UCase(Ext)
            Case "PDF"
                GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatPDF
            Case "XPS"
                GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatXPS
            Case "MHT"
                GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatMHT
            Case "DOC" '- SharePoint Report for search function
                GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatDocument
            Case "DOCX" '- SharePoint Report for search function
                GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatDocumentDefault
            Case "RTF" '- SharePoint Report for search function
                GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatRTF
            Case "ODT"
                GetDocFormatToSave = mExportToWordDocument.typExportToFile.wdFormatOpenDocumentText
        End Select

        Exit Function

ErrHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetDocFormatToSave", "")
    End Function

    ''' <summary>
    ''' Prints the first sheet to a PDF file instead of a printer. PdfWriteMode.New creates a new
    ''' file at the given path. The PrintInfo must be assigned to the sheet before PrintSheet is
    ''' called, or the sheet prints with its previous settings.
    ''' </summary>
    Private Sub saveToPDF(ByVal strOutputFile As String)
        ' Create new print information for PDF output
        On Error GoTo ErrHandler

        Dim pi As New PrintInfo
        pi.PrintToPdf = True
        pi.PdfWriteMode = PdfWriteMode.New
        pi.PdfWriteTo = PdfWriteTo.File
        pi.PdfFileName = strOutputFile

        ' Save the file and print it to the PDF writer
        fps.Sheets(0).PrintInfo = pi
        fps.PrintSheet(0)

        Exit Sub

ErrHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "fReports.saveToPDF", "")
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or an empty string when the dialog ends with anything other than OK
    ''' or Yes. Callers check for an empty string to detect cancel. SaveFileDialog1 is shared with
    ''' ExportToFile, so its filter and file name carry over between uses.
    ''' </summary>
    Private Function SaveDialog(ByVal strFilter As String, Optional ByVal strSuggestedName As String = "") As String

        SaveDialog = ""

        SaveFileDialog1.Filter = strFilter
        SaveFileDialog1.FileName = strSuggestedName

        Select Case SaveFileDialog1.ShowDialog
            Case DialogResult.OK, DialogResult.Yes
                SaveDialog = SaveFileDialog1.FileName
        End Select

    End Function


    ''' <summary>
    ''' Handles the refresh button. It rebuilds the HTML report from the result list only when the
    ''' list has rows, so an empty list leaves the current report untouched.
    ''' </summary>
    Private Sub cmdSyncFromList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRefreshReport.Click
        On Error GoTo ErrHandler

        If lvResult.Items.Count > 0 Then
            ConvertListToHTML()
        End If

        Exit Sub

ErrHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.cmdSyncFromList_Click", "")
    End Sub

    Private Sub tabMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        On Error GoTo ErrHandler

        ' Refresh is enabled on every tab except the first; for example, choosing tab 2 enables it
        ' and returning to tab 0 disables it.
        If tabMain.SelectedIndex <> 0 Then
            cmdRefreshReport.Enabled = True
        Else
            cmdRefreshReport.Enabled = False
        End If

        Exit Sub

ErrHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.tabMain_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Enforces a minimum size of 825 by 400 once the user finishes resizing. For example, a drag
    ''' to 700 by 350 snaps back to 825 by 400. Sizes changed by code rather than by the user's drag
    ''' do not raise ResizeEnd.
    ''' </summary>
    Private Sub frmSearch_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        On Error GoTo ErrHandler

        If Me.Width < 825 Then
            Me.Width = 825
        End If
        If Me.Height < 400 Then
            Me.Height = 400
        End If

        Exit Sub

ErrHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.frmSearch_ResizeEnd", "")
    End Sub

End Class
