Imports GemBox.Pdf

''' <summary>
''' The attachment jobs on one PDF (GemBox.Pdf stand-in): count its embedded files and remove those
''' the filter in objGlobalSettings picks, writing the file in place.
''' </summary>
Public Module mPdfMerger

    ''' <summary>
    ''' Opens the PDF, giving the password when it asks for one (so it is saved again with it), or
    ''' returns Nothing when that password does not open it.
    ''' </summary>
    Private Function OpenPdf(ByVal strPdfFile As String, ByVal strPassword As String) As PdfDocument
        Dim options As New PdfLoadOptions()
        AddHandler options.LoadingEncrypted, Sub(sender, e) e.SetPassword(strPassword & "")
        Try
            Return PdfDocument.Load(strPdfFile, options)
        Catch ex As GemBox.Pdf.Security.InvalidPdfPasswordException
            Return Nothing
        End Try
    End Function

    ''' <summary>The number of embedded files; -1 when the file needs a password that was not given.</summary>
    Public Function GetAttachmentsCount(ByVal strPdfFile As String, ByVal strPassword As String) As Integer
10:     On Error GoTo L0
20:     Dim objDocument As PdfDocument = OpenPdf(strPdfFile, strPassword)
30:     If objDocument Is Nothing Then Return -1
40:     GetAttachmentsCount = objDocument.EmbeddedFiles.Count
50:     objDocument.Close()
60:     Exit Function
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfMerger.GetAttachmentsCount")
    End Function

    ''' <summary>The names of the PDF's embedded files (Nothing when it needs a password).</summary>
    Public Function GetAttachmentNames(ByVal strPdfFile As String, ByVal strPassword As String) As List(Of String)
10:     On Error GoTo L0
20:     Dim objDocument As PdfDocument = OpenPdf(strPdfFile, strPassword)
30:     If objDocument Is Nothing Then Return Nothing
40:     GetAttachmentNames = objDocument.EmbeddedFiles.Select(Function(kv) kv.Key).ToList()
50:     objDocument.Close()
60:     Exit Function
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfMerger.GetAttachmentNames")
    End Function

    ''' <summary>
    ''' True when the settings' filter takes the attachment: 0 all, 1 an extension listed in
    ''' FilterExtensions ("exe; .js" takes a.exe and b.JS), 2 a name holding FilterName (any case).
    ''' </summary>
    Public Function IsAttachmentFiltered(ByVal strName As String) As Boolean
        Select Case objGlobalSettings.intFilter
            Case 1
                Dim strExt As String = System.IO.Path.GetExtension(strName).TrimStart("."c).ToLowerInvariant()
                Return (objGlobalSettings.FilterExtensions & "").Split(New Char() {";"c, ","c, " "c}, StringSplitOptions.RemoveEmptyEntries).
                    Any(Function(x) x.Trim().TrimStart("*"c, "."c).ToLowerInvariant() = strExt)
            Case 2
                Return (objGlobalSettings.FilterName & "") <> "" AndAlso strName.IndexOf(objGlobalSettings.FilterName, StringComparison.OrdinalIgnoreCase) >= 0
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Removes the attachments the filter takes (or those named in lstOnly) and saves the PDF in
    ''' place, keeping its password. Returns the removed names joined by "|" ("" when none).
    ''' </summary>
    Public Function RemoveAttachmentsFromPdfFile(ByVal strPdfFile As String, ByVal strPassword As String, Optional ByVal lstOnly As List(Of String) = Nothing) As String
10:     On Error GoTo L0
20:     Dim objDocument As PdfDocument = OpenPdf(strPdfFile, strPassword)
30:     Dim lstRemoved As New List(Of String)
40:     If objDocument Is Nothing Then Return ""
50:     For Each strName As String In objDocument.EmbeddedFiles.Select(Function(kv) kv.Key).ToList()
60:         If If(lstOnly Is Nothing, IsAttachmentFiltered(strName), lstOnly.Contains(strName)) Then
70:             objDocument.EmbeddedFiles.Remove(strName)
80:             lstRemoved.Add(strName)
90:         End If
100:    Next
110:    If lstRemoved.Count > 0 Then objDocument.Save(strPdfFile)
120:    objDocument.Close()
130:    Return String.Join("|", lstRemoved)
L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfMerger.RemoveAttachmentsFromPdfFile")
150:    Return ""
    End Function

End Module
