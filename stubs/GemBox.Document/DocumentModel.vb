' Stand-in for GemBox.Document: DocumentModel (load, sections, page setup, pictures, save).
' A document is held as .docx and edited with DocumentFormat.OpenXml; other input formats are first
' converted to .docx, and PDF or other output is made by Debian's LibreOffice (soffice --convert-to).
' A PDF is read as text (PdfPig) into paragraphs.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports DW = DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports A = DocumentFormat.OpenXml.Drawing
Imports GemBox.Common

Namespace GemBox.Document

    Public NotInheritable Class ComponentInfo
        ''' <summary>Accepts the key and changes nothing.</summary>
        Public Shared Sub SetLicense(ByVal serialKey As String)
        End Sub
    End Class

    Public Enum PaperType
        Custom = 0
        A0 = 1
        A1 = 2
        A2 = 3
        A3 = 4
        A4 = 5
        A5 = 6
        A6 = 7
        B4 = 8
        B5 = 9
        Letter = 10
        Legal = 11
        Tabloid = 12
        Executive = 13
        Statement = 14
        B5JIS = 15
        A6Paper105x148mm = 16
        Standard16k195x260mm = 17
        Standard32k97x151mm = 18
        Envelope9 = 19
        Envelope10 = 20
        Envelope12 = 21
        Envelope14 = 22
        JapanesePostcardReply = 23
    End Enum

    Public Enum Orientation
        Portrait = 0
        Landscape = 1
    End Enum

    Public Enum PdfConformanceLevel
        None = 0
        PdfA1a = 1
        PdfA1b = 2
        PdfA2a = 3
        PdfA2b = 4
        PdfA2u = 5
        PdfA3a = 6
        PdfA3b = 7
        PdfA3u = 8
    End Enum

    ''' <summary>PDF permission bits (PDF reference, /P entry).</summary>
    <Flags>
    Public Enum PdfPermissions
        None = 0
        Print = 4
        EditContent = 8
        AllowCopy = 16
        Annotate = 32
        EditFields = 256
        ExtractAccessibility = 512
        AssembleDocument = 1024
        HighResolutionPrint = 2048
    End Enum

    Public Enum PdfBookmarksCreateOptions
        None = 0
        Headings = 1
    End Enum

    Public Enum PdfLoadType
        Text = 0
        HighFidelity = 1
    End Enum

    Public Enum ElementType
        Section = 0
        Paragraph = 1
        Picture = 2
        Table = 3
    End Enum

    Public Structure Size
        Public Property Width As Double
        Public Property Height As Double
        Public Sub New(ByVal width As Double, ByVal height As Double)
            Me.Width = width : Me.Height = height
        End Sub
    End Structure

    ''' <summary>Which format a file is read as (by extension).</summary>
    Public Class LoadOptions
        Friend Ext As String
        Friend Sub New(ByVal ext As String)
            Me.Ext = ext
        End Sub
        ''' <summary>Kept for callers; LibreOffice keeps what it can of the file either way.</summary>
        Public Property PreserveUnsupportedFeatures As Boolean = True
        Public Shared ReadOnly Property DocxDefault As LoadOptions = New LoadOptions(".docx")
        Public Shared ReadOnly Property DocDefault As LoadOptions = New LoadOptions(".doc")
        Public Shared ReadOnly Property TxtDefault As LoadOptions = New LoadOptions(".txt")
        Public Shared ReadOnly Property RtfDefault As LoadOptions = New LoadOptions(".rtf")
        Public Shared ReadOnly Property HtmlDefault As LoadOptions = New LoadOptions(".html")
        Public Shared ReadOnly Property OdtDefault As LoadOptions = New LoadOptions(".odt")
        Public Shared ReadOnly Property XmlDefault As LoadOptions = New LoadOptions(".xml")
        Public Shared ReadOnly Property PdfDefault As LoadOptions = New PdfLoadOptions()
    End Class

    Public Class PdfLoadOptions
        Inherits LoadOptions
        Public Sub New()
            MyBase.New(".pdf")
        End Sub
        Public Property LoadType As PdfLoadType = PdfLoadType.Text
        Public Property Password As String = ""
    End Class

    Public Class SaveOptions
    End Class

    Public Class PdfSaveOptions
        Inherits SaveOptions
        Public Property ConformanceLevel As PdfConformanceLevel = PdfConformanceLevel.None
        Public Property ImageDpi As Integer = 300
        Public Property BookmarksCreateOptions As PdfBookmarksCreateOptions = PdfBookmarksCreateOptions.None
    End Class

    Public Class DocxSaveOptions
        Inherits SaveOptions
    End Class

    Public Class DocumentModel
        Implements IDisposable

        Private _data As MemoryStream
        Private _word As WordprocessingDocument

        ''' <summary>An empty document.</summary>
        Public Sub New()
            _data = New MemoryStream()
            Using d = WordprocessingDocument.Create(_data, WordprocessingDocumentType.Document)
                Dim mp = d.AddMainDocumentPart()
                mp.Document = New W.Document(New W.Body(New W.SectionProperties(
                    New W.PageSize() With {.Width = 11906UI, .Height = 16838UI},
                    New W.PageMargin() With {.Top = 1440, .Bottom = 1440, .Left = 1440UI, .Right = 1440UI})))
            End Using
        End Sub

        Private Sub New(ByVal docx As Byte())
            _data = New MemoryStream()
            _data.Write(docx, 0, docx.Length)
        End Sub

        Public Shared Function Load(ByVal path As String) As DocumentModel
            Return Load(path, New LoadOptions(IO.Path.GetExtension(path).ToLowerInvariant()))
        End Function

        Public Shared Function Load(ByVal path As String, ByVal options As LoadOptions) As DocumentModel
            path = SOffice.NativePath(path)
            If Not File.Exists(path) Then Throw New FileNotFoundException("File not found: " & path)
            Dim pdfOpt = TryCast(options, PdfLoadOptions)
            If pdfOpt IsNot Nothing OrElse IO.Path.GetExtension(path).ToLowerInvariant() = ".pdf" Then
                Return FromPdf(path, If(pdfOpt IsNot Nothing, pdfOpt.Password, ""))
            End If
            If options IsNot Nothing AndAlso options.Ext = ".docx" AndAlso IsZip(path) Then
                Return New DocumentModel(File.ReadAllBytes(path))
            End If
            ' Other formats (and a .docx that is not one): LibreOffice makes the .docx.
            Dim tmp As String = SOffice.TempFile(".docx")
            Try
                SOffice.Convert(path, tmp, "docx:MS Word 2007 XML")
                Return New DocumentModel(File.ReadAllBytes(tmp))
            Finally
                Try : File.Delete(tmp) : Catch : End Try
            End Try
        End Function

        Private Shared Function IsZip(ByVal path As String) As Boolean
            Using fs = File.OpenRead(path)
                Return fs.ReadByte() = &H50 AndAlso fs.ReadByte() = &H4B
            End Using
        End Function

        ''' <summary>The text of each PDF page as paragraphs, a page break between pages.</summary>
        Private Shared Function FromPdf(ByVal path As String, ByVal password As String) As DocumentModel
            Dim m As New DocumentModel()
            Dim body = m.Word.MainDocumentPart.Document.Body
            Dim sect = body.Elements(Of W.SectionProperties)().LastOrDefault()
            Using pdf = UglyToad.PdfPig.PdfDocument.Open(path, New UglyToad.PdfPig.ParsingOptions With {.Password = If(password, "")})
                For Each page In pdf.GetPages()
                    If page.Number > 1 Then body.InsertBefore(New W.Paragraph(New W.Run(New W.Break() With {.Type = W.BreakValues.Page})), sect)
                    Dim text As String = UglyToad.PdfPig.DocumentLayoutAnalysis.TextExtractor.ContentOrderTextExtractor.GetText(page)
                    For Each line In text.Replace(vbCr, "").Split(ChrW(10))
                        body.InsertBefore(New W.Paragraph(New W.Run(New W.Text(line) With {.Space = SpaceProcessingModeValues.Preserve})), sect)
                    Next
                Next
            End Using
            Return m
        End Function

        Friend ReadOnly Property Word As WordprocessingDocument
            Get
                If _word Is Nothing Then
                    _data.Position = 0
                    _word = WordprocessingDocument.Open(_data, True)
                End If
                Return _word
            End Get
        End Property

        ''' <summary>The whole content; its End is where LoadText appends.</summary>
        Public ReadOnly Property Content As ContentRange
            Get
                Return New ContentRange(Me)
            End Get
        End Property

        Public ReadOnly Property Sections As SectionCollection
            Get
                Return New SectionCollection(Me)
            End Get
        End Property

        ''' <summary>The document as .docx bytes (edits written).</summary>
        Friend Function DocxBytes() As Byte()
            If _word IsNot Nothing Then
                _word.MainDocumentPart.Document.Save()
                _word.Dispose()
                _word = Nothing
            End If
            Return _data.ToArray()
        End Function

        Public Sub Save(ByVal path As String)
            Dim ext As String = IO.Path.GetExtension(path).ToLowerInvariant()
            If ext = ".pdf" Then
                Save(path, New PdfSaveOptions())
            Else
                Save(path, New DocxSaveOptions())
            End If
        End Sub

        Public Sub Save(ByVal path As String, ByVal options As SaveOptions)
            path = SOffice.NativePath(path)
            Dim ext As String = IO.Path.GetExtension(path).ToLowerInvariant()
            Dim bytes As Byte() = DocxBytes()
            If ext = ".docx" AndAlso Not TypeOf options Is PdfSaveOptions Then
                File.WriteAllBytes(path, bytes)
                Exit Sub
            End If
            Dim tmp As String = SOffice.TempFile(".docx")
            File.WriteAllBytes(tmp, bytes)
            Try
                Dim pdfOpt = TryCast(options, PdfSaveOptions)
                Dim filter As String
                If pdfOpt IsNot Nothing OrElse ext = ".pdf" Then
                    filter = SOffice.PdfFilter("writer", If(pdfOpt IsNot Nothing, CInt(pdfOpt.ConformanceLevel), 0))
                ElseIf ext = ".txt" Then
                    filter = "txt:Text (encoded):UTF8"
                ElseIf ext = ".htm" OrElse ext = ".html" Then
                    filter = "html:HTML (StarWriter)"
                Else
                    filter = ext.TrimStart("."c)
                End If
                Dim outTmp As String = SOffice.TempFile("." & filter.Split(":"c)(0))
                SOffice.Convert(tmp, outTmp, filter)
                If File.Exists(path) Then File.Delete(path)
                File.Move(outTmp, path)
            Finally
                Try : File.Delete(tmp) : Catch : End Try
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If _word IsNot Nothing Then _word.Dispose() : _word = Nothing
        End Sub
    End Class

    Public Class SectionCollection
        Implements IEnumerable(Of Section)
        Private ReadOnly _list As New List(Of Section)

        ''' <summary>One section per w:sectPr (those ending paragraphs, then the body's last one).</summary>
        Friend Sub New(ByVal m As DocumentModel)
            Dim body = m.Word.MainDocumentPart.Document.Body
            If Not body.Elements(Of W.SectionProperties)().Any() Then
                body.AppendChild(New W.SectionProperties(New W.PageSize() With {.Width = 11906UI, .Height = 16838UI},
                    New W.PageMargin() With {.Top = 1440, .Bottom = 1440, .Left = 1440UI, .Right = 1440UI}))
            End If
            Dim current As New List(Of OpenXmlElement)
            For Each el In body.ChildElements
                If TypeOf el Is W.SectionProperties Then
                    _list.Add(New Section(DirectCast(el, W.SectionProperties), current))
                    current = New List(Of OpenXmlElement)
                    Continue For
                End If
                current.Add(el)
                Dim sp = el.Descendants(Of W.SectionProperties)().FirstOrDefault()
                If sp IsNot Nothing AndAlso TypeOf el Is W.Paragraph Then
                    _list.Add(New Section(sp, current))
                    current = New List(Of OpenXmlElement)
                End If
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Section
            Get
                Return _list(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Section) Implements IEnumerable(Of Section).GetEnumerator
            Return _list.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    Public MustInherit Class Element
        Public MustOverride ReadOnly Property ElementType As ElementType
    End Class

    Partial Public Class Section
        Inherits Element
        Private ReadOnly _sp As W.SectionProperties
        Private ReadOnly _content As List(Of OpenXmlElement)
        Friend Sub New(ByVal sp As W.SectionProperties, ByVal content As List(Of OpenXmlElement))
            _sp = sp
            _content = content
        End Sub
        Public Overrides ReadOnly Property ElementType As ElementType
            Get
                Return ElementType.Section
            End Get
        End Property
        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return New PageSetup(_sp)
            End Get
        End Property
        ''' <summary>The section's pictures (the only kind of element callers ask for).</summary>
        Public Function GetChildElements(ByVal recursive As Boolean, ByVal ParamArray types As ElementType()) As IEnumerable(Of Element)
            Dim l As New List(Of Element)
            If types.Length = 0 OrElse types.Contains(ElementType.Picture) Then
                For Each el In _content
                    For Each ext In el.Descendants(Of DW.Extent)()
                        l.Add(New Picture(ext))
                    Next
                Next
            End If
            Return l
        End Function
    End Class

    Public Class Picture
        Inherits Element
        Private ReadOnly _layout As PictureLayout
        Friend Sub New(ByVal ext As DW.Extent)
            _layout = New PictureLayout(ext)
        End Sub
        Public Overrides ReadOnly Property ElementType As ElementType
            Get
                Return ElementType.Picture
            End Get
        End Property
        Public ReadOnly Property Layout As PictureLayout
            Get
                Return _layout
            End Get
        End Property
    End Class

    ''' <summary>A picture's size in points (EMU / 12700), written to the drawing's extents.</summary>
    Public Class PictureLayout
        Private ReadOnly _ext As DW.Extent
        Friend Sub New(ByVal ext As DW.Extent)
            _ext = ext
        End Sub
        Public Property Size As Size
            Get
                Return New Size(CDbl(_ext.Cx.Value) / 12700.0, CDbl(_ext.Cy.Value) / 12700.0)
            End Get
            Set(value As Size)
                Dim cx As Long = CLng(value.Width * 12700), cy As Long = CLng(value.Height * 12700)
                _ext.Cx = cx : _ext.Cy = cy
                Dim container = _ext.Parent
                If container IsNot Nothing Then
                    For Each x In container.Descendants(Of A.Extents)()
                        x.Cx = cx : x.Cy = cy
                    Next
                End If
            End Set
        End Property
    End Class

    ''' <summary>Margins in points, kept in the section's w:pgMar (twips).</summary>
    Public Class PageMargins
        Private ReadOnly _m As W.PageMargin
        Friend Sub New(ByVal m As W.PageMargin)
            _m = m
        End Sub
        Public Property Top As Double
            Get
                Return If(_m.Top IsNot Nothing, _m.Top.Value, 1440) / 20.0
            End Get
            Set(value As Double)
                _m.Top = CInt(value * 20)
            End Set
        End Property
        Public Property Bottom As Double
            Get
                Return If(_m.Bottom IsNot Nothing, _m.Bottom.Value, 1440) / 20.0
            End Get
            Set(value As Double)
                _m.Bottom = CInt(value * 20)
            End Set
        End Property
        Public Property Left As Double
            Get
                Return If(_m.Left IsNot Nothing, CDbl(_m.Left.Value), 1440) / 20.0
            End Get
            Set(value As Double)
                _m.Left = CUInt(value * 20)
            End Set
        End Property
        Public Property Right As Double
            Get
                Return If(_m.Right IsNot Nothing, CDbl(_m.Right.Value), 1440) / 20.0
            End Get
            Set(value As Double)
                _m.Right = CUInt(value * 20)
            End Set
        End Property
    End Class

    ''' <summary>Paper size and orientation of a section (w:pgSz, twips).</summary>
    Public Class PageSetup
        Private ReadOnly _sp As W.SectionProperties

        Private Shared ReadOnly Papers As New Dictionary(Of PaperType, Tuple(Of Double, Double)) From {
            {PaperType.A0, Tuple.Create(841.0, 1189.0)}, {PaperType.A1, Tuple.Create(594.0, 841.0)}, {PaperType.A2, Tuple.Create(420.0, 594.0)},
            {PaperType.A3, Tuple.Create(297.0, 420.0)}, {PaperType.A4, Tuple.Create(210.0, 297.0)}, {PaperType.A5, Tuple.Create(148.0, 210.0)},
            {PaperType.A6, Tuple.Create(105.0, 148.0)}, {PaperType.B4, Tuple.Create(250.0, 353.0)}, {PaperType.B5, Tuple.Create(176.0, 250.0)},
            {PaperType.Letter, Tuple.Create(215.9, 279.4)}, {PaperType.Legal, Tuple.Create(215.9, 355.6)}, {PaperType.Tabloid, Tuple.Create(279.4, 431.8)},
            {PaperType.Executive, Tuple.Create(184.15, 266.7)}, {PaperType.Statement, Tuple.Create(139.7, 215.9)},
            {PaperType.B5JIS, Tuple.Create(182.0, 257.0)}, {PaperType.A6Paper105x148mm, Tuple.Create(105.0, 148.0)},
            {PaperType.Standard16k195x260mm, Tuple.Create(195.0, 260.0)}, {PaperType.Standard32k97x151mm, Tuple.Create(97.0, 151.0)},
            {PaperType.Envelope9, Tuple.Create(98.4, 225.4)}, {PaperType.Envelope10, Tuple.Create(104.8, 241.3)},
            {PaperType.Envelope12, Tuple.Create(120.7, 279.4)}, {PaperType.Envelope14, Tuple.Create(127.0, 292.1)},
            {PaperType.JapanesePostcardReply, Tuple.Create(200.0, 148.0)}}

        Friend Sub New(ByVal sp As W.SectionProperties)
            _sp = sp
        End Sub

        Private ReadOnly Property Sz As W.PageSize
            Get
                Dim s = _sp.GetFirstChild(Of W.PageSize)()
                If s Is Nothing Then
                    s = New W.PageSize() With {.Width = 11906UI, .Height = 16838UI}
                    _sp.PrependChild(s)
                End If
                Return s
            End Get
        End Property

        Private Shared Function MmToTwips(ByVal mm As Double) As UInteger
            Return CUInt(System.Math.Round(mm * 1440.0 / 25.4))
        End Function

        Public ReadOnly Property PageWidth As Double
            Get
                Return CDbl(Sz.Width.Value) / 20.0
            End Get
        End Property

        Public ReadOnly Property PageHeight As Double
            Get
                Return CDbl(Sz.Height.Value) / 20.0
            End Get
        End Property

        Public Property Orientation As Orientation
            Get
                Return If(Sz.Width.Value > Sz.Height.Value, Orientation.Landscape, Orientation.Portrait)
            End Get
            Set(value As Orientation)
                Dim s = Sz
                Dim wd As UInteger = s.Width.Value, ht As UInteger = s.Height.Value
                Dim landscape As Boolean = (value = Orientation.Landscape)
                If (wd > ht) <> landscape Then s.Width = ht : s.Height = wd
                s.Orient = If(landscape, W.PageOrientationValues.Landscape, W.PageOrientationValues.Portrait)
            End Set
        End Property

        Public Property PaperType As PaperType
            Get
                Dim a As Double = System.Math.Min(Sz.Width.Value, Sz.Height.Value), b As Double = System.Math.Max(Sz.Width.Value, Sz.Height.Value)
                For Each kv In Papers
                    If System.Math.Abs(MmToTwips(kv.Value.Item1) - a) < 30 AndAlso System.Math.Abs(MmToTwips(kv.Value.Item2) - b) < 30 Then Return kv.Key
                Next
                Return PaperType.Custom
            End Get
            Set(value As PaperType)
                If Not Papers.ContainsKey(value) Then Exit Property
                Dim landscape As Boolean = (Orientation = Orientation.Landscape)
                Dim p = Papers(value)
                Dim s = Sz
                s.Width = MmToTwips(If(landscape, p.Item2, p.Item1))
                s.Height = MmToTwips(If(landscape, p.Item1, p.Item2))
            End Set
        End Property

        Public ReadOnly Property PageMargins As PageMargins
            Get
                Dim m = _sp.GetFirstChild(Of W.PageMargin)()
                If m Is Nothing Then
                    m = New W.PageMargin() With {.Top = 1440, .Bottom = 1440, .Left = 1440UI, .Right = 1440UI}
                    _sp.InsertAfter(m, Sz)
                End If
                Return New PageMargins(m)
            End Get
        End Property
    End Class

End Namespace
