Imports System.IO

''' <summary>
''' The job of PDF to PDF/A: PDFs queued in the main window and converted by the progress window
''' (the steps "Convert to PDF/A" takes once the level and the destination are chosen), then the
''' rules it rests on.
''' </summary>
Public Class PdfaTests

    Private Shared Function Raw(ByVal pdf As String) As String
        Return Text.Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(pdf))
    End Function

    <Fact>
    Public Sub QueuedPdfsAreWrittenAsPdfA2b()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim outDir = Directory.CreateDirectory(Path.Combine(dir, "out")).FullName
                   Dim a = MakePdf(dir, "letter", "Dear customer")
                   Dim b = MakePdf(dir, "notice", "Public notice")
                   objGlobalSettings.intPdfConformanceLevel = 4
                   Dim frm As New fMain
                   frm.Show()
                   CallOn(frm, "ListEmailsInLV", New Object() {New String() {a, b}})
                   Assert.Equal(2, frm.lvFiles.Items.Count)
                   mGlobal.DestinationFolder = outDir
                   mGlobal.strDestinationPdfaFile = ""
                   CallOn(frm, "UpdateFilesQueue")
                   frmOutlookAlert = New fProgress
                   Assert.Equal(DialogResult.OK, frmOutlookAlert.ShowDialog(frm))
                   frm.Dispose()

                   Dim outA = Path.Combine(outDir, "letter.pdf")
                   Assert.True(File.Exists(outA), String.Join(vbLf, Dialogs))
                   Assert.True(File.Exists(Path.Combine(outDir, "notice.pdf")))
                   Assert.Matches("pdfaid:part=['""]2['""]", Raw(outA))
                   Assert.Matches("pdfaid:conformance=['""]B['""]", Raw(outA))
                   Assert.Contains("/OutputIntents", Raw(outA))
                   Assert.Contains("Dear customer", PdfText(outA))
                   Assert.Equal(0, objFilesCollection.Count)
                   NoErrors()
               End Sub)
    End Sub

    <Fact>
    Public Sub LevelChosenInTheDialogIsTheLevelConvertedTo()
        RunSta(Sub()
                   Dim f As New frmPdfA
                   f.Show()
                   f.opt3u.Checked = True
                   f.cmdSave.PerformClick()
                   Assert.Equal(7, objGlobalSettings.intPdfConformanceLevel)
                   Assert.Equal(GemBox.Document.PdfConformanceLevel.PdfA3u, mPDF.GemBoxPdfConformanceLevel())
                   f.Dispose()
                   objGlobalSettings.intPdfConformanceLevel = 0
                   Assert.Equal(GemBox.Document.PdfConformanceLevel.PdfA1a, mPDF.GemBoxPdfConformanceLevel())
               End Sub)
    End Sub

    <Fact>
    Public Sub MoveUpPutsTheSelectedFileBeforeItsNeighbour()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim a = MakePdf(dir, "first", "1")
                   Dim b = MakePdf(dir, "second", "2")
                   Dim frm As New fMain
                   frm.Show()
                   CallOn(frm, "ListEmailsInLV", New Object() {New String() {a, b}})
                   frm.lvFiles.Items(1).Selected = True
                   frm.MoveSelectedFile(-1)
                   Assert.Equal(New String() {b, a}, frm.lvFiles.Items.Cast(Of ListViewItem)().Select(Function(i) i.Name).ToArray())
                   frm.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub ProtectedPdfWithoutItsPasswordIsNotConverted()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim pdf = MakePdf(dir, "locked", "Locked", "pw")
                   Dim outFile = Path.Combine(dir, "locked-a.pdf")
                   Assert.False(ConvertPdfToPdfa(pdf, outFile))
                   Assert.False(File.Exists(outFile))
                   Assert.Contains(Dialogs, Function(d) d.StartsWith("PASSWORD:"))
               End Sub)
    End Sub
End Class
