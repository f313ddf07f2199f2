' The add-in's own My.Resources (its .resx was absent): the bitmaps the forms' designers read, as
' blank placeholder images, from "PeldeNor.TeamIssueTrackerAddin.Resources".
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("PeldeNor.TeamIssueTrackerAddin.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ChooseExchangeFolder() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ChooseExchangeFolder"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ChooseExchangeUserBook() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ChooseExchangeUserBook"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExchangeFolder() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ExchangeFolder"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_add() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder_add"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property shutdown() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("shutdown"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
