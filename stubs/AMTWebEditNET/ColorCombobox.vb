' Stand-in for AMTWebEditNET.ColorCombobox: a drop-down list of named colours drawn as swatches;
' SelectedColor is the chosen colour.
Public Class ColorCombobox
    Inherits ComboBox

    Public Enum ColorEnum
        KnownColors = 0
        WebColors = 1
        SystemColors = 2
    End Enum

    Public Enum FocusStyleEnum
        Normal = 0
        Border = 1
    End Enum

    Private enColorType As ColorEnum

    Public Property FocusStyle As FocusStyleEnum

    Public Sub New()
        DrawMode = DrawMode.OwnerDrawFixed
        DropDownStyle = ComboBoxStyle.DropDownList
        FillColors()
    End Sub

    Public Property ColorType As ColorEnum
        Get
            Return enColorType
        End Get
        Set(v As ColorEnum)
            enColorType = v
            FillColors()
        End Set
    End Property

    Private Sub FillColors()
        Items.Clear()
        For Each k As KnownColor In [Enum].GetValues(GetType(KnownColor))
            Dim c As Color = Color.FromKnownColor(k)
            If (enColorType = ColorEnum.SystemColors) = c.IsSystemColor AndAlso c.A = 255 Then Items.Add(c)
        Next
    End Sub

    ''' <summary>The chosen colour; a colour not in the list is added to it.</summary>
    Public Property SelectedColor As Color
        Get
            If SelectedItem Is Nothing Then Return Color.Empty
            Return DirectCast(SelectedItem, Color)
        End Get
        Set(v As Color)
            If v.IsEmpty Then SelectedIndex = -1 : Exit Property
            For i As Integer = 0 To Items.Count - 1
                If DirectCast(Items(i), Color).ToArgb() = v.ToArgb() Then SelectedIndex = i : Exit Property
            Next
            SelectedIndex = Items.Add(v)
        End Set
    End Property

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        e.DrawBackground()
        If e.Index >= 0 Then
            Dim c As Color = DirectCast(Items(e.Index), Color)
            Using b As New SolidBrush(c)
                e.Graphics.FillRectangle(b, e.Bounds.Left + 2, e.Bounds.Top + 2, 20, e.Bounds.Height - 4)
            End Using
            e.Graphics.DrawRectangle(Pens.Black, e.Bounds.Left + 2, e.Bounds.Top + 2, 20, e.Bounds.Height - 4)
            TextRenderer.DrawText(e.Graphics, If(c.IsNamedColor, c.Name, ColorTranslator.ToHtml(c)), e.Font, New Point(e.Bounds.Left + 26, e.Bounds.Top + 1), e.ForeColor)
        End If
        If FocusStyle = FocusStyleEnum.Border Then e.DrawFocusRectangle()
        MyBase.OnDrawItem(e)
    End Sub
End Class
