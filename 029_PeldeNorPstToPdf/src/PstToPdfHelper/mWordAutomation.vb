Namespace Global.PeldeNor.PstToPdfHelper

    ''' <summary>
    ''' The email side of the Word conversion: an item's body as an HTML file with its inline
    ''' images, its attachments saved to a folder, and the conversion of that HTML to PDF through
    ''' the PDF Converter library's Word automation (081, Word stand-in on LibreOffice).
    ''' </summary>
    Public Module mWordAutomation

        Private Const PR_ATTACH_CONTENT_ID As Integer = &H3712001F

        ''' <summary>
        ''' Writes the item as &lt;temp&gt;\&lt;GUID&gt;\&lt;GUID&gt;.htm: a header (From, Sent, To, Cc,
        ''' Subject) over the HTML body (the plain body, encoded, when there is none). Inline images
        ''' (cid:) are saved beside it and their references point to the saved files. Returns the
        ''' path, "" on error.
        ''' </summary>
        Public Function ReplaceinlineImageCIDToFilePath(ByVal ouiItem As Object, ByVal strFolder As String) As String
            Dim strHtml As String = ""
            Dim strHeader As String = ""
            Dim strFile As String = ""
            Dim strCid As String = ""
10:         On Error GoTo L0
20:         If strFolder = "" Then strFolder = mFileHandling.fncClearEndSlash(mFileHandling.fncGetTempPath()) & "\" & mFileHandling.GenerateGUID()
30:         My.Computer.FileSystem.CreateDirectory(strFolder)
40:         strHtml = fNZ(ouiItem.HTMLBody, VariantType.String)
50:         If strHtml = "" Then strHtml = "<html><body><pre style=""font-family:Calibri,Arial;white-space:pre-wrap"">" & System.Net.WebUtility.HtmlEncode(fNZ(ouiItem.Body, VariantType.String)) & "</pre></body></html>"
60:         For Each objAttachment As Object In ouiItem.Attachments
70:             strCid = fNZ(objAttachment.Fields(PR_ATTACH_CONTENT_ID), VariantType.String)
80:             If strCid <> "" AndAlso InStr(strHtml, "cid:" & strCid, CompareMethod.Text) > 0 Then
90:                 strFile = mFileHandling.fncClearEndSlash(strFolder) & "\" & mFileHandling.GetValidWindowsFileName(objAttachment.FileName)
100:                objAttachment.SaveAsFile(strFile)
110:                strHtml = Replace(strHtml, "cid:" & strCid, New Uri(System.IO.Path.GetFullPath(strFile)).AbsoluteUri, 1, -1, CompareMethod.Text)
120:            End If
130:        Next
140:        strHeader = "<table style=""font-family:Calibri,Arial;font-size:11pt;margin-bottom:12px"">" &
                HeaderRow("From", fNZ(ouiItem.SenderName, VariantType.String) & If(fNZ(ouiItem.SenderEmailAddress, VariantType.String) <> "", " <" & ouiItem.SenderEmailAddress & ">", "")) &
                HeaderRow("Date", ItemDate(ouiItem)) & HeaderRow("To", fNZ(ouiItem.To, VariantType.String)) &
                HeaderRow("Cc", fNZ(ouiItem.CC, VariantType.String)) & HeaderRow("Subject", fNZ(ouiItem.Subject, VariantType.String)) & "</table><hr/>"
150:        If InStr(strHtml, "<body", CompareMethod.Text) > 0 Then
160:            Dim intPos As Integer = InStr(InStr(strHtml, "<body", CompareMethod.Text), strHtml, ">")
170:            strHtml = Left(strHtml, intPos) & strHeader & Mid(strHtml, intPos + 1)
180:        Else
190:            strHtml = "<html><head><meta charset=""utf-8""></head><body>" & strHeader & strHtml & "</body></html>"
200:        End If
210:        strFile = mFileHandling.fncClearEndSlash(strFolder) & "\" & mFileHandling.GenerateGUID() & ".htm"
220:        System.IO.File.WriteAllText(strFile, strHtml, System.Text.Encoding.UTF8)
230:        Return strFile
L0:
240:        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mWordAutomation.ReplaceinlineImageCIDToFilePath")
250:        Return ""
        End Function

        ''' <summary>When the item was sent, else received; "" for neither (MAPI's empty date is the year 4501).</summary>
        Private Function ItemDate(ByVal ouiItem As Object) As String
            Dim datDate As Date = ouiItem.SentOn
            If datDate.Year >= 4500 Then datDate = ouiItem.ReceivedTime
            If datDate.Year >= 4500 OrElse datDate = Date.MinValue Then Return ""
            Return CStr(datDate)
        End Function

        Private Function HeaderRow(ByVal strName As String, ByVal strValue As String) As String
            If Trim(strValue) = "" Then Return ""
            Return "<tr><td style=""font-weight:bold;padding-right:8px;vertical-align:top"">" & strName & ":</td><td>" & System.Net.WebUtility.HtmlEncode(strValue) & "</td></tr>"
        End Function

        ''' <summary>
        ''' Saves the item's attachments into strFolderPath\strGUID (created; emptied first with
        ''' blnDeleteIfExists) and returns that folder, "" when nothing was saved. Inline images
        ''' that the body at strHtmlPath already shows are left out unless blnIncludeInline.
        ''' </summary>
        Public Function subSaveAttachmentsToFolder(ByVal ouiItem As Object, ByVal strFolderPath As String, ByVal strGUID As String, ByVal blnIncludeAttachments As Boolean, ByVal blnIncludeInline As Boolean, ByVal blnUnused As Boolean, ByVal blnDeleteIfExists As Boolean, ByVal strHtmlPath As String, ByVal blnUnused2 As Boolean) As String
            Dim strFolder As String
            Dim strFile As String
            Dim strCid As String
            Dim strHtml As String = ""
            Dim intSaved As Integer = 0
10:         On Error GoTo L0
20:         strFolder = mFileHandling.fncClearEndSlash(strFolderPath) & "\" & strGUID
30:         If blnDeleteIfExists AndAlso My.Computer.FileSystem.DirectoryExists(strFolder) Then My.Computer.FileSystem.DeleteDirectory(strFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
40:         If strHtmlPath <> "" AndAlso My.Computer.FileSystem.FileExists(strHtmlPath) Then strHtml = System.IO.File.ReadAllText(strHtmlPath)
50:         For Each objAttachment As Object In ouiItem.Attachments
60:             strCid = fNZ(objAttachment.Fields(PR_ATTACH_CONTENT_ID), VariantType.String)
70:             If Not blnIncludeInline AndAlso strCid <> "" AndAlso strHtml <> "" AndAlso InStr(fNZ(ouiItem.HTMLBody, VariantType.String), "cid:" & strCid, CompareMethod.Text) > 0 Then Continue For
80:             If Not My.Computer.FileSystem.DirectoryExists(strFolder) Then My.Computer.FileSystem.CreateDirectory(strFolder)
90:             strFile = mFileHandling.fncClearEndSlash(strFolder) & "\" & mFileHandling.GetValidWindowsFileName(objAttachment.FileName)
100:            If My.Computer.FileSystem.FileExists(strFile) Then strFile = mFileHandling.fncClearEndSlash(strFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strFile) & "_" & (intSaved + 1) & System.IO.Path.GetExtension(strFile)
110:            objAttachment.SaveAsFile(strFile)
120:            intSaved = intSaved + 1
130:        Next
140:        If intSaved = 0 Then Return ""
150:        Return strFolder
L0:
160:        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mWordAutomation.subSaveAttachmentsToFolder")
170:        Return ""
        End Function

        ''' <summary>Makes a value safe inside a |-separated command (mPdfMerger.PerformPDFMerger reads it back).</summary>
        Public Function EncodeFriendlyCommandParameter(ByVal strValue As String) As String
            Return Replace(fNZ(strValue, VariantType.String), "|", "&#124;")
        End Function

        Public Function DecodeFriendlyCommandParameter(ByVal strValue As String) As String
            Return Replace(fNZ(strValue, VariantType.String), "&#124;", "|")
        End Function

        ''' <summary>
        ''' Converts the email's HTML (or RTF/DOC) to strOutputFile(.pdf) with Word and returns the
        ''' PDF's path, "" when it failed. blnSkipEmbedding: the caller embeds the attachments itself
        ''' (the conversion embeds none).
        ''' </summary>
        Public Function fncConvertRTF2WordDocuments(ByVal strHTMLTempPath As String, ByVal strOutputFile As String, Optional ByVal blnSkipEmbedding As Boolean = False, Optional ByVal blnShutdownWord As Boolean = False, Optional ByVal intPageWidth As Single = 0, Optional ByVal intPageHeight As Single = 0) As String
            Dim strResult As String
10:         On Error GoTo L0
20:         If LCase(System.IO.Path.GetExtension(strOutputFile)) <> ".pdf" Then strOutputFile = strOutputFile & ".pdf"
30:         strResult = PeldeNor.FileToPDFHelper.mWordAutomation.fncConvertRTF2WordDocuments(strHTMLTempPath, strOutputFile, blnShutdownWord, -2, -2, intPageWidth, intPageHeight)
40:         If fNZ(strResult, VariantType.String) = "" AndAlso My.Computer.FileSystem.FileExists(strOutputFile) Then strResult = strOutputFile
50:         Return fNZ(strResult, VariantType.String)
L0:
60:         subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mWordAutomation.fncConvertRTF2WordDocuments")
70:         Return ""
        End Function

        Public Sub ShutdownWord()
            PeldeNor.FileToPDFHelper.mWordAutomation.ShutdownWord()
        End Sub

        Public Sub subDeleteTempFilesFolder(ByVal strHTMLRawPath As String)
            PeldeNor.FileToPDFHelper.mWordAutomation.subDeleteTempFilesFolder(strHTMLRawPath)
        End Sub

        Public Function GetParentFolderFromChildFolderPath(ByVal strFolderPath As String) As String
            Return PeldeNor.FileToPDFHelper.mWordAutomation.GetParentFolderFromChildFolderPath(strFolderPath)
        End Function

        Public Function IsMsgFile(ByVal strFile As String) As Boolean
            Return PeldeNor.FileToPDFHelper.mWordAutomation.IsMsgFile(strFile)
        End Function

        Public Function IsEmlFile(ByVal strFile As String) As Boolean
            Return PeldeNor.FileToPDFHelper.mWordAutomation.IsEmlFile(strFile)
        End Function

        Public Function GetMSGFileNameFromHTM(ByVal strFile As String) As String
            Return PeldeNor.FileToPDFHelper.mWordAutomation.GetMSGFileNameFromHTM(strFile)
        End Function

        Public Function IsOriginalMsgFile(ByVal strFile As String) As Boolean
            Return PeldeNor.FileToPDFHelper.mWordAutomation.IsOriginalMsgFile(strFile)
        End Function

        Public Function IsOriginalEmlFile(ByVal strFile As String) As Boolean
            Return PeldeNor.FileToPDFHelper.mWordAutomation.IsOriginalEmlFile(strFile)
        End Function

        Public Function GetEMLFileNameFromHTM(ByVal strFile As String) As String
            Return PeldeNor.FileToPDFHelper.mWordAutomation.GetEMLFileNameFromHTM(strFile)
        End Function

        ''' <summary>An HTML attachment (its styles may be stripped before Word reads it).</summary>
        Public Function IsHTMLDocs(ByVal strFile As String) As Boolean
            Return InStr(";htm;html;mht;mhtml;", ";" & LCase(Mid(System.IO.Path.GetExtension(strFile), 2)) & ";") > 0
        End Function

        ''' <summary>Files Word does not convert: archives and attached emails (embedded as they are).</summary>
        Public Function IsExemptedFileFormat(ByVal strFile As String) As Boolean
            Return PeldeNor.FileToPDFHelper.mWordAutomation.IsZipFile(strFile) OrElse IsMsgFile(strFile) OrElse IsEmlFile(strFile)
        End Function

    End Module

End Namespace

Namespace Global.PeldeNor.PstToPdfHelper

    ''' <summary>PowerPoint attachments to PDF through the PDF Converter library's automation (081).</summary>
    Public Module mPowerPointAutomation

        ''' <summary>intFormat is PowerPoint's PDF save format (17); blnShutdownApp closes PowerPoint after the file.</summary>
        Public Function fncConvertPowerPointDocumentsToPDF(ByVal strDocPath As String, ByVal strOutputFile As String, Optional ByVal intFormat As Integer = 17, Optional ByVal blnShutdownApp As Boolean = True) As String
            Return PeldeNor.FileToPDFHelper.mPowerPointAutomation.fncConvertPowerPointDocumentsToPDF(strDocPath, strOutputFile, blnShutdownApp)
        End Function

        Public Sub ShutdownPowerPoint()
            PeldeNor.FileToPDFHelper.mPowerPointAutomation.ShutdownPowerPoint()
        End Sub

    End Module

End Namespace
