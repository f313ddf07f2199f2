' Stands in for the MSHTML library (Microsoft.mshtml: HTMLDocument, IHTMLElement, the markup
' services), which Mono lacks: a document over the HTML text that finds elements by tag, reads an
' element's style, removes a range of the text and gives the document's HTML and plain text — what
' the helper's threading code does to cut the quoted history off a reply.
Imports System.Text.RegularExpressions

Namespace Global.mshtml

    Public Enum _ELEMENT_ADJACENCY
        ELEM_ADJ_BeforeBegin = 0
        ELEM_ADJ_AfterBegin = 1
        ELEM_ADJ_BeforeEnd = 2
        ELEM_ADJ_AfterEnd = 3
    End Enum

    Public Interface IHTMLDocument
        Sub write(ParamArray psarray As Object())
        Sub close()
        Function getElementsByTagName(v As String) As IHTMLElementCollection
        ReadOnly Property DocumentElement As IHTMLElement
        ReadOnly Property Body As IHTMLElement
    End Interface

    Public Interface IHTMLElement
        Function getAttribute(strAttributeName As String, Optional lFlags As Integer = 0) As Object
        ReadOnly Property innerHTML As String
        ReadOnly Property tagName As String
        Function createTextRange() As IHTMLTxtRange
    End Interface

    Public Interface IHTMLElementCollection
        Inherits IEnumerable
        ReadOnly Property length As Integer
    End Interface

    Public Interface IHTMLTxtRange
        ReadOnly Property text As String
    End Interface

    Public Interface IMarkupContainer
    End Interface

    Public Interface IMarkupPointer
        Sub MoveAdjacentToElement(pElement As IHTMLElement, eAdj As _ELEMENT_ADJACENCY)
        Sub MoveToContainer(pContainer As IMarkupContainer, fAtStart As Integer)
    End Interface

    Public Interface IMarkupServices
        Sub CreateMarkupPointer(ByRef ppPointer As IMarkupPointer)
        Sub Remove(pPointerSourceStart As IMarkupPointer, pPointerSourceFinish As IMarkupPointer)
    End Interface

    ''' <summary>A document over its HTML text.</summary>
    Public Class HTMLDocument
        Implements IHTMLDocument, IMarkupServices, IMarkupContainer

        Friend Text As String = ""

        Public Sub write(ParamArray psarray As Object()) Implements IHTMLDocument.write
            For Each o As Object In psarray
                Text &= CStr(o & "")
            Next
        End Sub

        Public Sub close() Implements IHTMLDocument.close
        End Sub

        ''' <summary>The elements of a tag, in document order (opening tags only).</summary>
        Public Function getElementsByTagName(v As String) As IHTMLElementCollection Implements IHTMLDocument.getElementsByTagName
            Dim lst As New HTMLElementCollection
            For Each m As Match In Regex.Matches(Text, "<" & Regex.Escape(v) & "(\s[^>]*)?>", RegexOptions.IgnoreCase)
                lst.Items.Add(New HTMLElement(Me, v, m.Index, m.Groups(1).Value))
            Next
            Return lst
        End Function

        ''' <summary>The html element: its inner HTML is the text without the html tags.</summary>
        Public ReadOnly Property DocumentElement As IHTMLElement Implements IHTMLDocument.DocumentElement
            Get
                Return New HTMLElement(Me, "html", 0, "")
            End Get
        End Property

        Public ReadOnly Property Body As IHTMLElement Implements IHTMLDocument.Body
            Get
                Return New HTMLElement(Me, "body", 0, "")
            End Get
        End Property

        Public Sub CreateMarkupPointer(ByRef ppPointer As IMarkupPointer) Implements IMarkupServices.CreateMarkupPointer
            ppPointer = New MarkupPointer(Me)
        End Sub

        ''' <summary>Removes the text between the two pointers.</summary>
        Public Sub Remove(pPointerSourceStart As IMarkupPointer, pPointerSourceFinish As IMarkupPointer) Implements IMarkupServices.Remove
            Dim a As Integer = CType(pPointerSourceStart, MarkupPointer).Position
            Dim b As Integer = CType(pPointerSourceFinish, MarkupPointer).Position
            If b < a Then Dim t As Integer = a : a = b : b = t
            Text = Text.Substring(0, a) & Text.Substring(b)
        End Sub
    End Class

    Public Class HTMLElementCollection
        Implements IHTMLElementCollection
        Friend ReadOnly Items As New List(Of IHTMLElement)
        Public ReadOnly Property length As Integer Implements IHTMLElementCollection.length
            Get
                Return Items.Count
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class HTMLElement
        Implements IHTMLElement
        Private ReadOnly m_Doc As HTMLDocument
        Private ReadOnly m_Tag As String
        Friend ReadOnly Start As Integer
        Private ReadOnly m_Attributes As String

        Friend Sub New(doc As HTMLDocument, strTag As String, intStart As Integer, strAttributes As String)
            m_Doc = doc : m_Tag = strTag : Start = intStart : m_Attributes = strAttributes
        End Sub

        Public ReadOnly Property tagName As String Implements IHTMLElement.tagName
            Get
                Return m_Tag.ToUpperInvariant()
            End Get
        End Property

        ''' <summary>An attribute's text; "style" gives the element's style object.</summary>
        Public Function getAttribute(strAttributeName As String, Optional lFlags As Integer = 0) As Object Implements IHTMLElement.getAttribute
            Dim m As Match = Regex.Match(m_Attributes, "\b" & Regex.Escape(strAttributeName) & "\s*=\s*(""([^""]*)""|'([^']*)'|([^\s>]+))", RegexOptions.IgnoreCase)
            Dim strValue As String = ""
            If m.Success Then strValue = m.Groups(2).Value & m.Groups(3).Value & m.Groups(4).Value
            If LCase(strAttributeName) = "style" Then Return New HTMLStyle(System.Net.WebUtility.HtmlDecode(strValue))
            Return strValue
        End Function

        Public ReadOnly Property innerHTML As String Implements IHTMLElement.innerHTML
            Get
                Dim strText As String = m_Doc.Text
                If m_Tag = "html" Or m_Tag = "body" Then
                    Dim mb As Match = Regex.Match(strText, "<" & m_Tag & "(\s[^>]*)?>(.*?)(</" & m_Tag & "\s*>|$)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                    If mb.Success Then Return mb.Groups(2).Value
                    Return strText
                End If
                Dim intOpen As Integer = strText.IndexOf(">"c, Start) + 1
                Dim intClose As Integer = strText.IndexOf("</" & m_Tag, intOpen, StringComparison.OrdinalIgnoreCase)
                If intClose < 0 Then intClose = strText.Length
                Return strText.Substring(intOpen, intClose - intOpen)
            End Get
        End Property

        ''' <summary>The element's text without tags and entities.</summary>
        Public Function createTextRange() As IHTMLTxtRange Implements IHTMLElement.createTextRange
            Dim strText As String = Regex.Replace(innerHTML, "<(script|style)[^>]*>.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            strText = Regex.Replace(strText, "<br\s*/?>|</p\s*>|</div\s*>", vbCrLf, RegexOptions.IgnoreCase)
            strText = Regex.Replace(strText, "<[^>]*>", "")
            Return New HTMLTxtRange(System.Net.WebUtility.HtmlDecode(strText).Replace(ChrW(160), " "c))
        End Function
    End Class

    Public Class HTMLTxtRange
        Implements IHTMLTxtRange
        Private ReadOnly m_Text As String
        Friend Sub New(strText As String)
            m_Text = strText
        End Sub
        Public ReadOnly Property text As String Implements IHTMLTxtRange.text
            Get
                Return m_Text
            End Get
        End Property
    End Class

    ''' <summary>An element's style: the declarations of its style attribute, shorthands spread out.</summary>
    Public Class HTMLStyle
        Private ReadOnly m_Decl As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly BorderStyles As String() = {"none", "hidden", "dotted", "dashed", "solid", "double", "groove", "ridge", "inset", "outset"}

        Friend Sub New(strStyle As String)
            For Each strDecl As String In strStyle.Split(";"c)
                Dim i As Integer = strDecl.IndexOf(":"c)
                If i > 0 Then m_Decl(strDecl.Substring(0, i).Trim()) = strDecl.Substring(i + 1).Trim()
            Next
        End Sub

        Private Function Part(strLong As String) As String
            Dim v As String = Nothing
            If m_Decl.TryGetValue(strLong, v) Then Return v
            Return Nothing
        End Function

        Private Function FromBorderShorthand(blnColor As Boolean) As String
            For Each strName As String In New String() {"border-top", "border"}
                Dim v As String = Nothing
                If Not m_Decl.TryGetValue(strName, v) Then Continue For
                For Each t As String In v.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim blnIsStyle As Boolean = BorderStyles.Contains(t.ToLowerInvariant())
                    Dim blnIsWidth As Boolean = Char.IsDigit(t(0)) Or t.ToLowerInvariant() = "thin" Or t.ToLowerInvariant() = "medium" Or t.ToLowerInvariant() = "thick"
                    If blnColor And Not blnIsStyle And Not blnIsWidth Then Return t.ToLowerInvariant()
                    If Not blnColor And blnIsStyle Then Return t.ToLowerInvariant()
                Next
            Next
            Return ""
        End Function

        Public ReadOnly Property borderTopColor As String
            Get
                Dim v As String = Part("border-top-color")
                If v Is Nothing Then v = Part("border-color")
                If v IsNot Nothing Then Return v.Split(" "c)(0).ToLowerInvariant()
                Return FromBorderShorthand(True)
            End Get
        End Property

        Public ReadOnly Property borderTopStyle As String
            Get
                Dim v As String = Part("border-top-style")
                If v Is Nothing Then v = Part("border-style")
                If v IsNot Nothing Then Return v.Split(" "c)(0).ToLowerInvariant()
                Return FromBorderShorthand(False)
            End Get
        End Property

        Public ReadOnly Property paddingTop As String
            Get
                Dim v As String = Part("padding-top")
                If v IsNot Nothing Then Return v.ToLowerInvariant()
                v = Part("padding")
                If v IsNot Nothing Then Return v.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)(0).ToLowerInvariant()
                Return ""
            End Get
        End Property
    End Class

    Public Class MarkupPointer
        Implements IMarkupPointer
        Private ReadOnly m_Doc As HTMLDocument
        Friend Position As Integer
        Friend Sub New(doc As HTMLDocument)
            m_Doc = doc
        End Sub
        Public Sub MoveAdjacentToElement(pElement As IHTMLElement, eAdj As _ELEMENT_ADJACENCY) Implements IMarkupPointer.MoveAdjacentToElement
            Position = CType(pElement, HTMLElement).Start
        End Sub
        ''' <summary>To the start (fAtStart non-zero) or the end of the document.</summary>
        Public Sub MoveToContainer(pContainer As IMarkupContainer, fAtStart As Integer) Implements IMarkupPointer.MoveToContainer
            If fAtStart <> 0 Then
                Position = 0
            Else
                Dim intEnd As Integer = m_Doc.Text.LastIndexOf("</body", StringComparison.OrdinalIgnoreCase)
                If intEnd < 0 Then intEnd = m_Doc.Text.LastIndexOf("</html", StringComparison.OrdinalIgnoreCase)
                Position = If(intEnd < 0, m_Doc.Text.Length, intEnd)
            End If
        End Sub
    End Class

End Namespace
