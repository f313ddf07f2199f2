Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' PST to MBOX (024) on a .pst written through the Redemption stand-in, started as Main starts it
''' (settings, licence: the trial is in force). The batch form opens the PST (frmBatchConvert.LoadPST),
''' its checked folders are collected (ScanPSTNodes) and the worker form fProgress runs the chosen
''' WorkMode; the .mbox files written are read back with MimeKit.
''' </summary>
<Collection("PstToMbox")>
Public Class PstToMboxJobTests
    Private Shared m_Ready As Boolean
    Private Shared ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), "psttombox-tests-" & Process.GetCurrentProcess().Id)
    Private Const flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    Private Shared Sub StartLikeMain()
        If Not m_Ready Then
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(WorkDir, "registry"))
            Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(WorkDir, "store"))
            m_Ready = True
        End If
        objGlobalSettings = New cSettings
        objGlobalSettings.ReadSettings()
        If objGlobalSettings.strLicenseXML = "" Then subMarkItem(False)
        objUISettings = New cUISettings
        objUISettings.ReadUICommon()
        subGetLicense()
        objRdoSessionCollection = New Collection
        objRdoSession = Nothing
        Sql = ""
    End Sub

    ''' <summary>A .pst with n messages in its folder "Inbox", written through the Redemption stand-in.</summary>
    Private Shared Function MakePst(strName As String, n As Integer) As String
        Dim strPst = Path.Combine(WorkDir, strName)
        Directory.CreateDirectory(WorkDir)
        Dim s As New Redemption.RDOSession()
        Dim st = s.LogonPstStore(strPst, 2, Path.GetFileNameWithoutExtension(strName))
        Dim f = st.IPMRootFolder.Folders.OpenOrAdd("Inbox")
        For k = 1 To n
            Dim m = f.Items.Add()
            m.Subject = "Item " & k
            m.Body = "Body " & k
            m.SenderEmailAddress = "sender" & (k Mod 2) & "@example.org"
            m.ReceivedTime = New Date(2024, 1, 1).AddHours(k)
            m.Save()
        Next
        s.Logoff()
        Return strPst
    End Function

    ''' <summary>The batch form with the PST opened and all its folders checked.</summary>
    Private Shared Function OpenInBatchForm(strPst As String) As TreeView
        frmbatch = New frmBatchConvert()
        GetType(frmBatchConvert).GetMethod("LoadPST", flags).Invoke(frmbatch, {strPst})
        Dim tv = DirectCast(GetType(frmBatchConvert).GetField("_tvAccounts", flags).GetValue(frmbatch), TreeView)
        For Each n As TreeNode In tv.Nodes(0).Nodes : n.Checked = True : Next
        Return tv
    End Function

    ''' <summary>Runs the work as the forms do: fProgress shows, its worker runs mMain's routine for WorkMode, and it closes.</summary>
    Private Shared Sub RunInProgressForm(enMode As eBatchMode)
        WorkMode = enMode
        Using frm As New fProgress
            frm.SQL = Sql
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>Selects a folder of the advanced form's tree, as a click does (AfterSelect lists its messages).</summary>
    Private Shared Sub SelectFolder(frm As fMain, tv As TreeView, strName As String)
        Dim node = tv.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text.StartsWith(strName & " ("))
        tv.SelectedNode = node
        GetType(fMain).GetMethod("tvAccounts_AfterSelect", flags).Invoke(frm, {tv, New TreeViewEventArgs(node)})
    End Sub

    Private Shared Function Subjects(strMbox As String) As String()
        Dim list As New List(Of String)
        Using stream = File.OpenRead(strMbox)
            Dim parser As New MimeKit.MimeParser(stream, MimeKit.MimeFormat.Mbox)
            While Not parser.IsEndOfStream
                list.Add(parser.ParseMessage().Subject)
            End While
        End Using
        Return list.ToArray()
    End Function

    <Fact>
    Public Sub CheckedFoldersOfPst_AreSavedAsOneMboxPerFolder()
        StartLikeMain()
        Dim strPst = MakePst("archive.pst", 3)
        Dim tv = OpenInBatchForm(strPst)
        colPSTs.Clear()
        colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
        Dim colFolders As New Dictionary(Of String, String)
        GetType(frmBatchConvert).GetMethod("ScanPSTNodes", flags).Invoke(frmbatch, {tv.Nodes(0), colFolders})
        colPSTs.Add(tv.Nodes(0).Name, tv.Nodes(0).Tag)
        colFoldersCollection.Add(tv.Nodes(0).Name, colFolders)
        strPdfDestinationFolder = Path.Combine(WorkDir, "out-batch")
        Directory.CreateDirectory(strPdfDestinationFolder)
        RunInProgressForm(eBatchMode.eBatchAccountToMbox)
        Dim files = Directory.GetFiles(strPdfDestinationFolder, "*.mbox", SearchOption.AllDirectories)
        Assert.Equal({"Inbox.mbox"}, files.Select(Function(f) Path.GetFileName(f)).ToArray())
        Assert.Equal({"Item 1", "Item 2", "Item 3"}, Subjects(files(0)).OrderBy(Function(s) s).ToArray())
    End Sub

    <Fact>
    Public Sub ChosenFolder_IsSplitIntoMboxFilesByCount()
        StartLikeMain()
        objGlobalSettings.intCreateMultipleMboxFiles = 1
        objGlobalSettings.intMboxCopies = 1
        objGlobalSettings.intEmailsCount = 2
        Dim frm As New fMain
        frm.LoadPST(MakePst("split.pst", 3))
        Dim tv = DirectCast(GetType(fMain).GetField("_tvAccounts", flags).GetValue(frm), TreeView)
        SelectFolder(frm, tv, "Inbox")
        Assert.Equal(3, TotalEmails)
        strPdfDestinationFolder = Path.Combine(WorkDir, "out-split")
        Directory.CreateDirectory(strPdfDestinationFolder)
        RunInProgressForm(eBatchMode.eBatchFolderToMbox)
        objGlobalSettings.ReadSettings()
        Dim names = Directory.GetFiles(strPdfDestinationFolder, "*.mbox").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(s) s).ToArray()
        Assert.Equal({"Inbox [1 to 2].mbox", "Inbox [3 to 3].mbox"}, names)
        Assert.Equal(2, Subjects(Path.Combine(strPdfDestinationFolder, names(0))).Length)
    End Sub

    <Fact>
    Public Sub SelectedEmails_AreAppendedToExistingMbox()
        StartLikeMain()
        Dim frm As New fMain
        frm.LoadPST(MakePst("append.pst", 3))
        Dim tv = DirectCast(GetType(fMain).GetField("_tvAccounts", flags).GetValue(frm), TreeView)
        SelectFolder(frm, tv, "Inbox")
        Dim lv = DirectCast(GetType(fMain).GetField("_lvEmails", flags).GetValue(frm), ListView)
        ChosenMboxFile = Path.Combine(WorkDir, "existing.mbox")
        File.WriteAllText(ChosenMboxFile, "From a@example.org Mon Jan  1 00:00:00 2024" & vbLf & "Subject: Already there" & vbLf & vbLf & "old" & vbLf & vbLf)
        colItems.Clear()
        For Each lvItem As ListViewItem In lv.Items.Cast(Of ListViewItem)().Where(Function(i) i.Text <> "Item 2")
            colItems.Add(lvItem.Name, CStr(lvItem.Tag))
        Next
        RunInProgressForm(eBatchMode.eBatchEmailsToMbox)
        Assert.Equal({"Already there", "Item 1", "Item 3"}, Subjects(ChosenMboxFile).OrderBy(Function(s) s).ToArray())
    End Sub

    <Fact>
    Public Sub ChosenFolder_IsSplitIntoMboxFilesBySender()
        StartLikeMain()
        objGlobalSettings.intCreateMultipleMboxFiles = 1
        objGlobalSettings.intMboxCopies = 2
        Dim frm As New fMain
        frm.LoadPST(MakePst("senders.pst", 3))
        SelectFolder(frm, DirectCast(GetType(fMain).GetField("_tvAccounts", flags).GetValue(frm), TreeView), "Inbox")
        strPdfDestinationFolder = Path.Combine(WorkDir, "out-senders")
        Directory.CreateDirectory(strPdfDestinationFolder)
        RunInProgressForm(eBatchMode.eBatchFolderToMbox)
        objGlobalSettings.ReadSettings()
        Dim strFile0 = Path.Combine(strPdfDestinationFolder, "Inbox (sender0@example.org).mbox")
        Dim strFile1 = Path.Combine(strPdfDestinationFolder, "Inbox (sender1@example.org).mbox")
        Assert.Equal({"Item 2"}, Subjects(strFile0))
        Assert.Equal({"Item 1", "Item 3"}, Subjects(strFile1).OrderBy(Function(s) s).ToArray())
    End Sub

    <Fact>
    Public Sub Trial_StopsAfter500EmailsPerFolderAndSaysSo()
        StartLikeMain()
        Assert.True(blnEval And Not blnRegistered)
        Dim frm As New fMain
        frm.LoadPST(MakePst("big.pst", 510))
        SelectFolder(frm, DirectCast(GetType(fMain).GetField("_tvAccounts", flags).GetValue(frm), TreeView), "Inbox")
        ChosenMboxFile = Path.Combine(WorkDir, "big.mbox")
        Dim texts As New List(Of String)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.Modal Then
                                       texts.Add(f.Text)
                                       f.DialogResult = DialogResult.No
                                       f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        ProcessFolderToMBOX(New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}, New DoWorkEventArgs(Nothing))
        t.Stop()
        ' the item that passes the cap is the last one written
        Assert.Equal(501, Subjects(ChosenMboxFile).Length)
        Assert.Contains("PST to MBOX Converter", texts)
    End Sub
End Class

''' <summary>The tests share the program's module state, so they run one after another; the work folder goes at the end.</summary>
<CollectionDefinition("PstToMbox")>
Public Class PstToMboxCollection
    Implements ICollectionFixture(Of WorkDirCleanup)
End Class

Public Class WorkDirCleanup
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Dim strDir = Path.Combine(Path.GetTempPath(), "psttombox-tests-" & Process.GetCurrentProcess().Id)
            If Directory.Exists(strDir) Then Directory.Delete(strDir, True)
        Catch
        End Try
    End Sub
End Class
