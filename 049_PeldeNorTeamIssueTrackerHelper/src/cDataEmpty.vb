' Holds one ticket's field values and turns them into a two-column grid, a printable HTML page or
' an exported file, and builds a caller object from the locally edited caller fields. GetCaller
' splits the local caller name at its first space through GetFirstName and GetLastNameTitle.
' ExportToFile always fills the spreadsheet grid first with PopulateDataToGrid, then takes the
' given path or asks for one with the save dialog, and writes in the format the extension selects.
' HTML and document exports, and PrintTicket, all build their page with GetTicketHTMLFile.
' GetDocFormatToSave supplies the format code for the document conversion. Each routine sends
' runtime errors to subGlobalErrorHandler together with the line label and the routine name.
Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports Microsoft.VisualBasic
Partial Public Class cDataEmpty
    ''' <summary>
    ''' Ticket fields keyed by field name, and the key order sets the row order in both the grid and
    ''' the HTML table. Values under SenderName and AssignTo are converted with
    ''' GetUsersFromSharePointFieldValue before they are shown. HTMLBody is rendered as the
    ''' conversation body, not as a row, and Subject also feeds the page title.
    ''' </summary>
    Public dicList As New Dictionary(Of String, Object)
    Public dicCustomFields As New Dictionary(Of String, cNameValuePair)
    Public dicFieldsToUpdate As New Dictionary(Of String, cNameValuePair)
    Public dicAttachments As New Dictionary(Of String, cNameValuePair)
    Public dicAttachmentsToRemove As New Dictionary(Of String, cNameValuePair)
    Private BodyNamePairValue As cNameValuePair
    ' this is ID of ticket
    Public TicketID As Integer = 0
    Public objCaller As New cCaller
    ''''''' this is used part of data getting from server
    Public SharePointCallerUser As New List(Of Microsoft.SharePoint.Client.FieldUserValue)
    Public SharePointCallerText As String
    Public objTechnicians As New cTechnicians
    Public SharePointTechnicianUsers As New List(Of Microsoft.SharePoint.Client.FieldUserValue)
    Public SharePointTechniciansText As String

    ' local data for comparision is prepared
    Public strLocalModifiedBy As String = ""
    Public strLocalAuthor As String = ""
    Public strLocalCallerMobile As String = ""
    Public strLocalCallerAddress As String = ""
    Public strLocalServiceLevel As String = ""
    Public strLocalCompletedBy As String = ""
    Public strLocalImportance As String = ""
    Public strLocalPrefixCodeTicketID As String = ""
    ''' <summary>
    ''' Split at its first space by GetCaller, so "Ann Lee Smith" gives first name "Ann" and last
    ''' name "Lee Smith".
    ''' </summary>
    Public strLocalCallerName As String = ""
    Public strLocalCallerEmail As String = ""
    Public strLocalCallerContactNumber As String = ""
    Public strLocalCallerCompanyName As String = ""
    Public strLocalCallerSharePointUserID As String = ""
    Public strLocalProblemCategory As String = ""
    Public strLocalProblemType As String = ""
    Public strLocalProblemStatus As String = ""
    ''' <summary>
    ''' Declared as Double despite the int prefix, so fractional amounts are kept.
    ''' </summary>
    Public intLocalTimeSpent As Double = 0
    Public intLocalTotalTimeSpent As Double = 0
    Public strLocalNewComment As String = ""
    Public strLocalSubject As String = ""
    Public strLocalBody As String = ""
    Public blnLocalMarkResolved As Boolean
    ' [JIRA-1:160115]:Problem in update Service level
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
    ' this is used for SLA
    Public CompletedDate As Date
    Public ModifiedDate As Date
    Public PreviousRespondByDate As Date
    Public PreviousDueDate As Date
    Public CreatedDate As Date
    Public ResponseDate As Date
    Public ReceivedTime As Date
    Public FirstResponseTime As Date
    Public DueDate As Date
    ''''''' end get from server

    Private TicketMode As eTicketMode

    ''' <summary>
    ''' Builds a new cCaller from the strLocalCaller* fields and leaves objCaller alone. If an error
    ''' reaches the handler, the function ends without a Return and gives back Nothing.
    ''' </summary>
    Public Function GetCaller() As cCaller
10:     On Error GoTo Handler
20:     Dim ObjLocalCaller As New cCaller

30:     With ObjLocalCaller
            ' The first name is "" when the name has no space, so a one-word name such as "Ann"
            ' ends up only in LastName (see GetLastNameTitle).
            .FirstName = GetFirstName(Me.strLocalCallerName)
            .LastName = GetLastNameTitle(Me.strLocalCallerName)
40:         .FullName = Me.strLocalCallerName
50:         .Email = Me.strLocalCallerEmail
60:         .BusinessPhone = Me.strLocalCallerContactNumber
70:         .Mobile = Me.strLocalCallerMobile
80:         .Company = Me.strLocalCallerCompanyName
90:         .Address = Me.strLocalCallerAddress
100:    End With
        ' Returning here keeps the normal path from falling into the handler label below.
        Return ObjLocalCaller
Handler:
120:    subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetCaller", "")
    End Function
    ''' <summary>
    ''' Returns the text before the first space. For "Ann Lee", IndexOf finds 3 and Substring(0, 3)
    ''' gives "Ann". A name with no space gives "", and so does a leading space, because IndexOf is
    ''' then 0. InStr returns 0 for Nothing, so a Nothing name also gives "".
    ''' </summary>
    Public Function GetFirstName(ByVal strFullName As String) As String
