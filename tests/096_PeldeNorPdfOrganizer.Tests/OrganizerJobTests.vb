Imports System.IO

''' <summary>
''' One test per job of the PDF Organizer, each through the main form as the toolbar and menus
''' call it: open a PDF, change it, save it, then read the file back.
''' </summary>
Public Class OrganizerJobTests

    <Fact>
    Public Sub OpenShowsOneThumbnailPerPage()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim frm = OpenInForm(MakePdf(dir, "a", "A1", "A2", "A3"))
                   Assert.Equal(3, frm.lvPages.Items.Count)
                   Assert.True(frm.lvPages.Items.Cast(Of ListViewItem)().All(Function(i) i.ImageKey <> "0"), "every page has its thumbnail")
                   Assert.Contains("(3 pages)", frm.lblFile.Text)
                   NoErrors()
                   frm.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub MergeInsertsAllPagesOfAnotherPdfAfterTheCurrentPage()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim frm = OpenInForm(MakePdf(dir, "a", "A1", "A2", "A3"))
                   Dim b = MakePdf(dir, "b", "B1", "B2")
                   frm.lvPages.Items(0).Selected = True
                   frm.InsertFilesAt(New String() {b}, 1)
                   WaitFor(Function() Not frm.BackgroundWorker2.IsBusy)
                   Dim outFile = Path.Combine(dir, "merged.pdf")
                   frm.SaveUnlockedPdfFile(Doc(frm), outFile, "")
                   Assert.Equal(New String() {"A1", "B1", "B2", "A2", "A3"}, PageTexts(outFile).ToArray())
                   Assert.Equal(5, frm.lvPages.Items.Count)
                   NoErrors()
                   frm.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub RotateTurnsTheSelectedPageClockwise()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim frm = OpenInForm(MakePdf(dir, "a", "A1", "A2"))
                   frm.lvPages.Items(1).Selected = True
                   frm.RotatePage(SelectPdf.PdfPageRotation.Rotate_90)
                   frm.RotatePages(270, True)
                   Dim outFile = Path.Combine(dir, "rotated.pdf")
                   frm.SaveUnlockedPdfFile(Doc(frm), outFile, "")
                   Assert.Equal(New Integer() {270, 0}, PageRotations(outFile).ToArray())
                   NoErrors()
                   frm.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedPages()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim frm = OpenInForm(MakePdf(dir, "a", "A1", "A2", "A3"))
                   frm.lvPages.Items(0).Selected = True
                   frm.lvPages.Items(2).Selected = True
                   frm.DeletePageFromPdf(False)
                   Dim outFile = Path.Combine(dir, "deleted.pdf")
                   frm.SaveUnlockedPdfFile(Doc(frm), outFile, "")
                   Assert.Equal(New String() {"A2"}, PageTexts(outFile).ToArray())
                   Assert.Equal(1, frm.lvPages.Items.Count)
                   NoErrors()
                   frm.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub DragMovesPagesBeforeTheDropTarget()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim frm = OpenInForm(MakePdf(dir, "a", "A1", "A2", "A3", "A4"))
                   frm.MovePages(New List(Of Integer) From {2, 3}, 0)
                   Dim outFile = Path.Combine(dir, "moved.pdf")
                   frm.SaveUnlockedPdfFile(Doc(frm), outFile, "")
                   Assert.Equal(New String() {"A3", "A4", "A1", "A2"}, PageTexts(outFile).ToArray())
                   Assert.Equal("1", frm.lvPages.Items(0).Text)
                   NoErrors()
                   frm.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub BlankPageIsInsertedAfterTheCurrentPage()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim frm = OpenInForm(MakePdf(dir, "a", "A1", "A2"))
                   frm.lvPages.Items(0).Selected = True
                   frm.AddBlankPage()
                   Dim outFile = Path.Combine(dir, "blank.pdf")
                   frm.SaveUnlockedPdfFile(Doc(frm), outFile, "")
                   Assert.Equal(New String() {"A1", "", "A2"}, PageTexts(outFile).ToArray())
                   NoErrors()
                   frm.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveChangesWritesOverTheOpenedFile()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim pdf = MakePdf(dir, "a", "A1", "A2")
                   Dim frm = OpenInForm(pdf)
                   frm.lvPages.Items(0).Selected = True
                   frm.DeletePageFromPdf(False)
                   frm.SaveChangesToPdf()
                   Assert.Equal(New String() {"A2"}, PageTexts(pdf).ToArray())
                   NoErrors()
                   frm.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub SelectedPagesAreSavedAsANewPdf()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim frm = OpenInForm(MakePdf(dir, "a", "A1", "A2", "A3"))
                   frm.lvPages.Items(1).Selected = True
                   frm.lvPages.Items(2).Selected = True
                   Dim outFile = Path.Combine(dir, "selected.pdf")
                   frm.SaveSelectedPagesAs(Doc(frm), outFile)
                   Assert.Equal(New String() {"A2", "A3"}, PageTexts(outFile).ToArray())
                   NoErrors()
                   frm.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub LockedSaveEncryptsWithTheOpenPassword()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim frm = OpenInForm(MakePdf(dir, "a", "A1"))
                   Dim sec As New cSecurity With {.blnOpenPassword = True, .strOpenPassword = "open1", .blnPermissionsPassword = True, .strPermissionsPassword = "owner1", .blnAllowPrinting = True}
                   Assert.True(mPDF.ApplyPasswordToPdf(Doc(frm), sec))
                   Dim outFile = Path.Combine(dir, "locked.pdf")
                   Doc(frm).Save(outFile)
                   Assert.True(mPDF.IsPdfPasswordProtected(outFile))
                   Assert.Equal(New String() {"A1"}, PageTexts(outFile, "open1").ToArray())
                   Dim pw As String = "open1"
                   Dim reopened As GemBox.Pdf.PdfDocument = Nothing
                   Assert.True(mPDF.TryPasswordProtectedPDF(reopened, outFile, pw))
                   NoErrors()
                   frm.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub AllPagesAreSavedAsOneMultiPageTiff()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim frm = OpenInForm(MakePdf(dir, "a", "A1", "A2"))
                   Dim outFile = Path.Combine(dir, "pages.tif")
                   frm.SavePdfAsMultiPageTIFF(outFile)
                   Using img = Image.FromFile(outFile)
                       Assert.Equal(2, img.GetFrameCount(Imaging.FrameDimension.Page))
                   End Using
                   NoErrors()
                   frm.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub AttachmentsAreEmbeddedAndExtracted()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim pdf = MakePdf(dir, "a", "A1")
                   Dim note = Path.Combine(dir, "note.txt")
                   File.WriteAllText(note, "attached text")
                   Assert.True(mPDFMerger.EmbedAttachmentToExistingPdfFile(pdf, New String() {note}))
                   Dim outDir = Path.Combine(dir, "out")
                   Directory.CreateDirectory(outDir)
                   Assert.Equal(1, mPDF.GetAttachments(pdf, "", outDir))
                   Assert.Equal("attached text", File.ReadAllText(Path.Combine(outDir, "note.txt")))
                   NoErrors()
               End Sub)
    End Sub

    <Fact>
    Public Sub TextFileIsConvertedBeforeItsPagesAreInserted()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim txt = Path.Combine(dir, "memo.txt")
                   File.WriteAllText(txt, "Memo line one")
                   Dim pdfOut = mMain.FileToPDF(txt, Path.Combine(dir, "memo.pdf"), True, False, "")
                   Assert.True(File.Exists(pdfOut), pdfOut)
                   Assert.Contains("Memo line one", String.Join(" ", PageTexts(pdfOut)))
                   NoErrors()
               End Sub)
    End Sub

    <Fact>
    Public Sub EmailFileIsConvertedWithItsAttachment()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim eml = Path.Combine(dir, "mail.eml")
                   File.WriteAllText(eml, "From: Ann <ann@example.org>" & vbCrLf & "To: Bob <bob@example.org>" & vbCrLf &
                       "Subject: Quarterly figures" & vbCrLf & "MIME-Version: 1.0" & vbCrLf &
                       "Content-Type: multipart/mixed; boundary=""b1""" & vbCrLf & vbCrLf &
                       "--b1" & vbCrLf & "Content-Type: text/plain" & vbCrLf & vbCrLf & "Figures are attached." & vbCrLf &
                       "--b1" & vbCrLf & "Content-Type: text/plain; name=""data.txt""" & vbCrLf & "Content-Disposition: attachment; filename=""data.txt""" & vbCrLf & vbCrLf & "1,2,3" & vbCrLf &
                       "--b1--" & vbCrLf)
                   Dim pdfOut = mMain.FileToPDF(eml, Path.Combine(dir, "mail.pdf"), True, False, "")
                   Dim text = String.Join(" ", PageTexts(pdfOut))
                   Assert.Contains("Quarterly figures", text)
                   Assert.Contains("Figures are attached.", text)
                   Dim outDir = Path.Combine(dir, "att")
                   Directory.CreateDirectory(outDir)
                   Assert.Equal(1, mPDF.GetAttachments(pdfOut, "", outDir))
                   NoErrors()
               End Sub)
    End Sub

    <Fact>
    Public Sub SpreadsheetIsConvertedToPdf()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim csv = Path.Combine(dir, "sales.csv")
                   File.WriteAllText(csv, "Region,Total" & vbLf & "North,1200" & vbLf & "South,800" & vbLf)
                   Dim pdfOut = mMain.FileToPDF(csv, Path.Combine(dir, "sales.pdf"), True, False, "")
                   Assert.Contains("North", String.Join(" ", PageTexts(pdfOut)))
                   NoErrors()
               End Sub)
    End Sub

    <Fact>
    Public Sub ImageIsPlacedOnAPageOfThePaperSize()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim png = Path.Combine(dir, "photo.png")
                   Using bmp As New Bitmap(400, 300)
                       Using g = Graphics.FromImage(bmp)
                           g.Clear(Color.SteelBlue)
                       End Using
                       bmp.Save(png, Imaging.ImageFormat.Png)
                   End Using
                   Dim pdfOut = mMain.FileToPDF(png, Path.Combine(dir, "photo.pdf"), True, False, "")
                   Using d = UglyToad.PdfPig.PdfDocument.Open(pdfOut)
                       Assert.Equal(1, d.NumberOfPages)
                       Assert.Equal(1, d.GetPage(1).GetImages().Count())
                   End Using
                   NoErrors()
               End Sub)
    End Sub

    <Fact>
    Public Sub PresentationIsConvertedSlideByPage()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   ' A two-slide .pptx, made by LibreOffice from a two-page PDF.
                   Dim src = MakePdf(dir, "deck", "Slide one", "Slide two")
                   Dim psi As New ProcessStartInfo("soffice", "--headless --norestore -env:UserInstallation=file://" & dir & "/lo --infilter=impress_pdf_import --convert-to pptx --outdir " & dir & " " & src) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
                   Using p = Process.Start(psi)
                       p.StandardOutput.ReadToEnd()
                       p.WaitForExit()
                   End Using
                   Dim pptx = Path.Combine(dir, "deck.pptx")
                   Dim pdfOut = mMain.FileToPDF(pptx, Path.Combine(dir, "slides.pdf"), True, False, "")
                   Dim texts = PageTexts(pdfOut)
                   Assert.Equal(2, texts.Count)
                   Assert.Contains("Slide two", texts(1))
                   NoErrors()
               End Sub)
    End Sub

End Class