Imports PeldeNor.FileToPDFHelper
''' <summary>The product's web pages (Help menu), opened in the browser.</summary>
Public Module mUrl

    Public Sub ProductUrl()
        ExecuteShell("https://www.peldenor.com/pdf-page-inserter/")
    End Sub

    Public Sub KnowledgeBaseUrl()
        ExecuteShell("https://www.peldenor.com/pdf-page-inserter/kb/")
    End Sub

    Public Sub PurchaseUrl()
        ExecuteShell("https://www.peldenor.com/pdf-page-inserter/purchase/")
    End Sub
End Module