10:     On Error GoTo Handler
20:     Dim strName As String
        ' InStr is 1-based and returns 0 when there is no space, so the > 0 test below matches
        ' exactly when IndexOf finds a space.
        strName = strFullName
30:     Dim strFirstName As String = ""
40:     If InStr(strName, " ") > 0 Then
50:         strFirstName = strName.Substring(0, strName.IndexOf(" "))
60:     Else
70:         strFirstName = ""
80:     End If
90:     Return strFirstName
Handler:
110:    subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetFirstName", "")
    End Function
    ''' <summary>
    ''' Returns everything after the first space, or the whole name when there is none. For "Ann Lee
    ''' Smith", IndexOf gives 3, so Substring(4) is "Lee Smith", and "Ann" alone is returned
    ''' unchanged. Together with GetFirstName, no part of the name is lost.
    ''' </summary>
    Public Function GetLastNameTitle(ByVal strFullName As String) As String
10:     On Error GoTo Handler
20:     Dim strName As String
        strName = strFullName
30:     Dim strLastName As String = ""
40:     If InStr(strName, " ") > 0 Then
50:         strLastName = strName.Substring(strName.IndexOf(" ") + 1)
60:     Else
70:         strLastName = strFullName
80:     End If
90:     Return strLastName
Handler:
110:    subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetLastName", "")
    End Function
    ''' <summary>
    ''' Rewrites the active sheet of fps as a field/value list: it clears the used range, sets two
    ''' columns (200 and 600 wide) and sets exactly one row per dicList entry. Column 0 gets the
    ''' cleaned field name from FormatPrintFieldName and column 1 gets the value. ExportToFile calls
    ''' this before every save, so the grid always reflects the current dicList.
    ''' </summary>
    Private Sub PopulateDataToGrid(ByRef fps As FpSpread)
10:     On Error GoTo Handler
20:     Dim strKey As String
30:     Dim objValue As Object
40:     Dim GridLine As Int64 = 0
50:     Dim spdActiveSheet As SheetView = fps.ActiveSheet
        ' RowCount is set to dicList.Count before the loop, so GridLine stays inside the sheet for
        ' every key.
        With spdActiveSheet
60:         .ClearRange(0, 0, .NonEmptyRowCount - 1, .NonEmptyColumnCount - 1, True)
70:         .ColumnCount = 2
80:         .RowCount = Me.dicList.Count
90:         .Columns(0).Width = 200
100:        .Columns(1).Width = 600
110:        For Each strKey In Me.dicList.Keys
120:            objValue = Me.dicList.Item(strKey)
                ' assign text
130:            If strKey = "SenderName" Or strKey = "AssignTo" Then
140:                objValue = GetUsersFromSharePointFieldValue(objValue)
150:            End If
160:            .SetText(GridLine, 0, FormatPrintFieldName(strKey))
170:            .SetText(GridLine, 1, objValue)
180:            GridLine = GridLine + 1
190:        Next
200:    End With
210:    Exit Sub
' Reached only on error, because the normal path leaves through Exit Sub just above.
Handler:
220:    subGlobalErrorHandler(Err, Erl, "EmptyTicketData.PopulateDataToGrid", "")
    End Sub

    ' this function is for printing
    Public Sub PrintTicket(ByVal wwwReportEditor As AMTWebEditNET.HTMLEditor)
        ' Any failure while building or printing goes to the handler, so nothing is printed after
        ' an error in GetTicketHTMLFile.
        On Error GoTo Handler
        Dim strPrintHTML As String = ""
        ' MSWordProcessing is left at False here, so wide images in the body are not resized for
        ' printing.
        strPrintHTML = GetTicketHTMLFile()
3:      With wwwReportEditor
            ' The HTML has to be loaded into the editor before PrintDocument, which prints
            ' whatever the editor currently holds.
            .HTML = strPrintHTML
            .PrintDocument()
        End With
58:     Exit Sub
Handler:
59:     subGlobalErrorHandler(Err, Erl, "EmptyTicketData.PrintTicket", "")
    End Sub
    ''' <summary>
    ''' Builds a complete HTML page. It has a centred title made of the Subject and the ticket
    ''' number from GetPrefixCodeAndID with the selected list's PrefixCode. A table follows with
    ''' rows for the SharePoint site, the list name and each dicList entry. After it come an
    ''' attachments block and the conversation body. All text is HTML-encoded. The HTMLBody key
    ''' fills the local attachment and image dictionaries through
    ''' GetLocalHTMLPathForTicketConversationBody. Without that key, both stay empty, and the page
    ''' has no attachments block and no body. With MSWordProcessing set, the body is adjusted for
    ''' each image that IsImageWiderThan600Pixel reports as wider than 600 pixels.
    ''' </summary>
    Private Function GetTicketHTMLFile(Optional MSWordProcessing As Boolean = False) As String
10:     On Error GoTo Handler
20:     Dim dicAttachmentLists As New Dictionary(Of String, cNameValuePair)
30:     Dim dicImageLists As New Dictionary(Of String, String)
40:     Dim strHTML As String = ""
50:     Dim strTemp As String = ""
60:     Dim strBodyHTML As String = ""
70:     Dim objValue As Object
80:     Dim strKey As String = ""
90:     Dim strTitle As String = ""
100:    If Me.dicList.ContainsKey("Subject") Then
110:        strTitle = "<p align='center'><font size='4'><b>" & EncodeHtmlText(Me.dicList.Item("Subject")) & " Ticket #" & EncodeHtmlText(GetPrefixCodeAndID(Me.TicketID, objSelectedConfigureList.PrefixCode, False)) & "</b></font></p>"
120:    Else
130:        strTitle = "<p align='center'><font size='4'><b>Ticket #" & EncodeHtmlText(GetPrefixCodeAndID(Me.TicketID, objSelectedConfigureList.PrefixCode, False)) & "</b></font></p>"
140:    End If
150:    Dim strTile As String = ""
160:    If Me.dicList.ContainsKey("Subject") Then
170:        strTile = "Ticket #" & GetPrefixCodeAndID(Me.TicketID, objSelectedConfigureList.PrefixCode, False) & ": " & Me.dicList.Item("Subject")
180:    Else
190:        strTile = "Ticket #" & GetPrefixCodeAndID(Me.TicketID, objSelectedConfigureList.PrefixCode, False)
200:    End If
210:    strHTML = "<html><head><title>" & EncodeHtmlText(strTile) & "</title></head><body>"
220:    strHTML = strHTML & strTitle & "<table border='0' width='100%'>"
230:    strHTML = strHTML & "<tr><td width='250' align='right' valign='top'>" & "SharePoint Site" & "</td>"
240:    strHTML = strHTML & "<td valign='top'>" & EncodeHtmlText(objSelectedConfigureList.ListSiteURL) & "</td></tr>"
250:    strHTML = strHTML & "<tr><td width='250' align='right' valign='top'>" & "List Name" & "</td>"
260:    strHTML = strHTML & "<td valign='top'>" & EncodeHtmlText(objSelectedConfigureList.ListName) & "</td></tr>"
270:    For Each strKey In Me.dicList.Keys
280:        If strKey = "HTMLBody" Then
290:            strBodyHTML = GetLocalHTMLPathForTicketConversationBody(dicAttachmentLists, dicImageLists, False)
300:        Else
310:            objValue = Me.dicList.Item(strKey)
                ' assign text
320:            If strKey = "SenderName" Or strKey = "AssignTo" Then
330:                objValue = GetUsersFromSharePointFieldValue(objValue)
340:            End If
350:            strHTML = strHTML & "<tr><td width='250' align='right' valign='top'>" & EncodeHtmlText(FormatPrintFieldName(strKey)) & "</td>"
360:            strHTML = strHTML & "<td valign='top'>" & EncodeHtmlText(objValue) & "</td></tr>"
370:        End If
380:    Next
390:    If dicAttachmentLists.Count > 0 Then
400:        Dim strHTMLAttachments As String = ""
410:        For Each strKey In dicAttachmentLists.Keys
420:            strHTMLAttachments = strHTMLAttachments & "<a href=""" & EncodeHtmlText(Replace(strKey, "%20", " ")) & """>" & EncodeHtmlText(strKey) & "</a><BR>"
430:        Next
440:        strHTMLAttachments = "<font size='2'><b>Attachments</b> (" & dicAttachmentLists.Count & ")<BR>" & strHTMLAttachments & "</font>"
            ' The attachments block goes in after the table. Each href has %20 turned into spaces
            ' while the link text keeps the key as it is, so "my%20file.pdf" links to "my
            ' file.pdf" but shows "my%20file.pdf". The header shows the count, for example
            ' "Attachments (2)".
            strTemp = strTemp & strHTMLAttachments
450:    End If
460:    If MSWordProcessing Then
470:        If dicImageLists.Count > 0 Then
490:            Dim intWidth As Integer = 0
500:            Dim intHeight As Integer = 0
510:            For Each strKey In dicImageLists.Values
520:                If IsImageWiderThan600Pixel(strKey, intWidth, intHeight) Then
530:                    strBodyHTML = UpdateHTMLBodyWith(strBodyHTML, strKey, intWidth, intHeight)
540:                End If
550:            Next
560:        End If
570:    End If
580:    strHTML = strHTML & "</table><br>" & strTemp & "<BR>" & strBodyHTML & "</body></html>"
590:    GetTicketHTMLFile = strHTML
600:    Exit Function
' On error the function returns Nothing, because the return value is assigned only after the page
' has been built in full.
Handler:
610:    subGlobalErrorHandler(Err, Erl, "Print.GetTicketHTMLFile", "")
    End Function
    ''' <summary>
    ''' Replace removes every "CF_" and "CL_" anywhere in the name and then appends ": ", so
    ''' "CF_Priority" becomes "Priority: ". The grid and the HTML table both use this.
    ''' </summary>
    Private Function FormatPrintFieldName(ByVal strRawFieldName As String) As String
        FormatPrintFieldName = Replace(Replace(strRawFieldName, "CF_", ""), "CL_", "") & ": "
    End Function
    Private Function EncodeHtmlText(ByVal objValue As Object) As String
        ' Concatenating with "" turns Nothing into "" and any other value into its string form
        ' before encoding, so "A & B" becomes "A &amp; B".
        Return System.Net.WebUtility.HtmlEncode("" & objValue)
    End Function

    ''' <summary>
    ''' Ext is matched without regard to case. A non-empty strPath skips the dialog, and rst keeps
    ''' its starting value OK. A cancelled dialog or an empty chosen name writes nothing, and so
    ''' does an unlisted extension, although the grid is still refilled. XLS and XLSX save from the
    ''' grid, and so do TXT (tab-separated, CRLF rows) and XML. HTM and HTML write GetTicketHTMLFile
    ''' directly. The document formats write GetTicketHTMLFile(True) to a GUID-named .htm file in
    ''' the temp folder. That file is then converted with fncConvertRTF2WordDocuments to the chosen
    ''' name with its extension removed, using the format from GetDocFormatToSave.
    ''' </summary>
    Public Sub ExportToFile(ByVal Ext As String, ByVal fps As FpSpread, ByVal SaveFileDialog1 As SaveFileDialog, Optional ByVal strPath As String = "")
