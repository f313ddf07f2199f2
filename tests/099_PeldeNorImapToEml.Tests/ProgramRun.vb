''' <summary>
''' What the program's Main does before a window opens, for a run without windows. The run starts
''' as a fresh installation does (no stored licence text, so Main's first-run trial marker is
''' written); the trial check and its caps are in force. The licence value is put back when the
''' test ends.
''' </summary>
Public Class ProgramRun
    Implements IDisposable

    Private Const KEY As String = "Software\PeldeNor\" & APP_CODE
    Private ReadOnly m_Linfo As Object

    Public Sub New()
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(KEY)
            m_Linfo = If(k Is Nothing, Nothing, k.GetValue("linfo"))
        End Using
        WriteSettingToRegistry("", "linfo", "")

        GemBox.Email.ComponentInfo.SetLicense("YOUR-GEMBOX-EMAIL-LICENSE-KEY")
        objGlobalSettings = New cSettings()
        objGlobalSettings.ReadSettings()
        If objGlobalSettings.strLicenseXML = "" Then subMarkItem(False)
        objUISettings = New cUISettings()
        objUISettings.ReadUICommon()
        ' subGetLicense would open the registration dialog when the trial is over; a test fails
        ' here instead of waiting on it.
        If fncGetTrialDaysRemaining() = 0 Then Throw New InvalidOperationException("The trial is over")
        subGetLicense()
        objImapConnectors.Clear()
        blnFilteredApplied = False
        enFilterData = New structFilterData
    End Sub

    ''' <summary>A worker as fProgress gives the routines (progress and cancel on).</summary>
    Public Function NewWorker() As ComponentModel.BackgroundWorker
        Return New ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
    End Function

    ''' <summary>
    ''' Opens the account as frmBatchConvert.cmdAddAccounts_Click does with what frmLogin returns
    ''' (server, user, password, port) and registers its connector under the user name.
    ''' </summary>
    Public Function OpenAccount(objServer As DovecotServer, strUser As String, strPassword As String) As cImapConnector
        Dim ic As New cImapConnector("127.0.0.1", strUser, strPassword, objServer.Port)
        If ic.Connected Then objImapConnectors(ic.UserName) = ic
        Return ic
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each ic In objImapConnectors.Values
            ic.Disconnect()
        Next
        objImapConnectors.Clear()
        blnFilteredApplied = False
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(KEY)
            If m_Linfo Is Nothing Then k.DeleteValue("linfo", False) Else k.SetValue("linfo", m_Linfo)
        End Using
    End Sub
End Class
