' Stand-in for GemBox.Pdf.Content: formatted text drawn on a page, points, rectangles, colours.
' Drawing hands on to PDFsharp 6.2.4 (XGraphics); fonts come from Debian's DejaVu set.
Imports PdfSharp.Drawing

Namespace GemBox.Pdf.Content

    Public Structure PdfPoint
        Public Property X As Double
        Public Property Y As Double
        Public Sub New(ByVal x As Double, ByVal y As Double)
            Me.X = x : Me.Y = y
        End Sub
    End Structure

    Public Structure PdfSize
        Public Property Width As Double
        Public Property Height As Double
        Public Sub New(ByVal w As Double, ByVal h As Double)
            Width = w : Height = h
        End Sub
    End Structure

    Public Structure PdfRectangle
        Public Property Left As Double
        Public Property Bottom As Double
        Public Property Right As Double
        Public Property Top As Double
        Public Sub New(ByVal left As Double, ByVal bottom As Double, ByVal right As Double, ByVal top As Double)
            Me.Left = left : Me.Bottom = bottom : Me.Right = right : Me.Top = top
        End Sub
        Public ReadOnly Property Width As Double
            Get
                Return Right - Left
            End Get
        End Property
        Public ReadOnly Property Height As Double
            Get
                Return Top - Bottom
            End Get
        End Property
    End Structure

    Public Structure PdfColor
        Public R As Byte, G As Byte, B As Byte
        Public Shared Function FromRgb(ByVal red As Double, ByVal green As Double, ByVal blue As Double) As PdfColor
            ' Values above 1 are taken as 0-255.
            Dim f = Function(v As Double) CByte(Math.Max(0, Math.Min(255, If(v <= 1, v * 255, v))))
            Return New PdfColor With {.R = f(red), .G = f(green), .B = f(blue)}
        End Function
    End Structure

    Public Class PdfFontFamily
        Public ReadOnly Property Name As String
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    ''' <summary>Lines of text, each with the font in force when it was appended.</summary>
    Public Class PdfFormattedText
        Implements IDisposable

        Friend Class Run
            Public Text As String, Family As String, Size As Double, Bold As Boolean, Color As XColor
        End Class

        Friend ReadOnly Lines As New List(Of Run)
        Private _cur As New List(Of Run)

        Public Property FontFamily As PdfFontFamily = New PdfFontFamily("Helvetica")
        Public Property FontSize As Double = 11
        Public Property FontWeight As Integer = 400
        Public Property Color As PdfColor = PdfColor.FromRgb(0, 0, 0)

        Private Function NewRun(ByVal s As String) As Run
            Return New Run With {.Text = s, .Family = FontFamily.Name, .Size = FontSize, .Bold = FontWeight >= 600,
                                 .Color = XColor.FromArgb(Color.R, Color.G, Color.B)}
        End Function

        Public Function Append(ByVal text As String) As PdfFormattedText
            For Each part In If(text, "").Replace(vbCrLf, vbLf).Split(ChrW(10))
                Lines.Add(NewRun(part))
            Next
            Return Me
        End Function

        Public Function AppendLine(ByVal text As String) As PdfFormattedText
            Return Append(text)
        End Function

        Public Function AppendLine() As PdfFormattedText
            Return Append("")
        End Function

        Public ReadOnly Property Height As Double
            Get
                Return Lines.Sum(Function(r) r.Size * 1.2)
            End Get
        End Property

        Public ReadOnly Property Width As Double
            Get
                If Lines.Count = 0 Then Return 0
                Return Lines.Max(Function(r) r.Text.Length * r.Size * 0.5)
            End Get
        End Property

        Public Sub Clear()
            Lines.Clear()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Partial Public Class PdfContent
        Private ReadOnly _page As PdfPage
        Friend Sub New(ByVal page As PdfPage)
            _page = page
        End Sub

        ''' <summary>Draws the text with its bottom-left corner at the point (PDF coordinates, y up).</summary>
        Public Sub DrawText(ByVal text As PdfFormattedText, ByVal position As PdfPoint)
            Dim inner = _page.Inner
            Dim pageH As Double = inner.Height.Point
            Using gfx As XGraphics = XGraphics.FromPdfPage(inner, XGraphicsPdfPageOptions.Append)
                Dim y As Double = pageH - (position.Y + text.Height)
                For Each r In text.Lines
                    Dim f As New XFont(r.Family, r.Size, If(r.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular))
                    y += r.Size * 1.2
                    If r.Text <> "" Then gfx.DrawString(r.Text, f, New XSolidBrush(r.Color), position.X, y - r.Size * 0.25)
                Next
            End Using
            _page.Owner.Touch()
        End Sub

        ''' <summary>Draws the image with its bottom-left corner at the point, scaled to the size (points).</summary>
        Public Sub DrawImage(ByVal image As PdfImage, ByVal position As PdfPoint, ByVal size As PdfSize)
            Dim inner = _page.Inner
            Dim pageH As Double = inner.Height.Point
            Using gfx As XGraphics = XGraphics.FromPdfPage(inner, XGraphicsPdfPageOptions.Append)
                Using xi As XImage = XImage.FromStream(New IO.MemoryStream(image.Data))
                    gfx.DrawImage(xi, position.X, pageH - position.Y - size.Height, size.Width, size.Height)
                End Using
            End Using
            _page.Owner.Touch()
        End Sub
    End Class

End Namespace

Namespace GemBox.Pdf.Content

    ''' <summary>An image to draw on a page (read through System.Drawing, handed to PDFsharp as PNG or JPEG).</summary>
    Public Class PdfImage
        Friend ReadOnly Data As Byte()
        Public ReadOnly Property Width As Integer
        Public ReadOnly Property Height As Integer

        Private Sub New(ByVal data As Byte(), ByVal w As Integer, ByVal h As Integer)
            Me.Data = data : Width = w : Height = h
        End Sub

        Public Shared Function Load(ByVal path As String) As PdfImage
            Using img = System.Drawing.Image.FromFile(path)
                Return FromImage(img)
            End Using
        End Function

        Public Shared Function FromImage(ByVal img As System.Drawing.Image) As PdfImage
            Using ms As New IO.MemoryStream()
                Using bmp As New System.Drawing.Bitmap(img)
                    bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                End Using
                Return New PdfImage(ms.ToArray(), img.Width, img.Height)
            End Using
        End Function
    End Class

End Namespace