10:     On Error GoTo Handler
20:     Dim strFileName As String = ""
30:     Dim rst As DialogResult = DialogResult.OK
        ' populate data to grid and export to file(s)
40:     Call PopulateDataToGrid(fps)
50:     SaveFileDialog1.FileName = ""
60:     strFileName = strPath
        ' get extension to save and call the function to save the file
70:     Select Case UCase(Ext)
            ' Each case follows the same order: it sets the dialog filter and shows the dialog
            ' only when no path was given, then takes the dialog's file name, then saves if a name
            ' exists. For XLS and XLSX, the switch to Resume Next means save errors are cleared
            ' instead of reaching the handler, for the rest of this call.
            Case "XLS"
                ' Excel Spreadsheets (xls)
80:             If strFileName = "" Then
90:                 SaveFileDialog1.Filter = "Excel SpreadSheets 93-2007 (*.xls)|*.xls"
100:                rst = SaveFileDialog1.ShowDialog()
110:            End If
                ' modified to check whether path is specified by user or not, if not - then should prompt for path
120:            If rst = DialogResult.OK Then
130:                If strFileName = "" Then
140:                    strFileName = SaveFileDialog1.FileName
150:                End If
160:                If strFileName <> "" Then
                        ' JIRA-181 - Error in executing any method is not ending on screen.
                        ' Root cause of error is not clear so the error is handled by checking the error condition and not rethrowing it
