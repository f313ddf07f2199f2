Namespace My.Resources

    ''' <summary>
    ''' The program's own images (My.Resources.Resource1): "blank" is the list icon used for a file
    ''' type without a shell icon, a transparent 16x16 placeholder.
    ''' </summary>
    Friend NotInheritable Class Resource1
        Private Sub New()
        End Sub

        Friend Shared ReadOnly Property blank As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property
    End Class

End Namespace
