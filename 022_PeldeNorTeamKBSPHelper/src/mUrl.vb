''' <summary>
''' Opens fixed vendor web pages through ExecuteShell, one routine per page. GetDownloadUrl returns
''' the page address as text instead of opening it.
''' </summary>
Public Module mUrl
   Public Sub PurchaseUrl()
      ExecuteShell("https://www.vendor.example/knowledge-base-addins/purchase/")
   End Sub

   Public Sub VideoUrl()
      ExecuteShell("https://www.vendor.example/knowledge-base-addins/video-tutorials/")
   End Sub

   Public Sub ProductUrl()
      ExecuteShell("https://www.vendor.example/knowledge-base-addins/")
   End Sub

   Public Sub CompanyUrl()
      ExecuteShell("https://www.vendor.example/")
   End Sub

   Public Sub DownloadUrl()
      ExecuteShell("https://www.vendor.example/knowledge-base-addins/download-setup/")
   End Sub

   ''' <summary>
   ''' Returns the same address that DownloadUrl opens, so the two strings must be changed together.
   ''' </summary>
   Public Function GetDownloadUrl() As String
      Return "https://www.vendor.example/knowledge-base-addins/download-setup/"
   End Function
End Module
