''' <summary>
''' Vendor pages of the IMAP to EML Converter, opened in the browser.
''' </summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/imap-to-eml-converter/purchase/")
    End Sub

    Public Sub ProductUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/imap-to-eml-converter/")
    End Sub

End Module
