' Opens fixed product web pages by passing each address to ExecuteShell. GetDownloadUrl returns
' the download address without opening it, so it must stay equal to the address in DownloadUrl.
Namespace PeldeNor.OLAP.Helper
Public Module mUrl
    Public Sub PurchaseUrl()
        ExecuteShell("https://www.vendor.example/olap-for-outlook/purchase/")
    End Sub

    Public Sub VideoUrl()
        ExecuteShell("https://www.youtube.com/watch?v=TiyPzskLSnM")
    End Sub

    Public Sub ProductUrl()
        ExecuteShell("https://www.vendor.example/olap-for-outlook/")
    End Sub

    Public Sub CompanyUrl()
        ExecuteShell("https://www.vendor.example/")
    End Sub

    Public Sub DownloadUrl()
        ExecuteShell("https://www.vendor.example/olap-for-outlook/download-setup/")
    End Sub

    Public Function GetDownloadUrl() As String
        Return ("https://www.vendor.example/olap-for-outlook/download-setup/")
    End Function
End Module
End Namespace
