Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' MBOX to MSG: the main form adds an MBOX and lists its emails; then the exports fProgress runs
''' (all listed MBOXes, the checked emails, the previewed email), each read back as .msg.
''' </summary>
<Collection("MboxToMsg")>
Public Class MboxToMsgJobTests
    Private Shared ReadOnly Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    Private Shared Function NewDir(strName As String) As String
        Return Path.Combine(WorkDir, "in-" & Guid.NewGuid().ToString("N").Substring(0, 8), strName)
    End Function

    Private Shared Function Subject(strMsg As String) As String
        Using m As New MsgReader.Outlook.Storage.Message(strMsg)
            Return m.Subject
        End Using
    End Function

    ''' <summary>The main form with one MBOX added and selected, as a person does it.</summary>
    Private Shared Function FormShowing(strMbox As String) As fMain
        Dim frm As New fMain()
        GetType(fMain).GetMethod("LoadPST", Flags).Invoke(frm, {strMbox})
        Dim lvMbox = DirectCast(GetType(fMain).GetField("_lvMbox", Flags).GetValue(frm), ListView)
        GetType(fMain).GetMethod("ListEmailsInLV", Flags).Invoke(frm, {lvMbox.Items(0)})
        Return frm
    End Function

    <Fact>
    Public Sub CheckedEmailsJob_WritesMsgFilesOfTheListedMbox()
        StartLikeMain()
        Dim frm = FormShowing(MakeMbox(NewDir("Form"), "Inbox.mbox", 3))
        Dim lvEmails = DirectCast(GetType(fMain).GetField("_lvEmails", Flags).GetValue(frm), ListView)
        Assert.Equal(3, lvEmails.Items.Count)
        colEmails.Clear()
        colEmails.Add(0, 0) : colEmails.Add(2, 2)
        strPdfDestinationFolder = Path.Combine(WorkDir, "out-checked")
        Directory.CreateDirectory(strPdfDestinationFolder)
        Dim texts = RunAnsweringMessageBoxes(Sub() mMain.ProcesEmailsToMsgs(NewWorker(), New DoWorkEventArgs(Nothing)))
        frm.Dispose()
        Assert.Contains(texts, Function(t) t.Contains("2 emails successfully exported"))
        Dim files = Directory.GetFiles(strPdfDestinationFolder, "*.msg").OrderBy(Function(x) x).ToArray()
        Assert.Equal({"Message 1", "Message 3"}, files.Select(Function(f) Subject(f)).ToArray())
    End Sub

    <Fact>
    Public Sub AllMboxesJob_WritesEachMboxIntoItsOwnFolder()
        StartLikeMain()
        Dim strDir = NewDir("All")
        colMboxes.Clear()
        colMboxes.Add(MakeMbox(strDir, "Inbox.mbox", 2))
        colMboxes.Add(MakeMbox(strDir, "Sent.mbox", 1))
        strPdfDestinationFolder = Path.Combine(WorkDir, "out-all")
        RunAnsweringMessageBoxes(Sub() mMain.ProcessMboxesToMsgs(NewWorker(), New DoWorkEventArgs(Nothing)))
        Assert.Equal(2, Directory.GetFiles(Path.Combine(strPdfDestinationFolder, "Inbox"), "*.msg").Length)
        Assert.Equal("Message 1", Subject(Directory.GetFiles(Path.Combine(strPdfDestinationFolder, "Sent"), "*.msg").Single()))
    End Sub

    <Fact>
    Public Sub SingleEmailJob_WritesThePreviewedEmail()
        StartLikeMain()
        messages = GemBox.Email.MailMessageCollection.Load(MakeMbox(NewDir("One"), "One.mbox", 2))
        objSelectedEmail = messages(1)
        strOutputEmailPdfFile = Path.Combine(WorkDir, "single.msg")
        RunAnsweringMessageBoxes(Sub() mMain.SaveSelectedEmailToMsg(NewWorker(), New DoWorkEventArgs(Nothing)))
        Assert.Equal("Message 2", Subject(strOutputEmailPdfFile))
    End Sub

    <Fact>
    Public Sub IsValidCall_ChecksTheLicenceAgainWhenNoFlagIsSet()
        StartLikeMain()
        Dim blnEvalBefore = blnEval
        Try
            blnEval = False : blnRegistered = False
            ' IsValidCall checks the licence again: the trial is still running, so it is granted.
            Assert.True(IsValidCall())
            Assert.True(blnEval)
        Finally
            blnEval = blnEvalBefore
        End Try
    End Sub
End Class
