Namespace Global.PeldeNor.PstToPdfHelper

''' <summary>
''' All pages share one site root. Each Sub opens its address through ExecuteShell.
''' </summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        ExecuteShell("https://www.software-vendor.example/pst-to-pdf-converter/purchase/")
    End Sub

    Public Sub KnowledgeBaseUrl()
        ExecuteShell("https://www.software-vendor.example/pst-to-pdf-converter/kb/")
    End Sub

    Public Sub ProductUrl()
        ExecuteShell("https://www.software-vendor.example/pst-to-pdf-converter/")
    End Sub

End Module

End Namespace
