' Holds the working values of one ticket and turns them into printed or exported output. String,
' number, date and flag fields carry the ticket's values, and GetCaller builds a caller object
' from the caller fields, splitting the name at its first space. The print and export paths read
' dicList in its enumeration order. PrintTicket and the HTML and document exports build one HTML
' page through GetTicketHTMLFile. The spreadsheet, text and XML exports first copy dicList into a
' two-column grid with PopulateDataToGrid and then save that grid. Errors in most routines go to
' subGlobalErrorHandler, which receives the numbered line through Erl.
Imports AMTWebEditNET
Imports Microsoft.SharePoint.Client
Imports FarPoint.Win.Spread
Imports FarPoint.Excel
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win
Partial Public Class cDataEmpty
    '==========================================
    'Common tpe in all ticket skeltons
    '==========================================
    Public dicList As New Dictionary(Of String, Object)
    ''' <summary>
    ''' The print and export routines here read only dicList, not these four dictionaries.
    ''' </summary>
    Public dicCustomFields As New Dictionary(Of String, cNameValuePair)
    Public dicFieldsToUpdate As New Dictionary(Of String, cNameValuePair)
    Public dicAttachments As New Dictionary(Of String, cNameValuePair)
    Public dicAttachmentsToRemove As New Dictionary(Of String, cNameValuePair)
    Private BodyNamePairValue As cNameValuePair
    ''' <summary>
    ''' Stays 0 until set; it is combined with the configured prefix code to form the ticket number
    ''' in the printed header and page title.
    ''' </summary>
    Public TicketID As Integer = 0
    Public objCaller As New cCaller
    Public SharePointCallerUser As New List(Of FieldUserValue)
    Public SharePointCallerText As String
    Public objTechnicians As New cTechnicians
    Public SharePointTechnicianUsers As New List(Of FieldUserValue)
    Public SharePointTechniciansText As String
    Public strLocalModifiedBy As String = ""
    Public strLocalAuthor As String = ""
    Public strLocalCallerMobile As String = ""
    Public strLocalCallerAddress As String = ""
    Public strLocalServiceLevel As String = ""
    Public strLocalCompletedBy As String = ""
    Public strLocalImportance As String = ""
    Public strLocalPrefixCodeTicketID As String = ""
    ''' <summary>
    ''' Split at its first space by GetFirstName and GetLastNameTitle when GetCaller builds the
    ''' caller object.
    ''' </summary>
    Public strLocalCallerName As String = ""
    Public strLocalAssociatedUsers As String = ""
    Public strLocalCallerEmail As String = ""
    Public strLocalCallerContactNumber As String = ""
    Public strLocalCallerCompanyName As String = ""
    Public strLocalCallerSharePointUserID As String = ""
    Public strLocalProblemCategory As String = ""
    Public strLocalProblemType As String = ""
    Public strLocalProblemStatus As String = ""
    Public intLocalTimeSpent As Double = 0
    Public intLocalTotalTimeSpent As Double = 0
    Public strLocalNewComment As String = ""
    Public strLocalSubject As String = ""
    Public strLocalBody As String = ""
    Public blnLocalMarkResolved As Boolean
    Public strPreviousServiceLevel As String = ""
    Public blnPreviousMarkResolvedState As Boolean
    Public blnPreviousRejected As Boolean
    Public blnLocalRejected As Boolean
    Public blnTicketReopening As Boolean = False
    Public intLocalRate As Double = 0
    Public strTechnicianNames As String = ""
    Public strPreviousTechnicianNames As String = ""
    Public strLocalIssueDescription As String = ""
    Public Supervisors As New cTechnicians
    Public CompletedDate As Date
    Public ModifiedDate As Date
    Public PreviousRespondByDate As Date
    Public PreviousDueDate As Date
    Public CreatedDate As Date
    Public ResponseDate As Date
    Public ReceivedTime As Date
    Public FirstResponseTime As Date
    Public DueDate As Date


    Dim TicketMode As eTicketMode


    ''' <summary>
    ''' Builds a new cCaller from the strLocalCaller fields on each call, so edits to the returned
    ''' object do not change these fields.
    ''' </summary>
    Public Function GetCaller() As cCaller
10:     On Error GoTo Err_Handler
20:     Dim objC As New cCaller
30:     With objC
            ' For "Ann Lee Smith" the first name is "Ann" and the last name is "Lee Smith"; a
            ' single word such as "Ann" gives an empty first name and "Ann" as the last name.
            .FirstName = GetFirstName(strLocalCallerName)
            .LastName = GetLastNameTitle(strLocalCallerName)
40:         .FullName = strLocalCallerName
50:         .Email = strLocalCallerEmail
60:         .BusinessPhone = strLocalCallerContactNumber
70:         .Mobile = strLocalCallerMobile
80:         .Company = strLocalCallerCompanyName
90:         .Address = strLocalCallerAddress
100:    End With
        ' Return leaves before the label, so the handler code runs only when an error was raised.
        Return objC
Err_Handler:
120:    subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetCaller", "")
    End Function
    ''' <summary>
    ''' Returns the text before the first space, or an empty string when there is no space; a name
    ''' with a leading space also yields "", because the first space is at index 0, and a Nothing
    ''' name yields "" because InStr then returns 0.
    ''' </summary>
    Public Function GetFirstName(ByVal strFullName As String) As String
