' Stand-in for GemBox.Pdf (document information, viewer preferences, bookmark editing, cloning all
' pages of a document, and the interactive form fields with their flattening), added for 062
' GmailToPdf's merger. Hands on to PDFsharp 6.2.4.
Imports PdfSharp.Drawing
Imports PS = PdfSharp.Pdf
Imports AF = PdfSharp.Pdf.AcroForms

Namespace GemBox.Pdf

    ''' <summary>How a bookmark shows its page.</summary>
    Public Enum PdfDestinationViewType
        XYZ = 0
        FitPage = 1
        FitHorizontally = 2
        FitVertically = 3
        FitRectangle = 4
    End Enum

    ''' <summary>The document information dictionary (/Info).</summary>
    Public Class PdfDocumentInformation
        Private ReadOnly _doc As PdfDocument
        Friend Sub New(ByVal doc As PdfDocument)
            _doc = doc
        End Sub
        Public Property Title As String
            Get
                Return _doc.Doc.Info.Title
            End Get
            Set(value As String)
                _doc.Doc.Info.Title = value : _doc.Touch()
            End Set
        End Property
        Public Property Author As String
            Get
                Return _doc.Doc.Info.Author
            End Get
            Set(value As String)
                _doc.Doc.Info.Author = value : _doc.Touch()
            End Set
        End Property
        Public Property Subject As String
            Get
                Return _doc.Doc.Info.Subject
            End Get
            Set(value As String)
                _doc.Doc.Info.Subject = value : _doc.Touch()
            End Set
        End Property
        Public Property Keywords As String
            Get
                Return _doc.Doc.Info.Keywords
            End Get
            Set(value As String)
                _doc.Doc.Info.Keywords = value : _doc.Touch()
            End Set
        End Property
        Public Property CreationDate As Date?
            Get
                Return _doc.Doc.Info.CreationDate
            End Get
            Set(value As Date?)
                If value.HasValue Then _doc.Doc.Info.CreationDate = value.Value : _doc.Touch()
            End Set
        End Property
    End Class

    ''' <summary>How a viewer opens the document.</summary>
    Public Class PdfViewerPreferences
        Private ReadOnly _doc As PdfDocument
        Friend Sub New(ByVal doc As PdfDocument)
            _doc = doc
        End Sub
        ''' <summary>The page mode (the stand-in keeps one page mode, /PageMode).</summary>
        Public Property NonFullScreenPageMode As PdfPageMode
            Get
                Return _doc.PageMode
            End Get
            Set(value As PdfPageMode)
                _doc.PageMode = value
            End Set
        End Property
    End Class

    Partial Public Class PdfDocument
        Public ReadOnly Property Info As PdfDocumentInformation
            Get
                Return New PdfDocumentInformation(Me)
            End Get
        End Property
        Public ReadOnly Property ViewerPreferences As PdfViewerPreferences
            Get
                Return New PdfViewerPreferences(Me)
            End Get
        End Property
        Public ReadOnly Property Form As Forms.PdfInteractiveForm
            Get
                Return New Forms.PdfInteractiveForm(Me)
            End Get
        End Property
    End Class

    Partial Public Class PdfPages
        Private Sub New(ByVal owner As PdfDocument, ByVal pages As List(Of PdfPage))
            _owner = owner
            _list = pages
        End Sub

        ''' <summary>Copies every page of the given pages (of another document) to the end; returns the copies.</summary>
        Public Function AddClone(ByVal pages As PdfPages) As PdfPages
            Dim lst As New List(Of PdfPage)
            For Each p As PdfPage In pages.ToList()
                lst.Add(AddClone(p))
            Next
            Return New PdfPages(_owner, lst)
        End Function
    End Class

    Partial Public Class PdfOutline
        ''' <summary>Points the bookmark at the page.</summary>
        Public Sub SetDestination(ByVal page As PdfPage, ByVal viewType As PdfDestinationViewType)
            Inner.DestinationPage = page.Inner
            Select Case viewType
                Case PdfDestinationViewType.FitPage : Inner.PageDestinationType = PS.PdfPageDestinationType.Fit
                Case PdfDestinationViewType.FitHorizontally : Inner.PageDestinationType = PS.PdfPageDestinationType.FitH
                Case PdfDestinationViewType.FitVertically : Inner.PageDestinationType = PS.PdfPageDestinationType.FitV
                Case PdfDestinationViewType.FitRectangle : Inner.PageDestinationType = PS.PdfPageDestinationType.FitR
                Case Else : Inner.PageDestinationType = PS.PdfPageDestinationType.Xyz
            End Select
            _doc.Touch()
        End Sub
    End Class

    Partial Public Class PdfOutlineCollection
        ''' <summary>Adds a bookmark with the title at the end.</summary>
        Public Function AddLast(ByVal title As String) As PdfOutline
            Dim o As New PS.PdfOutline() With {.Title = title}
            _inner.Add(o)
            _doc.Touch()
            Return New PdfOutline(_doc, o)
        End Function

        ''' <summary>Adds a bookmark with the title just before the given one.</summary>
        Public Function AddBefore(ByVal outline As PdfOutline, ByVal title As String) As PdfOutline
            Dim o As New PS.PdfOutline() With {.Title = title}
            Dim i As Integer = _inner.IndexOf(outline.Inner)
            If i < 0 Then _inner.Add(o) Else _inner.Insert(i, o)
            _doc.Touch()
            Return New PdfOutline(_doc, o)
        End Function

        Public Sub RemoveAt(ByVal index As Integer)
            _inner.RemoveAt(index)
            _doc.Touch()
        End Sub
    End Class

