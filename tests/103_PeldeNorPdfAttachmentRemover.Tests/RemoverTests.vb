Imports System.IO

''' <summary>
''' The job of PDF Attachment Remover through its main window (queue, "Remove Attachments..." with
''' the options answered, the worker run, the list refreshed), then the rules it rests on.
''' </summary>
Public Class RemoverTests

    Private Shared Function RunRemoval(ByVal frm As fMain) As fMain
        CallOn(frm, "subReprocessPDFs")
        WaitFor(Function() Not frm.BackgroundWorker1.IsBusy AndAlso frm.tlpMain.Visible)
        Return frm
    End Function

    <Fact>
    Public Sub RemoveAttachmentsTakesThoseOfTheChosenExtensions()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim pdf = MakePdf(dir, "invoice", "Invoice 42", {"a.txt", "b.exe", "c.txt"})
                   Try
                       AnswerOptions = Sub(f)
                                           f.optExtensions.PerformClick()
                                           f.txtExtensions.Text = "txt"
                                           f.chkIgnorePassword.Checked = False
                                           f.cmdOK.PerformClick()
                                       End Sub
                       Dim frm As New fMain
                       frm.Show()
                       CallOn(frm, "ListEmailsInLV", New Object() {New String() {pdf}})
                       Assert.Equal("3", frm.lvFiles.Items(0).SubItems(1).Text)
                       RunRemoval(frm)
                       Assert.Equal("2 files removed (a.txt|c.txt)", frm.lvFiles.Items(0).SubItems(6).Text)
                       Assert.Equal("1", frm.lvFiles.Items(0).SubItems(1).Text)
                       frm.Dispose()
                       Assert.Equal(New String() {"b.exe"}, EmbeddedNames(pdf).ToArray())
                       Assert.Contains("Invoice 42", PdfText(pdf))
                       NoErrors()
                   Finally
                       AnswerOptions = Nothing
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub ProtectedPdfNeedsItsPasswordAndKeepsIt()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim pdf = MakePdf(dir, "secret", "Secret", {"x.doc"}, "pw1")
                   Assert.Equal(-1, mPdfMerger.GetAttachmentsCount(pdf, ""))
                   Assert.Equal(1, mPdfMerger.GetAttachmentsCount(pdf, "pw1"))
                   objGlobalSettings.intFilter = 0
                   Assert.Equal("x.doc", mPdfMerger.RemoveAttachmentsFromPdfFile(pdf, "pw1"))
                   Assert.Empty(EmbeddedNames(pdf, "pw1"))
                   Assert.ThrowsAny(Of Exception)(Function() PdfText(pdf))
                   NoErrors()
               End Sub)
    End Sub

    <Fact>
    Public Sub PasswordRowsAreSkippedWhenTheOptionSaysSo()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim pdf = MakePdf(dir, "locked", "Locked", {"y.txt"}, "pw2")
                   Try
                       AnswerOptions = Sub(f)
                                           f.optAll.PerformClick()
                                           f.chkIgnorePassword.Checked = True
                                           f.cmdOK.PerformClick()
                                       End Sub
                       Dim frm As New fMain
                       frm.Show()
                       CallOn(frm, "ListEmailsInLV", New Object() {New String() {pdf}})
                       Assert.Equal("Require Password", frm.lvFiles.Items(0).SubItems(1).Text)
                       frm.lvFiles.Items(0).Checked = True
                       RunRemoval(frm)
                       Assert.Equal("No Match Found", frm.lvFiles.Items(0).SubItems(6).Text)
                       frm.Dispose()
                       Assert.Equal(New String() {"y.txt"}, EmbeddedNames(pdf, "pw2").ToArray())
                   Finally
                       AnswerOptions = Nothing
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub KeywordFilterMatchesNamesInAnyCase()
        RunSta(Sub()
                   objGlobalSettings.intFilter = 2
                   objGlobalSettings.FilterName = "draft"
                   Assert.True(mPdfMerger.IsAttachmentFiltered("Report-DRAFT.docx"))
                   Assert.False(mPdfMerger.IsAttachmentFiltered("final.docx"))
                   objGlobalSettings.intFilter = 1
                   objGlobalSettings.FilterExtensions = ".exe; JS"
                   Assert.True(mPdfMerger.IsAttachmentFiltered("run.js"))
                   Assert.False(mPdfMerger.IsAttachmentFiltered("notes.txt"))
               End Sub)
    End Sub
End Class