10:     On Error GoTo Err_Handler

        Dim strReturn As String
        Dim sValue As String
20:     sValue = strFullName
30:     strReturn = ""
40:     If InStr(sValue, " ") > 0 Then
50:         strReturn = sValue.Substring(0, sValue.IndexOf(" "))
60:     Else
70:         strReturn = ""
80:     End If
90:     Return strReturn
Err_Handler:
110:    subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetFirstName", "")
    End Function
    ''' <summary>
    ''' Returns everything after the first space, keeping any later spaces, so "A B C" gives "B C";
    ''' with no space the input comes back unchanged.
    ''' </summary>
    Public Function GetLastNameTitle(ByVal strFullName As String) As String
10:     On Error GoTo Err_Handler
        Dim strReturn As String
        Dim sValue As String
20:     sValue = strFullName
30:     strReturn = ""

40:     If InStr(sValue, " ") > 0 Then
50:         strReturn = sValue.Substring(sValue.IndexOf(" ") + 1)
60:     Else
70:         strReturn = strFullName
80:     End If
90:     Return strReturn
Err_Handler:
110:    subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetLastName", "")
    End Function
#Region "Print"
    ''' <summary>
    ''' Rebuilds the active sheet as a label/value table with one row per dicList entry, in
    ''' enumeration order, and columns 200 and 600 wide. Old contents are cleared and RowCount is
    ''' reset first, so rows from an earlier export do not linger. SenderName and AssignTo values go
    ''' through GetUsersFromSharePointFieldValue, as in the HTML page, so both forms show the same
    ''' text.
    ''' </summary>
    Private Sub PopulateDataToGrid(ByRef fps As FpSpread)
10:     On Error GoTo Err_Handler

20:     Dim fieldName As String
30:     Dim fieldValue As Object
40:     Dim sheetView1 As SheetView
        ' Advances once per entry, so it ends equal to dicList.Count and matches the RowCount set
        ' below.
        Dim rowIndex As Long = 0
50:     sheetView1 = fps.ActiveSheet
60:     sheetView1.ClearRange(0, 0, sheetView1.NonEmptyRowCount - 1, sheetView1.NonEmptyColumnCount - 1, True)
70:     sheetView1.ColumnCount = 2
80:     sheetView1.RowCount = dicList.Count
90:     sheetView1.Columns(0).Width = 200
100:    sheetView1.Columns(1).Width = 600

110:    For Each fieldName In dicList.Keys
120:        fieldValue = dicList(fieldName)
130:        If fieldName = "SenderName" Or fieldName = "AssignTo" Then
140:            fieldValue = GetUsersFromSharePointFieldValue(fieldValue)
150:        End If
160:        sheetView1.SetText(rowIndex, 0, FormatPrintFieldName(fieldName))
170:        sheetView1.SetText(rowIndex, 1, fieldValue)
180:        rowIndex += 1
190:    Next

200:    sheetView1 = Nothing
210:    Exit Sub
' An error partway through the loop stops the filling, so rows after the failing entry stay blank
' while RowCount already includes them.
Err_Handler:
220:    subGlobalErrorHandler(Err, Erl, "EmptyTicketData.PopulateDataToGrid", "")

    End Sub
    Public Sub PrintTicket(ByVal wwwReportEditor As HTMLEditor)
        On Error GoTo Err_Handler
        Dim strHTMLFilePath As String = ""
        ' The returned value is the page markup itself, not a file path; it goes straight into the
        ' editor's HTML property, so printing writes no file.
        strHTMLFilePath = GetTicketHTMLFile()
3:      With wwwReportEditor
            .HTML = strHTMLFilePath
            ' PrintDocument prints whatever the editor holds, so it must come after the HTML
            ' assignment.
            .PrintDocument()
        End With
58:     Exit Sub
Err_Handler:
59:     subGlobalErrorHandler(Err, Erl, "EmptyTicketData.PrintTicket", "")

    End Sub
    ''' <summary>
    ''' Builds the ticket page as one HTML string. It holds a centred header, then a table with the
    ''' SharePoint site and list name followed by one row per dicList entry, then an attachment
    ''' block and the conversation body. Attachments and images appear only when dicList has an
    ''' "HTMLBody" key, because both dictionaries start empty and are passed only to
    ''' GetLocalHTMLPathForTicketConversationBody. A link keyed "My%20File.pdf" gets href "My
    ''' File.pdf" but keeps its text. With MSWordProcessing True, each image that
    ''' IsImageWiderThan600Pixel flags is passed, with its size, to UpdateHTMLBodyWith.
    ''' </summary>
    Private Function GetTicketHTMLFile(Optional MSWordProcessing As Boolean = False) As String
