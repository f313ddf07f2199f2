''' <summary>
''' Opens fixed web pages by passing each address to ExecuteShell. GetDownloadUrl returns the same
''' address that DownloadUrl opens, for callers that need it as text.
''' </summary>
Public Module mUrl
    Public Sub PurchaseUrl()
        Call ExecuteShell("https://www.kbaddins.example/knowledge-base-addins/purchase/")
    End Sub

    Public Sub VideoUrl()
        Call ExecuteShell("https://www.kbaddins.example/knowledge-base-addins/video-tutorials/")
    End Sub

    Public Sub ProductUrl()
        Call ExecuteShell("https://www.kbaddins.example/knowledge-base-addins/")
    End Sub

    Public Sub CompanyUrl()
        Call ExecuteShell("https://www.kbaddins.example/")
    End Sub

    ''' <summary>
    ''' Called by ShowHTMLUpgradeContent when its dialog returns Yes.
    ''' </summary>
    Public Sub DownloadUrl()
        Call ExecuteShell("https://www.kbaddins.example/knowledge-base-addins/download-setup/")
    End Sub

    Public Function GetDownloadUrl() As String
        GetDownloadUrl = "https://www.kbaddins.example/knowledge-base-addins/download-setup/"
    End Function
End Module
