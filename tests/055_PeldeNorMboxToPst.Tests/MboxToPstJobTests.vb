Imports System.ComponentModel

''' <summary>
''' MBOX to PST: the batch job (checked MBOX files of a folder into a new PST, as frmBatchConvert
''' starts it through fProgress), the single-MBOX job and the selected-emails job of the advanced
''' mode, and the trial cap.
''' </summary>
<Collection("MboxToPst")>
Public Class MboxToPstJobTests

    Private Shared Function NewDir(strName As String) As String
        Return Path.Combine(WorkDir, "in-" & Guid.NewGuid().ToString("N").Substring(0, 8), strName)
    End Function

    <Fact>
    Public Sub BatchJob_ExportsCheckedMboxFilesIntoNewPst()
        StartLikeMain()
        Dim strRoot = NewDir("Archive")
        Dim strA = MakeMbox(strRoot, "Inbox.mbox", 2)
        Dim strB = MakeMbox(strRoot, "Sent.mbox", 1)
        MakeMbox(strRoot, "NotChecked.mbox", 1)
        colRootMBOXFolders.Clear() : colMboxFiles.Clear()
        colRootMBOXFolders.Add(strRoot, strRoot)
        colMboxFiles.Add(strA, strA) : colMboxFiles.Add(strB, strB)
        OutputPstFile = Path.Combine(WorkDir, "batch.pst")
        RdoFolderPath = ""
        WorkMode = eBatchMode.eBatchMultipleMboxFoldersToPst
        Dim texts = RunAnsweringMessageBoxes(Sub() mMain.ExportMultipleMboxFoldersToPst(NewWorker(), New DoWorkEventArgs(Nothing)))
        subShutdownRdoSession()
        Assert.Contains(texts, Function(t) t.Contains("batch.pst successfully created"))
        Assert.Equal({"Archive/Inbox:Message 1", "Archive/Inbox:Message 2", "Archive/Sent:Message 1"}, ReadPst(OutputPstFile).OrderBy(Function(x) x).ToArray())
    End Sub

    <Fact>
    Public Sub SingleMboxJob_ExportsOneMboxIntoNewPst()
        StartLikeMain()
        ChosenMboxFile = MakeMbox(NewDir("One"), "Invoices.mbox", 3)
        OutputPstFile = Path.Combine(WorkDir, "single.pst")
        RdoFolderPath = ""
        Dim texts = RunAnsweringMessageBoxes(Sub() mMain.ExportSingleMboxFileToPst(NewWorker(), New DoWorkEventArgs(Nothing)))
        subShutdownRdoSession()
        Assert.Contains(texts, Function(t) t.Contains("3 emails successfully exported"))
        Assert.Equal(3, ReadPst(OutputPstFile).Where(Function(x) x.StartsWith("Invoices:")).Count)
    End Sub

    <Fact>
    Public Sub SelectedEmailsJob_ImportsChosenMessagesIntoExistingPstFolder()
        StartLikeMain()
        ' an existing PST with a folder "Imported", as frmPST names it ("\\Store\Folder")
        Dim strPst = Path.Combine(WorkDir, "existing.pst")
        Dim s As New Redemption.RDOSession()
        s.LogonPstStore(strPst, 2, "Existing").IPMRootFolder.Folders.OpenOrAdd("Imported")
        s.Logoff()
        ChosenMboxFile = MakeMbox(NewDir("Sel"), "Mixed.mbox", 4)
        colItems.Clear()
        colItems.Add(1, 1) : colItems.Add(3, 3)
        StartRdoSession()
        objRdoSession.Stores.AddPSTStore(strPst, 2, "Existing")
        RdoFolderPath = "\\Existing\Imported"
        Dim texts = RunAnsweringMessageBoxes(Sub() mMain.ExportSelectedEmailsToPst(NewWorker(), New DoWorkEventArgs(Nothing)))
        subShutdownRdoSession()
        Assert.Contains(texts, Function(t) t.Contains("Emails successfully exported"))
        Assert.Equal({"Imported:Message 2", "Imported:Message 4"}, ReadPst(strPst).OrderBy(Function(x) x).ToArray())
    End Sub

    <Fact>
    Public Sub Trial_ExportsAtMost50EmailsPerMbox()
        StartLikeMain()
        Assert.True(blnEval And Not blnRegistered)
        ChosenMboxFile = MakeMbox(NewDir("Big"), "Big.mbox", 55)
        OutputPstFile = Path.Combine(WorkDir, "trial.pst")
        RdoFolderPath = ""
        Dim texts = RunAnsweringMessageBoxes(Sub() mMain.ExportSingleMboxFileToPst(NewWorker(), New DoWorkEventArgs(Nothing)))
        subShutdownRdoSession()
        Assert.Equal(50, ReadPst(OutputPstFile).Count)
        Assert.Contains(texts, Function(t) t.Contains("limited to 50 emails per MBOX file"))
    End Sub

    <Fact>
    Public Sub ExistingPstFolderNotFound_ReportsProblem()
        StartLikeMain()
        ChosenMboxFile = MakeMbox(NewDir("Lost"), "Lost.mbox", 1)
        colItems.Clear() : colItems.Add(0, 0)
        RdoFolderPath = "\\NoSuchStore\NoSuchFolder"
        Dim texts = RunAnsweringMessageBoxes(Sub() mMain.ExportSelectedEmailsToPst(NewWorker(), New DoWorkEventArgs(Nothing)))
        subShutdownRdoSession()
        Assert.Contains(texts, Function(t) t.Contains("There were problems in exporting the email"))
    End Sub
End Class
