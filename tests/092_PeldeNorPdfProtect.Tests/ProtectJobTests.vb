Imports System.IO

''' <summary>
''' The jobs of PDF Protect through its main window: a security profile made with frmSecurity, PDFs
''' queued, "Reprocess PDFs..." with the options dialog answered, the protected files read back.
''' </summary>
Public Class ProtectJobTests

    <Fact>
    Public Sub ReprocessProtectsTheQueuedPdfWithTheProfilesPasswords()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim outDir = Directory.CreateDirectory(Path.Combine(dir, "out")).FullName
                   Dim pdf = MakePdf(dir, "report", "Quarterly report")
                   Dim profile = MakeProfile("open123", "owner456", True)
                   Try
                       AnswerOptions = Sub(f)
                                           f.optFolder.PerformClick()
                                           f.txtFolder.Text = outDir
                                           f.cboSecurity.SelectedItem = profile
                                           f.cmdOK.PerformClick()
                                       End Sub
                       Dim frm As New fMain
                       frm.Show()
                       CallOn(frm, "ListEmailsInLV", New Object() {New String() {pdf}})
                       Assert.Equal(1, frm.lvFiles.Items.Count)
                       CallOn(frm, "subReprocessPDFs")
                       frm.Dispose()

                       Dim outFile = Path.Combine(outDir, "report.pdf")
                       Assert.True(File.Exists(outFile), String.Join(vbLf, Dialogs))
                       Assert.False(File.Exists(outFile & ".tmp"))
                       Assert.ThrowsAny(Of Exception)(Function() PdfText(outFile))
                       Assert.Contains("Quarterly report", PdfText(outFile, "open123"))
                       ' Printing allowed; changes, copying and the rest not.
                       Assert.Equal(4, PermissionBits(outFile).Value And (4 Or 8 Or 16 Or 32 Or 256 Or 1024))
                       Assert.Contains(Dialogs, Function(d) d.Contains("1 PDF file(s) protected"))
                       NoErrors()
                   Finally
                       AnswerOptions = Nothing
                       File.Delete(ProfileFile(profile))
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub SecurityProfileIsSavedAndReadBack()
        RunSta(Sub()
                   Dim profile = MakeProfile("", "owner", True)
                   Try
                       Dim sec = LoadTemplateSecurity(ProfileFile(profile))
                       Assert.False(sec.blnOpenPassword)
                       Assert.True(sec.blnPermissionsPassword)
                       Assert.Equal("owner", sec.strPermissionsPassword)
                       Assert.True(sec.blnAllowPrinting)
                       Assert.False(sec.blnAllowCopy)
                       NoErrors()
                   Finally
                       File.Delete(ProfileFile(profile))
                   End Try
               End Sub)
    End Sub
End Class
