''' <summary>The PST Viewer's vendor pages, opened in the browser through ExecuteShell.</summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        ExecuteShell("https://www.vendor.example/pst-viewer/purchase/")
    End Sub

    Public Sub ProductUrl()
        ExecuteShell("https://www.vendor.example/pst-viewer/")
    End Sub


    Public Sub KnowledgeBaseUrl()
        ExecuteShell("https://www.vendor.example/pst-viewer/kb/")
    End Sub
End Module
