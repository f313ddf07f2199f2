Namespace My.Resources

    ''' <summary>
    ''' The KB picker's images (article, export formats, close). The art is not in the repo: each
    ''' is a blank 16x16 placeholder, made once.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private ReadOnly dicImages As New Dictionary(Of String, System.Drawing.Bitmap)

        Private Function Placeholder(ByVal strName As String) As System.Drawing.Bitmap
            If Not dicImages.ContainsKey(strName) Then dicImages(strName) = New System.Drawing.Bitmap(16, 16)
            Return dicImages(strName)
        End Function

        Friend ReadOnly Property KB() As System.Drawing.Bitmap
            Get
                Return Placeholder("KB")
            End Get
        End Property
        Friend ReadOnly Property mht() As System.Drawing.Bitmap
            Get
                Return Placeholder("mht")
            End Get
        End Property
        Friend ReadOnly Property pdf() As System.Drawing.Bitmap
            Get
                Return Placeholder("pdf")
            End Get
        End Property
        Friend ReadOnly Property shutdown() As System.Drawing.Bitmap
            Get
                Return Placeholder("shutdown")
            End Get
        End Property
        Friend ReadOnly Property worddoc() As System.Drawing.Bitmap
            Get
                Return Placeholder("worddoc")
            End Get
        End Property
        Friend ReadOnly Property xps() As System.Drawing.Bitmap
            Get
                Return Placeholder("xps")
            End Get
        End Property
    End Module
End Namespace
