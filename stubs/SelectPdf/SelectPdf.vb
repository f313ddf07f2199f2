' Stand-in for SelectPdf (namespace SelectPdf): HTML to PDF (Debian's wkhtmltopdf), page images
' (poppler-utils pdftoppm), PDF text (PdfPig), and the enums and settings its callers use.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports UglyToad.PdfPig

Namespace SelectPdf

    Public NotInheritable Class GlobalProperties
        ''' <summary>Accepted and not used.</summary>
        Public Shared Property LicenseKey As String = ""
    End Class

    Public Enum PdfPageSize
        None = 0
        A4 = 1
        Letter = 2
        A3 = 3
        Legal = 4
        Tabloid = 5
        Statement = 6
        B4 = 7
        B5 = 8
        A2 = 9
        A5 = 10
        Custom = 11
    End Enum

    Public Enum PdfPageOrientation
        Portrait = 0
        Landscape = 1
    End Enum

    Public Enum PdfPageRotation
        Rotate_0 = 0
        Rotate_90 = 90
        Rotate_180 = 180
        Rotate_270 = 270
    End Enum

    Public Enum TextLayout
        Original = 0
        SingleColumn = 1
    End Enum

    Public Enum PdfRasterizerColorSpace
        [Default] = 0
        RGB = 1
        GrayScale = 2
    End Enum

    Public Class PdfColor
        Public ReadOnly Property Color As Color
        Public Sub New(ByVal c As Color)
            Color = c
        End Sub
        Public Sub New(ByVal r As Byte, ByVal g As Byte, ByVal b As Byte)
            Color = Color.FromArgb(r, g, b)
        End Sub
    End Class

    ''' <summary>Shared loading of a PDF (PdfPig), with the password checked.</summary>
    Public MustInherit Class PdfLoadedFile
        Protected FilePath As String
        Protected Password As String = ""
        Protected PageTotal As Integer

        ''' <summary>Opens the file; throws an exception whose text names the password when one is needed or wrong.</summary>
        Public Sub Load(ByVal path As String)
            Load(path, "")
        End Sub

        Public Sub Load(ByVal path As String, ByVal password As String)
            If Not File.Exists(path) Then Throw New FileNotFoundException("File not found: " & path)
            Try
                Using d = UglyToad.PdfPig.PdfDocument.Open(path, New ParsingOptions With {.Password = If(password, "")})
                    PageTotal = d.NumberOfPages
                End Using
            Catch ex As Exceptions.PdfDocumentEncryptedException
                Throw New ArgumentException("The document is protected: password is missing or incorrect.", ex)
            End Try
            FilePath = path
            Me.Password = If(password, "")
        End Sub

        Public Function GetPageCount() As Integer
            Return PageTotal
        End Function

        Public Sub Close()
            FilePath = Nothing
        End Sub

        Protected Function Range(ByVal startPage As Integer, ByVal endPage As Integer) As Tuple(Of Integer, Integer)
            Dim s As Integer = Math.Max(1, startPage)
            Dim e As Integer = If(endPage <= 0 OrElse endPage > PageTotal, PageTotal, endPage)
            Return Tuple.Create(s, e)
        End Function
    End Class

    ''' <summary>Renders PDF pages to images through pdftoppm.</summary>
    Public Class PdfRasterizer
        Inherits PdfLoadedFile
        Public Property StartPageNumber As Integer = 1
        Public Property EndPageNumber As Integer = 0
        Public Property Resolution As Integer = 72
        Public Property ImagesFormat As ImageFormat = ImageFormat.Png
        Public Property ColorSpace As PdfRasterizerColorSpace = PdfRasterizerColorSpace.Default

        Public Function ConvertToImages() As Image()
            If FilePath Is Nothing Then Throw New InvalidOperationException("No PDF loaded.")
            Dim r = Range(StartPageNumber, EndPageNumber)
            If r.Item2 < r.Item1 Then Return New Image() {}
            Dim files = Tools.RenderPages(FilePath, Password, r.Item1, r.Item2, Resolution, ColorSpace = PdfRasterizerColorSpace.GrayScale)
            Try
                Dim list As New List(Of Image)
                For Each f In files
                    Using img = Image.FromFile(f)
                        list.Add(New Bitmap(img))
                    End Using
                Next
                Return list.ToArray()
            Finally
                Tools.Cleanup(files)
            End Try
        End Function

        Public Function ConvertPageToImage(ByVal pageNumber As Integer) As Image
            Dim s = StartPageNumber, e = EndPageNumber
            StartPageNumber = pageNumber : EndPageNumber = pageNumber
            Try
                Return ConvertToImages().FirstOrDefault()
            Finally
                StartPageNumber = s : EndPageNumber = e
            End Try
        End Function
    End Class

    ''' <summary>Extracts the text of PDF pages (PdfPig).</summary>
    Public Class PdfToText
        Inherits PdfLoadedFile
        Public Property StartPageNumber As Integer = 1
        Public Property EndPageNumber As Integer = 0
        Public Property Layout As TextLayout = TextLayout.Original
        Public Property ClipText As Boolean

        Private Function PageTexts() As List(Of String)
            If FilePath Is Nothing Then Throw New InvalidOperationException("No PDF loaded.")
            Dim r = Range(StartPageNumber, EndPageNumber)
            Dim l As New List(Of String)
            Using d = UglyToad.PdfPig.PdfDocument.Open(FilePath, New ParsingOptions With {.Password = Password})
                For i As Integer = r.Item1 To r.Item2
                    Dim p = d.GetPage(i)
                    l.Add(DocumentLayoutAnalysis.TextExtractor.ContentOrderTextExtractor.GetText(p))
                Next
            End Using
            Return l
        End Function

        Public Function GetAllText() As String
            Return String.Join(vbCrLf & vbCrLf, PageTexts())
        End Function

        Public Sub SaveText(ByVal path As String)
            File.WriteAllText(path, GetAllText(), System.Text.Encoding.UTF8)
        End Sub

        Public Sub SaveHtml(ByVal path As String)
            Dim sb As New System.Text.StringBuilder("<!DOCTYPE html><html><head><meta charset=""utf-8""></head><body>")
            For Each t In PageTexts()
                sb.Append("<div class=""page"">")
                For Each line In t.Replace(vbCr, "").Split(ChrW(10))
                    sb.Append("<p>").Append(Net.WebUtility.HtmlEncode(line)).Append("</p>")
                Next
                sb.Append("</div>")
            Next
            sb.Append("</body></html>")
            File.WriteAllText(path, sb.ToString(), System.Text.Encoding.UTF8)
        End Sub
    End Class

    Public Class HtmlToPdfOptions
        Public Property PdfPageSize As PdfPageSize = PdfPageSize.A4
        Public Property PdfPageOrientation As PdfPageOrientation = PdfPageOrientation.Portrait
        Public Property MarginLeft As Integer = 10
        Public Property MarginRight As Integer = 10
        Public Property MarginTop As Integer = 10
        Public Property MarginBottom As Integer = 10
        Public Property WebPageWidth As Integer = 1024
        Public Property WebPageHeight As Integer = 0
        Public Property MinPageLoadTime As Integer = 0
        Public Property MaxPageLoadTime As Integer = 60
        Public Property JavaScriptEnabled As Boolean = True
    End Class

    ''' <summary>HTML to PDF through wkhtmltopdf (under xvfb-run when no display is set and xvfb-run exists).</summary>
    Public Class HtmlToPdf
        Public Property Options As New HtmlToPdfOptions()

        Public Sub New()
        End Sub

        Public Sub New(ByVal webPageWidth As Integer)
            Options.WebPageWidth = webPageWidth
        End Sub

        Public Function ConvertUrl(ByVal url As String) As PdfDocument
            Return Run(url)
        End Function

        Public Function ConvertHtmlString(ByVal html As String) As PdfDocument
            Return ConvertHtmlString(html, "")
        End Function

        Public Function ConvertHtmlString(ByVal html As String, ByVal baseUrl As String) As PdfDocument
            Dim tmp As String = Path.Combine(Path.GetTempPath(), "selpdf_" & Guid.NewGuid().ToString("N") & ".html")
            If Not String.IsNullOrEmpty(baseUrl) AndAlso html.IndexOf("<base ", StringComparison.OrdinalIgnoreCase) < 0 Then
                html = "<base href=""" & baseUrl & """>" & html
            End If
            File.WriteAllText(tmp, html, System.Text.Encoding.UTF8)
            Try
                Return Run(tmp)
            Finally
                Try : File.Delete(tmp) : Catch : End Try
            End Try
        End Function

        Private Function Run(ByVal source As String) As PdfDocument
            Dim outPdf As String = Path.Combine(Path.GetTempPath(), "selpdf_" & Guid.NewGuid().ToString("N") & ".pdf")
            Dim o = Options
            Dim args As String = "--quiet --enable-local-file-access"
            If o.PdfPageSize <> PdfPageSize.None AndAlso o.PdfPageSize <> PdfPageSize.Custom Then args &= " -s " & o.PdfPageSize.ToString()
            args &= " -O " & o.PdfPageOrientation.ToString()
            args &= " -L " & o.MarginLeft & "pt -R " & o.MarginRight & "pt -T " & o.MarginTop & "pt -B " & o.MarginBottom & "pt"
            If Not o.JavaScriptEnabled Then args &= " --disable-javascript"
            If o.MinPageLoadTime > 0 Then args &= " --javascript-delay " & (o.MinPageLoadTime * 1000)
            args &= " " & Tools.Q(source) & " " & Tools.Q(outPdf)
            Tools.Run("wkhtmltopdf", args, Math.Max(30, o.MaxPageLoadTime + 30))
            If Not File.Exists(outPdf) Then Throw New InvalidOperationException("Conversion failed: " & source)
            Dim d As PdfDocument = PdfDocument.FromBytes(File.ReadAllBytes(outPdf))
            Try : File.Delete(outPdf) : Catch : End Try
            Return d
        End Function
    End Class

    Friend Module Tools
        Friend Function Q(ByVal s As String) As String
            Return """" & s.Replace("""", "\""") & """"
        End Function

        Friend Sub Run(ByVal exe As String, ByVal args As String, Optional ByVal timeoutSeconds As Integer = 120)
            Dim psi As New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True, .CreateNoWindow = True}
            ' wkhtmltopdf's Debian build needs an X display: take xvfb-run when none is set.
            If exe = "wkhtmltopdf" AndAlso String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) AndAlso File.Exists("/usr/bin/xvfb-run") Then
                psi = New ProcessStartInfo("/usr/bin/xvfb-run", "-a wkhtmltopdf " & args) With {.UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True, .CreateNoWindow = True}
            End If
            Using p = Process.Start(psi)
                Dim errTask = p.StandardError.ReadToEndAsync()
                p.StandardOutput.ReadToEnd()
                If Not p.WaitForExit(timeoutSeconds * 1000) Then
                    Try : p.Kill() : Catch : End Try
                    Throw New TimeoutException(exe & " timed out")
                End If
                If p.ExitCode <> 0 AndAlso exe <> "wkhtmltopdf" Then Throw New InvalidOperationException(exe & " failed: " & errTask.Result)
            End Using
        End Sub

        Friend Function RenderPages(ByVal pdfPath As String, ByVal password As String, ByVal firstPage As Integer, ByVal lastPage As Integer,
                                    ByVal dpi As Integer, ByVal gray As Boolean) As List(Of String)
            Dim dir As String = Path.Combine(Path.GetTempPath(), "selpdf_" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(dir)
            Dim args As String = "-png -r " & Math.Max(1, dpi) & " -f " & firstPage & " -l " & lastPage
            If gray Then args &= " -gray"
            If Not String.IsNullOrEmpty(password) Then args &= " -upw " & Q(password)
            args &= " " & Q(pdfPath) & " " & Q(Path.Combine(dir, "p"))
            Run("pdftoppm", args)
            Return Directory.GetFiles(dir, "p*.png").OrderBy(Function(f) f, StringComparer.Ordinal).ToList()
        End Function

        Friend Sub Cleanup(ByVal files As List(Of String))
            If files.Count = 0 Then Exit Sub
            Try : Directory.Delete(Path.GetDirectoryName(files(0)), True) : Catch : End Try
        End Sub
    End Module

End Namespace

Namespace SelectPdf

    Public Class PdfPortfolioFile
        Public Property Name As String
        Public Property Content As Byte()
    End Class

    Public Class PdfPortfolioFilesCollection
        Inherits List(Of PdfPortfolioFile)
    End Class

    ''' <summary>Opens a PDF portfolio (a PDF with embedded files); Files lists them (PdfPig).</summary>
    Public Class PdfPortfolioManager
        Inherits PdfLoadedFile

        Public ReadOnly Property Files As PdfPortfolioFilesCollection
            Get
                If FilePath Is Nothing Then Return Nothing
                Dim coll As New PdfPortfolioFilesCollection()
                Using d = UglyToad.PdfPig.PdfDocument.Open(FilePath, New ParsingOptions With {.Password = Password})
                    Dim lstEmbedded As IReadOnlyList(Of UglyToad.PdfPig.Content.EmbeddedFile) = Nothing
                    If d.Advanced.TryGetEmbeddedFiles(lstEmbedded) Then
                        For Each f In lstEmbedded
                            coll.Add(New PdfPortfolioFile With {.Name = f.Name, .Content = f.Bytes.ToArray()})
                        Next
                    End If
                End Using
                Return coll
            End Get
        End Property
    End Class

End Namespace
