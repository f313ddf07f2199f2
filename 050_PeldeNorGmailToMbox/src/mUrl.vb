''' <summary>
''' Vendor pages of the Gmail to MBOX Converter, opened in the browser.
''' </summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/gmail-to-mbox-converter/purchase/")
    End Sub

    Public Sub ProductUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/gmail-to-mbox-converter/")
    End Sub

    ''' <summary>
    ''' The knowledge-base page on creating a Gmail app password (linked from frmLogin).
    ''' </summary>
    Public Sub AppPasswordKb()
        mFileHandling.ExecuteShell("https://www.vendor.example/gmail-to-mbox-converter/kb/app-password/")
    End Sub

End Module
