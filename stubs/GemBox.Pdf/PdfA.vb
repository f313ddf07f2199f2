' Stand-in for GemBox.Pdf's PDF/A output (written for 095 PdfToPdfa): the document, decrypted, is
' rewritten by Debian's Ghostscript (gs, pdfwrite device, -dPDFA) with an sRGB output intent.
' Ghostscript writes conformance level B of the chosen part (1, 2 or 3); levels A and U are written as B.
Imports System.IO

Namespace GemBox.Pdf

    ''' <summary>PDF/A part and level, in the order of GemBox.Document's levels.</summary>
    Public Enum PdfConformanceLevel
        None = 0
        PdfA1a = 1
        PdfA1b = 2
        PdfA2a = 3
        PdfA2b = 4
        PdfA2u = 5
        PdfA3a = 6
        PdfA3b = 7
        PdfA3u = 8
    End Enum

    Partial Public Class PdfDocument

        ''' <summary>
        ''' Writes the document as PDF/A of the level's part to path. imageDpi above 0 down-samples
        ''' images to that resolution. Throws when Ghostscript fails.
        ''' </summary>
        Public Sub SaveAsPdfA(ByVal path As String, ByVal level As PdfConformanceLevel, Optional ByVal imageDpi As Integer = 0)
            Dim part As Integer = If(level <= PdfConformanceLevel.PdfA1b, 1, If(level <= PdfConformanceLevel.PdfA2u, 2, 3))
            Dim tmp As String = IO.Path.Combine(IO.Path.GetTempPath(), "gbpdfa-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(tmp)
            Try
                Dim src As String = IO.Path.Combine(tmp, "in.pdf")
                Dim dst As String = IO.Path.Combine(tmp, "out.pdf")
                File.WriteAllBytes(src, PlainBytes())
                Dim args As String = "-q -dBATCH -dNOPAUSE -dPDFA=" & part & " -dPDFACompatibilityPolicy=1 -sColorConversionStrategy=RGB -sDEVICE=pdfwrite"
                Dim icc As String = IccProfile()
                Dim def As String = ""
                If icc <> "" Then
                    def = IO.Path.Combine(tmp, "pdfa_def.ps")
                    File.WriteAllText(def, OutputIntentPostScript(icc))
                    args &= " --permit-file-read=" & Q(icc)
                End If
                If imageDpi > 0 Then
                    args &= " -dDownsampleColorImages=true -dDownsampleGrayImages=true -dColorImageResolution=" & imageDpi & " -dGrayImageResolution=" & imageDpi
                End If
                args &= " -o " & Q(dst) & If(def <> "", " " & Q(def), "") & " " & Q(src)
                Dim psi As New ProcessStartInfo("gs", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .CreateNoWindow = True}
                Dim log As String
                Using p As Process = Process.Start(psi)
                    Dim tErr = p.StandardError.ReadToEndAsync()
                    log = p.StandardOutput.ReadToEnd()
                    p.WaitForExit()
                    log &= tErr.Result
                    If p.ExitCode <> 0 OrElse Not File.Exists(dst) OrElse New FileInfo(dst).Length = 0 Then
                        Throw New InvalidOperationException("PDF/A conversion failed (gs exit " & p.ExitCode & "): " & log.Trim())
                    End If
                End Using
                If File.Exists(path) Then File.Delete(path)
                File.Copy(dst, path)
            Finally
                Try : Directory.Delete(tmp, True) : Catch : End Try
            End Try
        End Sub

        Private Shared Function Q(ByVal s As String) As String
            Return """" & s.Replace("""", "\""") & """"
        End Function

        ''' <summary>An RGB ICC profile of Ghostscript's (Debian's ghostscript package).</summary>
        Private Shared Function IccProfile() As String
            For Each f As String In {"/usr/share/color/icc/ghostscript/default_rgb.icc", "/usr/share/color/icc/ghostscript/srgb.icc"}
                If File.Exists(f) Then Return f
            Next
            Return ""
        End Function

        ''' <summary>The PDF/A output intent (as Ghostscript's PDFA_def.ps does), with the given profile.</summary>
        Private Shared Function OutputIntentPostScript(ByVal icc As String) As String
            Return "/ICCProfile (" & icc.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") def" & vbLf &
                   "[/_objdef {icc_PDFA} /type /stream /OBJ pdfmark" & vbLf &
                   "[{icc_PDFA} << /N 3 >> /PUT pdfmark" & vbLf &
                   "[{icc_PDFA} ICCProfile (r) file /PUT pdfmark" & vbLf &
                   "[/_objdef {OutputIntent_PDFA} /type /dict /OBJ pdfmark" & vbLf &
                   "[{OutputIntent_PDFA} << /Type /OutputIntent /S /GTS_PDFA1 /DestOutputProfile {icc_PDFA} /OutputConditionIdentifier (sRGB) >> /PUT pdfmark" & vbLf &
                   "[{Catalog} << /OutputIntents [ {OutputIntent_PDFA} ] >> /PUT pdfmark" & vbLf
        End Function
    End Class
End Namespace
