''' <summary>The rules the converter's jobs rest on: which files it takes, the trial, and its error paths.</summary>
Public Class FileToPDFRuleTests

    <Fact>
    Public Sub FileTypes_QueueTakesDocumentsAndContainersButNoPrograms()
        Assert.True(mFileExtension.IsFileExtensionSupported("C:\in\Report.DOCX"))
        Assert.True(mFileExtension.IsFileExtensionSupported("/in/mail.msg"))
        Assert.False(mFileExtension.IsSupportedSourceFileFormat("/in/archive.zip"))   ' opened, not converted
        Assert.True(mFileExtension.IsBannedFileExtension("setup.exe"))
        Assert.True(mFileExtension.IsExcelDocs("figures.csv"))
    End Sub

    <Fact>
    Public Sub Trial_EndsThirtyDaysAfterItsStart()
        Dim objSaved As cSettings = mGlobal.objGlobalSettings
        Try
            mGlobal.objGlobalSettings = New cSettings
            Dim strUnique As String = fncGetUniqueString()
            mGlobal.objGlobalSettings.strLicenseXML = LicenseXml(fncBuildRegText(strUnique, Today.AddDays(-3)))
            Assert.Equal(27, fncGetTrialDaysRemaining())
            mGlobal.objGlobalSettings.strLicenseXML = LicenseXml(fncBuildRegText(strUnique, Today.AddDays(-31)))
            Assert.Equal(0, fncGetTrialDaysRemaining())
        Finally
            mGlobal.objGlobalSettings = objSaved
        End Try
    End Sub

    Private Shared Function LicenseXml(ByVal strText As String) As String
        Return "<tblReg><Data><license>" & strText & "</license><key></key><user></user><dateactivated></dateactivated></Data></tblReg>"
    End Function

    <Fact>
    Public Sub FileToPDF_MissingSource_WritesNothing()
        Dim strOut As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pdf.tmp")
        Dim strResult As String = mMain.FileToPDF("/nonexistent/folder/plan.docx", strOut)
        Assert.Equal(strOut, strResult)
        Assert.False(File.Exists(strOut))
    End Sub

    <Fact>
    Public Sub WordConversion_MissingDocument_GivesNoPath()
        Assert.Null(mWordAutomation.fncConvertRTF2WordDocuments("/nonexistent/plan.docx", Path.Combine(Path.GetTempPath(), "plan.pdf")))
        mWordAutomation.ShutdownWord()
    End Sub

    <Fact>
    Public Sub FolderPath_TakesBothSeparators()
        Assert.Equal("/tmp/in/", mFileHandling.fncGetFolderPath("/tmp/in/report.docx"))
        Assert.Equal("C:\in\", mFileHandling.fncGetFolderPath("C:\in\report.docx"))
    End Sub

End Class
