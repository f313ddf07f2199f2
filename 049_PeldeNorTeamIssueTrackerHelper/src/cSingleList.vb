''' <summary>
''' A named list of values (a custom list, or the problem types of one category); a custom list
''' may name a child list (ChildName). Values are kept encoded, joined with ",".
''' </summary>
Public Class cSingleList
    Public ListName As String = ""
    Public ChildName As String = ""
    Public dicList As New Dictionary(Of String, String)

    Public Property Name As String
        Get
            Return ListName
        End Get
        Set(value As String)
            ListName = value
        End Set
    End Property

    ''' <summary>Replaces the values from text written by ToStringText; repeats are dropped.</summary>
    Public Sub FromString(ByVal strLists As String, Optional ByVal strSeparator As String = ",")
10:     On Error GoTo L0
20:     dicList = New Dictionary(Of String, String)
30:     If Trim(strLists & "") = "" Then Exit Sub
40:     For Each strItem As String In Split(strLists, strSeparator)
50:         strItem = Trim(DecodeValue(strItem))
60:         If strItem <> "" AndAlso Not dicList.ContainsKey(strItem) Then dicList.Add(strItem, strItem)
70:     Next
        Exit Sub
L0:
80:     Call subGlobalErrorHandler(Err, Erl, "cSingleList.FromString", "")
    End Sub

    ''' <summary>The values, each encoded, joined with ",".</summary>
    Public Function ToStringText() As String
        Return Join(dicList.Values.Select(Function(s) EncodeValue(Trim(s))).ToArray, ",")
    End Function

    ''' <summary>The values joined with strSeparator (", " when none given).</summary>
    Public Function ToText(Optional ByVal strSeparator As String = ", ", Optional ByVal blnSorted As Boolean = False) As String
        Dim lst As List(Of String) = dicList.Values.ToList
        If blnSorted Then lst.Sort()
        Return Join(lst.ToArray, strSeparator)
    End Function

    ''' <summary>The values as a one-column array (rows from 0), for a grid's SetArray.</summary>
    Public Function ToArray() As Object
        Dim arr(,) As Object
        ReDim arr(Math.Max(dicList.Count - 1, 0), 0)
        Dim i As Integer = 0
        For Each strValue As String In dicList.Values
            arr(i, 0) = strValue
            i += 1
        Next
        Return arr
    End Function

    ''' <summary>Replaces the values with the non-empty texts of the grid's first column.</summary>
    Public Sub ToObject(ByVal fps As FarPoint.Win.Spread.FpSpread)
10:     On Error GoTo L0
20:     dicList = New Dictionary(Of String, String)
30:     For intRow As Integer = 0 To fps.ActiveSheet.RowCount - 1
40:         Dim strValue As String = Trim(fps.ActiveSheet.GetText(intRow, 0) & "")
50:         If strValue <> "" AndAlso Not dicList.ContainsKey(strValue) Then dicList.Add(strValue, strValue)
60:     Next
        Exit Sub
L0:
70:     Call subGlobalErrorHandler(Err, Erl, "cSingleList.ToObject", "")
    End Sub

    ''' <summary>Adds the values to the list box (it is not cleared).</summary>
    Public Sub ToListbox(ByRef LB As ListBox)
        For Each strValue As String In dicList.Values
            LB.Items.Add(strValue)
        Next
    End Sub

    Public Function ToListOfString() As List(Of String)
        Return dicList.Values.ToList
    End Function

End Class
