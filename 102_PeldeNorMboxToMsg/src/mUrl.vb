''' <summary>
''' All pages share one site root. Each Sub opens its address through ExecuteShell.
''' </summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        ExecuteShell("https://www.software-vendor.example/mbox-to-msg-converter/purchase/")
    End Sub

    Public Sub KnowledgeBaseUrl()
        ExecuteShell("https://www.software-vendor.example/mbox-to-msg-converter/kb/")
    End Sub

    Public Sub ProductUrl()
        ExecuteShell("https://www.software-vendor.example/mbox-to-msg-converter/")
    End Sub

End Module