End Namespace

Namespace GemBox.Pdf.Forms

    Public Enum PdfFieldType
        Text = 0
        CheckBox = 1
        RadioButton = 2
        PushButton = 3
        ListBox = 4
        Dropdown = 5
        Signature = 6
    End Enum

    ''' <summary>The document's interactive form (/AcroForm).</summary>
    Public Class PdfInteractiveForm
        Private ReadOnly _doc As PdfDocument
        Friend Sub New(ByVal doc As PdfDocument)
            _doc = doc
        End Sub
        Public ReadOnly Property NeedAppearances As Boolean
            Get
                Dim af = _doc.Doc.AcroForm
                Return af IsNot Nothing AndAlso af.Elements.GetBoolean("/NeedAppearances")
            End Get
        End Property
        Public ReadOnly Property Fields As PdfFieldCollection
            Get
                Return New PdfFieldCollection(_doc)
            End Get
        End Property
    End Class

    Public Class PdfFieldCollection
        Implements IEnumerable(Of PdfField)
        Private ReadOnly _list As New List(Of PdfField)
        Friend Sub New(ByVal doc As PdfDocument)
            Dim af = doc.Doc.AcroForm
            If af Is Nothing Then Exit Sub
            For i As Integer = 0 To af.Fields.Count - 1
                _list.Add(New PdfField(doc, af.Fields(i)))
            Next
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of PdfField) Implements IEnumerable(Of PdfField).GetEnumerator
            Return _list.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    Public Class PdfField
        Friend ReadOnly Doc As PdfDocument
        Friend ReadOnly Inner As AF.PdfAcroField
        Friend Sub New(ByVal doc As PdfDocument, ByVal inner As AF.PdfAcroField)
            Me.Doc = doc
            Me.Inner = inner
        End Sub
        Public ReadOnly Property FieldType As PdfFieldType
            Get
                If TypeOf Inner Is AF.PdfPushButtonField Then Return PdfFieldType.PushButton
                If TypeOf Inner Is AF.PdfCheckBoxField Then Return PdfFieldType.CheckBox
                If TypeOf Inner Is AF.PdfRadioButtonField Then Return PdfFieldType.RadioButton
                If TypeOf Inner Is AF.PdfListBoxField Then Return PdfFieldType.ListBox
                If TypeOf Inner Is AF.PdfComboBoxField Then Return PdfFieldType.Dropdown
                If TypeOf Inner Is AF.PdfSignatureField Then Return PdfFieldType.Signature
                Return PdfFieldType.Text
            End Get
        End Property
        ''' <summary>The shown value as text.</summary>
        Friend ReadOnly Property ValueText As String
            Get
                Dim v = Inner.Elements("/V")
                If v Is Nothing Then Return ""
                If TypeOf v Is PS.PdfString Then Return CType(v, PS.PdfString).Value
                If TypeOf v Is PS.PdfName Then
                    Dim n As String = v.ToString().TrimStart("/"c)
                    Return If(n = "Off", "", "X")
                End If
                Return v.ToString()
            End Get
        End Property
        ''' <summary>The page that holds the field's widget (found through /P or the pages' /Annots).</summary>
        Public ReadOnly Property Page As PdfPage
            Get
                For Each p As PdfPage In Doc.Pages
                    Dim annots = p.Inner.Elements.GetArray("/Annots")
                    If annots Is Nothing Then Continue For
                    For Each it In annots.Elements
                        Dim r = TryCast(it, PS.Advanced.PdfReference)
                        If r IsNot Nothing AndAlso r.Value Is Inner Then Return p
                    Next
                Next
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property Appearance As PdfFieldAppearance
            Get
                Return New PdfFieldAppearance(Me)
            End Get
        End Property
    End Class

    ''' <summary>A form XObject (a field's normal appearance).</summary>
    Public Class PdfForm
        Friend ReadOnly Inner As PS.PdfDictionary
        Friend Sub New(ByVal inner As PS.PdfDictionary)
            Me.Inner = inner
        End Sub
    End Class

    Public Class PdfFieldAppearance
        Private ReadOnly _field As PdfField
        Friend Sub New(ByVal field As PdfField)
            _field = field
        End Sub
        ''' <summary>Drops the stored appearance so the field is drawn again from its value.</summary>
        Public Sub Refresh()
            _field.Inner.Elements.Remove("/AP")
        End Sub
        ''' <summary>The normal appearance; for a field with a value but none stored, one built from the value.</summary>
        Public Function [Get]() As PdfForm
            Dim ap = _field.Inner.Elements.GetDictionary("/AP")
            If ap IsNot Nothing Then Return New PdfForm(ap)
            If _field.ValueText <> "" Then Return New PdfForm(New PS.PdfDictionary())
            Return Nothing
        End Function
    End Class

End Namespace

Namespace GemBox.Pdf.Content
    Partial Public Class PdfContent
        ''' <summary>Draws the field's value into the page content where its widget sits and removes the
        ''' widget, so the field no longer acts as an interactive field.</summary>
        Public Sub DrawAnnotation(ByVal field As Forms.PdfField)
            Dim inner = _page.Inner
            Dim r As PS.PdfRectangle = field.Inner.Elements.GetRectangle("/Rect")
            Dim text As String = field.ValueText
            If text <> "" AndAlso Not r.IsZero Then
                Using gfx As XGraphics = XGraphics.FromPdfPage(inner, XGraphicsPdfPageOptions.Append)
                    Dim size As Double = Math.Max(6, Math.Min(12, r.Height * 0.7))
                    gfx.DrawString(text, New XFont("Helvetica", size, XFontStyleEx.Regular), XBrushes.Black,
                                   New XRect(r.X1 + 2, inner.Height.Point - r.Y2, Math.Max(1, r.Width - 4), r.Height), XStringFormats.CenterLeft)
                End Using
            End If
            Dim annots = inner.Elements.GetArray("/Annots")
            If annots IsNot Nothing Then
                For i As Integer = annots.Elements.Count - 1 To 0 Step -1
                    Dim ref = TryCast(annots.Elements(i), PS.Advanced.PdfReference)
                    If ref IsNot Nothing AndAlso ref.Value Is field.Inner Then annots.Elements.RemoveAt(i)
                Next
            End If
            _page.Owner.Touch()
        End Sub
    End Class
End Namespace
