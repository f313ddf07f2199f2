' Stand-in for SelectPdf's PDF document model (namespace SelectPdf): documents, pages, fonts, text and
' image elements, templates (drawn on every page), security and portfolios. Pages are drawn and
' saved with PDFsharp 6.2.4 (fonts from Debian's DejaVu set); embedded files are read with PdfPig.
Imports System.Drawing
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf.IO
Imports PS = PdfSharp.Pdf

Namespace SelectPdf

    Public Enum PdfStandardFont
        Courier = 0
        CourierBold = 1
        CourierBoldOblique = 2
        CourierOblique = 3
        Helvetica = 4
        HelveticaBold = 5
        HelveticaBoldOblique = 6
        HelveticaOblique = 7
        TimesRoman = 8
        TimesBold = 9
        TimesItalic = 10
        TimesBoldItalic = 11
    End Enum

    ''' <summary>A page size in points.</summary>
    Public Class PdfCustomPageSize
        Public Property Width As Single
        Public Property Height As Single
        Public Sub New(ByVal width As Single, ByVal height As Single)
            Me.Width = width : Me.Height = height
        End Sub
        Public Shared ReadOnly Letter As New PdfCustomPageSize(612, 792)
        Public Shared ReadOnly Ledger As New PdfCustomPageSize(1224, 792)
        Public Shared ReadOnly Legal As New PdfCustomPageSize(612, 1008)
        Public Shared ReadOnly A3 As New PdfCustomPageSize(842, 1191)
        Public Shared ReadOnly A4 As New PdfCustomPageSize(595, 842)
        Public Shared ReadOnly A5 As New PdfCustomPageSize(420, 595)
        Public Shared ReadOnly B4 As New PdfCustomPageSize(709, 1001)
        Public Shared ReadOnly B5 As New PdfCustomPageSize(499, 709)
        Public Shared ReadOnly Note As New PdfCustomPageSize(540, 720)
        Public Shared ReadOnly Letter11x17 As New PdfCustomPageSize(792, 1224)
    End Class

    Public Class PdfMargins
        Public Property Left As Single
        Public Property Right As Single
        Public Property Top As Single
        Public Property Bottom As Single
        Public Sub New(ByVal all As Single)
            Left = all : Right = all : Top = all : Bottom = all
        End Sub
        Public Sub New(ByVal left As Single, ByVal right As Single, ByVal top As Single, ByVal bottom As Single)
            Me.Left = left : Me.Right = right : Me.Top = top : Me.Bottom = bottom
        End Sub
    End Class

    ''' <summary>One of the standard fonts at a size (points).</summary>
    Public Class PdfFont
        Friend ReadOnly Family As String
        Friend ReadOnly Style As XFontStyleEx
        Public Property Size As Single = 10

        Friend Sub New(ByVal f As PdfStandardFont)
            FontResolver.Ensure()
            Dim name As String = f.ToString()
            Family = If(name.StartsWith("Courier"), "Courier", If(name.StartsWith("Times"), "Times", "Helvetica"))
            Dim bold As Boolean = name.Contains("Bold")
            Dim italic As Boolean = name.Contains("Oblique") OrElse name.Contains("Italic")
            Style = If(bold AndAlso italic, XFontStyleEx.BoldItalic, If(bold, XFontStyleEx.Bold, If(italic, XFontStyleEx.Italic, XFontStyleEx.Regular)))
        End Sub

        Friend Function ToXFont() As XFont
            Return New XFont(Family, Size, Style)
        End Function

        ''' <summary>The line height.</summary>
        Public ReadOnly Property Height As Single
            Get
                Return CSng(ToXFont().GetHeight())
            End Get
        End Property

        Public Function GetTextWidth(ByVal text As String) As Single
            Using g = XGraphics.CreateMeasureContext(New XSize(10000, 10000), XGraphicsUnit.Point, XPageDirection.Downwards)
                Return CSng(g.MeasureString(If(text, ""), ToXFont()).Width)
            End Using
        End Function
    End Class

    ''' <summary>Where an element ended on its page.</summary>
    Public Class PdfRenderingResult
        Public Property PdfPageLastRectangle As RectangleF
    End Class

    ''' <summary>Something drawn on a page at X, Y (points from the top-left of the client area).</summary>
    Public MustInherit Class PdfPageElement
        Public Property X As Single
        Public Property Y As Single
        Public Property Width As Single
        Public Property Height As Single
        ''' <summary>Opacity, 0 (invisible) to 100 (opaque).</summary>
        Public Property Transparency As Integer = 100
        Friend MustOverride Function Draw(ByVal g As XGraphics, ByVal origin As PointF, ByVal area As SizeF) As RectangleF
    End Class

    Public Class PdfTextElement
        Inherits PdfPageElement
        Public Property Text As String
        Public Property Font As PdfFont
        Public Property ForeColor As PdfColor = New PdfColor(Color.Black)

        Public Sub New(ByVal x As Single, ByVal y As Single, ByVal text As String, ByVal font As PdfFont)
            Me.X = x : Me.Y = y : Me.Text = text : Me.Font = font
        End Sub

        Public Sub New(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal text As String, ByVal font As PdfFont, ByVal color As PdfColor)
            Me.New(x, y, text, font)
            Me.Width = width : Me.Height = height
            If color IsNot Nothing Then ForeColor = color
        End Sub

        ''' <summary>Lines broken at spaces to fit the width (the rest of the client area when none is set).</summary>
        Friend Overrides Function Draw(ByVal g As XGraphics, ByVal origin As PointF, ByVal area As SizeF) As RectangleF
            Dim xf As XFont = Font.ToXFont()
            Dim maxW As Double = If(Width > 0, Width, area.Width - Me.X)
            Dim lineH As Double = xf.GetHeight()
            Dim alpha As Integer = CInt(Math.Max(0, Math.Min(100, Transparency)) * 255 / 100)
            Dim brush As New XSolidBrush(XColor.FromArgb(alpha, ForeColor.Color.R, ForeColor.Color.G, ForeColor.Color.B))
            Dim lines As New List(Of String)
            For Each para In If(Text, "").Replace(vbCrLf, vbLf).Split(ChrW(10))
                Dim cur As String = ""
                For Each word In para.Split(" "c)
                    Dim test As String = If(cur = "", word, cur & " " & word)
                    If cur <> "" AndAlso g.MeasureString(test, xf).Width > maxW Then
                        lines.Add(cur)
                        cur = word
                    Else
                        cur = test
                    End If
                Next
                lines.Add(cur)
            Next
            Dim yPos As Double = origin.Y + Me.Y
            Dim widest As Double = 0
            For Each line In lines
                If Height > 0 AndAlso yPos + lineH > origin.Y + Me.Y + Height Then Exit For
                g.DrawString(line, xf, brush, New XRect(origin.X + Me.X, yPos, maxW, lineH), XStringFormats.TopLeft)
                widest = Math.Max(widest, g.MeasureString(line, xf).Width)
                yPos += lineH
            Next
            Return New RectangleF(Me.X, Me.Y, CSng(widest), CSng(yPos - origin.Y - Me.Y))
        End Function
    End Class

    Public Class PdfImageElement
        Inherits PdfPageElement
        Private ReadOnly _png As Byte()
        Private ReadOnly _w As Integer, _h As Integer

        Public Sub New(ByVal x As Single, ByVal y As Single, ByVal image As Image)
            Me.New(x, y, 0, 0, image)
        End Sub

        Public Sub New(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal image As Image)
            Me.X = x : Me.Y = y : Me.Width = width : Me.Height = height
            Using ms As New MemoryStream()
                Using bmp As New Bitmap(image)
                    bmp.Save(ms, Imaging.ImageFormat.Png)
                End Using
                _png = ms.ToArray()
            End Using
            _w = image.Width : _h = image.Height
        End Sub

        ''' <summary>At its own size (pixels as points) unless a size is set; semi-transparent below 100.</summary>
        Friend Overrides Function Draw(ByVal g As XGraphics, ByVal origin As PointF, ByVal area As SizeF) As RectangleF
            Dim wImg As Double = If(Width > 0, Width, _w), hImg As Double = If(Height > 0, Height, _h)
            Using xi = XImage.FromStream(New MemoryStream(_png))
                Dim state = g.Save()
                If Transparency < 100 Then
                    ' PDFsharp has no image alpha setting: the image is drawn through a translucent white veil.
                    g.DrawImage(xi, origin.X + Me.X, origin.Y + Me.Y, wImg, hImg)
                    g.DrawRectangle(New XSolidBrush(XColor.FromArgb(CInt((100 - Math.Max(0, Transparency)) * 255 / 100), 255, 255, 255)), origin.X + Me.X, origin.Y + Me.Y, wImg, hImg)
                Else
                    g.DrawImage(xi, origin.X + Me.X, origin.Y + Me.Y, wImg, hImg)
                End If
                g.Restore(state)
            End Using
            Return New RectangleF(Me.X, Me.Y, CSng(wImg), CSng(hImg))
        End Function
    End Class

    ''' <summary>Elements drawn on every page of the document when it is saved.</summary>
    Public Class PdfTemplate
        Friend ReadOnly Bounds As RectangleF
        Friend ReadOnly Elements As New List(Of PdfPageElement)
        Public Property Background As Boolean = False
        Friend Sub New(ByVal bounds As RectangleF)
            Me.Bounds = bounds
        End Sub
        Public Sub Add(ByVal element As PdfPageElement)
            Elements.Add(element)
        End Sub
    End Class

    Public Class PdfPage
        Friend Inner As PS.PdfPage
        Friend Margins As PdfMargins
        Friend Sub New(ByVal inner As PS.PdfPage, ByVal margins As PdfMargins)
            Me.Inner = inner
            Me.Margins = If(margins, New PdfMargins(0))
        End Sub

        ''' <summary>The drawable area: the page less its margins, from 0,0.</summary>
        Public ReadOnly Property ClientRectangle As RectangleF
            Get
                Return New RectangleF(0, 0, CSng(Inner.Width.Point - Margins.Left - Margins.Right), CSng(Inner.Height.Point - Margins.Top - Margins.Bottom))
            End Get
        End Property

        Public Function Add(ByVal element As PdfPageElement) As PdfRenderingResult
            Using g = XGraphics.FromPdfPage(Inner, XGraphicsPdfPageOptions.Append)
                Dim r = element.Draw(g, New PointF(Margins.Left, Margins.Top), ClientRectangle.Size)
                Return New PdfRenderingResult With {.PdfPageLastRectangle = r}
            End Using
        End Function
    End Class

    Public Class PdfPageCollection
        Implements IEnumerable(Of PdfPage)
        Friend ReadOnly List As New List(Of PdfPage)
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As PdfPage
            Get
                Return List(index)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of PdfPage) Implements IEnumerable(Of PdfPage).GetEnumerator
            Return List.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    ''' <summary>A PDF being built or changed (PDFsharp document in memory).</summary>
    Public Class PdfDocument
        Private _doc As PS.PdfDocument
        Private ReadOnly _pages As New PdfPageCollection()
        Private ReadOnly _templates As New List(Of PdfTemplate)

        Public Sub New()
            FontResolver.Ensure()
            _doc = New PS.PdfDocument()
        End Sub

        ''' <summary>Opens an existing PDF to change it.</summary>
        Public Sub New(ByVal path As String)
            Me.New()
            Load(path)
        End Sub

        Public Sub New(ByVal path As String, ByVal password As String)
            Me.New()
            Load(path, password)
        End Sub

        Friend Shared Function FromBytes(ByVal data As Byte()) As PdfDocument
            Dim d As New PdfDocument()
            d.Open(New MemoryStream(data), "")
            Return d
        End Function

        Public Sub Load(ByVal path As String)
            Load(path, "")
        End Sub

        Public Sub Load(ByVal path As String, ByVal password As String)
            Open(New MemoryStream(File.ReadAllBytes(path)), password)
        End Sub

        Private Sub Open(ByVal s As Stream, ByVal password As String)
            _doc = PdfOpen.Editable(s, password)
            _pages.List.Clear()
            For Each p As PS.PdfPage In _doc.Pages
                _pages.List.Add(New PdfPage(p, New PdfMargins(0)))
            Next
        End Sub

        Public ReadOnly Property Pages As PdfPageCollection
            Get
                Return _pages
            End Get
        End Property

        Public Function AddPage() As PdfPage
            Return AddPage(PdfCustomPageSize.A4, New PdfMargins(0), PdfPageOrientation.Portrait)
        End Function

        Public Function AddPage(ByVal size As PdfCustomPageSize, ByVal margins As PdfMargins, ByVal orientation As PdfPageOrientation) As PdfPage
            Dim p As PS.PdfPage = _doc.AddPage()
            Dim w As Double = size.Width, h As Double = size.Height
            If orientation = PdfPageOrientation.Landscape AndAlso w < h Then
                Dim t = w : w = h : h = t
            End If
            p.Width = XUnit.FromPoint(w)
            p.Height = XUnit.FromPoint(h)
            Dim page As New PdfPage(p, margins)
            _pages.List.Add(page)
            Return page
        End Function

        Public Function AddFont(ByVal font As PdfStandardFont) As PdfFont
            Return New PdfFont(font)
        End Function

        Public Function AddTemplate(ByVal bounds As RectangleF) As PdfTemplate
            Dim t As New PdfTemplate(bounds)
            _templates.Add(t)
            Return t
        End Function

        ''' <summary>The templates drawn on each page, then the document as PDF bytes.</summary>
        Private Function Render() As Byte()
            For Each t In _templates
                For Each page In _pages
                    Using g = XGraphics.FromPdfPage(page.Inner, If(t.Background, XGraphicsPdfPageOptions.Prepend, XGraphicsPdfPageOptions.Append))
                        For Each el In t.Elements
                            el.Draw(g, New PointF(page.Margins.Left + t.Bounds.X, page.Margins.Top + t.Bounds.Y), t.Bounds.Size)
                        Next
                    End Using
                Next
            Next
            _templates.Clear()
            Dim ms As New MemoryStream()
            _doc.Save(ms, False)
            Dim data = ms.ToArray()
            ' PDFsharp saves a document once: go on from the saved bytes.
            Open(New MemoryStream(data), "")
            Return data
        End Function

        Public Sub Save(ByVal path As String)
            File.WriteAllBytes(path, Render())
        End Sub

        Public Function Save() As Byte()
            Return Render()
        End Function

        Public Sub Save(ByVal stream As Stream)
            Dim data = Render()
            stream.Write(data, 0, data.Length)
        End Sub

        Public Sub Close()
        End Sub

        Public ReadOnly Property PageCount As Integer
            Get
                Return _pages.Count
            End Get
        End Property
    End Class

    ''' <summary>Passwords and permissions of an existing PDF, written on Save (AES 128).</summary>
    Public Class PdfSecurityManager
        Inherits PdfLoadedFile
        Public Property OwnerPassword As String = ""
        Public Property UserPassword As String = ""
        Public Property CanAssembleDocument As Boolean = True
        Public Property CanCopyContent As Boolean = True
        Public Property CanEditAnnotations As Boolean = True
        Public Property CanEditContent As Boolean = True
        Public Property CanFillFields As Boolean = True
        Public Property CanPrint As Boolean = True
        Public Property CanAccessibilityCopyContent As Boolean = True

        Public Sub Save(ByVal path As String)
            If FilePath Is Nothing Then Throw New InvalidOperationException("No PDF loaded.")
            Dim d As PS.PdfDocument = PdfOpen.Editable(New MemoryStream(File.ReadAllBytes(FilePath)), Password)
            Dim ss = d.SecuritySettings
            If UserPassword <> "" OrElse OwnerPassword <> "" Then
                d.SecurityHandler.SetEncryptionToV4UsingAES()
                ss.UserPassword = UserPassword
                ss.OwnerPassword = If(OwnerPassword <> "", OwnerPassword, If(UserPassword <> "", UserPassword, Guid.NewGuid().ToString("N")))
                ss.PermitAssembleDocument = CanAssembleDocument
                ss.PermitExtractContent = CanCopyContent
                ss.PermitAnnotations = CanEditAnnotations
                ss.PermitModifyDocument = CanEditContent
                ss.PermitFormsFill = CanFillFields
                ss.PermitPrint = CanPrint
                ss.PermitFullQualityPrint = CanPrint
            Else
                d.SecurityHandler.SetEncryption(PS.Security.PdfDefaultEncryption.None)
            End If
            Dim ms As New MemoryStream()
            d.Save(ms, False)
            File.WriteAllBytes(path, ms.ToArray())
        End Sub
    End Class

    Friend Module PdfOpen
        ''' <summary>Opens for changes; a file opened with its user password only gets its pages copied into a new document.</summary>
        Friend Function Editable(ByVal s As Stream, ByVal password As String) As PS.PdfDocument
            Dim data As Byte()
            Using ms As New MemoryStream()
                s.CopyTo(ms)
                data = ms.ToArray()
            End Using
            Try
                Return PdfReader.Open(New MemoryStream(data), If(password, ""), PdfDocumentOpenMode.Modify, CType(Nothing, PdfPasswordProvider), CType(Nothing, PdfReaderOptions))
            Catch ex As Exception When ex.Message.ToLowerInvariant().Contains("owner password")
                Dim imp = PdfReader.Open(New MemoryStream(data), If(password, ""), PdfDocumentOpenMode.Import, CType(Nothing, PdfPasswordProvider), CType(Nothing, PdfReaderOptions))
                Dim copy As New PS.PdfDocument()
                For Each pg As PS.PdfPage In imp.Pages
                    copy.AddPage(pg)
                Next
                Return copy
            End Try
        End Function
    End Module

    ''' <summary>Maps the standard font names to Debian's DejaVu (or Liberation) TrueType files for PDFsharp.</summary>
    Friend Class FontResolver
        Implements PdfSharp.Fonts.IFontResolver

        Private Shared _done As Boolean
        Friend Shared Sub Ensure()
            If _done Then Exit Sub
            _done = True
            Try
                If PdfSharp.Fonts.GlobalFontSettings.FontResolver Is Nothing Then PdfSharp.Fonts.GlobalFontSettings.FontResolver = New FontResolver()
            Catch
            End Try
        End Sub

        Public Function GetFont(ByVal faceName As String) As Byte() Implements PdfSharp.Fonts.IFontResolver.GetFont
            Return File.ReadAllBytes(faceName)
        End Function

        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As PdfSharp.Fonts.FontResolverInfo Implements PdfSharp.Fonts.IFontResolver.ResolveTypeface
            Dim baseName As String = "DejaVuSans"
            Dim fam As String = familyName.ToLowerInvariant()
            If fam.Contains("courier") OrElse fam.Contains("mono") Then baseName = "DejaVuSansMono"
            If fam.Contains("times") OrElse fam.Contains("serif") AndAlso Not fam.Contains("sans") Then baseName = "DejaVuSerif"
            Dim suffix As String = If(bold AndAlso italic, "-BoldOblique", If(bold, "-Bold", If(italic, "-Oblique", "")))
            If baseName = "DejaVuSerif" Then suffix = suffix.Replace("Oblique", "Italic")
            For Each fontDir As String In {"/usr/share/fonts/truetype/dejavu", "C:\Windows\Fonts"}
                Dim p = Path.Combine(fontDir, baseName & suffix & ".ttf")
                If File.Exists(p) Then Return New PdfSharp.Fonts.FontResolverInfo(p)
                p = Path.Combine(fontDir, baseName & ".ttf")
                If File.Exists(p) Then Return New PdfSharp.Fonts.FontResolverInfo(p)
            Next
            Return Nothing
        End Function
    End Class

End Namespace
