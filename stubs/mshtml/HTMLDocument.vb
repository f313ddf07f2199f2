' Stand-in for the Microsoft HTML Object Library (mshtml) as the Team Issue Tracker library (049)
' uses it: HTMLDocument written from text, getElementsByTagName with each element's inline style,
' IMarkupServices/IMarkupPointer to remove a range of the markup, and the body's text.
Imports System.Text.RegularExpressions

Namespace mshtml

    Public Enum _ELEMENT_ADJACENCY
        ELEM_ADJ_BeforeBegin = 0
        ELEM_ADJ_AfterBegin = 1
        ELEM_ADJ_BeforeEnd = 2
        ELEM_ADJ_AfterEnd = 3
    End Enum

    Public Interface IMarkupContainer
    End Interface

    Public Interface IMarkupPointer
        Sub MoveAdjacentToElement(pElement As IHTMLElement, eAdj As _ELEMENT_ADJACENCY)
        Sub MoveToContainer(pContainer As IMarkupContainer, fAtStart As Integer)
    End Interface

    Public Interface IMarkupServices
        Sub CreateMarkupPointer(ByRef ppPointer As IMarkupPointer)
        Sub remove(pPointerStart As IMarkupPointer, pPointerFinish As IMarkupPointer)
    End Interface

    Public Interface IHTMLElement
        Function getAttribute(strAttributeName As String, Optional lFlags As Integer = 0) As Object
        Property innerHTML As String
        ReadOnly Property innerText As String
        ReadOnly Property tagName As String
        Function createTextRange() As IHTMLTxtRange
    End Interface

    Public Interface IHTMLElementCollection
        Inherits IEnumerable
        ReadOnly Property length As Integer
        Function item(Optional name As Object = Nothing, Optional index As Object = Nothing) As Object
    End Interface

    Public Interface IHTMLTxtRange
        Property text As String
    End Interface

    ''' <summary>The inline style of an element (style attribute), with the border-top and padding shorthands read out.</summary>
    Public Class IHTMLStyle
        Private ReadOnly m_Props As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(strStyle As String)
            For Each strDecl In (strStyle & "").Split(";"c)
                Dim i = strDecl.IndexOf(":"c)
                If i <= 0 Then Continue For
                m_Props(strDecl.Substring(0, i).Trim()) = strDecl.Substring(i + 1).Trim()
            Next
            ExpandBorder("border", "top") : ExpandBorder("border-top", "top")
            If m_Props.ContainsKey("padding") AndAlso Not m_Props.ContainsKey("padding-top") Then
                m_Props("padding-top") = m_Props("padding").Split(" "c).First()
            End If
        End Sub

        Private Sub ExpandBorder(strName As String, strSide As String)
            Dim v As String = Nothing
            If Not m_Props.TryGetValue(strName, v) Then Exit Sub
            For Each strPart In v.Split(" "c)
                If strPart = "" Then Continue For
                If strPart.StartsWith("#") OrElse Regex.IsMatch(strPart, "^(rgb|windowtext|black|white|red|blue|gray|grey)", RegexOptions.IgnoreCase) Then
                    m_Props("border-" & strSide & "-color") = strPart
                ElseIf Regex.IsMatch(strPart, "^(none|solid|dotted|dashed|double|groove|ridge|inset|outset)$", RegexOptions.IgnoreCase) Then
                    m_Props("border-" & strSide & "-style") = strPart
                Else
                    m_Props("border-" & strSide & "-width") = strPart
                End If
            Next
        End Sub

        Private Function GetV(strName As String) As String
            Dim v As String = Nothing
            If m_Props.TryGetValue(strName, v) Then Return v
            Return ""
        End Function

        Public ReadOnly Property borderTopColor As String
            Get
                Return GetV("border-top-color")
            End Get
        End Property
        Public ReadOnly Property borderTopStyle As String
            Get
                Return GetV("border-top-style")
            End Get
        End Property
        Public ReadOnly Property paddingTop As String
            Get
                Return GetV("padding-top")
            End Get
        End Property
        Public ReadOnly Property cssText As String
            Get
                Return String.Join("; ", m_Props.Select(Function(kv) kv.Key & ": " & kv.Value))
            End Get
        End Property
    End Class

    ''' <summary>An HTML document held as text; elements are found by their start tags.</summary>
    Public Class HTMLDocument
        Implements IMarkupServices, IMarkupContainer

        Friend m_Html As String = ""

        Public Sub Write(ParamArray psarray() As Object)
            For Each o In psarray
                m_Html &= CStr(o)
            Next
        End Sub

        Public Sub close()
        End Sub

        Public Function getElementsByTagName(v As String) As IHTMLElementCollection
            Dim lst As New List(Of IHTMLElement)
            For Each m As Match In Regex.Matches(m_Html, "<" & Regex.Escape(v) & "(\s[^>]*)?>", RegexOptions.IgnoreCase)
                lst.Add(New HTMLElement(Me, m.Index, v))
            Next
            Return New HTMLElementCollection(lst)
        End Function

        ''' <summary>The html element (the whole text when it has none).</summary>
        Public ReadOnly Property documentElement As IHTMLElement
            Get
                Return New HTMLElement(Me, -1, "html")
            End Get
        End Property

        Public ReadOnly Property body As IHTMLElement
            Get
                Dim m = Regex.Match(m_Html, "<body(\s[^>]*)?>", RegexOptions.IgnoreCase)
                If m.Success Then Return New HTMLElement(Me, m.Index, "body")
                Return New HTMLElement(Me, -1, "body")
            End Get
        End Property

        Public Sub CreateMarkupPointer(ByRef ppPointer As IMarkupPointer) Implements IMarkupServices.CreateMarkupPointer
            ppPointer = New MarkupPointer(Me)
        End Sub

        ''' <summary>Removes the markup between the two pointers.</summary>
        Public Sub remove(pPointerStart As IMarkupPointer, pPointerFinish As IMarkupPointer) Implements IMarkupServices.remove
            Dim a = DirectCast(pPointerStart, MarkupPointer).Position, b = DirectCast(pPointerFinish, MarkupPointer).Position
            If a > b Then Dim t = a : a = b : b = t
            If a < 0 Or b > m_Html.Length Then Exit Sub
            m_Html = m_Html.Substring(0, a) & m_Html.Substring(b)
        End Sub
    End Class

    Friend Class MarkupPointer
        Implements IMarkupPointer
        Private ReadOnly m_Doc As HTMLDocument
        Friend Position As Integer
        Friend Sub New(d As HTMLDocument)
            m_Doc = d
        End Sub
        Public Sub MoveAdjacentToElement(pElement As IHTMLElement, eAdj As _ELEMENT_ADJACENCY) Implements IMarkupPointer.MoveAdjacentToElement
            Dim e = DirectCast(pElement, HTMLElement)
            Select Case eAdj
                Case _ELEMENT_ADJACENCY.ELEM_ADJ_BeforeBegin : Position = e.StartIndex
                Case _ELEMENT_ADJACENCY.ELEM_ADJ_AfterBegin : Position = e.ContentStart
                Case _ELEMENT_ADJACENCY.ELEM_ADJ_BeforeEnd : Position = e.ContentEnd
                Case Else : Position = e.EndIndex
            End Select
        End Sub
        ''' <summary>To the start (fAtStart not 0) or the end of the document's content.</summary>
        Public Sub MoveToContainer(pContainer As IMarkupContainer, fAtStart As Integer) Implements IMarkupPointer.MoveToContainer
            Dim root = DirectCast(m_Doc.documentElement, HTMLElement)
            Position = If(fAtStart <> 0, root.ContentStart, root.ContentEnd)
        End Sub
    End Class

    Friend Class HTMLElementCollection
        Implements IHTMLElementCollection
        Private ReadOnly m_List As List(Of IHTMLElement)
        Friend Sub New(l As List(Of IHTMLElement))
            m_List = l
        End Sub
        Public ReadOnly Property length As Integer Implements IHTMLElementCollection.length
            Get
                Return m_List.Count
            End Get
        End Property
        Public Function item(Optional name As Object = Nothing, Optional index As Object = Nothing) As Object Implements IHTMLElementCollection.item
            Return m_List(CInt(If(index, name)))
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.GetEnumerator()
        End Function
    End Class

    ''' <summary>An element: its start tag at StartIndex (-1 for the document's root) and its matching end tag.</summary>
    Friend Class HTMLElement
        Implements IHTMLElement
        Private ReadOnly m_Doc As HTMLDocument
        Friend ReadOnly StartIndex As Integer
        Private ReadOnly m_Tag As String

        Friend Sub New(d As HTMLDocument, iStart As Integer, strTag As String)
            m_Doc = d : StartIndex = iStart : m_Tag = strTag
        End Sub

        Private ReadOnly Property StartTag As String
            Get
                If StartIndex < 0 Then Return ""
                Return Regex.Match(m_Doc.m_Html.Substring(StartIndex), "^<[^>]*>").Value
            End Get
        End Property

        Friend ReadOnly Property ContentStart As Integer
            Get
                If StartIndex >= 0 Then Return StartIndex + StartTag.Length
                Dim m = Regex.Match(m_Doc.m_Html, "<" & m_Tag & "(\s[^>]*)?>", RegexOptions.IgnoreCase)
                Return If(m.Success, m.Index + m.Length, 0)
            End Get
        End Property

        ''' <summary>Where the element's end tag starts (nested tags of the same name counted).</summary>
        Friend ReadOnly Property ContentEnd As Integer
            Get
                Dim html = m_Doc.m_Html
                Dim iPos = ContentStart, intDepth = 1
                Dim rx As New Regex("<(/?)" & Regex.Escape(m_Tag) & "(\s[^>]*)?>", RegexOptions.IgnoreCase)
                Dim m = rx.Match(html, iPos)
                While m.Success
                    If m.Groups(1).Value = "/" Then intDepth -= 1 Else intDepth += 1
                    If intDepth = 0 Then Return m.Index
                    m = m.NextMatch()
                End While
                Return html.Length
            End Get
        End Property

        Friend ReadOnly Property EndIndex As Integer
            Get
                Dim iEnd = ContentEnd
                Dim m = Regex.Match(m_Doc.m_Html.Substring(iEnd), "^</[^>]*>")
                Return iEnd + m.Length
            End Get
        End Property

        Public Function getAttribute(strAttributeName As String, Optional lFlags As Integer = 0) As Object Implements IHTMLElement.getAttribute
            Dim m = Regex.Match(StartTag, "\s" & Regex.Escape(strAttributeName) & "\s*=\s*(""([^""]*)""|'([^']*)'|([^\s>]+))", RegexOptions.IgnoreCase)
            Dim strValue = If(m.Success, m.Groups(2).Value & m.Groups(3).Value & m.Groups(4).Value, "")
            If String.Equals(strAttributeName, "style", StringComparison.OrdinalIgnoreCase) Then Return New IHTMLStyle(strValue)
            Return strValue
        End Function

        Public Property innerHTML As String Implements IHTMLElement.innerHTML
            Get
                Return m_Doc.m_Html.Substring(ContentStart, ContentEnd - ContentStart)
            End Get
            Set(value As String)
                m_Doc.m_Html = m_Doc.m_Html.Substring(0, ContentStart) & value & m_Doc.m_Html.Substring(ContentEnd)
            End Set
        End Property

        ''' <summary>The text of the element: tags, scripts and styles left out, entities decoded.</summary>
        Public ReadOnly Property innerText As String Implements IHTMLElement.innerText
            Get
                Dim s = Regex.Replace(innerHTML, "<(script|style|head)[^>]*>.*?</\1>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                s = Regex.Replace(s, "<br\s*/?>|</p>|</div>", vbCrLf, RegexOptions.IgnoreCase)
                s = Regex.Replace(s, "<[^>]*>", "")
                Return System.Net.WebUtility.HtmlDecode(s)
            End Get
        End Property

        Public ReadOnly Property tagName As String Implements IHTMLElement.tagName
            Get
                Return m_Tag.ToUpperInvariant()
            End Get
        End Property

        Public Function createTextRange() As IHTMLTxtRange Implements IHTMLElement.createTextRange
            Return New TxtRange With {.text = innerText}
        End Function
    End Class

    Friend Class TxtRange
        Implements IHTMLTxtRange
        Public Property text As String Implements IHTMLTxtRange.text
    End Class

End Namespace
