''' <summary>
''' What the program's Main does before a window opens, for a run without windows. The run starts
''' as a fresh installation does (no stored licence text, so Main's first-run trial marker is
''' written); the trial check is in force. The Gmail server of the account settings is pointed at
''' the test's dovecot; the registry values a test changes are put back at the end. The PDF options
''' start from their defaults with no templates chosen.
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

        GemBox.Pdf.ComponentInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")
        GemBox.Email.ComponentInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")
        GemBox.Document.ComponentInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")
        objGlobalSettings = New cSettings()
        objGlobalSettings.ReadSettings()
        If objGlobalSettings.strLicenseXML = "" Then subMarkItem(False)
        objUISettings = New cUISettings()
        objUISettings.ReadUICommon()
        If fncGetTrialDaysRemaining() = 0 Then Throw New InvalidOperationException("The trial is over")
        subGetLicense()
        objImapConnectors.Clear()
        blnFilteredApplied = False
        enFilterData = New structFilterData
        intAttachmentType = enPDFExportMode.None
        blnMergeEmailsToOnePdf = False : blnMergeFolderToOnePdf = False : blnMergeMailboxToOnePdf = False
        selectedWatermark = "" : selectedSecurity = "" : selectedBates = ""
        selectedOverwritePageSetup = 0
    End Sub

    Private Sub Save(strSection As String, strName As String)
        Dim strKey As String = KEY & IIf(strSection = "", "", "\" & strSection)
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strKey)
            m_Saved.Add(Tuple.Create(strKey, strName, If(k Is Nothing, Nothing, k.GetValue(strName))))
        End Using
    End Sub

    Public Function NewWorker() As ComponentModel.BackgroundWorker
        Return New ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
    End Function

    ''' <summary>
    ''' Opens the account as fMain.cmdOpen_Click does for the app-password type, with the account's
    ''' server and port set to dovecot through the account settings.
    ''' </summary>
    Public Function OpenAccount(objServer As DovecotServer, strUser As String, strPassword As String) As cImapConnector
        WriteSettingToRegistry("Account", "ImapServer", "127.0.0.1")
        WriteSettingToRegistry("Account", "ImapPort", CStr(objServer.Port))
        Dim ic As New cImapConnector(strUser, strPassword)
        If ic.Connected Then objImapConnectors(ic.UserName) = ic
        Return ic
    End Function

    ''' <summary>What fProgress.BackgroundWorker1_DoWork does for the WorkMode set by the caller.</summary>
    Public Sub RunProgressWork()
        InitializeWatermarkSecurity()
        PDFBates.intNextNumber = 0
        Dim objWorker = NewWorker()
        Dim e As New ComponentModel.DoWorkEventArgs(Nothing)
        Select Case WorkMode
            Case eBatchMode.eBatchPstToPDF : ProcessMailboxToPdf(objWorker, e, "")
            Case eBatchMode.eSingleEmailToPDF : ProcessEmailToPdf(objWorker, e)
            Case eBatchMode.eBatchEmailsToPDF : ProcesEmailsToPdfs(objWorker, e)
            Case eBatchMode.eBatchBasketToPDF : ProcesBasketToPdf(objWorker, e)
        End Select
        DeleteTempFilesFolders(WorkMode, "")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each ic In objImapConnectors.Values
            ic.Disconnect()
        Next
        objImapConnectors.Clear()
        blnFilteredApplied = False
        For Each t In m_Saved
            Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(t.Item1)
                If t.Item3 Is Nothing Then k.DeleteValue(t.Item2, False) Else k.SetValue(t.Item2, t.Item3)
            End Using
        Next
    End Sub
End Class
