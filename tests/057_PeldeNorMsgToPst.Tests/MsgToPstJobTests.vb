Imports System.ComponentModel

''' <summary>
''' MSG to PST: the batch job (checked MSG folders into a new PST, as frmBatchConvert starts it
''' through fProgress), the single-folder job of the advanced mode, and the trial cap.
''' </summary>
<Collection("MsgToPst")>
Public Class MsgToPstJobTests

    Private Shared Function Worker() As BackgroundWorker
        Return NewWorker()
    End Function

    ''' <summary>Opens a .pst the job wrote and lists "folder:subject" of every item.</summary>
    Private Shared Function ReadPst(strPst As String) As List(Of String)
        Dim l As New List(Of String)
        Dim s As New Redemption.RDOSession()
        Dim st = s.LogonPstStore(strPst)
        For Each f As Redemption.RDOFolder In st.IPMRootFolder.Folders
            For Each m As Redemption.RDOMail In f.Items
                l.Add(f.Name & ":" & m.Subject)
            Next
        Next
        s.Logoff()
        Return l
    End Function

    Private Shared Sub PrepareBatch(strRoot As String, strPst As String)
        StartLikeMain()
        mMain.colPSTs.Clear() : mMain.colFolders.Clear() : mMain.colItems.Clear()
        mMain.colPSTs.Add(strRoot, strRoot)
        mMain.colFolders.Add(strRoot, strRoot)
        OutputPstFile = strPst
        RdoFolderPath = ""
        objUISettings.intIncludeSubfolders = 1
    End Sub

    <Fact>
    Public Sub BatchJob_ExportsCheckedMsgFolderIntoNewPst()
        Dim strRoot = MakeMsgFolder("Projects", 3)
        Dim strPst = Path.Combine(WorkDir, "batch.pst")
        PrepareBatch(strRoot, strPst)
        Dim texts = RunAnsweringMessageBoxes(Sub() mMain.ExportMsgRootFolderToPst(Worker(), New DoWorkEventArgs(Nothing)))
        Assert.True(File.Exists(strPst))
        Assert.Contains(texts, Function(t) t.Contains("batch.pst successfully created"))
        Dim items = ReadPst(strPst)
        Assert.Equal(3, items.Count)
        Assert.Contains("Projects:Message 2", items)
    End Sub

    <Fact>
    Public Sub SingleFolderJob_ExportsOneMsgFolder()
        StartLikeMain()
        ChosenMsgFileFolder = MakeMsgFolder("Invoices", 2)
        OutputPstFile = Path.Combine(WorkDir, "single.pst")
        RdoFolderPath = ""
        Dim texts = RunAnsweringMessageBoxes(Sub() mMain.ExportSingleMsgFolderToPst(Worker(), New DoWorkEventArgs(Nothing)))
        Assert.Contains(texts, Function(t) t.Contains("2 emails successfully exported"))
        Assert.Equal({"Invoices:Message 1", "Invoices:Message 2"}, ReadPst(OutputPstFile).OrderBy(Function(x) x).ToArray())
    End Sub

    <Fact>
    Public Sub Trial_ExportsAtMost50MsgFilesPerFolder()
        Dim strRoot = MakeMsgFolder("Big", 55)
        Dim strPst = Path.Combine(WorkDir, "trial.pst")
        PrepareBatch(strRoot, strPst)
        Assert.True(blnEval And Not blnRegistered)
        Dim texts = RunAnsweringMessageBoxes(Sub() mMain.ExportMsgRootFolderToPst(Worker(), New DoWorkEventArgs(Nothing)))
        Assert.Equal(50, ReadPst(strPst).Count)
        Assert.Contains(texts, Function(t) t.Contains("limited to 50 MSG files per folder"))
    End Sub

    <Fact>
    Public Sub FolderWithoutMsgFiles_ReportsProblem()
        StartLikeMain()
        ChosenMsgFileFolder = MakeMsgFolder("Empty", 0)
        OutputPstFile = Path.Combine(WorkDir, "empty.pst")
        RdoFolderPath = ""
        Dim texts = RunAnsweringMessageBoxes(Sub() mMain.ExportSingleMsgFolderToPst(Worker(), New DoWorkEventArgs(Nothing)))
        Assert.Contains(texts, Function(t) t.Contains("There were problems in exporting the emails"))
    End Sub
End Class
