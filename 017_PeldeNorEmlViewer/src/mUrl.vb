''' <summary>The EML Viewer's vendor pages, opened in the browser through ExecuteShell.</summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        ExecuteShell("https://www.vendor.example/eml-viewer/purchase/")
    End Sub

    Public Sub ProductUrl()
        ExecuteShell("https://www.vendor.example/eml-viewer/")
    End Sub

End Module
