''' <summary>
''' Vendor pages of the Gmail to EML Converter, opened in the browser.
''' </summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/gmail-to-eml-converter/purchase/")
    End Sub

    Public Sub ProductUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/gmail-to-eml-converter/")
    End Sub

    ''' <summary>
    ''' The knowledge-base page on creating a Gmail app password (linked from frmLogin).
    ''' </summary>
    Public Sub AppPasswordKb()
        mFileHandling.ExecuteShell("https://www.vendor.example/gmail-to-eml-converter/kb/app-password/")
    End Sub

End Module
