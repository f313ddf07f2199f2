''' <summary>
''' A named list of unique strings (a custom list, the problem types of a category, the values of a
''' choice field), kept as a dictionary keyed by the value itself. As text its items are encoded
''' with EncodeValue and joined with ":".
''' </summary>
Public Class cSingleList
    Public ListName As String = ""
    ''' <summary>The list's child (dependent) list name, where it has one.</summary>
    Public ChildName As String = ""
    Public dicList As New Dictionary(Of String, String)

    Public Sub FromString(ByVal strItems As String, Optional ByVal strSeparator As String = ":")
        On Error GoTo ErrorHandler
        Dim strItem As String
10:     dicList = New Dictionary(Of String, String)
20:     If Trim(strItems & "") = "" Then Exit Sub
30:     For Each strItem In Split(strItems, strSeparator)
40:         strItem = Trim(DecodeValue(strItem))
50:         If strItem <> "" AndAlso Not dicList.ContainsKey(strItem) Then dicList.Add(strItem, strItem)
60:     Next
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "SingleList.FromString", "")
    End Sub

    Public Function ToStringText(Optional ByVal strSeparator As String = ":") As String
        On Error GoTo ErrorHandler
10:     Return Join(dicList.Keys.Select(Function(s) EncodeValue(s)).ToArray, strSeparator)
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "SingleList.ToStringText", "")
        Return ""
    End Function

    ''' <summary>The items joined with strSeparator, encoded with EncodeValue when blnEncode.</summary>
    ''' <summary>The keys joined with the separator (no encoding), e.g. "Ann/Bob".</summary>
    Public Function ToString2(Optional ByVal strSeparator As String = ";") As String
        Return String.Join(strSeparator, dicList.Keys)
    End Function

    Public Function ToText(Optional ByVal strSeparator As String = ":", Optional ByVal blnEncode As Boolean = True) As String
        If blnEncode Then Return ToStringText(strSeparator)
        Return Join(dicList.Keys.ToArray, strSeparator)
    End Function

    ''' <summary>The items as a one-column array (for a grid's SetArray).</summary>
    Public Function ToArray() As Object
        Dim arr(Math.Max(dicList.Count - 1, 0), 0) As Object
        Dim i As Integer = 0
        For Each strItem As String In dicList.Keys
            arr(i, 0) = strItem
            i += 1
        Next
        Return arr
    End Function

    ''' <summary>The items into the first column of the grid's sheet.</summary>
    Public Sub ToObject(ByVal fps As FarPoint.Win.Spread.FpSpread)
        On Error GoTo ErrorHandler
        Dim i As Integer = 0
10:     fps.ActiveSheet.RowCount = Math.Max(fps.ActiveSheet.RowCount, dicList.Count + 1)
20:     For Each strItem As String In dicList.Keys
30:         fps.ActiveSheet.SetText(i, 0, strItem)
40:         i += 1
50:     Next
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "SingleList.ToObject", "")
    End Sub

    Public Sub ToListbox(ByVal lst As ListBox)
        lst.Items.Clear()
        For Each strItem As String In dicList.Keys
            lst.Items.Add(strItem)
        Next
    End Sub

    Public Function ToListOfString() As List(Of String)
        Return dicList.Keys.ToList
    End Function
End Class
