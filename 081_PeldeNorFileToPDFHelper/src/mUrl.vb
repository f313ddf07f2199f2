''' <summary>
''' Opens fixed vendor web pages (purchase, video tutorials, product, company, download setup and
''' knowledge base) by passing each address to ExecuteShell. GetDownloadUrl instead returns the
''' download address as text; it is the same address that DownloadUrl opens.
''' </summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        ExecuteShell("https://www.pdfvendor.example/pdf-converter-for-windows/purchase/")
    End Sub

    Public Sub VideoUrl()
        ExecuteShell("https://www.pdfvendor.example/pdf-converter-for-windows/video-tutorials/")
    End Sub

    Public Sub ProductUrl()
        ExecuteShell("https://www.pdfvendor.example/pdf-converter-for-windows/")
    End Sub

    Public Sub CompanyUrl()
        ExecuteShell("https://www.pdfvendor.example/")
    End Sub

    Public Sub DownloadUrl()
        ExecuteShell("https://www.pdfvendor.example/pdf-converter-for-windows/download-setup/")
    End Sub

    Public Function GetDownloadUrl() As String
        Return "https://www.pdfvendor.example/pdf-converter-for-windows/download-setup/"
    End Function

    Public Sub KbUrl()
        ExecuteShell("https://www.pdfvendor.example/kb/category/pdf-converter-for-windows/")
    End Sub


End Module
