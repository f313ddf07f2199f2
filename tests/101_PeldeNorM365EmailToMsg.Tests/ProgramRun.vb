''' <summary>
''' What the M365 Email to MSG Converter's Main does before a window opens, over a local mailbox
''' store (the GemBox.Email stand-in's Exchange Online server, signed in to through the
''' Microsoft.Identity.Client stand-in) in a temporary folder that the test fills. The run starts as
''' a fresh installation does (no stored licence text, so the first-run trial marker is written);
''' the trial check and its caps are in force. The registry value the run changes is put back, and
''' the store removed, when it ends.
''' </summary>
Public Class ProgramRun
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "m365msg-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Store As String = Path.Combine(Root, "store")
    Public ReadOnly Output As String = Path.Combine(Root, "out")
    Private ReadOnly m_SavedLicense As Object
    Private m_Item As Integer = 0

    Public Sub New()
        Directory.CreateDirectory(Store)
        Environment.SetEnvironmentVariable("EXCHANGE_STORE_ROOT", Store)
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(GetRegistryAppKey())
            m_SavedLicense = If(k Is Nothing, Nothing, k.GetValue("linfo"))
        End Using
        WriteSettingToRegistry("", "linfo", "")

        GemBox.Email.ComponentInfo.SetLicense("GEMBOX-EMAIL-LICENSE-KEY-PLACEHOLDER")
        objGlobalSettings = New cSettings
        objGlobalSettings.ReadSettings()
        If objGlobalSettings.strLicenseXML = "" Then subMarkItem(False)
        objUISettings = New cUISettings
        objUISettings.ReadUICommon()
        ' subGetLicense would open the registration dialog when the trial is over; a test fails
        ' here instead of waiting on it.
        If fncGetTrialDaysRemaining() = 0 Then Throw New InvalidOperationException("The trial is over for " & GetAppFolderPath())
        subGetLicense()
        objMailAccountConnectors = New Dictionary(Of String, c365Connector)
        colItems = New Dictionary(Of String, String)
        blnFilteredApplied = False
        enFilterData = New structFilterData
        strPdfDestinationFolder = Output
    End Sub

    ''' <summary>A mailbox folder of the store (made with its parents).</summary>
    Public Function Folder(strMailbox As String, strFolderPath As String) As String
        Dim strDir As String = Path.Combine(Store, strMailbox, strFolderPath.Replace("/"c, Path.DirectorySeparatorChar))
        Directory.CreateDirectory(strDir)
        Return strDir
    End Function

    ''' <summary>Writes one .eml item into a store folder.</summary>
    Public Sub AddMessage(strFolder As String, strFrom As String, strSubject As String, strBody As String, dteDate As DateTime)
        m_Item += 1
        Dim strEml As String = "From: " & strFrom & vbCrLf & "To: Carol <carol@contoso.example>" & vbCrLf &
            "Reply-To: noreply@example.com" & vbCrLf & "Subject: " & strSubject & vbCrLf & "Date: " & dteDate.ToString("r") & vbCrLf &
            "Message-ID: <" & m_Item & "@example.com>" & vbCrLf & "MIME-Version: 1.0" & vbCrLf &
            "Content-Type: text/plain; charset=utf-8" & vbCrLf & vbCrLf & strBody & vbCrLf
        File.WriteAllText(Path.Combine(strFolder, m_Item.ToString("D4") & ".eml"), strEml)
    End Sub

    ''' <summary>Signs in as frmBatchConvert's Add Mailbox does and keeps the connector.</summary>
    Public Function Connect(strMailbox As String, Optional tv As TreeView = Nothing) As c365Connector
        Dim objConnector As New c365Connector(strMailbox)
        If Not objConnector.Connected Then Return Nothing
        objMailAccountConnectors(objConnector.UserEmail) = objConnector
        If tv IsNot Nothing Then objConnector.ListFoldersToTreeview(tv)
        Return objConnector
    End Function

    ''' <summary>Runs WorkMode as the windows do: the progress window, which closes when done.</summary>
    Public Function RunProgress() As DialogResult
        frmOutlookAlert = New fProgress
        Return frmOutlookAlert.ShowDialog()
    End Function

    ''' <summary>A worker as fProgress gives the routines (progress and cancel on).</summary>
    Public Function NewWorker() As ComponentModel.BackgroundWorker
        Return New ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
    End Function

    ''' <summary>The subjects of the .msg files in a folder, read back.</summary>
    Public Shared Function Subjects(strFolder As String) As List(Of String)
        Return Directory.GetFiles(strFolder, "*.msg").Select(Function(f) GemBox.Email.MailMessage.Load(f).Subject).OrderBy(Function(s) s).ToList()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        blnFilteredApplied = False
        enFilterData = New structFilterData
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
