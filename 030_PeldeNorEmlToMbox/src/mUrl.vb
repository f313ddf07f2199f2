''' <summary>
''' Vendor pages of the EML to MBOX Converter, opened in the browser.
''' </summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/eml-to-mbox-converter/purchase/")
    End Sub

    Public Sub ProductUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/eml-to-mbox-converter/")
    End Sub

End Module