10:     On Error GoTo Err_Handler
20:     Dim dicAttachmentToEmbed As New Dictionary(Of String, cNameValuePair)
30:     Dim dicImagesToEmbed As New Dictionary(Of String, String)
40:     Dim strAttachmentsToEmbed As String = ""
50:     Dim strBodyToEmbed As String = ""
60:     Dim strPrintString, strImagesToEmbed As String
70:     Dim pair As String
80:     Dim fieldName As String
        ' Declared as Object because dicList values can be of any type. SenderName and AssignTo
        ' are converted by GetUsersFromSharePointFieldValue first, and a key such as "CF_Priority"
        ' gets the label "Priority: ", before HtmlText encodes both cells.
        Dim fieldValue As Object
90:     Dim strFormHeader As String = ""
100:    If dicList.ContainsKey("Subject") Then
110:        strFormHeader = "<p align='center'><font size='4'><b>" & HtmlText(dicList("Subject")) & " Ticket #" & GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, False) & "</b></font></p>"
120:    Else
130:        strFormHeader = "<p align='center'><font size='4'><b>Ticket #" & GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, False) & "</b></font></p>"
140:    End If
150:    Dim strTitle As String = ""
160:    If dicList.ContainsKey("Subject") Then
170:        strTitle = "Ticket #" & GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, False) & ": " & HtmlText(dicList("Subject"))
180:    Else
190:        strTitle = "Ticket #" & GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, False)
200:    End If
210:    strPrintString = "<html><head><title>" & strTitle & "</title></head><body>"
220:    strPrintString &= strFormHeader & "<table border='0' width='100%'>"
230:    strPrintString &= "<tr><td width='250' align='right' valign='top'>SharePoint Site</td>"
240:    strPrintString &= "<td valign='top'>" & HtmlText(objSelectedConfigureList.ListSiteURL) & "</td></tr>"
250:    strPrintString &= "<tr><td width='250' align='right' valign='top'>List Name</td>"
260:    strPrintString &= "<td valign='top'>" & HtmlText(objSelectedConfigureList.ListName) & "</td></tr>"
270:    For Each fieldName In dicList.Keys
280:        If fieldName = "HTMLBody" Then
290:            strBodyToEmbed = GetLocalHTMLPathForTicketConversationBody(dicAttachmentToEmbed, dicImagesToEmbed, False)
300:        Else
310:            fieldValue = dicList(fieldName)
320:            If fieldName = "SenderName" Or fieldName = "AssignTo" Then
330:                fieldValue = GetUsersFromSharePointFieldValue(fieldValue)
340:            End If
350:            strPrintString &= "<tr><td width='250' align='right' valign='top'>" & HtmlText(FormatPrintFieldName(fieldName)) & "</td>"
360:            strPrintString &= "<td valign='top'>" & HtmlText(fieldValue) & "</td></tr>"
370:        End If
380:    Next
390:    If dicAttachmentToEmbed.Count > 0 Then
400:        '<Attachment Links> '
410:        For Each pair In dicAttachmentToEmbed.Keys
420:            strAttachmentsToEmbed &= "<a href=""" & HtmlText(Replace(pair, "%20", " ")) & """>" & HtmlText(pair) & "</a><BR>"
430:        Next
440:        strAttachmentsToEmbed = "<font size='2'><b>Attachments</b> (" & dicAttachmentToEmbed.Count & ")<BR>" & strAttachmentsToEmbed & "</font>"
450:    End If
460:    If MSWordProcessing = True Then
470:        If dicImagesToEmbed.Count > 0 Then
480:            Dim pathName As String
490:            Dim width As Integer = 0
500:            Dim height As Integer = 0
510:            For Each pathName In dicImagesToEmbed.Values
520:                If IsImageWiderThan600Pixel(pathName, width, height) Then
530:                    strBodyToEmbed = UpdateHTMLBodyWith(strBodyToEmbed, pathName, width, height)
540:                End If
550:            Next
560:        End If
570:    End If
580:    strPrintString &= "</table><br>" & strAttachmentsToEmbed & "<BR>" & strBodyToEmbed & "</body></html>"
590:    GetTicketHTMLFile = strPrintString
600:    Exit Function
' The result is assigned only at the end, so after an error the function ends without one and its
' caller receives Nothing.
Err_Handler:
610:    subGlobalErrorHandler(Err, Erl, "Print.GetTicketHTMLFile", "")
    End Function
    Private Function HtmlText(ByVal value As Object) As String
        ' "" & value turns Nothing into an empty string before encoding. Encoding keeps ticket
        ' text from being read as markup: "a<b" becomes "a&lt;b".
        Return System.Net.WebUtility.HtmlEncode(CStr("" & value))
    End Function
    ''' <summary>
    ''' Builds the row label shared by the grid and the HTML page, so labels match in every export
    ''' format.
    ''' </summary>
    Private Function FormatPrintFieldName(ByVal strRawFieldName As String) As String
        Dim s As String
        ' Removes every "CF_" and "CL_" occurrence, not only a leading one: "CL_Status" becomes
        ' "Status: ", and "CF_CL_X" becomes "X: " because the second Replace runs on the first
        ' one's output.
        s = Replace(strRawFieldName, "CF_", "")
        s = Replace(s, "CL_", "")
        Return s & ": "
    End Function
    ''' <summary>
    ''' Exports the ticket in the format named by Ext, ignoring case. A non-empty strPath skips the
    ''' save dialog and is used as given. Otherwise the dialog supplies the path, and Cancel ends
    ''' the export without writing. PopulateDataToGrid runs before the format is checked, so fps is
    ''' refilled on every call, even for formats that write HTML. TXT saves the first sheet
    ''' tab-separated, XML uses the grid's own Save, and HTM or HTML writes GetTicketHTMLFile
    ''' output. An Ext outside the listed cases writes nothing.
    ''' </summary>
    Public Sub ExportToFile(ByVal Ext As String, ByVal fps As FpSpread, ByVal SaveFileDialog1 As SaveFileDialog, Optional ByVal strPath As String = "")
10:     On Error GoTo Err_Handler
20:     Dim strExportPath As String = ""
30:     Dim result As DialogResult = DialogResult.OK
40:     PopulateDataToGrid(fps)
50:     SaveFileDialog1.FileName = ""
60:     strExportPath = strPath
        'Export Grid Data to file
70:     Select Case UCase(Ext)
            ' In both Excel branches, On Error Resume Next replaces the routine's handler, so a
            ' failed SaveExcel is cleared and never reaches subGlobalErrorHandler. XLSX also sets
            ' the OOXML flag and saves custom column headers.
            Case "XLS"
80:             If strExportPath = "" Then
90:                 SaveFileDialog1.Filter = "Excel SpreadSheets 93-2007 (*.xls)|*.xls"
100:                result = SaveFileDialog1.ShowDialog()
110:            End If
120:            If result = DialogResult.OK Then
130:                If strExportPath = "" Then
140:                    strExportPath = SaveFileDialog1.FileName
150:                End If
160:                If strExportPath <> "" Then
170:                    On Error Resume Next
180:                    fps.SaveExcel(strExportPath, ExcelSaveFlags.SaveAsFiltered)
190:                    If Err.Number <> 0 Then
200:                        Err.Clear()
210:                    End If
220:                End If
230:            End If
240:        Case "XLSX"
250:            If strExportPath = "" Then
260:                SaveFileDialog1.Filter = "Excel SpreadSheets 2007-2013 (*.xlsx)|*.xlsx"
270:                result = SaveFileDialog1.ShowDialog()
280:            End If
290:            If result = DialogResult.OK Then
300:                If strExportPath = "" Then
310:                    strExportPath = SaveFileDialog1.FileName
320:                End If
330:                If strExportPath <> "" Then
340:                    On Error Resume Next
350:                    fps.SaveExcel(strExportPath, ExcelSaveFlags.SaveCustomColumnHeaders Or ExcelSaveFlags.SaveAsFiltered Or ExcelSaveFlags.UseOOXMLFormat)
360:                    If Err.Number <> 0 Then
370:                        Err.Clear()
380:                    End If
390:                End If
400:            End If
410:        Case "TXT"
420:            If strExportPath = "" Then
430:                SaveFileDialog1.Filter = "Text files (*.txt)|*.txt"
440:                result = SaveFileDialog1.ShowDialog()
450:            End If
460:            If result = DialogResult.OK Then
470:                If strExportPath = "" Then
480:                    strExportPath = SaveFileDialog1.FileName
490:                End If
500:                If strExportPath <> "" Then
510:                    fps.Sheets(0).SaveTextFile(strExportPath, TextFileFlags.None, Model.IncludeHeaders.ColumnHeadersCustomOnly, vbNewLine, vbTab, vbTab)
520:                End If
530:            End If
540:        Case "HTM", "HTML"
550:            If strExportPath = "" Then
560:                SaveFileDialog1.Filter = "HTML files (*.htm;*.html)|*.htm;*.html"
570:                result = SaveFileDialog1.ShowDialog()
580:            End If
590:            If result = DialogResult.OK Then
600:                If strExportPath = "" Then
610:                    strExportPath = SaveFileDialog1.FileName
620:                End If
630:                If strExportPath <> "" Then
640:                    Dim dicAttachmentToEmbed As New Dictionary(Of String, cNameValuePair)
650:                    Dim dicImagesToEmbed As New Dictionary(Of String, String)
660:                    My.Computer.FileSystem.WriteAllText(strExportPath, GetTicketHTMLFile(), False)
670:                End If
680:            End If
690:        Case "XML"
700:            If strExportPath = "" Then
710:                SaveFileDialog1.Filter = "XML files (*.xml)|*.xml"
720:                result = SaveFileDialog1.ShowDialog()
730:            End If
740:            If result = DialogResult.OK Then
750:                If strExportPath = "" Then
760:                    strExportPath = SaveFileDialog1.FileName
770:                End If
780:                If strExportPath <> "" Then
790:                    fps.Save(strExportPath, False)

800:                End If
810:            End If
820:        Case "PDF", "XPS", "MHT", "DOC", "DOCX", "RTF", "ODT"
830:            If strExportPath = "" Then
840:                SaveFileDialog1.Filter = GetSaveFilter(UCase(Ext))
850:                result = SaveFileDialog1.ShowDialog()
860:            End If
870:            If result = DialogResult.OK Then
880:                If strExportPath = "" Then
890:                    strExportPath = SaveFileDialog1.FileName
900:                End If
910:                If strExportPath <> "" Then
920:                    strExportPath = GetFileNameWithoutExtension(strExportPath)
930:                    Dim strTempHTMLFilePath As String = ""
940:                    strTempHTMLFilePath = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateRandomString(7) & ".htm"
950:                    My.Computer.FileSystem.WriteAllText(strTempHTMLFilePath, GetTicketHTMLFile(True), False)
960:                    fncConvertRTF2WordDocuments(strTempHTMLFilePath, strExportPath, GetDocFormatToSave(UCase(Ext)), 0)
970:                End If
980:            End If
990:    End Select
1000:   Exit Sub
Err_Handler:
1010:   subGlobalErrorHandler(Err, Erl, "EmptyTicketData.ExportToFile", "")
    End Sub
    ''' <summary>
    ''' Serves the document branch of ExportToFile. That branch strips the chosen file's extension
    ''' and writes GetTicketHTMLFile(True) to a temporary .htm file with a random seven-character
    ''' name. fncConvertRTF2WordDocuments then produces the format returned here. Each of the seven
    ''' document extensions maps to one typExportToFile value.
    ''' </summary>
    Private Function GetDocFormatToSave(ByVal Ext As String) As typExportToFile
20:     On Error GoTo Err_Handler
        Dim srFormatToSave As typExportToFile
30:     Select Case UCase(Ext)
            Case "PDF"
40:             srFormatToSave = typExportToFile.wdFormatPDF
50:         Case "XPS"
60:             srFormatToSave = typExportToFile.wdFormatXPS
70:         Case "MHT"
80:             srFormatToSave = typExportToFile.wdFormatMHT
90:         Case "DOC"
100:            srFormatToSave = typExportToFile.wdFormatDocument
110:        Case "DOCX"
120:            srFormatToSave = typExportToFile.wdFormatDocumentDefault
130:        Case "RTF"
140:            srFormatToSave = typExportToFile.wdFormatRTF
150:        Case "ODT"
160:            srFormatToSave = typExportToFile.wdFormatOpenDocumentText
170:    End Select
        ' Reached for every Ext because the Select has no Case Else; an unmatched extension
        ' returns srFormatToSave at the enum's default value.
        Return srFormatToSave
Err_Handler:
190:    subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetDocFormatToSave", "")
    End Function
#End Region


End Class
