''' <summary>
''' Vendor pages of the M365 Email to MBOX Converter, opened in the browser.
''' </summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/m365-email-to-mbox-converter/purchase/")
    End Sub

    Public Sub ProductUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/m365-email-to-mbox-converter/")
    End Sub

    Public Sub KnowledgeBaseUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/m365-email-to-mbox-converter/faq/")
    End Sub

End Module
