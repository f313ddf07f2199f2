' The My.Settings accessor that the settings designer file (MySettings.Designer.vb) lacks.
Namespace My
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.PeldeNor.TeamTimeSheetCommon.My.MySettings
            Get
                Return Global.PeldeNor.TeamTimeSheetCommon.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
