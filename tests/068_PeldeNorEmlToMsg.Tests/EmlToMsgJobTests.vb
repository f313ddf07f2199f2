Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' EML to MSG: the main form adds EML files (each imported through Redemption), the checked ones
''' are converted to .msg files by the worker fProgress runs, and the trial keeps at most 25 files
''' in the list.
''' </summary>
<Collection("EmlToMsg")>
Public Class EmlToMsgJobTests
    Private Shared ReadOnly Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    Private Shared Function AddFiles(frm As fMain, files As String()) As ListView
        GetType(fMain).GetMethod("ListEmailsInLV", Flags).Invoke(frm, {files})
        Return DirectCast(GetType(fMain).GetField("_lvEmails", Flags).GetValue(frm), ListView)
    End Function

    <Fact>
    Public Sub CheckedEmlFiles_AreSavedAsMsgFiles()
        StartLikeMain()
        Dim strIn = MakeEmlFolder(2)
        Dim frm As New fMain()
        Dim lv = AddFiles(frm, Directory.GetFiles(strIn, "*.eml"))
        Assert.Equal({"Message 1", "Message 2"}, lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(x) x).ToArray())
        colItems.Clear()
        For Each itm As ListViewItem In lv.CheckedItems
            colItems.Add(itm.Name, itm.Tag)
        Next
        objUISettings.FolderDestinationFolder = Path.Combine(WorkDir, "out")
        Directory.CreateDirectory(objUISettings.FolderDestinationFolder)
        Dim intDone As Integer
        Dim texts = RunAnsweringMessageBoxes(Sub() intDone = mMain.ProcesEmlsToMsgs(NewWorker(), New DoWorkEventArgs(Nothing)))
        frm.Dispose()
        Assert.Equal(2, intDone)
        Assert.Contains(texts, Function(t) t.Contains("2 EML files successfully converted"))
        Dim strMsg = Path.Combine(objUISettings.FolderDestinationFolder, "mail001.msg")
        Using m As New MsgReader.Outlook.Storage.Message(strMsg)
            Assert.Equal("Message 1", m.Subject)
            Assert.Contains("Body of message 1", m.BodyText)
            Assert.Equal("alice@example.org", m.Sender.Email)
            Assert.Single(m.Attachments)
        End Using
        Assert.True(File.Exists(Path.Combine(objUISettings.FolderDestinationFolder, "mail002.msg")))
    End Sub

    <Fact>
    Public Sub Trial_ListsAtMost25EmlFiles()
        StartLikeMain()
        Assert.True(blnEval And Not blnRegistered)
        Dim strIn = MakeEmlFolder(27)
        Dim frm As New fMain()
        Dim lv As ListView = Nothing
        Dim texts = RunAnsweringMessageBoxes(Sub() lv = AddFiles(frm, Directory.GetFiles(strIn, "*.eml")))
        Assert.Equal(25, lv.Items.Count)
        Assert.Contains(texts, Function(t) t.Contains("Only 25 EML files are supported"))
        frm.Dispose()
    End Sub
End Class
