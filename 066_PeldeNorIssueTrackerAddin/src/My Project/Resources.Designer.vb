' The add-in's own resources (My.Resources): the images its forms read (blank placeholders).
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("PeldeNor.IssueTrackerAddin.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ChooseExchangeFolder() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ChooseExchangeFolder"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ChooseExchangeUserBook() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ChooseExchangeUserBook"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExchangeFolder() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ExchangeFolder"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property KB() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("KB"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_add() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder_add"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property shutdown() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("shutdown"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
