Public Module mUrl

    ''' <summary>
    ''' Function is used to open the purchase url in the web browser
    ''' </summary>
    Public Sub PurchaseUrl()
        ExecuteShell("https://www.vendor.example/timesheet-addins/purchase/")
    End Sub

    Public Sub VideoUrl()
        ExecuteShell("https://www.vendor.example/timesheet-addins/video-tutorials/")
    End Sub

    ''' <summary>
    ''' Function is used to open the product url in the web browser
    ''' </summary>
    Public Sub ProductUrl()
        ExecuteShell("https://www.vendor.example/timesheet-addins/")
    End Sub

    ''' <summary>
    ''' Function is used to open the company url in the web browser
    ''' </summary>
    Public Sub CompanyUrl()
        ExecuteShell("https://www.vendor.example/")
    End Sub

    ''' <summary>
    ''' subCheckUpgrade opens this when the user accepts a web upgrade. Keep it equal to
    ''' GetDownloadUrl.
    ''' </summary>
    Public Sub DownloadUrl()
        ExecuteShell("https://www.vendor.example/timesheet-addins/download-setup/")
    End Sub
    ''' <summary>
    ''' Function is used to Get the download url
    ''' </summary>
    Public Function GetDownloadUrl() As String
        ' This is the same address DownloadUrl opens, so change both together.
        GetDownloadUrl = "https://www.vendor.example/timesheet-addins/download-setup/"
    End Function

End Module
