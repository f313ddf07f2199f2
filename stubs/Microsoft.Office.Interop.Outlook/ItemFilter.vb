' Stand-in for the filters that Outlook's Items.Restrict/Find and Redemption's RDOItems.Restrict
' take: "[Field] op 'value'" (Outlook), "@SQL=..." with DASL names, and Redemption's SQL
' ("Subject LIKE '%x%' AND ReceivedTime >= '2020-01-01 00:00:00'"), with AND, OR, NOT, brackets.
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace LocalMailStore

    Public MustInherit Class ItemFilter
        Public MustOverride Function Matches(i As ItemData) As Boolean

        Private Class AndFilter : Inherits ItemFilter
            Public A, B As ItemFilter
            Public Overrides Function Matches(i As ItemData) As Boolean
                Return A.Matches(i) AndAlso B.Matches(i)
            End Function
        End Class

        Private Class OrFilter : Inherits ItemFilter
            Public A, B As ItemFilter
            Public Overrides Function Matches(i As ItemData) As Boolean
                Return A.Matches(i) OrElse B.Matches(i)
            End Function
        End Class

        Private Class NotFilter : Inherits ItemFilter
            Public A As ItemFilter
            Public Overrides Function Matches(i As ItemData) As Boolean
                Return Not A.Matches(i)
            End Function
        End Class

        Private Class CompareFilter : Inherits ItemFilter
            Public Field, Op As String
            Public Value As Object
            Public Overrides Function Matches(i As ItemData) As Boolean
                Dim v = FieldValue(i, Field)
                If Op = "IS NULL" Then Return v Is Nothing OrElse CStr(v) = ""
                If Op = "IS NOT NULL" Then Return Not (v Is Nothing OrElse CStr(v) = "")
                If Op = "LIKE" OrElse Op = "CI_STARTSWITH" OrElse Op = "CI_PHRASEMATCH" Then
                    Dim s = If(v Is Nothing, "", ValueText(v))
                    Dim pat = CStr(Value)
                    If Op = "CI_STARTSWITH" Then pat &= "%"
                    If Op = "CI_PHRASEMATCH" Then pat = "%" & pat & "%"
                    Dim rx = "^" & Regex.Escape(pat).Replace("%", ".*").Replace("_", ".") & "$"
                    Return Regex.IsMatch(s, rx, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                End If
                Dim c = CompareValues(v, Value)
                Select Case Op
                    Case "=" : Return c = 0
                    Case "<>" : Return c <> 0
                    Case "<" : Return c < 0
                    Case ">" : Return c > 0
                    Case "<=" : Return c <= 0
                    Case ">=" : Return c >= 0
                End Select
                Return False
            End Function
        End Class

        Public Shared Function AndAlso_(a As ItemFilter, b As ItemFilter) As ItemFilter
            Return New AndFilter With {.A = a, .B = b}
        End Function

        ''' <summary>Values a filter or a sort reads: a field by name, its aliases, or a user property.</summary>
        Public Shared Function FieldValue(i As ItemData, strField As String) As Object
            Dim f = NormalizeField(strField)
            Select Case f.ToLowerInvariant()
                Case "messageclass" : Return i.MessageClass
                Case "entryid" : Return i.EntryID
                Case "to" : Return MsgFiles.JoinRecipients(i, 1)
                Case "cc" : Return MsgFiles.JoinRecipients(i, 2)
                Case "bcc" : Return MsgFiles.JoinRecipients(i, 3)
                Case "receivedtime"
                    Return i.GetProp("ReceivedTime", i.GetProp("SentOn", i.GetProp("CreationTime")))
                Case "senton"
                    Return i.GetProp("SentOn", i.GetProp("ReceivedTime", i.GetProp("CreationTime")))
                Case "size"
                    Return i.ToXml().ToString().Length
                Case "hasattachments", "hasattachment", "hasattach" : Return i.Attachments.Count > 0
                Case "body"
                    Dim b = i.GetProp("Body")
                    If (b Is Nothing OrElse CStr(b) = "") AndAlso i.GetProp("HTMLBody") IsNot Nothing Then Return Regex.Replace(CStr(i.GetProp("HTMLBody")), "<[^>]*>", " ")
                    Return b
            End Select
            Dim o As Object = Nothing
            If i.Props.TryGetValue(f, o) Then Return o
            For Each u In i.UserProps
                If String.Equals(u.Name, f, StringComparison.OrdinalIgnoreCase) Then Return u.Value
            Next
            Return Nothing
        End Function

        Private Shared ReadOnly DaslNames As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"urn:schemas:httpmail:subject", "Subject"}, {"urn:schemas:httpmail:textdescription", "Body"},
            {"urn:schemas:httpmail:fromname", "SenderName"}, {"urn:schemas:httpmail:fromemail", "SenderEmailAddress"},
            {"urn:schemas:httpmail:displayto", "To"}, {"urn:schemas:httpmail:displaycc", "CC"},
            {"urn:schemas:httpmail:datereceived", "ReceivedTime"}, {"urn:schemas:httpmail:date", "SentOn"},
            {"urn:schemas:httpmail:hasattachment", "HasAttachments"}, {"urn:schemas:httpmail:read", "UnRead"},
            {"urn:schemas-microsoft-com:office:office#Keywords", "Categories"},
            {"http://schemas.microsoft.com/mapi/proptag/0x0037001f", "Subject"}, {"http://schemas.microsoft.com/mapi/proptag/0x1000001f", "Body"},
            {"http://schemas.microsoft.com/mapi/proptag/0x0042001f", "SenderName"}, {"http://schemas.microsoft.com/mapi/proptag/0x0e060040", "ReceivedTime"},
            {"http://schemas.microsoft.com/mapi/proptag/0x00390040", "SentOn"}, {"http://schemas.microsoft.com/mapi/proptag/0x001a001f", "MessageClass"},
            {"urn:schemas:calendar:dtstart", "Start"}, {"urn:schemas:calendar:dtend", "End"}}

        Private Shared Function NormalizeField(s As String) As String
            s = s.Trim().Trim("["c, "]"c, """"c).Trim()
            Dim m As String = Nothing
            If DaslNames.TryGetValue(s, m) Then Return m
            If s.StartsWith("http://schemas.microsoft.com/mapi/string/", StringComparison.OrdinalIgnoreCase) Then Return s.Substring(s.LastIndexOf("/"c) + 1)
            Select Case s.ToLowerInvariant()
                Case "from", "sender" : Return "SenderName"
                Case "email1address", "email" : Return If(s.ToLowerInvariant() = "email", "SenderEmailAddress", "Email1Address")
                Case "received", "receiveddate", "message_delivery_time" : Return "ReceivedTime"
                Case "sentdate", "client_submit_time" : Return "SentOn"
                Case "keywords" : Return "Categories"
            End Select
            Return s
        End Function

        Public Shared Function ValueText(v As Object) As String
            If v Is Nothing Then Return ""
            If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            Return Convert.ToString(v, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function TryDate(o As Object, ByRef d As Date) As Boolean
            If TypeOf o Is Date Then d = CDate(o) : Return True
            Dim s = TryCast(o, String)
            If s Is Nothing OrElse s.Length < 6 Then Return False
            If Date.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, d) Then Return True
            Return Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, d)
        End Function

        Public Shared Function CompareValues(a As Object, b As Object) As Integer
            If a Is Nothing AndAlso b Is Nothing Then Return 0
            If a Is Nothing Then Return If(CStr(b) = "", 0, -1)
            If b Is Nothing Then Return If(ValueText(a) = "", 0, 1)
            If TypeOf a Is Boolean OrElse TypeOf b Is Boolean Then
                Dim x, y As Boolean
                If Boolean.TryParse(ValueText(a), x) OrElse IsNumeric(a) Then x = If(IsNumeric(a), CDbl(a) <> 0, x)
                If Boolean.TryParse(ValueText(b), y) OrElse IsNumeric(b) Then y = If(IsNumeric(b), CDbl(b) <> 0, y)
                Return x.CompareTo(y)
            End If
            Dim da, db As Date
            If (TypeOf a Is Date OrElse TypeOf b Is Date) AndAlso TryDate(a, da) AndAlso TryDate(b, db) Then Return da.CompareTo(db)
            If (IsNumericValue(a) OrElse IsNumericValue(b)) AndAlso IsNumeric(a) AndAlso IsNumeric(b) Then Return CDbl(a).CompareTo(CDbl(b))
            Return String.Compare(ValueText(a), ValueText(b), StringComparison.OrdinalIgnoreCase)
        End Function

        Private Shared Function IsNumericValue(o As Object) As Boolean
            Return TypeOf o Is Integer OrElse TypeOf o Is Long OrElse TypeOf o Is Double OrElse TypeOf o Is Single OrElse TypeOf o Is Decimal OrElse TypeOf o Is Short
        End Function

        Public Class ValueComparer
            Implements IComparer(Of Object)
            Public Function Compare(x As Object, y As Object) As Integer Implements IComparer(Of Object).Compare
                Return CompareValues(x, y)
            End Function
        End Class

        ' ---- parser ----
        Private Class Parser
            Private ReadOnly m_Tokens As New List(Of String)
            Private m_Pos As Integer

            Public Sub New(s As String)
                Dim rx As New Regex("\s*(\[[^\]]*\]|""[^""]*""|'(?:[^']|'')*'|<=|>=|<>|!=|=|<|>|\(|\)|[^\s=<>!()]+)")
                Dim p = 0
                While p < s.Length
                    Dim m = rx.Match(s, p)
                    If Not m.Success OrElse m.Index <> p Then
                        If s.Substring(p).Trim() = "" Then Exit While
                        Throw New ArgumentException("Cannot parse the filter: " & s)
                    End If
                    m_Tokens.Add(m.Groups(1).Value)
                    p = m.Index + m.Length
                End While
            End Sub

            Private Function Peek() As String
                Return If(m_Pos < m_Tokens.Count, m_Tokens(m_Pos), Nothing)
            End Function

            Private Function Take() As String
                Dim t = Peek()
                m_Pos += 1
                Return t
            End Function

            Private Function PeekIs(word As String) As Boolean
                Dim t = Peek()
                Return t IsNot Nothing AndAlso String.Equals(t, word, StringComparison.OrdinalIgnoreCase)
            End Function

            Public Function ParseAll() As ItemFilter
                Dim f = ParseOr()
                If Peek() IsNot Nothing Then Throw New ArgumentException("Unexpected '" & Peek() & "' in the filter.")
                Return f
            End Function

            Private Function ParseOr() As ItemFilter
                Dim f = ParseAnd()
                While PeekIs("OR")
                    Take()
                    f = New OrFilter With {.A = f, .B = ParseAnd()}
                End While
                Return f
            End Function

            Private Function ParseAnd() As ItemFilter
                Dim f = ParseNot()
                While PeekIs("AND")
                    Take()
                    f = New AndFilter With {.A = f, .B = ParseNot()}
                End While
                Return f
            End Function

            Private Function ParseNot() As ItemFilter
                If PeekIs("NOT") Then
                    Take()
                    Return New NotFilter With {.A = ParseNot()}
                End If
                If Peek() = "(" Then
                    Take()
                    Dim f = ParseOr()
                    If Take() <> ")" Then Throw New ArgumentException("Missing ')' in the filter.")
                    Return f
                End If
                Dim strField = Take()
                If strField Is Nothing Then Throw New ArgumentException("The filter ends too soon.")
                Dim strOp = Take()
                If strOp Is Nothing Then Throw New ArgumentException("The filter ends too soon.")
                strOp = strOp.ToUpperInvariant()
                If strOp = "!=" Then strOp = "<>"
                If strOp = "IS" Then
                    If PeekIs("NOT") Then Take() : strOp = "IS NOT NULL" Else strOp = "IS NULL"
                    Take()
                    Return New CompareFilter With {.Field = strField, .Op = strOp}
                End If
                If strOp = "NOT" AndAlso PeekIs("LIKE") Then
                    Take()
                    Return New NotFilter With {.A = New CompareFilter With {.Field = strField, .Op = "LIKE", .Value = ParseValue(Take())}}
                End If
                Return New CompareFilter With {.Field = strField, .Op = strOp, .Value = ParseValue(Take())}
            End Function

            Private Shared Function ParseValue(t As String) As Object
                If t Is Nothing Then Throw New ArgumentException("The filter ends too soon.")
                If t.StartsWith("'") Then Return t.Substring(1, t.Length - 2).Replace("''", "'")
                If t.StartsWith("""") Then Return t.Substring(1, t.Length - 2)
                If String.Equals(t, "TRUE", StringComparison.OrdinalIgnoreCase) Then Return True
                If String.Equals(t, "FALSE", StringComparison.OrdinalIgnoreCase) Then Return False
                Dim d As Double
                If Double.TryParse(t, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
                Return t
            End Function
        End Class

        ''' <summary>Parses a Restrict/Find filter; an empty filter lets every item through.</summary>
        Public Shared Function Parse(strFilter As String) As ItemFilter
            Dim s = If(strFilter, "").Trim()
            If s.StartsWith("@SQL=", StringComparison.OrdinalIgnoreCase) Then s = s.Substring(5)
            If s = "" Then Return New NotFilter With {.A = New NotFilter With {.A = New AllFilter()}}
            Return New Parser(s).ParseAll()
        End Function

        Private Class AllFilter : Inherits ItemFilter
            Public Overrides Function Matches(i As ItemData) As Boolean
                Return True
            End Function
        End Class
    End Class
End Namespace
