Imports System.Drawing.Drawing2D

''' <summary>Icon sizes of the file list (queue) icons.</summary>
Public Enum ShellIconSize
    Small = 0
    Large = 1
End Enum

''' <summary>
''' An icon for a file extension, shown beside the queued file names. There is no shell icon store
''' here, so the icon is drawn: a page with the extension written on it, one per extension and size.
''' </summary>
Public Class FileAssociatedIcon

    Private Shared dicIcons As New Dictionary(Of String, Icon)

    Public Shared Function GetIconForExtension(ByVal strExtension As String, ByVal size As ShellIconSize) As Icon
        Dim strExt As String = UCase(Replace(Trim(strExtension), ".", ""))
        Dim strKey As String = strExt & "|" & CInt(size)
        If dicIcons.ContainsKey(strKey) Then Return dicIcons(strKey)
        Dim intSize As Integer = If(size = ShellIconSize.Small, 16, 32)
        Using bmp As New Bitmap(intSize, intSize)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.SmoothingMode = SmoothingMode.AntiAlias
                g.Clear(Color.Transparent)
                g.FillRectangle(Brushes.White, 1, 0, intSize - 3, intSize - 1)
                g.DrawRectangle(Pens.Gray, 1, 0, intSize - 3, intSize - 1)
                Using f As New Font(FontFamily.GenericSansSerif, If(intSize = 16, 5.0F, 8.0F), FontStyle.Bold, GraphicsUnit.Pixel)
                    Dim sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                    g.DrawString(If(strExt.Length > 3, strExt.Substring(0, 3), strExt), f, Brushes.DarkBlue, New RectangleF(0, 0, intSize, intSize), sf)
                End Using
            End Using
            Dim ico As Icon = Icon.FromHandle(bmp.GetHicon())
            dicIcons(strKey) = ico
            Return ico
        End Using
    End Function

End Class
