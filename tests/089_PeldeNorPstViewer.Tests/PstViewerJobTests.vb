Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' PST Viewer (089) on a .pst written through the Redemption stand-in, started as Main starts it
''' (settings, licence: the trial is in force): the main form opens the PST (fMain.LoadPST), a click
''' on a folder lists its messages (tvAccounts_NodeMouseClick), and the exports run in fProgress.
''' </summary>
<Collection("PstViewer")>
Public Class PstViewerJobTests
    Private Shared m_Ready As Boolean
    Friend Shared ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), "pstviewer-tests-" & Process.GetCurrentProcess().Id)
    Private Const flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    Private Shared Sub StartLikeMain()
        If Not m_Ready Then
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(WorkDir, "registry"))
            Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(WorkDir, "store"))
            m_Ready = True
        End If
        objGlobalSettings = New cSettings
        objGlobalSettings.ReadSettings()
        objUISettings = New cUISettings
        objUISettings.ReadUICommon()
        If objGlobalSettings.strLicenseXML = "" Then subMarkItem(False)
        subGetLicense()
        objRdoSessionCollection = New Collection
        objRdoSession = Nothing
        SQL = ""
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
            m.Body = "Body of item " & k
            m.ReceivedTime = New Date(2024, 1, 1).AddHours(k)
            m.Save()
        Next
        s.Logoff()
        Return strPst
    End Function

    Private Shared Function Field(Of T)(frm As fMain, strName As String) As T
        Return DirectCast(GetType(fMain).GetField("_" & strName, flags).GetValue(frm), T)
    End Function

    ''' <summary>The main form with the PST opened and its Inbox clicked (listed).</summary>
    Private Shared Function OpenAndListInbox(strPst As String) As fMain
        Dim frm As New fMain
        frm.LoadPST(strPst)
        Dim tv = Field(Of TreeView)(frm, "tvAccounts")
        Dim node = tv.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text.StartsWith("Inbox ("))
        GetType(fMain).GetMethod("tvAccounts_NodeMouseClick", flags).Invoke(frm, {tv, New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0)})
        Return frm
    End Function

    Private Shared Sub RunInProgressForm(enMode As eBatchMode)
        WorkMode = enMode
        Using frm As New fProgress
            frm.SQL = SQL
            frm.ShowDialog()
        End Using
    End Sub

    Private Shared Function NewDestination(strName As String) As String
        Dim strDir = Path.Combine(WorkDir, strName)
        Directory.CreateDirectory(strDir)
        strPdfDestinationFolder = strDir
        objUISettings.strDestinationFolder = strDir
        Return strDir
    End Function

    <Fact>
    Public Sub OpenedPst_ListsFolder_AndCheckedFoldersAreSavedAsMsg()
        StartLikeMain()
        Dim frm = OpenAndListInbox(MakePst("viewer.pst", 3))
        Dim lv = Field(Of ListView)(frm, "lvEmails")
        Assert.Equal({"Item 1", "Item 2", "Item 3"}, lv.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(s) s).ToArray())
        Dim tv = Field(Of TreeView)(frm, "tvAccounts")
        colPSTs.Clear()
        colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
        tv.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text.StartsWith("Inbox (")).Checked = True
        Dim colFolders As New Dictionary(Of String, String)
        GetType(fMain).GetMethod("ScanPSTNodes", flags).Invoke(frm, {tv.Nodes(0), colFolders})
        colPSTs.Add(tv.Nodes(0).Name, tv.Nodes(0).Tag)
        colFoldersCollection.Add(tv.Nodes(0).Name, colFolders)
        Dim strDest = NewDestination("out-msg")
        RunInProgressForm(eBatchMode.eBatchPstToMsg)
        Dim files = Directory.GetFiles(strDest, "*.msg", SearchOption.AllDirectories)
        Assert.Equal({"Item 1.msg", "Item 2.msg", "Item 3.msg"}, files.Select(Function(f) Path.GetFileName(f)).OrderBy(Function(s) s).ToArray())
        Using m As New MsgReader.Outlook.Storage.Message(files.First(Function(f) f.EndsWith("Item 2.msg")))
            Assert.Contains("Body of item 2", m.BodyText)
        End Using
    End Sub

    <Fact>
    Public Sub SelectedEmails_AreSavedAsEml()
        StartLikeMain()
        Dim frm = OpenAndListInbox(MakePst("eml.pst", 2))
        Dim lv = Field(Of ListView)(frm, "lvEmails")
        colItems.Clear()
        For Each lvItem As ListViewItem In lv.Items : colItems.Add(lvItem.Name, CStr(lvItem.Tag)) : Next
        strCurrentPstPath = CStr(lv.Tag)
        Dim strDest = NewDestination("out-eml")
        RunInProgressForm(eBatchMode.eBatchEmailsToEml)
        Dim subjects = Directory.GetFiles(strDest, "*.eml").Select(Function(f) MimeKit.MimeMessage.Load(f).Subject).OrderBy(Function(s) s).ToArray()
        Assert.Equal({"Item 1", "Item 2"}, subjects)
    End Sub

    <Fact>
    Public Sub SelectedEmail_IsSavedAsPdf()
        StartLikeMain()
        Dim frm = OpenAndListInbox(MakePst("pdf.pst", 1))
        Dim lv = Field(Of ListView)(frm, "lvEmails")
        colItems.Clear()
        colItems.Add(lv.Items(0).Name, CStr(lv.Items(0).Tag))
        strCurrentPstPath = CStr(lv.Tag)
        Dim strDest = NewDestination("out-pdf")
        RunInProgressForm(eBatchMode.eBatchEmailsToPdf)
        Dim strPdf = Path.Combine(strDest, "Item 1.pdf")
        Assert.True(File.Exists(strPdf), strLastErrorReport)
        Using doc = UglyToad.PdfPig.PdfDocument.Open(strPdf)
            Assert.Contains("Body of item 1", String.Join(" ", doc.GetPages().Select(Function(p) p.Text)))
        End Using
    End Sub

    <Fact>
    Public Sub TrialOver_StopsExportsAndOffersPurchase()
        StartLikeMain()
        Dim blnEvalWas = blnEval, blnRegisteredWas = blnRegistered
        Try
            Assert.False(CheckLicenseRequirement())
            blnEval = False : blnRegistered = False
            Dim texts As New List(Of String)
            Dim t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f.Modal Then texts.Add(f.Text) : f.DialogResult = DialogResult.No : f.Close()
                                   Next
                               End Sub
            t.Start()
            Dim blnStop = CheckLicenseRequirement()
            t.Stop()
            Assert.True(blnStop)
            Assert.Contains(APP_TITLE, texts)
        Finally
            blnEval = blnEvalWas : blnRegistered = blnRegisteredWas
        End Try
    End Sub
End Class

''' <summary>The tests share the program's module state, so they run one after another; the work folder goes at the end.</summary>
<CollectionDefinition("PstViewer")>
Public Class PstViewerCollection
    Implements ICollectionFixture(Of WorkDirCleanup)
End Class

Public Class WorkDirCleanup
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Directory.Exists(PstViewerJobTests.WorkDir) Then Directory.Delete(PstViewerJobTests.WorkDir, True)
        Catch
        End Try
    End Sub
End Class
