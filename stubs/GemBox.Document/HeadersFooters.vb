' Stand-in for GemBox.Document's headers and footers and the paragraphs put in them (text runs and
' the Page / NumPages fields), added for 062 GmailToPdf. Written as .docx header and footer parts
' through DocumentFormat.OpenXml; LibreOffice fills the fields when it makes the PDF.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing

Namespace GemBox.Document

    Public Enum HeaderFooterType
        HeaderDefault = 0
        FooterDefault = 1
        HeaderFirst = 2
        FooterFirst = 3
        HeaderEven = 4
        FooterEven = 5
    End Enum

    Public Enum HorizontalAlignment
        Left = 0
        Center = 1
        Right = 2
        Justify = 3
    End Enum

    Public Enum FieldType
        Page = 0
        NumPages = 1
    End Enum

    Public Class ParagraphFormat
        Public Property Alignment As HorizontalAlignment = HorizontalAlignment.Left
    End Class

    Public MustInherit Class Inline
        Friend MustOverride Function ToXml() As OpenXmlElement
    End Class

    Public Class Run
        Inherits Inline
        Public Property Text As String
        Public Sub New(ByVal document As DocumentModel, ByVal text As String)
            Me.Text = text
        End Sub
        Friend Overrides Function ToXml() As OpenXmlElement
            Return New W.Run(New W.Text(If(Text, "")) With {.Space = SpaceProcessingModeValues.Preserve})
        End Function
    End Class

    Public Class Field
        Inherits Inline
        Public ReadOnly Property FieldType As FieldType
        Public Sub New(ByVal document As DocumentModel, ByVal fieldType As FieldType)
            Me.FieldType = fieldType
        End Sub
        Friend Overrides Function ToXml() As OpenXmlElement
            Dim instr As String = If(FieldType = FieldType.NumPages, " NUMPAGES ", " PAGE ")
            Return New W.SimpleField(New W.Run(New W.Text("1"))) With {.Instruction = instr}
        End Function
    End Class

    Public MustInherit Class Block
        Friend MustOverride Function ToXml() As OpenXmlElement
    End Class

    Public Class Paragraph
        Inherits Block
        Private ReadOnly _inlines As New List(Of Inline)
        Public Property ParagraphFormat As New ParagraphFormat
        Public Sub New(ByVal document As DocumentModel, ByVal text As String)
            _inlines.Add(New Run(document, text))
        End Sub
        Public Sub New(ByVal document As DocumentModel, ByVal inlines As IEnumerable(Of Inline))
            _inlines.AddRange(inlines)
        End Sub
        Friend Overrides Function ToXml() As OpenXmlElement
            Dim jv As W.JustificationValues = W.JustificationValues.Left
            Select Case ParagraphFormat.Alignment
                Case HorizontalAlignment.Center : jv = W.JustificationValues.Center
                Case HorizontalAlignment.Right : jv = W.JustificationValues.Right
                Case HorizontalAlignment.Justify : jv = W.JustificationValues.Both
            End Select
            Dim p As New W.Paragraph(New W.ParagraphProperties(New W.Justification() With {.Val = jv}))
            For Each i In _inlines
                p.AppendChild(i.ToXml())
            Next
            Return p
        End Function
    End Class

    ''' <summary>The paragraphs of a header or footer; an added one is written at its end.</summary>
    Public Class BlockCollection
        Private ReadOnly _root As OpenXmlCompositeElement
        Friend Sub New(ByVal root As OpenXmlCompositeElement)
            _root = root
        End Sub
        Public Sub Add(ByVal block As Block)
            _root.AppendChild(block.ToXml())
        End Sub
    End Class

    Public Class HeaderFooter
        Friend ReadOnly Kind As HeaderFooterType
        Friend ReadOnly Root As OpenXmlCompositeElement
        Public Sub New(ByVal document As DocumentModel, ByVal kind As HeaderFooterType, ByVal blocks As IEnumerable(Of Block))
            Me.Kind = kind
            If IsHeader(kind) Then Root = New W.Header() Else Root = New W.Footer()
            If blocks IsNot Nothing Then
                For Each b In blocks
                    Root.AppendChild(b.ToXml())
                Next
            End If
        End Sub
        Friend Sub New(ByVal kind As HeaderFooterType, ByVal root As OpenXmlCompositeElement)
            Me.Kind = kind
            Me.Root = root
        End Sub
        Public ReadOnly Property Blocks As BlockCollection
            Get
                Return New BlockCollection(Root)
            End Get
        End Property
        Friend Shared Function IsHeader(ByVal kind As HeaderFooterType) As Boolean
            Return kind = HeaderFooterType.HeaderDefault OrElse kind = HeaderFooterType.HeaderFirst OrElse kind = HeaderFooterType.HeaderEven
        End Function
        Friend Shared Function RefType(ByVal kind As HeaderFooterType) As W.HeaderFooterValues
            Select Case kind
                Case HeaderFooterType.HeaderFirst, HeaderFooterType.FooterFirst : Return W.HeaderFooterValues.First
                Case HeaderFooterType.HeaderEven, HeaderFooterType.FooterEven : Return W.HeaderFooterValues.Even
                Case Else : Return W.HeaderFooterValues.Default
            End Select
        End Function
    End Class

    ''' <summary>The headers and footers a section refers to (w:headerReference / w:footerReference).</summary>
    Public Class HeaderFooterCollection
        Private ReadOnly _sp As W.SectionProperties
        Friend Sub New(ByVal sp As W.SectionProperties)
            _sp = sp
        End Sub
        Private ReadOnly Property Main As MainDocumentPart
            Get
                Dim d = _sp.Ancestors(Of W.Document)().FirstOrDefault()
                Return If(d IsNot Nothing, d.MainDocumentPart, Nothing)
            End Get
        End Property
        ''' <summary>The header or footer of that kind; Nothing when the section has none.</summary>
        Default Public ReadOnly Property Item(ByVal kind As HeaderFooterType) As HeaderFooter
            Get
                Dim main = Me.Main
                If main Is Nothing Then Return Nothing
                Dim rt = HeaderFooter.RefType(kind)
                If HeaderFooter.IsHeader(kind) Then
                    For Each r In _sp.Elements(Of W.HeaderReference)()
                        If r.Type IsNot Nothing AndAlso r.Type.Value = rt Then Return New HeaderFooter(kind, CType(main.GetPartById(r.Id.Value), HeaderPart).Header)
                    Next
                Else
                    For Each r In _sp.Elements(Of W.FooterReference)()
                        If r.Type IsNot Nothing AndAlso r.Type.Value = rt Then Return New HeaderFooter(kind, CType(main.GetPartById(r.Id.Value), FooterPart).Footer)
                    Next
                End If
                Return Nothing
            End Get
        End Property
        ''' <summary>Writes the header or footer as a part of its own and makes the section refer to it.</summary>
        Public Sub Add(ByVal hf As HeaderFooter)
            Dim main = Me.Main
            If main Is Nothing Then Throw New InvalidOperationException("The section is not in a document.")
            Dim rt = HeaderFooter.RefType(hf.Kind)
            If HeaderFooter.IsHeader(hf.Kind) Then
                Dim part = main.AddNewPart(Of HeaderPart)()
                part.Header = CType(hf.Root, W.Header)
                part.Header.Save()
                _sp.PrependChild(New W.HeaderReference() With {.Type = rt, .Id = main.GetIdOfPart(part)})
            Else
                Dim part = main.AddNewPart(Of FooterPart)()
                part.Footer = CType(hf.Root, W.Footer)
                part.Footer.Save()
                _sp.PrependChild(New W.FooterReference() With {.Type = rt, .Id = main.GetIdOfPart(part)})
            End If
        End Sub
    End Class

    Partial Public Class Section
        Public ReadOnly Property HeadersFooters As HeaderFooterCollection
            Get
                Return New HeaderFooterCollection(_sp)
            End Get
        End Property
    End Class

End Namespace
