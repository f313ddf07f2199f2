''' <summary>
''' All pages share one site root. Each Sub opens its address through ExecuteShell.
''' </summary>
Public Module mUrl

    Public Sub PurchaseUrl()
        ExecuteShell("https://www.software-vendor.example/msg-viewer/purchase/")
    End Sub


    Public Sub ProductUrl()
        ExecuteShell("https://www.software-vendor.example/msg-viewer/")
    End Sub

End Module
