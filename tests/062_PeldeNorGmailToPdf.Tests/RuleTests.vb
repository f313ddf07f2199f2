Imports GemBox.Pdf

''' <summary>The rules the PDF jobs rest on: passwords, Bates numbering, template storage, unknown accounts.</summary>
Public Class RuleTests
    Implements IDisposable

    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "gtp-rules-" & Guid.NewGuid().ToString("N").Substring(0, 8))

    Private Function NewPdf(intPages As Integer) As PdfDocument
        Directory.CreateDirectory(m_Folder)
        Dim doc As New PdfDocument()
        For i As Integer = 1 To intPages
            doc.Pages.Add()
        Next
        Return doc
    End Function

    ''' <summary>A PDF locked with a security template opens only with its password.</summary>
    <Fact>
    Public Sub LockedPdfOpensOnlyWithItsPassword()
        Dim doc As PdfDocument = NewPdf(1)
        Dim objSecurity As New cSecurity With {.blnOpenPassword = True, .strOpenPassword = "s3cret", .blnPermissionsPassword = True, .strPermissionsPassword = "owner", .blnAllowPrinting = True}
        Assert.True(mPDF.ApplyPasswordToPdf(doc, objSecurity, False))
        Dim strPdf As String = Path.Combine(m_Folder, "locked.pdf")
        doc.Save(strPdf)
        Assert.True(mPDF.IsPdfPasswordProtected(strPdf))
        Dim opened As PdfDocument = Nothing
        Assert.False(mPDF.TryPasswordProtectedPDF(opened, strPdf, "wrong", True))
        Assert.Null(opened)
        Assert.True(mPDF.TryPasswordProtectedPDF(opened, strPdf, "s3cret", True))
        Assert.Equal(1, opened.Pages.Count)
        ' A template with no password ticked sets nothing.
        Assert.False(mPDF.ApplyPasswordToPdf(NewPdf(1), New cSecurity With {.strOpenPassword = "unused"}, False))
    End Sub

    ''' <summary>Bates numbers run on from one PDF to the next within a run.</summary>
    <Fact>
    Public Sub BatesNumbersRunOnAcrossFiles()
        Dim objBates As New cBate With {.BatesTemplateName = "Case", .strPrefix = "A-", .strSuffix = "-X", .intStartNumber = 98, .intDigits = 3}
        Assert.True(mPDF.AddBatesToPdf(NewPdf(2), objBates))
        Assert.Equal(100, objBates.intNextNumber)
        Assert.True(mPDF.AddBatesToPdf(NewPdf(1), objBates))
        Assert.Equal(101, objBates.intNextNumber)
        Assert.Equal("A-100-X", mPDF.GetBatesText(objBates, 100))
        Assert.False(mPDF.AddBatesToPdf(NewPdf(1), New cBate))
    End Sub

    ''' <summary>Watermark templates survive the registry text (lines kept), nameless ones are dropped.</summary>
    <Fact>
    Public Sub WatermarkTemplatesRoundTrip()
        Dim objList As New cWatermarks
        objList.dicList("Two lines") = New cWatermark With {.TemplateName = "Two lines", .WatermarkType = enWatermarkType.Text, .watermarkText = {"COPY", "Do not share"}, .intFontSize = 30, .intOpacity = 50}
        Dim objRead As New cWatermarks
        objRead.FromText(objList.ToText() & ">|2|x||10|10")
        Assert.Equal({"Two lines"}, objRead.dicList.Keys.ToArray())
        Dim w As cWatermark = objRead.dicList("Two lines")
        Assert.Equal(enWatermarkType.Text, w.WatermarkType)
        Assert.Equal({"COPY", "Do not share"}, w.watermarkText)
        Assert.Equal(30, w.intFontSize)
    End Sub

    ''' <summary>A checked folder of an account that is not connected converts nothing.</summary>
    <Fact>
    Public Sub FoldersOfUnknownAccountConvertNothing()
        Using objRun As New ProgramRun
            colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String)) From {
                {"nobody@example.com", New Dictionary(Of String, String) From {{"INBOX", "INBOX"}}}}
            Directory.CreateDirectory(m_Folder)
            strPdfDestinationFolder = m_Folder
            WorkMode = eBatchMode.eBatchPstToPDF
            objRun.RunProgressWork()
            Assert.Empty(Directory.GetFiles(m_Folder, "*", SearchOption.AllDirectories))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Directory.Exists(m_Folder) Then Directory.Delete(m_Folder, True)
        Catch ex As Exception
        End Try
    End Sub

End Class