170:                    On Error Resume Next
180:                    fps.SaveExcel(strFileName, FarPoint.Excel.ExcelSaveFlags.DataOnly)
190:                    If Err.Number Then
200:                        Err.Clear()
210:                    End If
220:                End If
230:            End If
240:        Case "XLSX"
                ' Excel Spreadsheets (xlsx)
                ' modified to check whether path is specified by user or not, if not - then should prompt for path
250:            If strFileName = "" Then
260:                SaveFileDialog1.Filter = "Excel SpreadSheets 2007-2013 (*.xlsx)|*.xlsx"
270:                rst = SaveFileDialog1.ShowDialog()
280:            End If
290:            If rst = DialogResult.OK Then
300:                If strFileName = "" Then
310:                    strFileName = SaveFileDialog1.FileName
320:                End If
330:                If strFileName <> "" Then
340:                    On Error Resume Next
350:                    fps.SaveExcel(strFileName, FarPoint.Excel.ExcelSaveFlags.NoFlagsSet Or FarPoint.Excel.ExcelSaveFlags.UseOOXMLFormat Or FarPoint.Excel.ExcelSaveFlags.DataOnly Or FarPoint.Excel.ExcelSaveFlags.SaveCustomColumnHeaders)
360:                    If Err.Number Then
370:                        Err.Clear()
380:                    End If
390:                End If
400:            End If
410:        Case "TXT"
                ' text format (txt)
                ' modified to check whether path is specified by user or not, if not - then should prompt for path
