Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' MBOX to EML: the main form adds an MBOX and lists its emails; then the three exports that
''' fProgress runs (all listed MBOXes, all emails of one MBOX, the selected emails).
''' </summary>
<Collection("MboxToEml")>
Public Class MboxToEmlJobTests

    Private Shared Function NewDir(strName As String) As String
        Return Path.Combine(WorkDir, "in-" & Guid.NewGuid().ToString("N").Substring(0, 8), strName)
    End Function

    Private Shared Function Emls(strFolder As String) As String()
        Return Directory.GetFiles(strFolder, "*.eml", SearchOption.AllDirectories).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(x) x).ToArray()
    End Function

    <Fact>
    Public Sub MainForm_AddsMboxAndListsItsEmails()
        StartLikeMain()
        Dim strMbox = MakeMbox(NewDir("Form"), "Inbox.mbox", 3)
        Dim frm As New fMain()
        Dim flags = BindingFlags.Instance Or BindingFlags.NonPublic
        GetType(fMain).GetMethod("LoadPST", flags).Invoke(frm, {strMbox})
        Dim lvMbox = DirectCast(GetType(fMain).GetField("_lvMbox", flags).GetValue(frm), ListView)
        Assert.Equal(1, lvMbox.Items.Count)
        GetType(fMain).GetMethod("ListEmailsInLV", flags).Invoke(frm, {lvMbox.Items(0)})
        Dim lvEmails = DirectCast(GetType(fMain).GetField("_lvEmails", flags).GetValue(frm), ListView)
        Assert.Equal(3, lvEmails.Items.Count)
        Assert.Equal(3, TotalEmails)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub AllMboxesJob_WritesEachMboxIntoItsOwnFolder()
        StartLikeMain()
        Dim strDir = NewDir("All")
        colMboxes.Clear()
        colMboxes.Add(MakeMbox(strDir, "Inbox.mbox", 2))
        colMboxes.Add(MakeMbox(strDir, "Sent.mbox", 1))
        strPdfDestinationFolder = Path.Combine(WorkDir, "out-all")
        Dim texts = RunAnsweringMessageBoxes(Sub() mMain.ExportMboxesToEmls(NewWorker(), New DoWorkEventArgs(Nothing)))
        Assert.Contains(texts, Function(t) t.Contains("3 emails successfully exported"))
        Assert.Equal({"Message 1.eml", "Message 2.eml"}, Emls(Path.Combine(strPdfDestinationFolder, "Inbox")))
        Assert.Equal({"Message 1.eml"}, Emls(Path.Combine(strPdfDestinationFolder, "Sent")))
        Using fs = File.OpenRead(Path.Combine(strPdfDestinationFolder, "Inbox", "Message 2.eml"))
            Assert.Contains("Body of message 2", GemBox.Email.MailMessage.Load(fs, GemBox.Email.MailMessageFormat.Eml).BodyText)
        End Using
    End Sub

    <Fact>
    Public Sub OneMboxJob_WritesAllItsEmails_WithoutOverwriting()
        StartLikeMain()
        ChosenMboxFile = MakeMbox(NewDir("One"), "Inbox.mbox", 2)
        strPdfDestinationFolder = Path.Combine(WorkDir, "out-one")
        RunAnsweringMessageBoxes(Sub() mMain.ExportMboxToEmls(NewWorker(), New DoWorkEventArgs(Nothing)))
        RunAnsweringMessageBoxes(Sub() mMain.ExportMboxToEmls(NewWorker(), New DoWorkEventArgs(Nothing)))
        Assert.Equal({"Message 1.eml", "Message 1001.eml", "Message 2.eml", "Message 2001.eml"}, Emls(strPdfDestinationFolder))
    End Sub

    <Fact>
    Public Sub SelectedEmailsJob_WritesOnlyTheSelectedRowsOfTheShownPage()
        StartLikeMain()
        ChosenMboxFile = MakeMbox(NewDir("Sel"), "Big.mbox", 105)
        strPdfDestinationFolder = Path.Combine(WorkDir, "out-sel")
        intCurrentPage = 2
        colEmails.Clear()
        colEmails.Add(0, 0) : colEmails.Add(4, 4)
        RunAnsweringMessageBoxes(Sub() mMain.ExportSelectedEmailsToEmls(NewWorker(), New DoWorkEventArgs(Nothing)))
        Assert.Equal({"Message 101.eml", "Message 105.eml"}, Emls(strPdfDestinationFolder))
    End Sub

    <Fact>
    Public Sub UnreadableMbox_ReportsProblem()
        StartLikeMain()
        ChosenMboxFile = Path.Combine(WorkDir, "missing.mbox")
        strPdfDestinationFolder = Path.Combine(WorkDir, "out-missing")
        Dim texts = RunAnsweringMessageBoxes(Sub() mMain.ExportMboxToEmls(NewWorker(), New DoWorkEventArgs(Nothing)))
        Assert.Contains(texts, Function(t) t.Contains("There were problems in exporting the emails"))
    End Sub
End Class
