''' <summary>
''' Every page opened here is built on the same site root as CompanyUrl, so a change of host has to
''' be made in all five addresses.
''' </summary>
Public Module mUrl

    'Purchase URL
    '-------------
    Public Sub PurchaseUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/eml-to-pst-converter/purchase/")
    End Sub

    'Knowledgebase URL
    '----------------
    Public Sub KnowledgeBaseUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/eml-to-pst-converter/kb/")
    End Sub

    'Product Url
    '-------------
    Public Sub ProductUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/eml-to-pst-converter/")
    End Sub

    'Company Url
    '-------------
    Public Sub CompanyUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/")
    End Sub

    'Download Url
    '-------------
    Public Sub DownloadUrl()
        mFileHandling.ExecuteShell("https://www.vendor.example/eml-to-pst-converter/download-setup/")
    End Sub

    ''' <summary>
    ''' This returns the same address that DownloadUrl opens, so the two strings have to be kept
    ''' identical.
    ''' </summary>
    Public Function GetDownloadUrl() As String
        Return "https://www.vendor.example/eml-to-pst-converter/download-setup/"
    End Function

End Module
