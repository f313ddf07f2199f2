' Stand-in for AMTWebEditNET.HTMLEditor: an HTML editor on a RichTextBox (design view: the text
' with bold/italic/underline, paragraphs, list items and links) and a TextBox (source view).
' HTML gives the body as set while the user has not edited it, else the edited text as HTML.
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Class HTMLEditor
    Inherits UserControl

    Private ReadOnly tsTools As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden}
    Private ReadOnly rtbDesign As New RichTextBox With {.Dock = DockStyle.Fill, .BorderStyle = BorderStyle.None, .DetectUrls = True}
    Private ReadOnly txtSource As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ScrollBars = ScrollBars.Both, .Visible = False, .WordWrap = False, .Font = New Font(FontFamily.GenericMonospace, 9)}
    Private ReadOnly btnSource As New ToolStripButton("Source") With {.CheckOnClick = True}
    Private strHTML As String = ""
    Private blnEdited As Boolean
    Private blnLoading As Boolean

    Public Sub New()
        Controls.Add(rtbDesign)
        Controls.Add(txtSource)
        Controls.Add(tsTools)
        tsTools.Items.Add(New ToolStripButton("B", Nothing, Sub() ToggleStyle(FontStyle.Bold)) With {.Font = New Font(Font, FontStyle.Bold)})
        tsTools.Items.Add(New ToolStripButton("I", Nothing, Sub() ToggleStyle(FontStyle.Italic)) With {.Font = New Font(Font, FontStyle.Italic)})
        tsTools.Items.Add(New ToolStripButton("U", Nothing, Sub() ToggleStyle(FontStyle.Underline)) With {.Font = New Font(Font, FontStyle.Underline)})
        tsTools.Items.Add(New ToolStripSeparator)
        tsTools.Items.Add(New ToolStripButton("Link", Nothing, Sub() InsertLinkPrompt()))
        tsTools.Items.Add(btnSource)
        AddHandler btnSource.CheckedChanged, AddressOf Source_Toggled
        AddHandler rtbDesign.TextChanged, Sub() If Not blnLoading Then blnEdited = True
        AddHandler txtSource.TextChanged, Sub() If Not blnLoading Then strHTML = txtSource.Text : blnEdited = False
    End Sub

    ''' <summary>Shows or hides the toolbar.</summary>
    Public Property ToolbarVisible As Boolean
        Get
            Return tsTools.Visible
        End Get
        Set(v As Boolean)
            tsTools.Visible = v
        End Set
    End Property

    Public Property [ReadOnly] As Boolean
        Get
            Return rtbDesign.ReadOnly
        End Get
        Set(v As Boolean)
            rtbDesign.ReadOnly = v : txtSource.ReadOnly = v
        End Set
    End Property

    ''' <summary>The document as HTML.</summary>
    Public Property HTML As String
        Get
            If blnEdited Then
                strHTML = DesignToHtml()
                blnEdited = False
            End If
            Return strHTML
        End Get
        Set(v As String)
            strHTML = If(v, "")
            blnEdited = False
            blnLoading = True
            Try
                HtmlToDesign(strHTML)
                txtSource.Text = strHTML
            Finally
                blnLoading = False
            End Try
        End Set
    End Property

    ''' <summary>The document's plain text.</summary>
    Public Overrides Property Text As String
        Get
            Return rtbDesign.Text
        End Get
        Set(v As String)
            HTML = "<html><body>" & WebUtility.HtmlEncode(If(v, "")).Replace(vbLf, "<br>" & vbLf) & "</body></html>"
        End Set
    End Property

    Public Sub InsertLink(ByVal strUrl As String, ByVal strText As String)
        rtbDesign.SelectedText = If(strText = "", strUrl, strText & " (" & strUrl & ")")
    End Sub

    Private Sub InsertLinkPrompt()
        Dim s As String = InputBox("Address:", "Insert link", "https://")
        If s <> "" Then InsertLink(s, rtbDesign.SelectedText)
    End Sub

    Private Sub ToggleStyle(ByVal st As FontStyle)
        Dim f As Font = If(rtbDesign.SelectionFont, rtbDesign.Font)
        rtbDesign.SelectionFont = New Font(f, f.Style Xor st)
        blnEdited = True
    End Sub

    Private Sub Source_Toggled(ByVal sender As Object, ByVal e As EventArgs)
        If btnSource.Checked Then
            Dim s As String = HTML
            blnLoading = True
            txtSource.Text = s
            blnLoading = False
        Else
            HTML = txtSource.Text
        End If
        txtSource.Visible = btnSource.Checked
        rtbDesign.Visible = Not btnSource.Checked
    End Sub

    ''' <summary>Prints the document's text on the default printer.</summary>
    Public Sub PrintDocument()
        Dim strText As String = rtbDesign.Text
        Using doc As New Printing.PrintDocument
            Dim intPos As Integer = 0
            AddHandler doc.PrintPage, Sub(o, e)
                                          Dim chars, lines As Integer
                                          e.Graphics.MeasureString(strText.Substring(intPos), Font, e.MarginBounds.Size, StringFormat.GenericTypographic, chars, lines)
                                          e.Graphics.DrawString(strText.Substring(intPos, chars), Font, Brushes.Black, e.MarginBounds, StringFormat.GenericTypographic)
                                          intPos += chars
                                          e.HasMorePages = intPos < strText.Length
                                      End Sub
            doc.Print()
        End Using
    End Sub

