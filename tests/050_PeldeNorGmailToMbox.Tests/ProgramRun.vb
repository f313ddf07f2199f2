''' <summary>
''' What the program's Main does before a window opens, for a run without windows. The run starts
''' as a fresh installation does (no stored licence text, so Main's first-run trial marker is
''' written); the trial check and its caps are in force. The registry values a test changes are put
''' back when it ends.
''' </summary>
Public Class ProgramRun
    Implements IDisposable

    Private Const KEY As String = "Software\" & COMPANY_NAME & "\" & APP_CODE
    Private ReadOnly m_Saved As New List(Of Tuple(Of String, String, Object))

    Public Sub New()
        Save("", "linfo")
        Save("Account", "ImapServer")
        Save("Account", "ImapPort")
        WriteSettingToRegistry("", "linfo", "")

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

    Private Sub Save(strSection As String, strName As String)
        Dim strKey As String = KEY & IIf(strSection = "", "", "\" & strSection)
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strKey)
            m_Saved.Add(Tuple.Create(strKey, strName, If(k Is Nothing, Nothing, k.GetValue(strName))))
        End Using
    End Sub

    ''' <summary>A worker as fProgress and fMain give the routines (progress and cancel on).</summary>
    Public Function NewWorker() As ComponentModel.BackgroundWorker
        Return New ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each t In m_Saved
            Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(t.Item1)
                If t.Item3 Is Nothing Then
                    k.DeleteValue(t.Item2, False)
                Else
                    k.SetValue(t.Item2, t.Item3)
                End If
            End Using
        Next
    End Sub
End Class
