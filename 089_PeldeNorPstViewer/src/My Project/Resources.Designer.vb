Namespace My.Resources

    ''' <summary>
    ''' The program's resources: blank is the placeholder icon of an attachment whose file type has
    ''' no icon of its own (the original art is absent; a blank 16x16 image stands in).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resource1

        Friend ReadOnly Property blank() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property
    End Module
End Namespace
