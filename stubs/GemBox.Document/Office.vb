' Shared by the GemBox.Document, GemBox.Spreadsheet and GemBox.Presentation stand-ins (linked as
' source): runs Debian's LibreOffice headless (soffice --convert-to) with a private profile folder.
Imports System.IO

Namespace GemBox.Common

    Friend Module SOffice

        ''' <summary>Paths written with backslashes made native.</summary>
        Friend Function NativePath(ByVal p As String) As String
            If p Is Nothing Then Return ""
            If Path.DirectorySeparatorChar = "/"c Then p = p.Replace("\"c, "/"c)
            Return Path.GetFullPath(p)
        End Function

        Private Function Q(ByVal s As String) As String
            Return """" & s.Replace("""", "\""") & """"
        End Function

        ''' <summary>A PDF export filter; a conformance level (1-2 PDF/A-1, 3-5 PDF/A-2, 6-8 PDF/A-3) selects the PDF/A version.</summary>
        Friend Function PdfFilter(ByVal app As String, ByVal conformance As Integer) As String
            Dim f As String = "pdf:" & app & "_pdf_Export"
            Dim version As Integer = If(conformance <= 0, 0, If(conformance <= 2, 1, If(conformance <= 5, 2, 3)))
            If version > 0 Then f &= ":{""SelectPdfVersion"":{""type"":""long"",""value"":""" & version & """}}"
            Return f
        End Function

        ''' <summary>Converts source to target with the LibreOffice filter (e.g. "docx", "pdf:writer_pdf_Export").</summary>
        Friend Sub Convert(ByVal source As String, ByVal target As String, ByVal filter As String)
            source = NativePath(source)
            target = NativePath(target)
            If Not File.Exists(source) Then Throw New FileNotFoundException("File not found: " & source)
            Dim tmp As String = Path.Combine(Path.GetTempPath(), "gbconv-" & Guid.NewGuid().ToString("N"))
            Dim profile As String = Path.Combine(tmp, "profile")
            Dim outDir As String = Path.Combine(tmp, "out")
            Directory.CreateDirectory(profile)
            Directory.CreateDirectory(outDir)
            Try
                Dim psi As New ProcessStartInfo("soffice") With {
                    .Arguments = "--headless --norestore --nologo --nodefault --nolockcheck " & Q("-env:UserInstallation=" & New Uri(profile).AbsoluteUri) &
                                 " --convert-to " & Q(filter) & " --outdir " & Q(outDir) & " " & Q(source),
                    .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .CreateNoWindow = True}
                Dim log As String
                Using p As Process = Process.Start(psi)
                    Dim tErr = p.StandardError.ReadToEndAsync()
                    log = p.StandardOutput.ReadToEnd()
                    If Not p.WaitForExit(300000) Then
                        Try : p.Kill() : Catch : End Try
                        Throw New IOException("LibreOffice did not finish converting " & source)
                    End If
                    log &= tErr.Result
                End Using
                Dim result As String = Path.Combine(outDir, Path.GetFileNameWithoutExtension(source) & "." & filter.Split(":"c)(0))
                If Not File.Exists(result) Then Throw New IOException("LibreOffice could not convert " & source & ": " & log.Trim())
                If File.Exists(target) Then File.Delete(target)
                File.Move(result, target)
            Finally
                Try : Directory.Delete(tmp, True) : Catch : End Try
            End Try
        End Sub

        ''' <summary>A temp file path with the extension.</summary>
        Friend Function TempFile(ByVal ext As String) As String
            Return Path.Combine(Path.GetTempPath(), "gb-" & Guid.NewGuid().ToString("N") & ext)
        End Function
    End Module

End Namespace
