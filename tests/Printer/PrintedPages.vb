''' <summary>
''' What a print job put on paper. .ci/run installs CUPS with the cups-pdf queue "PDF" as the
''' machine's default printer; each job lands as a PDF in Folder, read back here as text.
''' Linked into the test projects that print.
''' </summary>
Public Module PrintedPages
    Public Const Folder As String = "/var/spool/cups-pdf/out"

    ''' <summary>
    ''' The text of the jobs printed since dtSince, once the first has been written out (waits up
    ''' to intSeconds); "" when none came.
    ''' </summary>
    Public Function TextPrintedSince(ByVal dtSince As Date, ByVal intSeconds As Integer) As String
        Dim dtEnd As Date = Now.AddSeconds(intSeconds)
        Dim arrFiles As String() = {}
        Do
            If IO.Directory.Exists(Folder) Then arrFiles = IO.Directory.GetFiles(Folder, "*.pdf").Where(Function(f) IO.File.GetLastWriteTime(f) >= dtSince).OrderBy(Function(f) IO.File.GetLastWriteTime(f)).ToArray()
            If arrFiles.Length > 0 Then Exit Do
            Threading.Thread.Sleep(250)
        Loop While Now < dtEnd
        ' cups-pdf writes the file in steps: its size settles when the job is done
        Dim lngSize As Long = -1
        Do While arrFiles.Length > 0 AndAlso Now < dtEnd.AddSeconds(10)
            Dim lngNow As Long = arrFiles.Sum(Function(f) New IO.FileInfo(f).Length)
            If lngNow = lngSize Then Exit Do
            lngSize = lngNow
            Threading.Thread.Sleep(1000)
        Loop
        Dim sb As New Text.StringBuilder
        For Each strFile As String In arrFiles
            Using p As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & strFile & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                sb.Append(p.StandardOutput.ReadToEnd())
                p.WaitForExit()
            End Using
        Next
        Return sb.ToString()
    End Function
End Module
