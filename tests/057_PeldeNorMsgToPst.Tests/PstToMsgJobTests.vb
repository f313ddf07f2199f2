Imports System.ComponentModel
Imports System.Reflection
Imports P2M = PeldeNor.PstToMsg

''' <summary>
''' PST to MSG (070) on the .pst that MSG to PST (057) wrote: the batch form opens the PST
''' (frmBatchConvert.LoadPST), its checked folders are collected (ScanPSTNodes) and the worker
''' fProgress runs (mMain.ProcessMailboxToPdf) writes one .msg file per item.
''' </summary>
<Collection("MsgToPst")>
Public Class PstToMsgJobTests

    Private Shared Sub StartPstToMsgLikeMain()
        StartLikeMain()
        P2M.objGlobalSettings = New P2M.cSettings
        P2M.objGlobalSettings.ReadSettings()
        If P2M.objGlobalSettings.strLicenseXML = "" Then P2M.subMarkItem(False)
        P2M.objUISettings = New P2M.cUISettings
        P2M.objUISettings.ReadUICommon()
        P2M.subGetLicense()
    End Sub

    ''' <summary>Opens the PST in the batch form, checks all its folders and runs the export into strDest.</summary>
    Private Shared Function ExportPstToMsgs(strPst As String, strDest As String, Optional strSql As String = "") As List(Of String)
        P2M.objRdoSessionCollection = New Collection
        P2M.objRdoSession = Nothing
        Dim frm As New P2M.frmBatchConvert()
        Dim flags = BindingFlags.Instance Or BindingFlags.NonPublic
        GetType(P2M.frmBatchConvert).GetMethod("LoadPST", flags).Invoke(frm, {strPst})
        Dim tv = DirectCast(GetType(P2M.frmBatchConvert).GetField("_tvAccounts", flags).GetValue(frm), TreeView)
        P2M.colPSTs.Clear()
        P2M.colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
        For Each objPstNode As TreeNode In tv.Nodes
            For Each n As TreeNode In objPstNode.Nodes : n.Checked = True : Next
            P2M.colPSTs.Add(objPstNode.Name, objPstNode.Tag)
            Dim colFolders As New Dictionary(Of String, String)
            GetType(P2M.frmBatchConvert).GetMethod("ScanPSTNodes", flags).Invoke(frm, {objPstNode, colFolders})
            P2M.colFoldersCollection.Add(objPstNode.Name, colFolders)
        Next
        P2M.strPdfDestinationFolder = strDest
        P2M.WorkMode = P2M.eBatchMode.eBatchPstToPDF
        Dim texts = RunAnsweringMessageBoxes(Sub() P2M.ProcessMailboxToPdf(NewWorker(), New DoWorkEventArgs(Nothing), strSql))
        For Each s As Object In P2M.objRdoSessionCollection : s.Logoff() : Next
        Return Directory.GetFiles(strDest, "*.msg", SearchOption.AllDirectories).ToList()
    End Function

    ''' <summary>A .pst with n messages in folder "Inbox", written through the Redemption stand-in.</summary>
    Private Shared Function MakePst(strName As String, n As Integer) As String
        Dim strPst = Path.Combine(WorkDir, strName)
        Dim s As New Redemption.RDOSession()
        Dim st = s.LogonPstStore(strPst, 2, strName)
        Dim f = st.IPMRootFolder.Folders.OpenOrAdd("Inbox")
        For k = 1 To n
            Dim m = f.Items.Add()
            m.Subject = "Item " & k
            m.Body = "Body " & k
            m.ReceivedTime = New Date(2024, 1, 1).AddHours(k)
            m.Save()
        Next
        s.Logoff()
        Return strPst
    End Function

    <Fact>
    Public Sub PstWrittenByMsgToPst_IsSavedBackAsMsgFiles()
        StartPstToMsgLikeMain()
        ' 057's batch job writes the .pst ...
        Dim strRoot = MakeMsgFolder("Projects", 3)
        Dim strPst = Path.Combine(WorkDir, "roundtrip.pst")
        mMain.colPSTs.Clear() : mMain.colFolders.Clear()
        mMain.colPSTs.Add(strRoot, strRoot) : mMain.colFolders.Add(strRoot, strRoot)
        OutputPstFile = strPst : RdoFolderPath = ""
        objUISettings.intIncludeSubfolders = 1
        RunAnsweringMessageBoxes(Sub() mMain.ExportMsgRootFolderToPst(NewWorker(), New DoWorkEventArgs(Nothing)))
        subShutdownRdoSession()
        ' ... and 070 writes its items as .msg files.
        Dim strDest = Path.Combine(WorkDir, "out-roundtrip")
        Directory.CreateDirectory(strDest)
        Dim files = ExportPstToMsgs(strPst, strDest)
        Assert.Equal({"Message 1.msg", "Message 2.msg", "Message 3.msg"}, files.Select(Function(f) Path.GetFileName(f)).OrderBy(Function(x) x).ToArray())
        Assert.All(files, Sub(f) Assert.EndsWith(Path.Combine("roundtrip.pst", "Projects"), Path.GetDirectoryName(f)))
        Using m As New MsgReader.Outlook.Storage.Message(files.First(Function(f) f.EndsWith("Message 2.msg")))
            Assert.Equal("Message 2", m.Subject)
            Assert.Contains("Body of message 2", m.BodyText)
            Assert.Equal("alice@example.org", m.Sender.Email)
        End Using
    End Sub

    <Fact>
    Public Sub Trial_SavesAtMost50ItemsPerFolder()
        StartPstToMsgLikeMain()
        Assert.True(P2M.blnEval And Not P2M.blnRegistered)
        Dim strDest = Path.Combine(WorkDir, "out-trial")
        Directory.CreateDirectory(strDest)
        Assert.Equal(50, ExportPstToMsgs(MakePst("big.pst", 55), strDest).Count)
    End Sub

    <Fact>
    Public Sub Filter_SavesOnlyMatchingItems()
        StartPstToMsgLikeMain()
        P2M.enFilterData = New P2M.mMain.structFilterData With {.fKeyword = "Item 2", .fIn = 0, .fTimeValue = "None"}
        Dim strDest = Path.Combine(WorkDir, "out-filter")
        Directory.CreateDirectory(strDest)
        Dim files = ExportPstToMsgs(MakePst("filter.pst", 3), strDest, P2M.GetSQL())
        Assert.Equal({"Item 2.msg"}, files.Select(Function(f) Path.GetFileName(f)).ToArray())
    End Sub
End Class
