''' <summary>
''' Starts the converter (PeldeNor.FileToPDFProcess.exe, beside the tests) as a person does:
''' "file-or-folder… action" under Mono, and makes the inputs with LibreOffice. Each run starts as a
''' fresh installation (no stored licence text, so the program writes its trial marker itself);
''' the stored licence text is put back afterwards.
''' </summary>
Public Class ProgramRun
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "fpw-tests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_SavedLicense As Object

    Public Sub New()
        Directory.CreateDirectory(Root)
        m_SavedLicense = ReadSettingFromRegistry("", "linfo", "")
        WriteSettingToRegistry("", "linfo", "")
        SaveRegistry()
    End Sub

    ''' <summary>
    ''' Mono keeps registry changes in memory for a few seconds; a program started now must see
    ''' the settings the test has just written.
    ''' </summary>
    Public Shared Sub SaveRegistry()
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(APP_REGISTRY_ROOT, True)
            If k IsNot Nothing Then k.Flush()
        End Using
    End Sub

    ''' <summary>Runs the program; a run that does not end (a dialog waiting) fails the test.</summary>
    Public Sub Run(ParamArray args As String())
        Dim exe As String = Path.Combine(Path.GetDirectoryName(GetType(ProgramRun).Assembly.Location), "PeldeNor.FileToPDFProcess.exe")
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & String.Join(" ", args.Select(Function(a) """" & a & """")))
        psi.UseShellExecute = False
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            If Not p.WaitForExit(240000) Then
                p.Kill()
                Throw New TimeoutException("The converter did not finish (a dialog is waiting): " & String.Join(" ", args))
            End If
        End Using
    End Sub

    ''' <summary>Starts a program of the suite beside the tests (under Xvfb) and returns its process.</summary>
    Public Function Start(ByVal strExe As String) As Process
        Dim exe As String = Path.Combine(Path.GetDirectoryName(GetType(ProgramRun).Assembly.Location), strExe)
        Dim psi As New ProcessStartInfo("mono", """" & exe & """")
        psi.UseShellExecute = False
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(psi)
    End Function

    ''' <summary>Writes a text file and, for another extension, has LibreOffice convert it.</summary>
    Public Function MakeInput(ByVal strName As String, ByVal strText As String, Optional ByVal strFolder As String = Nothing) As String
        Dim strDir As String = If(strFolder, Root)
        Directory.CreateDirectory(strDir)
        Dim strExt As String = Path.GetExtension(strName).TrimStart("."c)
        If strExt = "txt" OrElse strExt = "html" OrElse strExt = "csv" Then
            Dim strFile As String = Path.Combine(strDir, strName)
            File.WriteAllText(strFile, strText)
            Return strFile
        End If
        Dim strSource As String = Path.Combine(Root, "src-" & Guid.NewGuid().ToString("N").Substring(0, 8) & If(strExt = "xlsx", ".csv", ".txt"))
        File.WriteAllText(strSource, strText)
        Dim strOut As String = Path.Combine(Root, "lo-" & Guid.NewGuid().ToString("N"))
        Tool("soffice", "--headless --norestore -env:UserInstallation=" & New Uri(Path.Combine(Root, "lo-profile")).AbsoluteUri &
             " --convert-to " & strExt & " --outdir """ & strOut & """ """ & strSource & """")
        Dim strTarget As String = Path.Combine(strDir, strName)
        File.Move(Path.Combine(strOut, Path.GetFileNameWithoutExtension(strSource) & "." & strExt), strTarget)
        Return strTarget
    End Function

    ''' <summary>The text of a PDF (poppler's pdftotext).</summary>
    Public Function PdfText(ByVal strPdf As String) As String
        Return Tool("pdftotext", "-layout """ & strPdf & """ -")
    End Function

    ''' <summary>pdfinfo's "Pages" and "Page size" lines.</summary>
    Public Function PdfInfo(ByVal strPdf As String) As String
        Return Tool("pdfinfo", """" & strPdf & """")
    End Function

    Public Shared Function Tool(ByVal strExe As String, ByVal strArgs As String) As String
        Dim psi As New ProcessStartInfo(strExe, strArgs)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p As Process = Process.Start(psi)
            Dim strOut As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return strOut
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        WriteSettingToRegistry("", "linfo", If(m_SavedLicense Is Nothing, "", CStr(m_SavedLicense)))
        SaveRegistry()
        Try : Directory.Delete(Root, True) : Catch : End Try
    End Sub
End Class
