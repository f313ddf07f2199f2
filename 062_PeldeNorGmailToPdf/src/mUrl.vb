''' <summary>
''' Vendor pages of the Gmail to PDF Converter, opened in the browser.
''' </summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/gmail-to-pdf-converter/purchase/")
    End Sub

    Public Sub ProductUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/gmail-to-pdf-converter/")
    End Sub

    ''' <summary>
    ''' The knowledge-base page on creating a Gmail app password (linked from frmLogin).
    ''' </summary>
    Public Sub AppPasswordKb()
        mFileHandling.ExecuteShell("https://www.vendor.example/gmail-to-pdf-converter/kb/app-password/")
    End Sub

    Public Sub KnowledgeBaseUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/gmail-to-pdf-converter/kb/")
    End Sub

End Module
