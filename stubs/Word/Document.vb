' Stand-in for Word's Documents collection and Document (see Application.vb). A document is the file
' it was opened from; ExportAsFixedFormat and SaveAs convert that file with LibreOffice.
' XPS is LibreOffice's PDF written as XPS by Ghostscript (gs -sDEVICE=xpswrite, Debian's ghostscript).
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Xml.Linq

Public Class Documents
    Implements IEnumerable

    Private ReadOnly objApp As Application
    Private ReadOnly lstDocs As New List(Of Document)

    Friend Sub New(ByVal app As Application)
        objApp = app
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return lstDocs.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As Document
        Get
            If TypeOf Index Is String Then
                Return lstDocs.First(Function(d) String.Equals(d.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) OrElse String.Equals(d.FullName, CStr(Index), StringComparison.OrdinalIgnoreCase))
            End If
            Return lstDocs(CInt(Index) - 1)
        End Get
    End Property

    ''' <summary>Opens a document file; a file that does not exist raises Word's error 5174.</summary>
    Public Function Open(ByVal FileName As Object, Optional ByVal ConfirmConversions As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing,
                         Optional ByVal AddToRecentFiles As Object = Nothing, Optional ByVal PasswordDocument As Object = Nothing,
                         Optional ByVal PasswordTemplate As Object = Nothing, Optional ByVal Revert As Object = Nothing,
                         Optional ByVal WritePasswordDocument As Object = Nothing, Optional ByVal WritePasswordTemplate As Object = Nothing,
                         Optional ByVal Format As Object = Nothing, Optional ByVal Encoding As Object = Nothing, Optional ByVal Visible As Object = Nothing) As Document
        Dim strFile As String = LibreOffice.NativePath(CStr(FileName))
        If Not File.Exists(strFile) Then
            Throw New COMException("Sorry, we couldn't find your file. Was it moved, renamed, or deleted? (" & CStr(FileName) & ")", &H800A143E)
        End If
        Dim objDoc As New Document(objApp, Me, Path.GetFullPath(strFile))
        lstDocs.Add(objDoc)
        Return objDoc
    End Function

    Friend Sub Remove(ByVal objDoc As Document)
        lstDocs.Remove(objDoc)
    End Sub

    Friend Function ToArray() As Document()
        Return lstDocs.ToArray()
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return lstDocs.ToArray().GetEnumerator()
    End Function
End Class

Public Class Document

    Private ReadOnly objApp As Application
    Private ReadOnly objOwner As Documents
    Private ReadOnly strFullName As String
    Private ReadOnly lstSections As New List(Of Section)

    Friend Sub New(ByVal app As Application, ByVal owner As Documents, ByVal strFile As String)
        objApp = app
        objOwner = owner
        strFullName = strFile
        ' A .docx carries its page setup per section (w:sectPr); other files start on A4 portrait.
        For Each objSetup As Global.Microsoft.Office.Interop.Word.PageSetup In Global.Microsoft.Office.Interop.Word.PageSetup.ReadFromDocx(strFile)
            lstSections.Add(New Section(Me, objSetup))
        Next
        If lstSections.Count = 0 Then lstSections.Add(New Section(Me, New Global.Microsoft.Office.Interop.Word.PageSetup()))
    End Sub

    Public ReadOnly Property FullName As String
        Get
            Return strFullName
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return IO.Path.GetFileName(strFullName)
        End Get
    End Property

    Public ReadOnly Property Path As String
        Get
            Return IO.Path.GetDirectoryName(strFullName)
        End Get
    End Property

    Public ReadOnly Property Application As Application
        Get
            Return objApp
        End Get
    End Property

    Public Property Saved As Boolean = True

    Public ReadOnly Property Sections As Sections
        Get
            Return New Sections(lstSections)
        End Get
    End Property

    Public ReadOnly Property PageSetup As PageSetup
        Get
            Return lstSections(0).PageSetup
        End Get
    End Property

    ''' <summary>Pictures and fields are kept inside the file itself: none are listed separately.</summary>
    Public ReadOnly Property InlineShapes As IEnumerable
        Get
            Return New Object() {}
        End Get
    End Property

    Public ReadOnly Property Fields As IEnumerable
        Get
            Return New Object() {}
        End Get
    End Property

    Public ReadOnly Property Shapes As IEnumerable
        Get
            Return New Object() {}
        End Get
    End Property

    Public Sub UndoClear()
    End Sub

    ''' <summary>ExportFormat 17 (wdExportFormatPDF) writes a PDF; UseISO19005_1 asks for PDF/A-1.</summary>
    Public Sub ExportAsFixedFormat(ByVal OutputFileName As String, ByVal ExportFormat As Integer, Optional ByVal OpenAfterExport As Object = Nothing,
                                   Optional ByVal OptimizeFor As Object = Nothing, Optional ByVal Range As Object = Nothing, Optional ByVal From As Object = Nothing,
                                   Optional ByVal [To] As Object = Nothing, Optional ByVal Item As Object = Nothing, Optional ByVal IncludeDocProps As Object = Nothing,
                                   Optional ByVal KeepIRM As Object = Nothing, Optional ByVal CreateBookmarks As Object = Nothing, Optional ByVal DocStructureTags As Object = Nothing,
                                   Optional ByVal BitmapMissingFonts As Object = Nothing, Optional ByVal UseISO19005_1 As Object = Nothing)
        If ExportFormat = 18 Then SaveAsXps(OutputFileName) : Return  ' wdExportFormatXPS
        If ExportFormat <> 17 Then Throw New COMException("XPS export is not available.", &H800A1066)
        Dim blnPdfA As Boolean = LibreOffice.IsGiven(UseISO19005_1) AndAlso CBool(UseISO19005_1)
        Dim strSource As String = SourceForExport()
        objApp.objLibreOffice.Convert(strSource, OutputFileName, LibreOffice.PdfFilter("writer", blnPdfA), If(strSource = strFullName, InFilter(), ""))
    End Sub

    ''' <summary>
    ''' Saves a copy in the format FileFormat names (wdFormat…), or by the file name's extension
    ''' when it is left out.
    ''' </summary>
    Public Sub SaveAs(Optional ByVal FileName As Object = Nothing, Optional ByVal FileFormat As Object = Nothing, Optional ByVal LockComments As Object = Nothing,
                      Optional ByVal Password As Object = Nothing, Optional ByVal AddToRecentFiles As Object = Nothing, Optional ByVal WritePassword As Object = Nothing,
                      Optional ByVal ReadOnlyRecommended As Object = Nothing, Optional ByVal EmbedTrueTypeFonts As Object = Nothing, Optional ByVal SaveNativePictureFormat As Object = Nothing,
                      Optional ByVal SaveFormsData As Object = Nothing, Optional ByVal SaveAsAOCELetter As Object = Nothing, Optional ByVal Encoding As Object = Nothing,
                      Optional ByVal InsertLineBreaks As Object = Nothing, Optional ByVal AllowSubstitutions As Object = Nothing, Optional ByVal LineEnding As Object = Nothing,
                      Optional ByVal AddBiDiMarks As Object = Nothing)
        Dim strTarget As String = If(LibreOffice.IsGiven(FileName), CStr(FileName), strFullName)
        If LibreOffice.IsGiven(FileFormat) AndAlso CInt(FileFormat) = 18 Then SaveAsXps(strTarget) : Saved = True : Return  ' wdFormatXPS
        If LibreOffice.IsGiven(FileFormat) AndAlso CInt(FileFormat) = 9 Then  ' wdFormatWebArchive
            SaveAsWebArchive(LibreOffice.NativePath(strTarget))
            Saved = True
            Return
        End If
        Dim strFilter As String
        If LibreOffice.IsGiven(FileFormat) Then
            strFilter = FilterOfFormat(CInt(FileFormat))
        Else
            strFilter = FilterOfExtension(IO.Path.GetExtension(LibreOffice.NativePath(strTarget)))
        End If
        Dim strSource As String = SourceForExport()
        objApp.objLibreOffice.Convert(strSource, strTarget, strFilter, If(strSource = strFullName, InFilter(), ""))
        Saved = True
    End Sub

    ''' <summary>
    ''' A single-file web page (MHTML): the page as HTML (the source itself, or LibreOffice's HTML of
    ''' it) and the local pictures it names, as the parts of one multipart/related MIME message.
    ''' </summary>
    Private Sub SaveAsWebArchive(ByVal strTarget As String)
        Dim strHtml As String = SourceForExport()
        Dim strDir As String = ""
        If Not {".htm", ".html"}.Contains(IO.Path.GetExtension(strHtml).ToLowerInvariant()) Then
            strDir = IO.Path.Combine(IO.Path.GetTempPath(), "word-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(strDir)
            objApp.objLibreOffice.Convert(strHtml, IO.Path.Combine(strDir, "page.htm"), "html:HTML (StarWriter)", If(strHtml = strFullName, InFilter(), ""))
            strHtml = IO.Path.Combine(strDir, "page.htm")
        End If
        Try
            Dim strPage As String = File.ReadAllText(strHtml)
            Dim strBoundary As String = "----=_NextPart_" & Guid.NewGuid().ToString("N")
            Dim sb As New Text.StringBuilder()
            sb.Append("MIME-Version: 1.0" & vbCrLf & "Content-Type: multipart/related; type=""text/html""; boundary=""" & strBoundary & """" & vbCrLf & vbCrLf)
            sb.Append("This is a multi-part message in MIME format." & vbCrLf)
            AppendPart(sb, strBoundary, "text/html; charset=""utf-8""", "file:///" & IO.Path.GetFileName(strHtml), Text.Encoding.UTF8.GetBytes(strPage))
            Dim lstDone As New List(Of String)
            For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(strPage, "src\s*=\s*[""']([^""':]+)[""']", Text.RegularExpressions.RegexOptions.IgnoreCase)
                Dim strSrc As String = m.Groups(1).Value
                Dim strPic As String = IO.Path.Combine(IO.Path.GetDirectoryName(strHtml), Uri.UnescapeDataString(strSrc).Replace("\"c, "/"c))
                If lstDone.Contains(strSrc) OrElse Not File.Exists(strPic) Then Continue For
                lstDone.Add(strSrc)
                AppendPart(sb, strBoundary, "image/" & IO.Path.GetExtension(strPic).TrimStart("."c).ToLowerInvariant().Replace("jpg", "jpeg"), strSrc, File.ReadAllBytes(strPic))
            Next
            sb.Append("--" & strBoundary & "--" & vbCrLf)
            File.WriteAllText(strTarget, sb.ToString(), Text.Encoding.ASCII)
        Finally
            If strDir <> "" Then Try : Directory.Delete(strDir, True) : Catch : End Try
        End Try
    End Sub

    Private Shared Sub AppendPart(ByVal sb As Text.StringBuilder, ByVal strBoundary As String, ByVal strType As String, ByVal strLocation As String, ByVal bytData() As Byte)
        sb.Append(vbCrLf & "--" & strBoundary & vbCrLf & "Content-Type: " & strType & vbCrLf & "Content-Transfer-Encoding: base64" & vbCrLf & "Content-Location: " & strLocation & vbCrLf & vbCrLf)
        sb.Append(Convert.ToBase64String(bytData, Base64FormattingOptions.InsertLineBreaks) & vbCrLf)
    End Sub

    Public Sub SaveAs2(Optional ByVal FileName As Object = Nothing, Optional ByVal FileFormat As Object = Nothing)
        SaveAs(FileName, FileFormat)
    End Sub

    ''' <summary>XPS: a PDF made by LibreOffice, written as XPS by Ghostscript's xpswrite device (Debian's ghostscript).</summary>
    Private Sub SaveAsXps(ByVal strTarget As String)
        Dim strPdf As String = IO.Path.Combine(IO.Path.GetTempPath(), "word-" & Guid.NewGuid().ToString("N") & ".pdf")
        Dim strSource As String = SourceForExport()
        strTarget = IO.Path.GetFullPath(LibreOffice.NativePath(strTarget))
        Try
            objApp.objLibreOffice.Convert(strSource, strPdf, LibreOffice.PdfFilter("writer", False), If(strSource = strFullName, InFilter(), ""))
            Dim psi As New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -dSAFER -sDEVICE=xpswrite -sOutputFile=""" & strTarget & """ """ & strPdf & """") With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .CreateNoWindow = True}
            Using p As Process = Process.Start(psi)
                Dim tErr = p.StandardError.ReadToEndAsync()
                p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                If p.ExitCode <> 0 OrElse Not IO.File.Exists(strTarget) Then Throw New COMException("The XPS document could not be written: " & tErr.Result, &H800A1066)
            End Using
        Finally
            Try : IO.File.Delete(strPdf) : Catch : End Try
        End Try
    End Sub

    ''' <summary>Closes the document; the source file is never written back.</summary>
    Public Sub Close(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal OriginalFormat As Object = Nothing, Optional ByVal RouteDocument As Object = Nothing)
        objOwner.Remove(Me)
        If strEdited <> "" Then
            Try : IO.Directory.Delete(IO.Path.GetDirectoryName(strEdited), True) : Catch : End Try
            strEdited = ""
        End If
    End Sub

    Private strEdited As String = ""

    ''' <summary>
    ''' The file to convert: the source itself, or, where a caller changed the page setup, a .docx
    ''' copy (made by LibreOffice) whose sections carry the new sizes and margins.
    ''' </summary>
    Private Function SourceForExport() As String
        If Not lstSections.Any(Function(s) s.PageSetup.Changed) Then Return strFullName
        Dim strDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "word-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(strDir)
        Dim strCopy As String = IO.Path.Combine(strDir, IO.Path.GetFileNameWithoutExtension(strFullName) & ".docx")
        If IO.Path.GetExtension(strFullName).ToLowerInvariant() = ".docx" Then
            IO.File.Copy(strFullName, strCopy)
        Else
            objApp.objLibreOffice.Convert(strFullName, strCopy, "docx:MS Word 2007 XML", InFilter())
        End If
        Global.Microsoft.Office.Interop.Word.PageSetup.WriteToDocx(strCopy, lstSections.Select(Function(s) s.PageSetup).ToList())
        If strEdited <> "" Then Try : IO.Directory.Delete(IO.Path.GetDirectoryName(strEdited), True) : Catch : End Try
        strEdited = strCopy
        Return strCopy
    End Function

    ''' <summary>Web pages and text open as Writer documents, as Word opens them.</summary>
    Private Function InFilter() As String
        Select Case IO.Path.GetExtension(strFullName).ToLowerInvariant()
            Case ".htm", ".html", ".mht", ".mhtml" : Return "HTML (StarWriter)"
            Case ".txt" : Return "Text (encoded):UTF8"
            Case Else : Return ""
        End Select
    End Function

    Friend Shared Function FilterOfFormat(ByVal intFormat As Integer) As String
        Select Case intFormat
            Case 0 : Return "doc:MS Word 97"                ' wdFormatDocument
            Case 2, 3, 4, 5, 7 : Return "txt:Text (encoded):UTF8"  ' wdFormatText and its variants
            Case 6 : Return "rtf:Rich Text Format"          ' wdFormatRTF
            Case 8, 10 : Return "html:HTML (StarWriter)"    ' wdFormatHTML, wdFormatFilteredHTML
            Case 12, 16 : Return "docx:MS Word 2007 XML"    ' wdFormatXMLDocument, wdFormatDocumentDefault
            Case 17 : Return LibreOffice.PdfFilter("writer", False) ' wdFormatPDF
            Case 23 : Return "odt:writer8"                  ' wdFormatOpenDocumentText
            Case Else
                Throw New COMException("The file format is not supported: " & intFormat, &H800A1066)
        End Select
    End Function

    Friend Shared Function FilterOfExtension(ByVal strExt As String) As String
        Select Case strExt.ToLowerInvariant()
            Case ".doc" : Return FilterOfFormat(0)
            Case ".txt" : Return FilterOfFormat(2)
            Case ".rtf" : Return FilterOfFormat(6)
            Case ".htm", ".html" : Return FilterOfFormat(8)
            Case ".pdf" : Return FilterOfFormat(17)
            Case ".odt" : Return FilterOfFormat(23)
            Case Else : Return FilterOfFormat(16)
        End Select
    End Function
End Class

Public Class Sections
    Implements IEnumerable

    Private ReadOnly lst As List(Of Section)

    Friend Sub New(ByVal l As List(Of Section))
        lst = l
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return lst.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Section
        Get
            Return lst(Index - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return lst.GetEnumerator()
    End Function
End Class

Public Class Section
    Private ReadOnly objDoc As Document
    Private ReadOnly objSetup As PageSetup

    Friend Sub New(ByVal doc As Document, ByVal setup As PageSetup)
        objDoc = doc
        objSetup = setup
    End Sub

    Public ReadOnly Property PageSetup As PageSetup
        Get
            Return objSetup
        End Get
    End Property

    ''' <summary>The section's range; its pictures are kept in the file (none listed).</summary>
    Public ReadOnly Property Range As Range
        Get
            Return New Range(objDoc)
        End Get
    End Property
End Class

Public Class Range
    Private ReadOnly objDoc As Document

    Friend Sub New(ByVal doc As Document)
        objDoc = doc
    End Sub

    Public ReadOnly Property InlineShapes As IEnumerable
        Get
            Return objDoc.InlineShapes
        End Get
    End Property
End Class
