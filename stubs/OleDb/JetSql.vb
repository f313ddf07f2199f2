' Part of the stand-in for System.Data.OleDb (Access through Jet/ACE): turns the Jet SQL the callers
' send into SQLite's, where the two differ. Literals: "..." strings, #date# literals, LIKE's * and ?
' wildcards. Markers: ? and @name by position. Functions: Now(), Date(), Time(), IIf(), Nz(), UCase,
' LCase, Len, Mid, Left, Right, InStr, CStr, CInt, CLng, CDbl, @@IDENTITY. Operators: & (join),
' Mod. SELECT [DISTINCT|DISTINCTROW] TOP n. DDL: COUNTER/AUTOINCREMENT, YESNO, NUMBER, SHORT,
' BYTE, SINGLE, text columns compared without case, ALTER TABLE ... ADD a, b (one column per
' statement in SQLite).
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    Friend Module JetSql

        Friend Function MarkerName(ByVal i As Integer) As String
            Return "@jetp" & i.ToString(Global.System.Globalization.CultureInfo.InvariantCulture)
        End Function

        Friend Function IsDdl(ByVal strSql As String) As Boolean
            Return Regex.IsMatch(strSql, "^\s*(CREATE|ALTER|DROP)\s", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>Jet's Long Integer types, read back as Int32.</summary>
        Friend Function IsJetLong(ByVal strDeclared As String) As Boolean
            Select Case UCase(Trim(strDeclared))
                Case "INTEGER", "INT", "LONG", "COUNTER", "AUTOINCREMENT", "AUTONUMBER", "INT4"
                    Return True
            End Select
            Return False
        End Function

        ''' <summary>Splits a script into statements at ";" outside quotes, brackets and "--" comments.</summary>
        Friend Function SplitStatements(ByVal strScript As String) As Global.System.Collections.Generic.List(Of String)
            Dim lst As New Global.System.Collections.Generic.List(Of String)
            Dim sb As New StringBuilder
            Dim i As Integer = 0
            While i < strScript.Length
                Dim c As Char = strScript(i)
                If c = "-"c AndAlso i + 1 < strScript.Length AndAlso strScript(i + 1) = "-"c Then
                    While i < strScript.Length AndAlso strScript(i) <> vbLf
                        i += 1
                    End While
                    Continue While
                End If
                If c = "'"c OrElse c = """"c OrElse c = "["c Then
                    Dim close As Char = If(c = "["c, "]"c, c)
                    sb.Append(c)
                    i += 1
                    While i < strScript.Length
                        sb.Append(strScript(i))
                        If strScript(i) = close Then Exit While
                        i += 1
                    End While
                    i += 1
                    Continue While
                End If
                If c = ";"c Then
                    If sb.ToString().Trim() <> "" Then lst.Add(sb.ToString())
                    sb.Clear()
                Else
                    sb.Append(c)
                End If
                i += 1
            End While
            If sb.ToString().Trim() <> "" Then lst.Add(sb.ToString())
            Return lst
        End Function

        ''' <summary>Jet SQL (one statement, or several ended by ";") to SQLite. intMarkers returns the
        ''' number of parameter markers, named MarkerName(0..n-1) in order.</summary>
        Friend Function Translate(ByVal strSql As String, ByRef intMarkers As Integer) As String
            Dim lstOut As New Global.System.Collections.Generic.List(Of String)
            intMarkers = 0
            For Each strStmt As String In SplitStatements(strSql)
                Dim lx As New Lexer(strStmt, intMarkers)
                Dim s As String = lx.Run()
                intMarkers = lx.Markers
                s = TranslateTop(s)
                s = TranslateDdl(s)
                lstOut.Add(s)
            Next
            Return String.Join(";" & vbLf, lstOut)
        End Function

        ' SELECT [DISTINCT] TOP n ... -> SELECT [DISTINCT] ... LIMIT n
        Private Function TranslateTop(ByVal s As String) As String
            Dim m As Match = Regex.Match(s, "^(\s*SELECT\s+(?:DISTINCT\s+)?)TOP\s+(\d+)\s+", RegexOptions.IgnoreCase)
            If Not m.Success Then Return s
            Return m.Groups(1).Value & s.Substring(m.Length).TrimEnd() & " LIMIT " & m.Groups(2).Value
        End Function

        Private Function TranslateDdl(ByVal s As String) As String
            If Regex.IsMatch(s, "^\s*CREATE\s+TABLE\s", RegexOptions.IgnoreCase) Then
                s = TypeNames(s)
                If Regex.IsMatch(s, "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase) Then
                    ' the counter column is the key: a table-level primary key on it goes
                    s = Regex.Replace(s, ",\s*(CONSTRAINT\s+\S+\s+)?PRIMARY\s+KEY\s*\([^)]*\)", "", RegexOptions.IgnoreCase)
                End If
                Return s
            End If
            Dim m As Match = Regex.Match(s, "^\s*ALTER\s+TABLE\s+(\[[^\]]+\]|\S+)\s+ADD\s+(?:COLUMN\s+)?(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                Dim lst As New Global.System.Collections.Generic.List(Of String)
                For Each strCol As String In SplitTopLevel(m.Groups(2).Value, ","c)
                    Dim strDef As String = TypeNames(Trim(strCol))
                    strDef = Regex.Replace(strDef, "INTEGER PRIMARY KEY AUTOINCREMENT", "INTEGER", RegexOptions.IgnoreCase)
                    lst.Add("ALTER TABLE " & m.Groups(1).Value & " ADD COLUMN " & strDef)
                Next
                Return String.Join(";" & vbLf, lst)
            End If
            Return s
        End Function

        Private Function TypeNames(ByVal s As String) As String
            s = Regex.Replace(s, "\b(COUNTER|AUTOINCREMENT|AUTONUMBER)\b(\s*\(\s*\d+\s*,\s*\d+\s*\))?(\s+(NOT\s+NULL\s+)?PRIMARY\s+KEY)?", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bYES/NO\b|\bYESNO\b|\bLOGICAL\b", "YESNO", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bNUMBER\b|\bFLOAT\b", "DOUBLE", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bSHORT\b", "SMALLINT", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bBYTE\b", "TINYINT", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bSINGLE\b", "REAL", RegexOptions.IgnoreCase)
            ' Jet compares text without case
            s = Regex.Replace(s, "\b(TEXT|MEMO|CHAR|VARCHAR|NVARCHAR|LONGTEXT|NTEXT|STRING)\b(\s*\(\s*\d+\s*\))?(?!\s+COLLATE)", "$0 COLLATE NOCASE", RegexOptions.IgnoreCase)
            Return s
        End Function

        Friend Function SplitTopLevel(ByVal s As String, ByVal sep As Char) As Global.System.Collections.Generic.List(Of String)
            Dim lst As New Global.System.Collections.Generic.List(Of String)
            Dim depth As Integer = 0
            Dim sb As New StringBuilder
            Dim q As Char = Nothing
            For Each c As Char In s
                If q <> Nothing Then
                    sb.Append(c)
                    If c = q Then q = Nothing
                    Continue For
                End If
                Select Case c
                    Case "'"c, """"c : q = c
                    Case "["c : q = "]"c
                    Case "("c : depth += 1
                    Case ")"c : depth -= 1
                End Select
                If c = sep AndAlso depth = 0 Then
                    lst.Add(sb.ToString())
                    sb.Clear()
                Else
                    sb.Append(c)
                End If
            Next
            lst.Add(sb.ToString())
            Return lst
        End Function

        ''' <summary>One pass over a statement: literals, markers, operators and functions.</summary>
        Private Class Lexer
            Private ReadOnly s As String
            Private p As Integer
            Public Markers As Integer
            Private strLastWord As String = ""

            Public Sub New(ByVal text As String, ByVal firstMarker As Integer)
                s = text
                Markers = firstMarker
            End Sub

            Public Function Run() As String
                Return ReadUntil(Function() False)
            End Function

            ' Reads up to (not over) the point where stopAt is true at depth 0.
            Private Function ReadUntil(ByVal stopAt As Func(Of Boolean)) As String
                Dim sb As New StringBuilder
                Dim depth As Integer = 0
                While p < s.Length
                    If depth = 0 AndAlso stopAt() Then Exit While
                    Dim c As Char = s(p)
                    If c = "'"c OrElse c = """"c Then
                        sb.Append(StringLiteral(c))
                        strLastWord = ""
                    ElseIf c = "["c Then
                        Dim e As Integer = s.IndexOf("]"c, p)
                        If e < 0 Then e = s.Length - 1
                        sb.Append(s, p, e - p + 1)
                        p = e + 1
                        strLastWord = ""
                    ElseIf c = "#"c AndAlso DateLiteral(sb) Then
                        strLastWord = ""
                    ElseIf c = "?"c Then
                        sb.Append(MarkerName(Markers))
                        Markers += 1
                        p += 1
                    ElseIf c = "@"c Then
                        If String.Compare(s, p, "@@IDENTITY", 0, 10, True) = 0 Then
                            sb.Append("last_insert_rowid()")
                            p += 10
                        Else
                            Dim e As Integer = p + 1
                            While e < s.Length AndAlso (Char.IsLetterOrDigit(s(e)) OrElse s(e) = "_"c)
                                e += 1
                            End While
                            sb.Append(MarkerName(Markers))
                            Markers += 1
                            p = e
                        End If
                    ElseIf c = "&"c Then
                        sb.Append("||")
                        p += 1
                    ElseIf c = "("c Then
                        depth += 1
                        sb.Append(c)
                        p += 1
                    ElseIf c = ")"c Then
                        depth -= 1
                        sb.Append(c)
                        p += 1
                    ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                        Dim e As Integer = p
                        While e < s.Length AndAlso (Char.IsLetterOrDigit(s(e)) OrElse s(e) = "_"c)
                            e += 1
                        End While
                        Dim strWord As String = s.Substring(p, e - p)
                        p = e
                        sb.Append(Word(strWord))
                        strLastWord = UCase(strWord)
                    Else
                        sb.Append(c)
                        p += 1
                    End If
                End While
                Return sb.ToString()
            End Function

            Private Function StringLiteral(ByVal q As Char) As String
                Dim sb As New StringBuilder
                p += 1
                While p < s.Length
                    If s(p) = q Then
                        If p + 1 < s.Length AndAlso s(p + 1) = q Then
                            sb.Append(q)
                            p += 2
                            Continue While
                        End If
                        p += 1
                        Exit While
                    End If
                    sb.Append(s(p))
                    p += 1
                End While
                Dim strVal As String = sb.ToString()
                If strLastWord = "LIKE" Then strVal = strVal.Replace("*"c, "%"c).Replace("?"c, "_"c)
                Return "'" & strVal.Replace("'", "''") & "'"
            End Function

            Private Function DateLiteral(ByVal sb As StringBuilder) As Boolean
                Dim e As Integer = s.IndexOf("#"c, p + 1)
                If e < 0 Then Return False
                Dim strVal As String = s.Substring(p + 1, e - p - 1)
                Dim d As Date
                Dim fmts() As String = {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd H:mm:ss", "yyyy-MM-dd", "yyyy-MM-dd HH:mm", "M/d/yyyy", "M/d/yyyy H:mm:ss", "M/d/yyyy h:mm:ss tt", "M/d/yyyy H:mm", "yyyy/MM/dd", "yyyy/MM/dd HH:mm:ss"}
                If Not Date.TryParseExact(Trim(strVal), fmts, Global.System.Globalization.CultureInfo.InvariantCulture, Global.System.Globalization.DateTimeStyles.AllowWhiteSpaces, d) Then
                    If Not Date.TryParse(strVal, Global.System.Globalization.CultureInfo.InvariantCulture, Global.System.Globalization.DateTimeStyles.AllowWhiteSpaces, d) Then Return False
                End If
                sb.Append("'" & d.ToString("yyyy-MM-dd HH:mm:ss", Global.System.Globalization.CultureInfo.InvariantCulture) & "'")
                p = e + 1
                Return True
            End Function

            Private Function NextIsOpenParen() As Boolean
                Dim e As Integer = p
                While e < s.Length AndAlso Char.IsWhiteSpace(s(e))
                    e += 1
                End While
                If e < s.Length AndAlso s(e) = "("c Then
                    p = e
                    Return True
                End If
                Return False
            End Function

            ' Reads "(a, b, ...)" after a function name, each argument translated.
            Private Function Args() As Global.System.Collections.Generic.List(Of String)
                Dim lst As New Global.System.Collections.Generic.List(Of String)
                p += 1 ' (
                Do
                    lst.Add(ReadUntil(Function() s(p) = ","c OrElse s(p) = ")"c))
                    If p >= s.Length Then Exit Do
                    Dim c As Char = s(p)
                    p += 1
                    If c = ")"c Then Exit Do
                Loop
                If lst.Count = 1 AndAlso Trim(lst(0)) = "" Then lst.Clear()
                Return lst
            End Function

            Private Function Word(ByVal w As String) As String
                Select Case UCase(w)
                    Case "MOD" : Return "%"
                    Case "DISTINCTROW" : Return "DISTINCT"
                End Select
                Dim intSave As Integer = p
                If Not NextIsOpenParen() Then Return w
                Dim a As Global.System.Collections.Generic.List(Of String)
                Select Case UCase(w)
                    Case "NOW"
                        a = Args() : Return "datetime('now','localtime')"
                    Case "DATE"
                        a = Args() : Return "date('now','localtime')"
                    Case "TIME"
                        a = Args() : Return "time('now','localtime')"
                    Case "IIF"
                        a = Args()
                        If a.Count = 3 Then Return "(CASE WHEN " & a(0) & " THEN " & a(1) & " ELSE " & a(2) & " END)"
                        Return "IIF(" & String.Join(",", a) & ")"
                    Case "NZ"
                        a = Args()
                        If a.Count = 1 Then a.Add("''")
                        Return "ifnull(" & String.Join(",", a) & ")"
                    Case "UCASE" : Return "upper(" & String.Join(",", Args()) & ")"
                    Case "LCASE" : Return "lower(" & String.Join(",", Args()) & ")"
                    Case "LEN" : Return "length(" & String.Join(",", Args()) & ")"
                    Case "MID" : Return "substr(" & String.Join(",", Args()) & ")"
                    Case "LEFT"
                        a = Args() : Return "substr(" & a(0) & ",1," & a(1) & ")"
                    Case "RIGHT"
                        a = Args() : Return "substr(" & a(0) & ",-(" & a(1) & "))"
                    Case "INSTR"
                        a = Args()
                        If a.Count = 3 Then Return "(instr(substr(" & a(1) & "," & a(0) & ")," & a(2) & ")+(" & a(0) & ")-1)"
                        Return "instr(" & String.Join(",", a) & ")"
                    Case "CSTR" : Return "CAST(" & String.Join(",", Args()) & " AS TEXT)"
                    Case "CINT", "CLNG" : Return "CAST(" & String.Join(",", Args()) & " AS INTEGER)"
                    Case "CDBL" : Return "CAST(" & String.Join(",", Args()) & " AS REAL)"
                End Select
                p = intSave
                Return w
            End Function
        End Class

        ' ---- values and types ----

        ''' <summary>A parameter's value as SQLite takes it: dates as Jet-like text, a value of a date
        ''' parameter given as text parsed first, DBNull/Nothing as NULL.</summary>
        Friend Function ToSqliteValue(ByVal p As OleDbParameter) As Object
            Dim v As Object = p.Value
            If v Is Nothing OrElse Global.System.Convert.IsDBNull(v) Then Return Global.System.DBNull.Value
            Select Case p.OleDbType
                Case OleDbType.Date, OleDbType.DBDate, OleDbType.DBTimeStamp
                    If TypeOf v Is String AndAlso IsDate(v) Then v = CDate(v)
                Case OleDbType.Boolean
                    If Not TypeOf v Is Boolean Then v = CBool(v)
            End Select
            If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", Global.System.Globalization.CultureInfo.InvariantCulture)
            If TypeOf v Is Global.System.DateTimeOffset Then Return CType(v, Global.System.DateTimeOffset).DateTime.ToString("yyyy-MM-dd HH:mm:ss", Global.System.Globalization.CultureInfo.InvariantCulture)
            Return v
        End Function

        Friend Function OleDbTypeOf(ByVal t As Global.System.Type) As OleDbType
            Select Case Global.System.Type.GetTypeCode(t)
                Case Global.System.TypeCode.Boolean : Return OleDbType.Boolean
                Case Global.System.TypeCode.Byte : Return OleDbType.UnsignedTinyInt
                Case Global.System.TypeCode.Int16 : Return OleDbType.SmallInt
                Case Global.System.TypeCode.Int32 : Return OleDbType.Integer
                Case Global.System.TypeCode.Int64 : Return OleDbType.BigInt
                Case Global.System.TypeCode.Single : Return OleDbType.Single
                Case Global.System.TypeCode.Double : Return OleDbType.Double
                Case Global.System.TypeCode.Decimal : Return OleDbType.Currency
                Case Global.System.TypeCode.DateTime : Return OleDbType.Date
                Case Global.System.TypeCode.String, Global.System.TypeCode.Char : Return OleDbType.VarWChar
            End Select
            If t Is GetType(Global.System.Guid) Then Return OleDbType.Guid
            If t Is GetType(Byte()) Then Return OleDbType.VarBinary
            Return OleDbType.Variant
        End Function

        Friend Function OleDbTypeOf(ByVal t As Global.System.Data.DbType) As OleDbType
            Select Case t
                Case Global.System.Data.DbType.Boolean : Return OleDbType.Boolean
                Case Global.System.Data.DbType.Byte : Return OleDbType.UnsignedTinyInt
                Case Global.System.Data.DbType.Int16 : Return OleDbType.SmallInt
                Case Global.System.Data.DbType.Int32 : Return OleDbType.Integer
                Case Global.System.Data.DbType.Int64 : Return OleDbType.BigInt
                Case Global.System.Data.DbType.Single : Return OleDbType.Single
                Case Global.System.Data.DbType.Double : Return OleDbType.Double
                Case Global.System.Data.DbType.Currency : Return OleDbType.Currency
                Case Global.System.Data.DbType.Decimal : Return OleDbType.Decimal
                Case Global.System.Data.DbType.Date, Global.System.Data.DbType.DateTime, Global.System.Data.DbType.DateTime2 : Return OleDbType.Date
                Case Global.System.Data.DbType.Guid : Return OleDbType.Guid
                Case Global.System.Data.DbType.Binary : Return OleDbType.VarBinary
                Case Global.System.Data.DbType.Object : Return OleDbType.Variant
            End Select
            Return OleDbType.VarWChar
        End Function

        Friend Function OleDbTypeOfDeclared(ByVal strDeclared As String) As OleDbType
            Dim t As String = UCase(Regex.Replace(If(strDeclared, ""), "\s*\(.*$", ""))
            If IsJetLong(t) Then Return OleDbType.Integer
            Select Case t
                Case "YESNO", "BIT", "BOOLEAN", "BOOL", "LOGICAL" : Return OleDbType.Boolean
                Case "DATETIME", "DATE", "TIME", "TIMESTAMP" : Return OleDbType.Date
                Case "DOUBLE", "FLOAT", "REAL", "NUMBER" : Return OleDbType.Double
                Case "CURRENCY", "MONEY" : Return OleDbType.Currency
                Case "DECIMAL", "NUMERIC" : Return OleDbType.Numeric
                Case "SMALLINT", "SHORT" : Return OleDbType.SmallInt
                Case "TINYINT", "BYTE" : Return OleDbType.UnsignedTinyInt
                Case "MEMO", "LONGTEXT", "NOTE", "NTEXT" : Return OleDbType.LongVarWChar
                Case "GUID", "UNIQUEIDENTIFIER" : Return OleDbType.Guid
                Case "BLOB", "BINARY", "VARBINARY", "IMAGE", "OLEOBJECT", "LONGBINARY" : Return OleDbType.LongVarBinary
            End Select
            Return OleDbType.WChar
        End Function

    End Module

End Namespace
