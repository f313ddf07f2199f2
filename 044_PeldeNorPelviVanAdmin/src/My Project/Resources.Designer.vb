Namespace My.Resources
    ''' <summary>
    ''' The button images the admin forms read; the art is not in the repo, so each is a blank
    ''' 16x16 placeholder.
    ''' </summary>
    Friend Module Resources
        Friend ReadOnly Property Save As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property

        Friend ReadOnly Property shutdown As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property
    End Module
End Namespace
