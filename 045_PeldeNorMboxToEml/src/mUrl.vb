''' <summary>
''' All pages share one site root. Each Sub opens its address through ExecuteShell.
''' </summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        ExecuteShell("https://www.software-vendor.example/mbox-to-eml-converter/purchase/")
    End Sub

    Public Sub KnowledgeBaseUrl()
        ExecuteShell("https://www.software-vendor.example/mbox-to-eml-converter/kb/")
    End Sub

    Public Sub ProductUrl()
        ExecuteShell("https://www.software-vendor.example/mbox-to-eml-converter/")
    End Sub

End Module
