''' <summary>
''' Opens the product's PDF manual and its web pages through mFileHandling.ExecuteShell.
''' OpenHelpPDFFile looks for PdfToPdfaManual.pdf in the application folder, then in the folder that
''' GetParentFolderFromChildFolderPath returns for it, and does nothing if neither file exists. The
''' other subs pass fixed web addresses and have no error handler of their own, so errors from
''' ExecuteShell reach their callers.
''' </summary>
Module mUrl

    'Complete product manual
    Public Sub OpenHelpPDFFile()

10:     On Error GoTo PROC_ERR

20:     'Complete PDF help file

        ' The second lookup runs only when the first path is missing, so a manual next to the
        ' application wins.
        Dim strPdfManual As String

30:     strPdfManual = mFileHandling.fncClearEndSlash(mFileHandling.GetAppFolderPath()) & "\PdfToPdfaManual.pdf"

40:     If My.Computer.FileSystem.FileExists(strPdfManual) = False Then
50:         strPdfManual = mFileHandling.fncClearEndSlash(PeldeNor.FileToPDFHelper.mWordAutomation.GetParentFolderFromChildFolderPath(mFileHandling.fncClearEndSlash(mFileHandling.GetAppFolderPath()))) & "\PdfToPdfaManual.pdf"
60:     End If

70:     If My.Computer.FileSystem.FileExists(strPdfManual) = True Then
80:         mFileHandling.ExecuteShell(strPdfManual, "")
90:     End If

100:    Exit Sub

' Errors are logged under the toolbar help command's name.
PROC_ERR:
110:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Toolbar.cmdHelpTopics.Click")

    End Sub
    'URL Location
    Public Sub PurchaseUrl()

        Dim strUrl As String = ""

        strUrl = "https://www.pdfvendor.example/pdf-to-pdf-a/purchase/"

        mFileHandling.ExecuteShell(strUrl, "")

    End Sub
    Public Sub ProductUrl()

        Dim strUrl As String = ""

        strUrl = "https://www.pdfvendor.example/pdf-to-pdf-a/"

        mFileHandling.ExecuteShell(strUrl, "")

    End Sub
    Public Sub CompanyUrl()

        mFileHandling.ExecuteShell("https://www.pdfvendor.example/", "")

    End Sub
    Public Sub DownloadUrl()

        Dim strUrl As String = ""

        strUrl = "https://www.pdfvendor.example/pdf-to-pdf-a/download-setup/"

        mFileHandling.ExecuteShell(strUrl, "")

    End Sub
    Public Sub OcrUrl()

        Dim strUrl As String = ""

        strUrl = "https://www.pdfvendor.example/support/ocr/"

        mFileHandling.ExecuteShell(strUrl, "")

    End Sub

End Module
