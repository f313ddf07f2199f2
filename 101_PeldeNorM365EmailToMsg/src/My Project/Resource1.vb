Namespace My.Resources

    ''' <summary>
    ''' The program's own images. The art of the original is not at hand: blank is a transparent
    ''' 16x16 placeholder (the image of an attachment whose type has no icon).
    ''' </summary>
    Friend Module Resource1

        Friend ReadOnly Property blank As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property

    End Module
End Namespace
