' Stand-in for SharePoint's CAML query engine (the server side of CamlQuery / Lists.GetListItems):
' evaluates <Where> (Eq, Neq, Gt, Geq, Lt, Leq, Contains, BeginsWith, IsNull, IsNotNull, In, And, Or),
' <OrderBy> and <RowLimit> over the items of a list in the local store.
Imports System.Xml.Linq
Imports System.Globalization

Namespace Microsoft.SharePoint.Client.LocalStore

    Public Class CamlResult
        Public Items As New List(Of StoreItem)
        Public ViewFields As New List(Of String)
    End Class

    Public Module CamlEngine

        Private Function Child(x As XElement, strName As String) As XElement
            If x Is Nothing Then Return Nothing
            Return x.Elements.FirstOrDefault(Function(e) String.Equals(e.Name.LocalName, strName, StringComparison.OrdinalIgnoreCase))
        End Function

        Private Function Attr(x As XElement, strName As String) As String
            If x Is Nothing Then Return Nothing
            Dim a = x.Attributes.FirstOrDefault(Function(t) String.Equals(t.Name.LocalName, strName, StringComparison.OrdinalIgnoreCase))
            Return If(a Is Nothing, Nothing, a.Value)
        End Function

        ''' <summary>Runs a view (a &lt;View&gt; element, or a bare &lt;Query&gt; or &lt;Where&gt;) over a list.</summary>
        Public Function Run(site As StoreSite, lst As StoreList, strViewXml As String, Optional intRowLimit As Integer = 0) As CamlResult
            Dim r As New CamlResult
            Dim xView As XElement = Nothing
            If Not String.IsNullOrWhiteSpace(strViewXml) Then
                xView = XElement.Parse("<Root>" & strViewXml & "</Root>")
                Dim v = Child(xView, "View")
                If v IsNot Nothing Then xView = v
            End If
            Dim xQuery As XElement = Child(xView, "Query")
            If xQuery Is Nothing Then xQuery = xView
            Dim xWhere As XElement = Child(xQuery, "Where")
            Dim xOrder As XElement = Child(xQuery, "OrderBy")
            Dim xLimit As XElement = Child(xView, "RowLimit")
            Dim xFields As XElement = Child(xView, "ViewFields")
            If xFields IsNot Nothing Then
                r.ViewFields = xFields.Elements.Select(Function(e) Attr(e, "Name")).Where(Function(n) n IsNot Nothing).ToList
            End If

            Dim rows As IEnumerable(Of StoreItem) = lst.Items
            If xWhere IsNot Nothing AndAlso xWhere.Elements.Any Then
                Dim xCond As XElement = xWhere.Elements.First
                rows = rows.Where(Function(it) Evaluate(site, lst, it, xCond)).ToList
            End If

            If xOrder IsNot Nothing AndAlso xOrder.Elements.Any Then
                Dim ordered As IOrderedEnumerable(Of StoreItem) = Nothing
                For Each xRef In xOrder.Elements
                    Dim strName As String = Attr(xRef, "Name")
                    Dim blnDesc As Boolean = String.Equals(Attr(xRef, "Ascending"), "FALSE", StringComparison.OrdinalIgnoreCase)
                    Dim keyOf As Func(Of StoreItem, IComparable) = Function(it) SortKey(site, lst, it, strName)
                    If ordered Is Nothing Then
                        ordered = If(blnDesc, rows.OrderByDescending(keyOf, New KeyComparer), rows.OrderBy(keyOf, New KeyComparer))
                    Else
                        ordered = If(blnDesc, ordered.ThenByDescending(keyOf, New KeyComparer), ordered.ThenBy(keyOf, New KeyComparer))
                    End If
                Next
                rows = ordered.ToList
            Else
                rows = rows.OrderBy(Function(it) it.Id).ToList
            End If

            Dim intLimit As Integer = intRowLimit
            If xLimit IsNot Nothing Then
                Dim n As Integer
                If Integer.TryParse(xLimit.Value.Trim, n) AndAlso n > 0 Then intLimit = n
            End If
            If intLimit > 0 Then rows = rows.Take(intLimit)
            r.Items = rows.ToList
            Return r
        End Function

        Private Class KeyComparer
            Implements IComparer(Of IComparable)
            Public Function Compare(x As IComparable, y As IComparable) As Integer Implements IComparer(Of IComparable).Compare
                If x Is Nothing AndAlso y Is Nothing Then Return 0
                If x Is Nothing Then Return -1
                If y Is Nothing Then Return 1
                If x.GetType IsNot y.GetType Then Return String.Compare(x.ToString, y.ToString, StringComparison.OrdinalIgnoreCase)
                If TypeOf x Is String Then Return String.Compare(CStr(x), CStr(y), StringComparison.OrdinalIgnoreCase)
                Return x.CompareTo(y)
            End Function
        End Class

        Private Function RawValue(site As StoreSite, lst As StoreList, it As StoreItem, strName As String) As Object
            Dim f As StoreField = lst.FindField(strName)
            Dim strKey As String = If(f Is Nothing, strName, f.InternalName)
            If String.Equals(strKey, "Attachments", StringComparison.OrdinalIgnoreCase) Then Return site.AttachmentNames(lst, it.Id).Count > 0
            If String.Equals(strKey, "ID", StringComparison.OrdinalIgnoreCase) Then Return it.Id
            Dim v As Object = Nothing
            it.Values.TryGetValue(strKey, v)
            Return v
        End Function

        Private Function SortKey(site As StoreSite, lst As StoreList, it As StoreItem, strName As String) As IComparable
            Dim v As Object = RawValue(site, lst, it, strName)
            If v Is Nothing Then Return Nothing
            If TypeOf v Is FieldLookupValue Then Return CType(v, FieldLookupValue).LookupValue
            If TypeOf v Is Integer Then Return CDbl(CInt(v))
            If TypeOf v Is IComparable Then Return DirectCast(v, IComparable)
            Return v.ToString
        End Function

        Private Function IsEmpty(v As Object) As Boolean
            If v Is Nothing Then Return True
            If TypeOf v Is String Then Return CStr(v) = ""
            If TypeOf v Is Array Then Return DirectCast(v, Array).Length = 0
            Return False
        End Function

        ''' <summary>Evaluates one condition element of a &lt;Where&gt; against an item.</summary>
        Public Function Evaluate(site As StoreSite, lst As StoreList, it As StoreItem, x As XElement) As Boolean
            Dim strOp As String = x.Name.LocalName
            Select Case strOp.ToUpperInvariant
                Case "AND"
                    Return x.Elements.All(Function(e) Evaluate(site, lst, it, e))
                Case "OR"
                    Return x.Elements.Any(Function(e) Evaluate(site, lst, it, e))
            End Select

            Dim xRef As XElement = Child(x, "FieldRef")
            If xRef Is Nothing Then Throw New ServerException("One or more field types are not installed properly. Go to the list settings page to delete these fields.", "Microsoft.SharePoint.SPException", -2130575340)
            Dim strName As String = If(Attr(xRef, "Name"), Attr(xRef, "ID"))
            Dim f As StoreField = lst.FindField(strName)
            If f Is Nothing AndAlso Not String.Equals(strName, "ID", StringComparison.OrdinalIgnoreCase) Then
                Throw New ServerException("One or more field types are not installed properly. Go to the list settings page to delete these fields.", "Microsoft.SharePoint.SPException", -2130575340)
            End If
            Dim blnLookupId As Boolean = IsTrue(Attr(xRef, "LookupId"))
            Dim v As Object = RawValue(site, lst, it, strName)

            Select Case strOp.ToUpperInvariant
                Case "ISNULL" : Return IsEmpty(v)
                Case "ISNOTNULL" : Return Not IsEmpty(v)
            End Select

            Dim values As New List(Of XElement)
            If strOp.ToUpperInvariant = "IN" Then
                Dim xs = Child(x, "Values")
                If xs IsNot Nothing Then values.AddRange(xs.Elements)
            Else
                Dim xv = Child(x, "Value")
                If xv Is Nothing Then Return False
                values.Add(xv)
            End If

            ' A multi-valued column matches when one of its values does.
            Dim candidates As New List(Of Object)
            If TypeOf v Is Array AndAlso Not TypeOf v Is String Then
                For Each o In DirectCast(v, Array) : candidates.Add(o) : Next
            Else
                candidates.Add(v)
            End If

            For Each xv In values
                For Each c In candidates
                    If CompareOne(site, f, strOp.ToUpperInvariant, c, xv, blnLookupId) Then Return True
                Next
            Next
            Return False
        End Function

        Private Function CompareOne(site As StoreSite, f As StoreField, strOp As String, v As Object, xv As XElement, blnLookupId As Boolean) As Boolean
            Dim strType As String = If(Attr(xv, "Type"), If(f Is Nothing, "Counter", f.TypeAsString))
            Dim strGiven As String = xv.Value
            Dim blnIncludeTime As Boolean = IsTrue(Attr(xv, "IncludeTimeValue"))

            ' Lookup and person columns compare on the ID (LookupId="TRUE", <UserID/>) or on the text.
            If TypeOf v Is FieldLookupValue Then
                Dim lv = DirectCast(v, FieldLookupValue)
                Dim xUser = Child(xv, "UserID")
                If xUser IsNot Nothing Then
                    Return Relate(strOp, CDbl(lv.LookupId), CDbl(CurrentUserId(site)))
                End If
                Dim intGiven As Integer
                If blnLookupId OrElse (String.Equals(strType, "Integer", StringComparison.OrdinalIgnoreCase) AndAlso Integer.TryParse(strGiven, intGiven)) Then
                    Integer.TryParse(strGiven.Trim, intGiven)
                    Return Relate(strOp, CDbl(lv.LookupId), CDbl(intGiven))
                End If
                If TypeOf v Is FieldUserValue AndAlso strGiven.Contains("@") Then
                    Return TextRelate(strOp, If(CType(v, FieldUserValue).Email, ""), strGiven)
                End If
                Return TextRelate(strOp, If(lv.LookupValue, ""), strGiven)
            End If

            If strOp = "CONTAINS" OrElse strOp = "BEGINSWITH" Then
                Return TextRelate(strOp, If(v Is Nothing, "", StoreTypes.ToWireText(v)), strGiven)
            End If
            If v Is Nothing Then Return strOp = "NEQ" AndAlso strGiven <> ""

            Select Case strType.ToUpperInvariant
                Case "NUMBER", "INTEGER", "COUNTER", "CURRENCY"
                    Dim d As Double
                    If Not Double.TryParse(strGiven.Trim, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return False
                    Dim dv As Double
                    If TypeOf v Is String Then
                        If Not Double.TryParse(CStr(v), NumberStyles.Float, CultureInfo.InvariantCulture, dv) Then Return False
                    ElseIf TypeOf v Is Boolean Then
                        dv = If(CBool(v), 1, 0)
                    Else
                        dv = Convert.ToDouble(v, CultureInfo.InvariantCulture)
                    End If
                    Return Relate(strOp, dv, d)
                Case "DATETIME"
                    Dim dGiven As Date
                    If Child(xv, "Today") IsNot Nothing Then
                        dGiven = Date.Today
                        Dim strOff = Attr(Child(xv, "Today"), "OffsetDays")
                        If strOff IsNot Nothing Then dGiven = dGiven.AddDays(CInt(strOff))
                    ElseIf Child(xv, "Now") IsNot Nothing Then
                        dGiven = Date.Now
                    ElseIf Not Date.TryParse(strGiven.Trim, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, dGiven) Then
                        Return False
                    End If
                    Dim dv As Date
                    If TypeOf v Is Date Then
                        dv = CDate(v)
                    ElseIf Not Date.TryParse(CStr(v), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, dv) Then
                        Return False
                    End If
                    If dGiven.Kind = DateTimeKind.Utc AndAlso dv.Kind <> DateTimeKind.Utc Then dGiven = dGiven.ToLocalTime
                    If Not blnIncludeTime Then
                        Return Relate(strOp, CDbl(dv.Date.Ticks), CDbl(dGiven.Date.Ticks))
                    End If
                    Return Relate(strOp, CDbl(dv.Ticks), CDbl(dGiven.Ticks))
                Case "BOOLEAN", "ALLDAYEVENT"
                    Dim bv As Boolean = If(TypeOf v Is Boolean, CBool(v), StoreTypes.IsTrue(CStr(v)))
                    Return Relate(strOp, If(bv, 1, 0), If(StoreTypes.IsTrue(strGiven), 1, 0))
                Case Else
                    Return TextRelate(strOp, StoreTypes.ToWireText(v), strGiven)
            End Select
        End Function

        Private Function CurrentUserId(site As StoreSite) As Integer
            Dim u = site.FindUser(CamlContextUser)
            Return If(u Is Nothing, -1, u.Id)
        End Function

        ''' <summary>Login of the user a query runs for (for &lt;UserID/&gt;); set by the caller of Run.</summary>
        <ThreadStatic> Public CamlContextUser As String

        Private Function Relate(strOp As String, a As Double, b As Double) As Boolean
            Select Case strOp
                Case "EQ", "IN" : Return a = b
                Case "NEQ" : Return a <> b
                Case "GT" : Return a > b
                Case "GEQ" : Return a >= b
                Case "LT" : Return a < b
                Case "LEQ" : Return a <= b
                Case Else : Return False
            End Select
        End Function

        Private Function TextRelate(strOp As String, a As String, b As String) As Boolean
            Select Case strOp
                Case "CONTAINS" : Return a.IndexOf(b, StringComparison.OrdinalIgnoreCase) >= 0
                Case "BEGINSWITH" : Return a.StartsWith(b, StringComparison.OrdinalIgnoreCase)
            End Select
            Dim c As Integer = String.Compare(a, b, StringComparison.OrdinalIgnoreCase)
            Return Relate(strOp, c, 0)
        End Function
    End Module

End Namespace
