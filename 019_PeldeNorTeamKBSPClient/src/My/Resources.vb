Namespace My.Resources

    ''' <summary>
    ''' The search window's image (its play button). The art is not in the repo: a blank 16x16
    ''' placeholder, made once.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private bmpStart As System.Drawing.Bitmap

        Friend ReadOnly Property media_playback_start_2() As System.Drawing.Bitmap
            Get
                If bmpStart Is Nothing Then bmpStart = New System.Drawing.Bitmap(16, 16)
                Return bmpStart
            End Get
        End Property
    End Module
End Namespace
