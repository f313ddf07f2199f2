' My.Resources of the client: the two button images its search form reads (blank placeholders).
Namespace My.Resources
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("PeldeNor.TeamIssueTrackerClient.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property add() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property media_playback_start_2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("media_playback_start_2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
