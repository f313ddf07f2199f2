''' <summary>
''' What the program's Main does before a window opens, for a run without windows, over a local
''' mailbox store (the GemBox.Email stand-in's Exchange server) in a temporary folder that the test
''' fills. The run starts as a fresh installation does (no stored licence text, so Main's first-run
''' trial marker is written); the trial check and its caps are in force. The registry value the run
''' changes is put back, and the store removed, when it ends.
''' </summary>
Public Class ProgramRun
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "exmbox-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Store As String = Path.Combine(Root, "store")
    Private ReadOnly m_SavedLicense As Object
    Private m_Item As Integer = 0

    Public Sub New()
        Directory.CreateDirectory(Store)
        Environment.SetEnvironmentVariable("EXCHANGE_STORE_ROOT", Store)
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(GetRegistryAppKey())
            m_SavedLicense = If(k Is Nothing, Nothing, k.GetValue("linfo"))
        End Using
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
        objMailAccountConnectors = New Dictionary(Of String, cExchangeConnector)
        colItems = New Dictionary(Of String, String)
        blnFilteredApplied = False
        enFilterData = New structFilterData
    End Sub

    ''' <summary>A mailbox folder of the store (made with its parents); ".password" when given.</summary>
    Public Function Folder(strMailbox As String, strFolderPath As String, Optional strPassword As String = "") As String
        Dim strDir As String = Path.Combine(Store, strMailbox, strFolderPath.Replace("/"c, Path.DirectorySeparatorChar))
        Directory.CreateDirectory(strDir)
        If strPassword <> "" Then File.WriteAllText(Path.Combine(Store, strMailbox, ".password"), strPassword)
        Return strDir
    End Function

    ''' <summary>Writes one .eml item into a store folder.</summary>
    Public Sub AddMessage(strFolder As String, strFrom As String, strSubject As String, strBody As String, dteDate As DateTime)
        m_Item += 1
        Dim strEml As String = "From: " & strFrom & vbCrLf & "To: Alice <alice@example.com>" & vbCrLf &
            "Subject: " & strSubject & vbCrLf & "Date: " & dteDate.ToString("r") & vbCrLf &
            "Message-ID: <" & m_Item & "@example.com>" & vbCrLf & "MIME-Version: 1.0" & vbCrLf &
            "Content-Type: text/plain; charset=utf-8" & vbCrLf & vbCrLf & strBody & vbCrLf
        File.WriteAllText(Path.Combine(strFolder, m_Item.ToString("D4") & ".eml"), strEml)
    End Sub

    ''' <summary>Signs in as frmLogin's on-premises choice does, with the server at 127.0.0.1.</summary>
    Public Function Connect(strMailbox As String, strPassword As String, Optional tv As TreeView = Nothing) As cExchangeConnector
        Dim objAccount As New cAccount With {.Email = strMailbox, .Password = strPassword, .ExchangeServerAddress = "127.0.0.1",
            .ExchangeType = enExchangeType.eOnPremiseOrHostedExchange}
        Return ConnectMailbox(objAccount, tv)
    End Function

    ''' <summary>A worker as fProgress gives the routines (progress and cancel on).</summary>
    Public Function NewWorker() As ComponentModel.BackgroundWorker
        Return New ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
    End Function

    ''' <summary>The messages of an MBOX file: lines that start a message.</summary>
    Public Shared Function CountMessages(strMbox As String) As Integer
        Return File.ReadAllText(strMbox).Split(CChar(vbLf)).Count(Function(l) l.StartsWith("From "))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        blnFilteredApplied = False
        Environment.SetEnvironmentVariable("EXCHANGE_STORE_ROOT", Nothing)
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(GetRegistryAppKey())
            If m_SavedLicense Is Nothing Then k.DeleteValue("linfo", False) Else k.SetValue("linfo", m_SavedLicense)
        End Using
        Try
            Directory.Delete(Root, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
