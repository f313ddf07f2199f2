''' <summary>The main form of MBOX to MSG Converter: what Mono needs to draw its layout buttons.</summary>
Partial Public Class fMain

    ''' <summary>
    ''' The layout buttons name their image by key in an image list; Mono cannot draw a radio
    ''' button's image from a list, so each is given its image itself.
    ''' </summary>
    Private Sub fMain_LoadImageKeys(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each objButton As ButtonBase In {cbVertical, cbHorizontal}
            Dim objImage As Image = objButton.ImageList.Images(objButton.ImageKey)
            objButton.ImageList = Nothing
            objButton.Image = objImage
        Next
    End Sub
End Class
