Imports System.IO

''' <summary>
''' The Manager add-in (060) in the Outlook host example: a backstage button starts the Manager
''' program (056, installed beside the add-in) on its section ("section||user||email").
''' </summary>
Public Class AddinJobs

    ''' <summary>Command lines of the running processes started from this folder's Manager exe.</summary>
    Private Function ManagerCommandLines(ByVal strExe As String) As List(Of Integer)
        Dim lst As New List(Of Integer)
        For Each strDir As String In Directory.GetDirectories("/proc")
            Dim intPid As Integer
            If Not Integer.TryParse(Path.GetFileName(strDir), intPid) Then Continue For
            Try
                Dim strCmd As String = File.ReadAllText(Path.Combine(strDir, "cmdline")).Replace(ChrW(0), " ")
                If strCmd.Contains(strExe & " " & CInt(PeldeNor.TeamTimeSheetCommon.eAdminSections.scrSearchTSV1) & "||") Then lst.Add(intPid)
            Catch
            End Try
        Next
        Return lst
    End Function

    <Fact>
    Public Sub SearchTimeSheetDataStartsTheManagerOnItsSearch()
        Dim strBin As String = Path.GetDirectoryName(GetType(AddinJobs).Assembly.Location)
        Dim strExe As String = Path.Combine(strBin, "PeldeNor.TeamTimeSheetManager.exe")
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(strBin, "OutlookHost.exe") & """ """ & Path.Combine(strBin, "PeldeNor.TeamTimeSheetManagerAddin.dll") & """ cmdSearchCases1") With {.UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("MAILSTORE_ROOT") = Path.Combine(Path.GetTempPath(), "tto-manager-addin-" & Process.GetCurrentProcess().Id)
        Dim lstPids As New List(Of Integer)
        Using p As Process = Process.Start(psi)
            For i As Integer = 1 To 240
                lstPids = ManagerCommandLines(strExe)
                If lstPids.Count > 0 OrElse p.HasExited Then Exit For
                Threading.Thread.Sleep(250)
            Next
            If Not p.WaitForExit(60000) Then p.Kill()
        End Using
        For Each intPid As Integer In lstPids
            Try
                Process.GetProcessById(intPid).Kill()
            Catch
            End Try
        Next
        Assert.NotEmpty(lstPids)
    End Sub
End Class
