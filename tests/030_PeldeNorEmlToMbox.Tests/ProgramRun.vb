''' <summary>
''' What the program's Main does before a window opens, for a run without windows. The run starts
''' as a fresh installation does (no stored licence text, so Main's first-run trial marker is
''' written); the trial check and its caps are in force. The licence value is put back when the
''' test ends.
''' </summary>
Public Class ProgramRun
    Implements IDisposable

    Private Const KEY As String = "Software\" & COMPANY_NAME & "\" & APP_CODE
    Private ReadOnly m_OldLicence As Object
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "emltombox-" & Guid.NewGuid().ToString("N").Substring(0, 8))

    Public Sub New()
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(KEY)
            m_OldLicence = If(k Is Nothing, Nothing, k.GetValue("linfo"))
        End Using
        WriteSettingToRegistry("", "linfo", "")
        Directory.CreateDirectory(Folder)

        GemBox.Email.ComponentInfo.SetLicense("YOUR-GEMBOX-EMAIL-LICENSE-KEY")
        objGlobalSettings = New cSettings
        objGlobalSettings.ReadSettings()
        If objGlobalSettings.strLicenseXML = "" Then subMarkItem(False)
        objUISettings = New cUISettings
        objUISettings.ReadUICommon()
        ' subGetLicense would open the registration dialog when the trial is over; a test fails
        ' here instead of waiting on it.
        If fncGetTrialDaysRemaining() = 0 Then Throw New InvalidOperationException("The trial is over for " & GetAppFolderPath())
        subGetLicense()
    End Sub

    ''' <summary>Writes a small EML file (plain text) and returns its path.</summary>
    Public Function WriteEml(strFolder As String, strName As String, strFrom As String, strSubject As String, strBody As String) As String
        Directory.CreateDirectory(strFolder)
        Dim strFile As String = Path.Combine(strFolder, strName & ".eml")
        File.WriteAllText(strFile, "From: " & strFrom & vbCrLf & "To: Ann <ann@example.com>" & vbCrLf & "Subject: " & strSubject & vbCrLf &
                          "Date: Tue, 03 Mar 2026 09:30:00 +0000" & vbCrLf & "MIME-Version: 1.0" & vbCrLf &
                          "Content-Type: text/plain; charset=utf-8" & vbCrLf & vbCrLf & strBody & vbCrLf)
        Return strFile
    End Function

    ''' <summary>A worker as fProgress gives the routines (progress and cancel on).</summary>
    Public Function NewWorker() As ComponentModel.BackgroundWorker
        Return New ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
    End Function

    ''' <summary>The number of messages in an MBOX file: its "From " separator lines.</summary>
    Public Shared Function MboxCount(strMbox As String) As Integer
        Return File.ReadAllText(strMbox).Split(CChar(vbLf)).Count(Function(l) l.StartsWith("From "))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(KEY)
            If m_OldLicence Is Nothing Then k.DeleteValue("linfo", False) Else k.SetValue("linfo", m_OldLicence)
        End Using
        Try
            Directory.Delete(Folder, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
