' Keeps a set of column names, each stored as both key and value, and converts it to and from a
' colon-separated text in which every name passes through the helper's EncodeValue or DecodeValue.
Imports PeldeNor.PelviVanHelper

Public Class cColumnsToShow
    Public DicList As Dictionary(Of String, String)

    Sub New()
        DicList = New Dictionary(Of String, String)

    End Sub
    ''' <summary>
    ''' Parsing adds to whatever is already in the list without clearing it first. Empty segments
    ''' are skipped, and a name that is already present after trimming is ignored.
    ''' </summary>
    Public Sub FromText(strLists As String)
        Dim lists, listItem As Object
        Dim strItems As String = ""
        On Error GoTo errorhandler

        If strLists <> "" Then
            lists = Split(strLists, ":")
            For Each listItem In lists
                If listItem <> "" Then
                    strItems = DecodeValue(listItem)
                    strItems = Trim(strItems)
                    If DicList.ContainsKey(strItems) = False Then
                        DicList.Add(strItems, strItems)
                    End If
                End If
            Next
        End If
        Exit Sub
errorhandler:
        Call subGlobalErrorHandler(Err, Erl(), "cColumnsToShow.FromText", "")
    End Sub
    Public Function ToText() As String
        Dim myArray() As Object
        Dim intCounter As Integer
        Dim strItem As String
        Dim strReturnValue As String
        On Error GoTo errorhandler

        ' With an empty list a one-slot array is still allocated, so Join receives one unset
        ' element rather than a zero-length array.
        If DicList.Count > 0 Then
            ReDim myArray(DicList.Count - 1)
        Else
            ReDim myArray(0)
        End If

        For Each strItem In DicList.Values
            myArray(intCounter) = Trim(EncodeValue(strItem))

            intCounter = intCounter + 1
        Next
        strReturnValue = Join(myArray, ":")
        ToText = Trim(strReturnValue)
        Exit Function
errorhandler:
        Call subGlobalErrorHandler(Err, Erl(), "cColumnsToShow.ToText", "")
    End Function
End Class
