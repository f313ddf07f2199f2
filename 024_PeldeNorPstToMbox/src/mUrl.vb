''' <summary>
''' All pages share one site root. Each Sub opens its address through ExecuteShell.
''' </summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        ExecuteShell("https://www.software-vendor.example/pst-to-mbox-converter/purchase/")
    End Sub

    Public Sub KnowledgeBaseUrl()
        ExecuteShell("https://www.software-vendor.example/pst-to-mbox-converter/kb/")
    End Sub

    Public Sub ProductUrl()
        ExecuteShell("https://www.software-vendor.example/pst-to-mbox-converter/")
    End Sub

    Public Sub CompanyUrl()
        ExecuteShell("https://www.software-vendor.example/")
    End Sub

    Public Sub DownloadUrl()
        ExecuteShell("https://www.software-vendor.example/pst-to-mbox-converter/download-setup/")
    End Sub

    ''' <summary>
    ''' This must stay equal to the address DownloadUrl opens.
    ''' </summary>
    Public Function GetDownloadUrl() As String
        Return "https://www.software-vendor.example/pst-to-mbox-converter/download-setup/"
    End Function

End Module
