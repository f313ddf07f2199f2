''' <summary>
''' The child lists of the custom parent lists (strTPS10), keyed by the child list's name. Each is
''' kept as child name;parent list name;values (encoded), records joined with "|".
''' </summary>
Public Class cParentChildLists

    Public DicList As New Dictionary(Of String, cParentChildList)

    Public Sub FromString(ByVal StringToParse As String)
10:     On Error GoTo L0
20:     DicList = New Dictionary(Of String, cParentChildList)
30:     If Trim(StringToParse & "") = "" Then Exit Sub
40:     For Each strRecord As String In Split(StringToParse, "|")
50:         Dim arrFields() As String = Split(strRecord, ";")
60:         If UBound(arrFields) < 1 Then Continue For
70:         Dim objList As New cParentChildList
80:         objList.ChildName = DecodeValue(Trim(arrFields(0)))
90:         objList.ListName = DecodeValue(Trim(arrFields(1)))
100:        If UBound(arrFields) > 1 Then objList.FromString(arrFields(2))
110:        If objList.ChildName <> "" AndAlso Not DicList.ContainsKey(objList.ChildName) Then DicList.Add(objList.ChildName, objList)
120:    Next
        Exit Sub
L0:
130:    Call subGlobalErrorHandler(Err, Erl, "cParentChildLists.FromString", "")
    End Sub

    Public Function ToStringText() As String
        Return Join(DicList.Values.Where(Function(o) o IsNot Nothing).Select(Function(o) EncodeValue(Trim(o.ChildName)) & ";" & EncodeValue(Trim(o.ListName)) & ";" & o.ToStringText).ToArray, "|")
    End Function

    Public Function ContainsChildField(ByVal strName As String) As Boolean
        Return DicList.ContainsKey(strName)
    End Function

End Class

''' <summary>One child list: its values, its own name and the name of its parent list.</summary>
Public Class cParentChildList
    Inherits cSingleList

    Public Property ChildListName As String
        Get
            Return ChildName
        End Get
        Set(value As String)
            ChildName = value
        End Set
    End Property
End Class
