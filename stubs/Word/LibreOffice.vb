' Part of the stand-ins for Word, Excel and PowerPoint automation (no COM, no Office here): runs
' Debian's LibreOffice headless (soffice --convert-to) with a temporary user profile folder.
' Linked as source into stubs/Excel and stubs/PowerPoint as well.
Imports System.IO
Imports System.Runtime.InteropServices

Friend Class LibreOffice

    Private strProfile As String = ""

    ''' <summary>Paths as the callers write them (backslashes) made native.</summary>
    Public Shared Function NativePath(ByVal strPath As String) As String
        If strPath Is Nothing Then Return ""
        If Path.DirectorySeparatorChar = "/"c Then strPath = strPath.Replace("\"c, "/"c)
        Return strPath
    End Function

    ''' <summary>
    ''' Converts strSource with the given LibreOffice filter ("pdf:writer_pdf_Export", "docx", …)
    ''' and moves the result to strTarget. Raises a COMException (as the host would) on failure.
    ''' </summary>
    Public Sub Convert(ByVal strSource As String, ByVal strTarget As String, ByVal strFilter As String, Optional ByVal strInFilter As String = "")
        strSource = Path.GetFullPath(NativePath(strSource))
        strTarget = Path.GetFullPath(NativePath(strTarget))
        If Not File.Exists(strSource) Then Throw New COMException("File not found: " & strSource, &H800A1436)
        If strProfile = "" Then
            strProfile = Path.Combine(Path.GetTempPath(), "lo-profile-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(strProfile)
        End If
        Dim strOut As String = Path.Combine(Path.GetTempPath(), "lo-out-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strOut)
        Try
            Dim psi As New ProcessStartInfo("soffice")
            psi.Arguments = "--headless --norestore --nologo --nodefault --nolockcheck " &
                Quote("-env:UserInstallation=" & New Uri(strProfile).AbsoluteUri) &
                If(strInFilter = "", "", " " & Quote("--infilter=" & strInFilter)) &
                " --convert-to " & Quote(strFilter) & " --outdir " & Quote(strOut) & " " & Quote(strSource)
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            psi.RedirectStandardError = True
            psi.CreateNoWindow = True
            Dim strLog As String
            Using p As Process = Process.Start(psi)
                Dim tErr = p.StandardError.ReadToEndAsync()
                strLog = p.StandardOutput.ReadToEnd()
                If Not p.WaitForExit(300000) Then
                    p.Kill()
                    Throw New COMException("LibreOffice did not finish converting " & strSource, &H800A1066)
                End If
                strLog &= tErr.Result
            End Using
            Dim strExt As String = strFilter.Split(":"c)(0)
            Dim strResult As String = Path.Combine(strOut, Path.GetFileNameWithoutExtension(strSource) & "." & strExt)
            If Not File.Exists(strResult) Then
                Throw New COMException("LibreOffice could not convert " & strSource & ": " & strLog.Trim(), &H800A1066)
            End If
            If Not Directory.Exists(Path.GetDirectoryName(strTarget)) Then
                Throw New COMException("Path not found: " & Path.GetDirectoryName(strTarget), &H800A11E1)
            End If
            If File.Exists(strTarget) Then File.Delete(strTarget)
            File.Move(strResult, strTarget)
        Finally
            Try : Directory.Delete(strOut, True) : Catch : End Try
        End Try
    End Sub

    ''' <summary>A PDF filter name with PDF/A-1 (SelectPdfVersion 1) when asked for.</summary>
    Public Shared Function PdfFilter(ByVal strModule As String, ByVal blnPdfA As Boolean) As String
        Dim strFilter As String = "pdf:" & strModule & "_pdf_Export"
        If blnPdfA Then strFilter &= ":{""SelectPdfVersion"":{""type"":""long"",""value"":""1""}}"
        Return strFilter
    End Function

    ''' <summary>Removes the temporary profile folder (the host's Quit).</summary>
    Public Sub Close()
        If strProfile <> "" Then
            Try : Directory.Delete(strProfile, True) : Catch : End Try
            strProfile = ""
        End If
    End Sub

    Private Shared Function Quote(ByVal s As String) As String
        Return """" & s.Replace("""", "\""") & """"
    End Function

    ''' <summary>True for an argument the caller left out of a late-bound call.</summary>
    Public Shared Function IsGiven(ByVal o As Object) As Boolean
        Return o IsNot Nothing AndAlso Not TypeOf o Is System.Reflection.Missing
    End Function
End Class
