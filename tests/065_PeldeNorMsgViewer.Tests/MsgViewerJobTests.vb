Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' MSG Viewer: the main form lists the .msg files of a folder; the checked ones are exported as
''' EML and HTML (the worker fProgress runs); one email is written as MBOX; the premium exports
''' are open during the trial.
''' </summary>
Public Class MsgViewerJobTests
    Implements IDisposable
    Private Shared ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), "msgviewer-tests-" & Process.GetCurrentProcess().Id)

    Private Shared Sub StartLikeMain()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(WorkDir, "store"))
        Program.StartLikeMain()
    End Sub

    ''' <summary>n .msg files (subject "Message k") written through the GemBox.Email stand-in.</summary>
    Private Shared Function MakeMsgFolder(n As Integer) As String
        Dim strDir = Path.Combine(WorkDir, "in-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(strDir)
        For k = 1 To n
            Dim m As New GemBox.Email.MailMessage("alice@example.org", "bob@example.org")
            m.Subject = "Message " & k
            m.BodyText = "Body of message " & k
            m.Save(Path.Combine(strDir, "mail" & k & ".msg"))
        Next
        Return strDir
    End Function

    Private Shared Function ExportChecked(eMode As mGlobal.eBatchMode, strOut As String) As Integer
        Dim frm As New fMain()
        frm.ListEmailsInLV(MakeMsgFolder(2))
        Assert.Equal(2, frm.lvEmails.Items.Count)
        mMain.colItems.Clear()
        For Each itm As ListViewItem In frm.lvEmails.CheckedItems
            mMain.colItems.Add(itm.Name, CStr(itm.Tag))
        Next
        frm.Dispose()
        Directory.CreateDirectory(strOut)
        mGlobal.strPdfDestinationFolder = strOut
        mGlobal.WorkMode = eMode
        Dim w As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
        Return mMain.ProcesEmailsToFiles(w, New DoWorkEventArgs(Nothing))
    End Function

    <Fact>
    Public Sub CheckedEmails_AreExportedAsEml()
        StartLikeMain()
        Dim strOut = Path.Combine(WorkDir, "out-eml")
        Assert.Equal(2, ExportChecked(mGlobal.eBatchMode.eBatchEmailsToEml, strOut))
        Dim m = GemBox.Email.MailMessage.Load(Path.Combine(strOut, "mail2.eml"))
        Assert.Equal("Message 2", m.Subject)
        Assert.Contains("Body of message 2", m.BodyText)
    End Sub

    <Fact>
    Public Sub CheckedEmails_AreExportedAsHtml()
        StartLikeMain()
        Dim strOut = Path.Combine(WorkDir, "out-html")
        Assert.Equal(2, ExportChecked(mGlobal.eBatchMode.eBatchEmailsToHtml, strOut))
        Assert.Contains("Body of message 1", File.ReadAllText(Path.Combine(strOut, "mail1.html")))
    End Sub

    <Fact>
    Public Sub OneEmail_IsWrittenAsMbox()
        StartLikeMain()
        Dim strMsg = Path.Combine(MakeMsgFolder(1), "mail1.msg")
        Dim strMbox = Path.Combine(WorkDir, "one.mbox")
        mMain.SaveToMboxFromMsgFile(strMsg, strMbox)
        Assert.Equal("Message 1", GemBox.Email.MailMessageCollection.Load(strMbox).Single().Subject)
        Assert.False(File.Exists(strMsg))
    End Sub

    <Fact>
    Public Sub PremiumExports_AreOpenDuringTheTrial()
        StartLikeMain()
        Assert.True(mLicense.blnEval And Not mLicense.blnRegistered)
        Assert.False(mLicense.CheckLicenseRequirement())
    End Sub

    ''' <summary>Each test's files go with it.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Directory.Exists(WorkDir) Then Directory.Delete(WorkDir, True)
        Catch
        End Try
    End Sub
End Class