#Region "HTML and the design view"
    Private Sub HtmlToDesign(ByVal s As String)
        rtbDesign.Clear()
        Dim m As Match = Regex.Match(s, "<body[^>]*>(.*)</body>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If m.Success Then s = m.Groups(1).Value
        s = Regex.Replace(s, "<(script|style|head|title)[^>]*>.*?</\1>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        s = Regex.Replace(s, "<!--.*?-->", "", RegexOptions.Singleline)
        s = Regex.Replace(s, "\s+", " ")
        Dim intBold, intItalic, intUnder As Integer
        For Each t As Match In Regex.Matches(s, "<(/?)([a-zA-Z0-9]+)[^>]*>|[^<]+")
            If t.Value.StartsWith("<") Then
                Dim blnEnd As Boolean = t.Groups(1).Value = "/"
                Dim d As Integer = If(blnEnd, -1, 1)
                Select Case t.Groups(2).Value.ToLowerInvariant()
                    Case "b", "strong", "h1", "h2", "h3", "h4", "h5", "h6", "th" : intBold = Math.Max(0, intBold + d)
                    Case "i", "em" : intItalic = Math.Max(0, intItalic + d)
                    Case "u" : intUnder = Math.Max(0, intUnder + d)
                End Select
                Select Case t.Groups(2).Value.ToLowerInvariant()
                    Case "br" : rtbDesign.AppendText(vbLf)
                    Case "p", "div", "tr", "h1", "h2", "h3", "h4", "h5", "h6", "ul", "ol", "table"
                        If rtbDesign.TextLength > 0 AndAlso Not rtbDesign.Text.EndsWith(vbLf) Then rtbDesign.AppendText(vbLf)
                    Case "li" : If Not blnEnd Then rtbDesign.AppendText(If(rtbDesign.TextLength > 0 AndAlso Not rtbDesign.Text.EndsWith(vbLf), vbLf, "") & "• ")
                    Case "td", "th" : If Not blnEnd Then rtbDesign.AppendText(vbTab)
                End Select
            Else
                Dim txt As String = WebUtility.HtmlDecode(t.Value)
                If rtbDesign.TextLength = 0 OrElse rtbDesign.Text.EndsWith(vbLf) Then txt = txt.TrimStart()
                If txt = "" Then Continue For
                Dim st As FontStyle = If(intBold > 0, FontStyle.Bold, 0) Or If(intItalic > 0, FontStyle.Italic, 0) Or If(intUnder > 0, FontStyle.Underline, 0)
                rtbDesign.SelectionStart = rtbDesign.TextLength
                rtbDesign.SelectionLength = 0
                rtbDesign.SelectionFont = New Font(rtbDesign.Font, st)
                rtbDesign.SelectedText = txt
            End If
        Next
        rtbDesign.SelectionStart = 0
    End Sub

    Private Function DesignToHtml() As String
        Dim sb As New StringBuilder("<html><body>")
        Dim strText As String = rtbDesign.Text
        Dim stCur As FontStyle = FontStyle.Regular
        Dim intLineStart As Integer = 0
        sb.Append("<p>")
        For i As Integer = 0 To strText.Length - 1
            Dim ch As Char = strText(i)
            If ch = vbLf Then
                sb.Append(CloseTags(stCur)) : stCur = FontStyle.Regular
                sb.Append("</p>" & vbCrLf & "<p>")
                Continue For
            End If
            rtbDesign.Select(i, 1)
            Dim st As FontStyle = If(rtbDesign.SelectionFont Is Nothing, FontStyle.Regular, rtbDesign.SelectionFont.Style) And (FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline)
            If st <> stCur Then
                sb.Append(CloseTags(stCur)).Append(OpenTags(st))
                stCur = st
            End If
            sb.Append(WebUtility.HtmlEncode(ch.ToString()))
        Next
        sb.Append(CloseTags(stCur)).Append("</p></body></html>")
        rtbDesign.Select(0, 0)
        Return sb.ToString()
    End Function

    Private Shared Function OpenTags(ByVal st As FontStyle) As String
        Return If((st And FontStyle.Bold) <> 0, "<b>", "") & If((st And FontStyle.Italic) <> 0, "<i>", "") & If((st And FontStyle.Underline) <> 0, "<u>", "")
    End Function

    Private Shared Function CloseTags(ByVal st As FontStyle) As String
        Return If((st And FontStyle.Underline) <> 0, "</u>", "") & If((st And FontStyle.Italic) <> 0, "</i>", "") & If((st And FontStyle.Bold) <> 0, "</b>", "")
    End Function
#End Region

End Class