420:            If strFileName = "" Then
430:                SaveFileDialog1.Filter = "Text files (*.txt)|*.txt"
440:                rst = SaveFileDialog1.ShowDialog()
450:            End If
460:            If rst = DialogResult.OK Then
470:                If strFileName = "" Then
480:                    strFileName = SaveFileDialog1.FileName
490:                End If
500:                If strFileName <> "" Then
510:                    fps.Sheets(0).SaveTextFile(strFileName, TextFileFlags.None, FarPoint.Win.Spread.Model.IncludeHeaders.ColumnHeadersCustomOnly, vbCrLf, vbTab, vbTab)
520:                End If
530:            End If
540:        Case "HTM", "HTML"
                ' modified to check whether path is specified by user or not, if not - then should prompt for path
550:            If strFileName = "" Then
560:                SaveFileDialog1.Filter = "HTML files (*.htm;*.html)|*.htm;*.html"
570:                rst = SaveFileDialog1.ShowDialog()
580:            End If
590:            If rst = DialogResult.OK Then
600:                If strFileName = "" Then
610:                    strFileName = SaveFileDialog1.FileName
620:                End If
630:                If strFileName <> "" Then
640:                    Dim dicAttachmentLists As New Dictionary(Of String, cNameValuePair)
650:                    Dim dicImageLists As New Dictionary(Of String, String)
660:                    My.Computer.FileSystem.WriteAllText(strFileName, GetTicketHTMLFile, False)
670:                End If
680:            End If
690:        Case "XML"
                ' xml file
                ' modified to check whether path is specified by user or not, if not - then should prompt for path
