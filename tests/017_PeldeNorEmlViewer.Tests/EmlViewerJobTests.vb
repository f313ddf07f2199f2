Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' EML Viewer: a folder of .eml files is listed and one is previewed (headers, attachments); the
''' checked emails are exported by the workers fProgress runs (MSG, MBOX, PDF, DOCX); the exports
''' are a premium feature that the end of the trial closes.
''' </summary>
<Collection("EmlViewer")>
Public Class EmlViewerJobTests
    Private Shared ReadOnly Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    Private Shared Function Field(Of T)(frm As fMain, strName As String) As T
        Return DirectCast(GetType(fMain).GetField("_" & strName, Flags).GetValue(frm), T)
    End Function

    ''' <summary>The main form listing a folder, as a click on the folder in the tree does.</summary>
    Private Shared Function FormListing(strFolder As String) As fMain
        Dim frm As New fMain()
        GetType(fMain).GetMethod("ListEmailsInLV", Flags).Invoke(frm, {New TreeNode("in") With {.Tag = New DirectoryInfo(strFolder)}})
        Return frm
    End Function

    ''' <summary>Checks every listed email and runs one export worker into a new folder.</summary>
    Private Shared Function Export(strFolder As String, job As Action(Of BackgroundWorker, DoWorkEventArgs)) As String
        Dim frm = FormListing(strFolder)
        colItems.Clear()
        For Each itm As ListViewItem In Field(Of ListView)(frm, "lvEmails").CheckedItems
            colItems.Add(itm.Name, itm.Text)
        Next
        frm.Dispose()
        objUISettings.strDestinationFolder = Path.Combine(WorkDir, "out-" & Guid.NewGuid().ToString("N").Substring(0, 6))
        Directory.CreateDirectory(objUISettings.strDestinationFolder)
        Dim texts = RunAnsweringMessageBoxes(Sub() job(NewWorker(), New DoWorkEventArgs(Nothing)))
        Assert.DoesNotContain(texts, Function(t) t.Contains("- Error"))
        Return objUISettings.strDestinationFolder
    End Function

    <Fact>
    Public Sub Folder_IsListed_AndAnEmailPreviewed()
        StartLikeMain()
        Dim frm = FormListing(MakeEmlFolder(2))
        Dim lv = Field(Of ListView)(frm, "lvEmails")
        Assert.Equal(2, lv.Items.Count)
        ' The list shows the files by name (the program's default list mode).
        Dim itm = lv.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "mail001")
        GetType(fMain).GetMethod("lvEmails_ItemSelectionChanged", Flags).Invoke(frm, {lv, New ListViewItemSelectionChangedEventArgs(itm, itm.Index, True)})
        Assert.Equal("Message 1", Field(Of TextBox)(frm, "tbSubject").Text)
        Assert.Contains("alice@example.org", Field(Of TextBox)(frm, "tbFrom").Text)
        Assert.Contains("note.txt", Field(Of ListView)(frm, "lvFiles").Items(0).Text)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub CheckedEmails_AreExportedAsMsg()
        StartLikeMain()
        Dim strOut = Export(MakeEmlFolder(2), Sub(w, e) mMain.ProcesEmailsToMsgs(w, e))
        Using m As New MsgReader.Outlook.Storage.Message(Path.Combine(strOut, "Message 2.msg"))
            Assert.Equal("Message 2", m.Subject)
            Assert.Contains("Body of message 2", m.BodyText)
        End Using
    End Sub

    <Fact>
    Public Sub CheckedEmails_AreExportedIntoOneMbox()
        StartLikeMain()
        Dim strIn = MakeEmlFolder(2)
        Dim strOut = Export(strIn, Sub(w, e) mMain.ProcesEmailsToMboxs(w, e))
        Dim col = GemBox.Email.MailMessageCollection.Load(Path.Combine(strOut, Path.GetFileName(strIn) & ".mbox"))
        Assert.Equal({"Message 1", "Message 2"}, col.Select(Function(m) m.Subject).OrderBy(Function(x) x).ToArray())
    End Sub

    <Fact>
    Public Sub CheckedEmails_AreExportedAsPdf()
        StartLikeMain()
        Dim strOut = Export(MakeEmlFolder(1), Sub(w, e) mMain.ProcesEmailsToPdfs(w, e))
        Dim strPdf = Path.Combine(strOut, "mail001.pdf")
        Assert.Equal("%PDF", System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(strPdf), 0, 4))
        ' The email's attachment is embedded in the PDF.
        Using pdf = GemBox.Pdf.PdfDocument.Load(strPdf)
            Assert.Equal(1, pdf.EmbeddedFiles.Count)
            Assert.Contains("note.txt", pdf.EmbeddedFiles.Select(Function(kv) kv.Value.Name))
        End Using
    End Sub

    <Fact>
    Public Sub CheckedEmails_AreExportedAsDocx()
        StartLikeMain()
        Dim strOut = Export(MakeEmlFolder(1), Sub(w, e) mMain.ProcesEmailsToDocxs(w, e))
        Dim strDocx = Path.Combine(strOut, "mail001.docx")
        Using z = System.IO.Compression.ZipFile.OpenRead(strDocx)
            Assert.NotNull(z.GetEntry("word/document.xml"))
        End Using
    End Sub

    <Fact>
    Public Sub TrialOver_ClosesTheExports()
        StartLikeMain()
        Assert.False(CheckLicenseRequirement())
        Dim blnEvalBefore = blnEval
        Try
            blnEval = False
            Dim blnStop As Boolean
            Dim texts = RunAnsweringMessageBoxes(Sub() blnStop = CheckLicenseRequirement())
            Assert.True(blnStop)
            Assert.Contains(texts, Function(t) t.Contains("premium feature"))
        Finally
            blnEval = blnEvalBefore
        End Try
    End Sub
End Class
