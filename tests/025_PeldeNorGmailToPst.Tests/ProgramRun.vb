''' <summary>
''' What the program's Main does before a window opens, for a run without a user: a registry of this
''' test run (MONO_REGISTRY_PATH), no stored licence text (so Main's first-run trial marker is
''' written), settings and licence read as Main reads them, so the trial check and its cap are in
''' force. The Gmail server of the account settings is pointed at the test's dovecot. Message boxes
''' a job shows are answered with OK and their text kept.
''' </summary>
Public Class ProgramRun
    Implements IDisposable

    Public Shared ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), "gmailtopst-tests-" & Process.GetCurrentProcess().Id)
    Public ReadOnly Texts As New List(Of String)

    Public Sub New()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(WorkDir, "registry"))
        GemBox.Email.ComponentInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")
        objGlobalSettings = New cSettings()
        objGlobalSettings.ReadSettings()
        If objGlobalSettings.strLicenseXML = "" Then subMarkItem(False)
        objUISettings = New cUISettings()
        objUISettings.ReadUICommon()
        subGetLicense()
        objImapConnectors.Clear()
        blnFilteredApplied = False
        enFilterData = New structFilterData
        blnCreateNewPstFile = False
        OutputPstFile = "" : RdoFolderPath = "" : strPdfDestinationFolder = ""
    End Sub

    ''' <summary>Runs a job as the batch form does: WorkMode set, then fProgress shown (its message boxes answered).</summary>
    Public Function RunProgress(enMode As eBatchMode) As DialogResult
        WorkMode = enMode
        Dim objResult As DialogResult
        Answering(Sub() objResult = New fProgress().ShowDialog(), Function(f) TypeOf f Is fProgress)
        Return objResult
    End Function

    ''' <summary>Opens the account as frmBatchConvert.cmdAddAccounts_Click does for the app-password type.</summary>
    Public Function OpenAccount(objServer As DovecotServer, strUser As String, strPassword As String) As cImapConnector
        PointAtServer(objServer)
        Dim ic As cImapConnector = Nothing
        Answering(Sub() ic = New cImapConnector(strUser, strPassword))
        If ic.Connected Then objImapConnectors(ic.UserName) = ic
        Return ic
    End Function

    Public Sub PointAtServer(objServer As DovecotServer)
        WriteSettingToRegistry("Account", "ImapServer", "127.0.0.1")
        WriteSettingToRegistry("Account", "ImapPort", CStr(objServer.Port))
    End Sub

    ''' <summary>Runs an action; each modal form it shows is handed to onForm, or closed with OK (its text kept).</summary>
    Public Sub Answering(job As Action, Optional onForm As Func(Of Form, Boolean) = Nothing)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If Not f.Modal Then Continue For
                                   If onForm IsNot Nothing AndAlso onForm(f) Then Continue For
                                   Texts.Add(String.Join(" ", AllTexts(f)))
                                   f.DialogResult = DialogResult.OK
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        Try
            job()
        Finally
            t.Stop()
            t.Dispose()
        End Try
    End Sub

    Private Iterator Function AllTexts(c As Control) As IEnumerable(Of String)
        If c.Text <> "" Then Yield c.Text
        ' Mono's message box draws its text itself: it is kept in a field of the form.
        If TypeOf c Is Form Then
            For Each fi In c.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                If fi.FieldType Is GetType(String) AndAlso CStr(fi.GetValue(c)) <> "" Then Yield CStr(fi.GetValue(c))
            Next
        End If
        For Each child As Control In c.Controls
            For Each s In AllTexts(child)
                Yield s
            Next
        Next
    End Function

    ''' <summary>Opens a .pst the job wrote, through the Redemption stand-in: "folder path:subject" of every item.</summary>
    Public Shared Function ReadPst(strPst As String) As String()
        Dim l As New List(Of String)
        Dim s As New Redemption.RDOSession()
        ListFolder(s.LogonPstStore(strPst).IPMRootFolder, "", l)
        s.Logoff()
        Return l.OrderBy(Function(x) x).ToArray()
    End Function

    Private Shared Sub ListFolder(f As Object, strPath As String, l As List(Of String))
        For Each m As Object In f.Items
            l.Add(strPath & ":" & m.Subject)
        Next
        For Each sf As Object In f.Folders
            ListFolder(sf, If(strPath = "", "", strPath & "/") & sf.Name, l)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each ic In objImapConnectors.Values
            ic.Disconnect()
        Next
        objImapConnectors.Clear()
        objSelectedImapConnector = Nothing
        blnFilteredApplied = False
        subShutdownRdoSession()
    End Sub
End Class
