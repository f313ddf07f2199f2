Imports System.IO

''' <summary>
''' E-mail (.msg / .eml) to PDF: the message header and body are laid out as an HTML page that
''' the HTML converter turns into the PDF. Attachments are embedded into the PDF.
''' </summary>
Public Module mEmailToPdf

    Public Function ConvertMsgFileToPdf(ByVal strMsgFile As String, ByVal strPdfFile As String) As String
        Return EmailFileToPdf(strMsgFile, strPdfFile, GemBox.Email.MailMessageFormat.Msg)
    End Function

    Public Function ConvertEmlFileToPdf(ByVal strEmlFile As String, ByVal strPdfFile As String) As String
        Return EmailFileToPdf(strEmlFile, strPdfFile, GemBox.Email.MailMessageFormat.Eml)
    End Function

    Private Function EmailFileToPdf(ByVal strMailFile As String, ByVal strPdfFile As String, ByVal format As GemBox.Email.MailMessageFormat) As String
10:     On Error GoTo L0
20:     Dim objMessage As GemBox.Email.MailMessage = GemBox.Email.MailMessage.Load(strMailFile, format)
30:     Dim enc = Function(s As String) System.Net.WebUtility.HtmlEncode(If(s, ""))
40:     Dim strHtml As String = "<html><head><meta charset=""utf-8""></head><body style=""font-family:sans-serif"">" &
            "<table style=""font-size:12px"">" &
            "<tr><td><b>From:</b></td><td>" & enc(objMessage.From.ToString()) & "</td></tr>" &
            "<tr><td><b>To:</b></td><td>" & enc(objMessage.To.ToString()) & "</td></tr>" &
            "<tr><td><b>Date:</b></td><td>" & enc(objMessage.Date.ToString()) & "</td></tr>" &
            "<tr><td><b>Subject:</b></td><td>" & enc(objMessage.Subject) & "</td></tr></table><hr/>"
50:     If Not String.IsNullOrEmpty(objMessage.BodyHtml) Then
60:         strHtml &= objMessage.BodyHtml
        Else
70:         strHtml &= "<pre style=""white-space:pre-wrap"">" & enc(objMessage.BodyText) & "</pre>"
        End If
80:     strHtml &= "</body></html>"

90:     Dim converter As New SelectPdf.HtmlToPdf()
100:    converter.Options.PdfPageSize = GetSelectPdfPageSizeFromComboBox(0)
110:    Dim objDoc As SelectPdf.PdfDocument = converter.ConvertHtmlString(strHtml)
120:    objDoc.Save(strPdfFile)
130:    objDoc.Close()

        ' Attachments go into the PDF as embedded files.
140:    Dim strFolder As String = fncClearEndSlash(mFileHandling.GetWindowsTempPTPCFolder()) & "\" & GenerateRandomString(7)
150:    Dim lstFiles As New List(Of String)
160:    For Each objAttachment As Object In objMessage.Attachments
170:        If lstFiles.Count = 0 Then My.Computer.FileSystem.CreateDirectory(strFolder)
180:        Dim strFile As String = strFolder & "\" & GetValidWindowsFileName(objAttachment.FileName)
190:        objAttachment.Save(strFile)
200:        lstFiles.Add(strFile)
        Next
210:    If lstFiles.Count > 0 Then mPDFMerger.EmbedAttachmentToExistingPdfFile(strPdfFile, lstFiles.ToArray())

220:    If My.Computer.FileSystem.FileExists(strPdfFile) Then Return strPdfFile
230:    Return Nothing
L0:
240:    subGlobalErrorHandler(Err.Description & vbCrLf & "FileName = " & strMailFile, Err.Number, Erl, "mEmailToPdf.EmailFileToPdf")
    End Function

End Module
