' Support for the GemBox.Pdf stand-in: a PDFsharp 6.2.4 font resolver over Debian's DejaVu fonts, and
' page rendering through poppler-utils (pdftoppm), and Ghostscript (gs) for multi-page TIFF.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports PdfSharp.Fonts

Namespace GemBox.Pdf

    Friend Class FontSetup
        Implements IFontResolver

        Private Shared _done As Boolean
        Private Shared ReadOnly Dirs As String() = {"/usr/share/fonts/truetype/dejavu", "/usr/share/fonts/truetype/liberation", "/usr/share/fonts/truetype/liberation2", "C:\Windows\Fonts"}

        Friend Shared Sub EnsureResolver()
            If _done Then Exit Sub
            _done = True
            Try
                If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New FontSetup()
            Catch
            End Try
        End Sub

        Private Shared Function FindFile(ByVal bold As Boolean, ByVal italic As Boolean) As String
            Dim names As String()
            If bold AndAlso italic Then
                names = {"DejaVuSans-BoldOblique.ttf", "LiberationSans-BoldItalic.ttf", "arialbi.ttf"}
            ElseIf bold Then
                names = {"DejaVuSans-Bold.ttf", "LiberationSans-Bold.ttf", "arialbd.ttf"}
            ElseIf italic Then
                names = {"DejaVuSans-Oblique.ttf", "LiberationSans-Italic.ttf", "ariali.ttf"}
            Else
                names = {"DejaVuSans.ttf", "LiberationSans-Regular.ttf", "arial.ttf"}
            End If
            For Each d In Dirs
                For Each n In names
                    Dim p = Path.Combine(d, n)
                    If File.Exists(p) Then Return p
                Next
            Next
            For Each d In Dirs
                If Directory.Exists(d) Then
                    Dim any = Directory.GetFiles(d, "*.ttf").FirstOrDefault()
                    If any IsNot Nothing Then Return any
                End If
            Next
            Return Nothing
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return File.ReadAllBytes(faceName)
        End Function

        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Dim f = FindFile(bold, italic)
            If f Is Nothing Then Return Nothing
            Return New FontResolverInfo(f)
        End Function
    End Class

    Friend Module Rendering

        Private Function Run(ByVal exe As String, ByVal args As String) As Integer
            Dim psi As New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True, .CreateNoWindow = True}
            Using p = Process.Start(psi)
                Dim errTask = p.StandardError.ReadToEndAsync()
                p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                If p.ExitCode <> 0 Then Throw New InvalidOperationException(exe & " failed: " & errTask.Result)
                Return p.ExitCode
            End Using
        End Function

        Private Function Q(ByVal s As String) As String
            Return """" & s.Replace("""", "\""") & """"
        End Function

        ''' <summary>Runs pdftoppm and returns the paths of the page PNGs made (1-based pages).</summary>
        Friend Function RenderPages(ByVal pdfPath As String, ByVal password As String, ByVal firstPage As Integer, ByVal lastPage As Integer,
                                    ByVal dpi As Double, ByVal scaleToWidth As Integer) As List(Of String)
            Dim dir As String = Path.Combine(Path.GetTempPath(), "gbpdf_" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(dir)
            Dim args As String = "-png -r " & CInt(Math.Max(1, dpi)) & " -f " & firstPage & " -l " & lastPage
            If scaleToWidth > 0 Then args &= " -scale-to-x " & scaleToWidth & " -scale-to-y -1"
            If Not String.IsNullOrEmpty(password) Then args &= " -upw " & Q(password)
            args &= " " & Q(pdfPath) & " " & Q(Path.Combine(dir, "p"))
            Run("pdftoppm", args)
            Return Directory.GetFiles(dir, "p*.png").OrderBy(Function(f) f, StringComparer.Ordinal).ToList()
        End Function

        Friend Sub Cleanup(ByVal files As List(Of String))
            If files.Count = 0 Then Exit Sub
            Try : Directory.Delete(Path.GetDirectoryName(files(0)), True) : Catch : End Try
        End Sub

        Friend Sub RenderToFile(ByVal pdfPath As String, ByVal password As String, ByVal outPath As String, ByVal o As ImageSaveOptions, ByVal pageCount As Integer)
            Dim first As Integer = Math.Max(0, o.PageNumber) + 1
            Dim count As Integer = Math.Max(1, o.PageCount)
            Dim last As Integer = Math.Min(pageCount, first + count - 1)
            If o.Format = ImageSaveFormat.Tiff Then
                ' One multi-page TIFF (Ghostscript's tiff24nc device; libgdiplus cannot add frames).
                Dim args As String = "-q -dNOPAUSE -dBATCH -dSAFER -sDEVICE=tiff24nc -sCompression=" & If(o.TiffCompression = TiffCompression.None, "none", "lzw") &
                                     " -r" & CInt(Math.Max(1, Math.Max(o.DpiX, o.DpiY))) & " -dFirstPage=" & first & " -dLastPage=" & last
                If Not String.IsNullOrEmpty(password) Then args &= " -sPDFPassword=" & Q(password)
                Run("gs", args & " -sOutputFile=" & Q(outPath) & " " & Q(pdfPath))
                Exit Sub
            End If
            Dim files = RenderPages(pdfPath, password, first, last, Math.Max(o.DpiX, o.DpiY), CInt(o.Width))
            Try
                Using img = Image.FromFile(files(0))
                    Using bmp As New Bitmap(img)
                        bmp.Save(outPath, FormatOf(o.Format))
                    End Using
                End Using
            Finally
                Cleanup(files)
            End Try
        End Sub

        Private Function FormatOf(ByVal f As ImageSaveFormat) As ImageFormat
            Select Case f
                Case ImageSaveFormat.Bmp : Return ImageFormat.Bmp
                Case ImageSaveFormat.Gif : Return ImageFormat.Gif
                Case ImageSaveFormat.Jpeg : Return ImageFormat.Jpeg
                Case Else : Return ImageFormat.Png
            End Select
        End Function
    End Module

End Namespace
