Imports System.IO

''' <summary>The rules the protect job rests on.</summary>
Public Class ProtectRuleTests

    <Fact>
    Public Sub InPlaceWithBackupKeepsTheOriginalBesideTheProtectedFile()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim pdf = MakePdf(dir, "memo", "Memo text")
                   Dim original = File.ReadAllBytes(pdf)
                   Dim profile = MakeProfile("pw", "", False)
                   Try
                       AnswerOptions = Sub(f)
                                           f.optInPlaceBackup.PerformClick()
                                           f.cboSecurity.SelectedItem = profile
                                           f.cmdOK.PerformClick()
                                       End Sub
                       Dim frm As New fMain
                       frm.Show()
                       CallOn(frm, "ListEmailsInLV", New Object() {New String() {pdf}})
                       CallOn(frm, "subReprocessPDFs")
                       frm.Dispose()
                       Assert.Equal(original, File.ReadAllBytes(Path.Combine(dir, "memo-backup.pdf")))
                       Assert.ThrowsAny(Of Exception)(Function() PdfText(pdf))
                       Assert.Contains("Memo text", PdfText(pdf, "pw"))
                       NoErrors()
                   Finally
                       AnswerOptions = Nothing
                       File.Delete(ProfileFile(profile))
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub AProfileWithoutPasswordIsRefusedByTheOptionsDialog()
        RunSta(Sub()
                   Dim profile = MakeProfile("", "", True)
                   Try
                       Dim f As New fSaveFilesAsPdf
                       f.Show()
                       f.cboSecurity.SelectedItem = profile
                       f.cmdOK.PerformClick()
                       Assert.NotEqual(DialogResult.OK, f.DialogResult)
                       Assert.Contains("no password", f.lblWarning.Text)
                       f.Dispose()
                   Finally
                       File.Delete(ProfileFile(profile))
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub NothingIsWrittenWhenTheProfileSetsNoPassword()
        Dim dir = WorkDir()
        Dim pdf = MakePdf(dir, "plain", "Plain")
        Dim outFile = Path.Combine(dir, "out.pdf.tmp")
        Assert.False(ProtectPdfFile(pdf, outFile, New mSecurityWatermark.sPDFSecurity With {.blnAllowPrinting = True}))
        Assert.False(File.Exists(outFile))
    End Sub

    <Fact>
    Public Sub OnlyPdfFilesAreQueued()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim pdf = MakePdf(dir, "a", "A")
                   Dim txt = Path.Combine(dir, "notes.txt")
                   File.WriteAllText(txt, "x")
                   Dim frm As New fMain
                   frm.Show()
                   CallOn(frm, "ListEmailsInLV", New Object() {New String() {pdf, txt, pdf}})
                   Assert.Equal(1, frm.lvFiles.Items.Count)
                   Assert.Equal("PDF File", frm.lvFiles.Items(0).SubItems(2).Text)
                   frm.Dispose()
               End Sub)
    End Sub
End Class