700:            If strFileName = "" Then
710:                SaveFileDialog1.Filter = "XML files (*.xml)|*.xml"
720:                rst = SaveFileDialog1.ShowDialog()
730:            End If
740:            If rst = DialogResult.OK Then
750:                If strFileName = "" Then
760:                    strFileName = SaveFileDialog1.FileName
770:                End If
780:                If strFileName <> "" Then
790:                    fps.Save(strFileName, False)
800:                End If
810:            End If
820:        Case "PDF", "XPS", "MHT", "DOC", "DOCX", "RTF", "ODT"
                ' modified to check whether path is specified by user or not, if not - then should prompt for path
830:            If strFileName = "" Then
840:                SaveFileDialog1.Filter = GetSaveFilter(UCase(Ext))
850:                rst = SaveFileDialog1.ShowDialog()
860:            End If
870:            If rst = DialogResult.OK Then
880:                If strFileName = "" Then
890:                    strFileName = SaveFileDialog1.FileName
900:                End If
910:                If strFileName <> "" Then
                        ' Code to convert html to doc goes here. I tried with direct option. I was unable to get the change log table when I use direct option.
                        ' Even though I was able to find out that the table causing the issue, I was unable to resolve the issue without changing the table tag properties
                        ' To resolve this issue, Iam using flat file format and then converting into the required format.
920:                    strFileName = GetFileNameWithoutExtension(strFileName)
930:                    Dim strFullFilePath As String = ""
940:                    strFullFilePath = fncClearEndSlash(fncGetTempPath) & "\" & GenerateGUID() & ".htm"
950:                    My.Computer.FileSystem.WriteAllText(strFullFilePath, GetTicketHTMLFile(True), False)
960:                    fncConvertRTF2WordDocuments(strFullFilePath, strFileName, GetDocFormatToSave(UCase(Ext)), False, 0.0F)
970:                End If
980:            End If
990:    End Select
1000:   Exit Sub
' The handler reports under EmptyTicketData.ExportToFile. Once an XLS or XLSX branch has switched
' to Resume Next, later errors in the same call no longer reach it.
Handler:
1010:   subGlobalErrorHandler(Err, Erl, "EmptyTicketData.ExportToFile", "")
    End Sub
    ''' <summary>
    ''' Maps an upper-cased document extension to the typExportToFile member that the conversion
    ''' expects, such as "DOCX" to wdFormatDocumentDefault. An extension with no case leaves the
    ''' enum's default value of zero. ExportToFile calls this only from its branch for the seven
    ''' listed extensions, and every one of them has a case here.
    ''' </summary>
    Private Function GetDocFormatToSave(ByVal Ext As String) As typExportToFile
20:     On Error GoTo Handler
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
        ' Keeps the normal return path out of the handler below.
        Exit Function
Handler:
190:    subGlobalErrorHandler(Err, Erl, "EmptyTicketData.GetDocFormatToSave", "")
    End Function
End Class
