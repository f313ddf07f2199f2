Imports System.IO

''' <summary>The rules and error paths the jobs rest on.</summary>
Public Class OrganizerRuleTests

    <Fact>
    Public Sub DeletingEveryPageIsRefused()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim frm = OpenInForm(MakePdf(dir, "a", "A1", "A2"))
                   frm.lvPages.Items(0).Selected = True
                   frm.lvPages.Items(1).Selected = True
                   frm.DeletePageFromPdf(False)
                   Assert.Equal(2, Doc(frm).Pages.Count)
                   Assert.Contains(Dialogs, Function(d) d.Contains("at least one page"))
                   frm.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRejectedAndThePromptCancelled()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim doc As New GemBox.Pdf.PdfDocument()
                   doc.Pages.Add()
                   Dim sec As New cSecurity With {.blnOpenPassword = True, .strOpenPassword = "right"}
                   mPDF.ApplyPasswordToPdf(doc, sec)
                   Dim pdf = Path.Combine(dir, "locked.pdf")
                   doc.Save(pdf)
                   Dim opened As GemBox.Pdf.PdfDocument = Nothing
                   Assert.False(mPDF.TryPasswordProtectedPDF(opened, pdf, "wrong"))
                   Assert.Null(opened)
                   Assert.Contains(Dialogs, Function(d) d.StartsWith("PASSWORD:"))
               End Sub)
    End Sub

    <Fact>
    Public Sub PermissionsMapToThePdfAccessBits()
        Dim sec As New cSecurity With {.blnAllowPrinting = True, .blnAllowCopy = True, .blnAllowAssembly = True}
        Assert.Equal(4 Or 16 Or 1024, CInt(mPDF.GemBoxPermission(sec)))
    End Sub

    <Fact>
    Public Sub SecurityTemplatesSurviveTheRegistryText()
        Dim list As New cSecuritys
        list.FromText("Office|-1|pw|0||-1|0|0|-1|0|0|0|0>Open|0||0||0|0|0|0|0|0|0|0")
        Assert.Equal(2, list.dicList.Count)
        Dim again As New cSecuritys
        again.FromText(list.ToText())
        Assert.Equal("pw", again.dicList("Office").strOpenPassword)
        Assert.True(again.dicList("Office").blnAllowCopy)
    End Sub

    <Fact>
    Public Sub FileTypesPickTheConverter()
        Assert.True(IsSupportedSourceFileFormat("c:\x\report.DOCX"))
        Assert.True(IsGemBoxDocumentDocs("report.docx"))
        Assert.True(IsWordUnfriendlyFileFormat("a.pdf"))
        Assert.True(IsBannedFileFormat("setup.exe"))
        Assert.False(IsSupportedSourceFileFormat("setup.exe"))
        Assert.True(IsFreeImageRAW("photo.NEF"))
    End Sub

    <Fact>
    Public Sub ImageIsReadAndWrittenAsPng()
        RunSta(Sub()
                   Dim dir = WorkDir()
                   Dim bmpFile = Path.Combine(dir, "scan.bmp")
                   Using bmp As New Bitmap(40, 20)
                       bmp.Save(bmpFile, Imaging.ImageFormat.Bmp)
                   End Using
                   Dim png = mBestFitImage.ProcessImageToPNG(bmpFile)
                   Using img = Image.FromFile(png.Replace("\"c, "/"c))
                       Assert.Equal(Imaging.ImageFormat.Png.Guid, img.RawFormat.Guid)
                       Assert.Equal(40, img.Width)
                   End Using
                   NoErrors()
               End Sub)
    End Sub

End Class