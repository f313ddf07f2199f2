''' <summary>
''' Vendor pages of the Exchange Mailbox to MBOX Converter, opened in the browser.
''' </summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/exchange-mailbox-to-mbox-converter/purchase/")
    End Sub

    Public Sub ProductUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/exchange-mailbox-to-mbox-converter/")
    End Sub

    Public Sub KnowledgeBaseUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/exchange-mailbox-to-mbox-converter/faq/")
    End Sub

End Module
