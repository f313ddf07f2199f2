''' <summary>
''' Opens fixed web addresses through ExecuteShell, with one Sub per page. GetDownloadUrl returns
''' the same address that DownloadUrl opens, so these two strings must change together.
''' </summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        ExecuteShell("https://www.peldenor.com/pdf-protector/purchase/")
    End Sub

    Public Sub KnowledgeBaseUrl()
        ExecuteShell("https://www.peldenor.com/pdf-protector/kb/")
    End Sub

    Public Sub ProductUrl()
        ExecuteShell("https://www.peldenor.com/pdf-protector/")
    End Sub

    Public Sub CompanyUrl()
        ExecuteShell("https://www.peldenor.com/")
    End Sub


    Public Sub DownloadUrl()
        ExecuteShell("https://www.peldenor.com/pdf-protector/download-setup/")
    End Sub
    Public Function GetDownloadUrl() As String
        Return "https://www.peldenor.com/pdf-protector/download-setup/"
    End Function
End Module
