''' <summary>The product's web pages (Help menu), opened in the browser.</summary>
Public Module mUrl

    Public Sub ProductUrl()
        mFileHandling.ExecuteShell("https://www.peldenor.com/pdf-attachment-remover/")
    End Sub

    Public Sub KnowledgeBaseUrl()
        mFileHandling.ExecuteShell("https://www.peldenor.com/pdf-attachment-remover/kb/")
    End Sub

    Public Sub PurchaseUrl()
        mFileHandling.ExecuteShell("https://www.peldenor.com/pdf-attachment-remover/purchase/")
    End Sub
End Module
