''' <summary>
''' Keeps a set of distinct trimmed strings in dicList and converts it to and from delimited
''' strings, a two-dimensional array and a ListBox. FromArray and FromListBox replace the whole set,
''' while FromString adds to whatever is already held, so the order of calls decides whether old
''' entries survive. Dictionary values come back in the order they were added, so each output method
''' lists items in the order they were first added. Each method sends errors to
''' subGlobalErrorHandler with its own tag, and the numeric labels let Erl report the step that
''' failed.
''' </summary>
Public Class cSingleList

    ''' <summary>
    ''' The key is the trimmed entry, lowercased when filled from a ListBox, and the value is the
    ''' entry as shown. The default string comparer is case-sensitive, so FromString and FromArray
    ''' keep "A" and "a" as two entries.
    ''' </summary>
    Public dicList As New Dictionary(Of String, String)
    Public ListName As String

    Public Sub FromString(strLists As String, Optional strSeparator As String = vbCrLf)

10:
        Dim arrListParts As Object
20:
        Dim strListPart As String = ""

30:
        On Error GoTo ErrorHandler

40:
        ' An empty input adds nothing, and existing entries are kept because dicList is not reset
        ' here.
        If strLists <> "" Then
50:
            arrListParts = Split(strLists, strSeparator)
60:
            For Each alistPart In arrListParts
70:
                ' The empty test runs before trimming, so " x" still passes and is stored as "x".
                ' An input of " x" & vbCrLf & "x" therefore yields a single "x" entry.
                If alistPart <> "" Then
80:
                    strListPart = Trim(alistPart)
90:
                    If Not dicList.ContainsKey(strListPart) Then
100:
                        dicList.Add(strListPart, strListPart)
110:
                    End If
120:
                End If
130:
            Next
140:
        End If
150:
        Exit Sub

ErrorHandler:
160:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.SetString")
    End Sub

    Public Function ToStringValues(Optional strSeparator As String = vbCrLf) As String

10:
        Dim strReturnList As String
        Dim arrListParts As Object
        Dim strListPart As String
        Dim i As Integer

20:
30:
40:
50:
        On Error GoTo ErrorHandler
60:
        If dicList.Count > 0 Then
70:
            ' There is one slot per entry. With no entries, a single empty slot still gives Join
            ' an array, so the result is an empty string.
            ReDim arrListParts(0 To dicList.Count - 1)
80:
        Else
90:
            ReDim arrListParts(0 To 0)
100:
        End If
110:
        For Each strListPart In dicList.Values
120:
            arrListParts(i) = Trim(strListPart)
130:
            i = i + 1
140:
        Next
150:
        ' With entries "a" and "b" and the default separator, this gives "a" & vbCrLf & "b".
        strReturnList = Join(arrListParts, strSeparator)
160:
        ToStringValues = Trim(strReturnList)
170:
        Exit Function

ErrorHandler:
180:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.GetString")
    End Function

    Public Function ToArray()

10:
20:
30:
40:
        On Error GoTo ErrorHandler
50:
        Dim i As Integer
        Dim strListPart As String
        ' The array has one row per entry and a single column. Rows for blank values are skipped,
        ' and the unfilled rows stay empty at the end.
        Dim arrListParts(0 To dicList.Count - 1, 0)
60:
        For Each strListPart In dicList.Values
70:
            If strListPart <> "" Then
80:
                arrListParts(i, 0) = Trim(strListPart)
90:
                i = i + 1
100:
            End If
110:
        Next
120:
        Return arrListParts

ErrorHandler:
140:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.GetArray")
    End Function

    Public Sub FromArray(ArrayToSplit)

10:
        On Error GoTo ErrorHandler
20:
        dicList = New Dictionary(Of String, String)
30:
        ' Trimmed text is both key and value, and the first occurrence wins, so {" a", "a", ""}
        ' yields one entry "a".
        For Each alistPart In ArrayToSplit
40:
            If Trim(alistPart) <> "" Then
50:
                If Not dicList.ContainsKey(Trim(alistPart)) Then
60:
                    dicList.Add(Trim(alistPart), Trim(alistPart))
70:
                End If
80:
            End If
90:
        Next
100:
        Exit Sub

ErrorHandler:
110:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.SetArray")
    End Sub

    Public Function ToStringTab() As String

10:
        Dim strReturnList As String
        Dim arrListParts As Object
        Dim strListPart As Object
        Dim i As Integer

20:
30:
40:
50:
        On Error GoTo ErrorHandler
60:
        If dicList.Count > 0 Then
70:
            ReDim arrListParts(0 To dicList.Count - 1)
80:
        Else
90:
            ReDim arrListParts(0 To 0)
100:
        End If
110:
        For Each strListPart In dicList.Values
120:
            ' Blank values are skipped, but the array still has one slot per entry, so unused
            ' slots at the end add extra separators when joined.
            If Trim(strListPart) <> "" Then
130:
                arrListParts(i) = Trim(strListPart)
140:
                i = i + 1
150:
            End If
160:
        Next
170:
        strReturnList = Join(arrListParts, vbTab)
180:
        ' A tab and a space follow the joined text, so entries "a" and "b" give "a" & vbTab & "b"
        ' & vbTab & " ".
        ToStringTab = Trim(strReturnList) & vbTab & " "
190:
        Exit Function

ErrorHandler:
200:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.GetString")
    End Function


    ''' <summary>
    ''' Builds its result the same way as ToStringValues, so both give the same output for the same
    ''' separator.
    ''' </summary>
    Public Function ToString2(Optional strSeparator As String = vbCrLf) As String

10:
        Dim strReturnList As String
        Dim arrListParts As Object
        Dim strListPart As String
        Dim i As Integer

20:
30:
40:
50:
        On Error GoTo ErrorHandler
60:
        If dicList.Count > 0 Then
70:
            ReDim arrListParts(0 To dicList.Count - 1)
80:
        Else
90:
            ReDim arrListParts(0 To 0)
100:
        End If
110:
        For Each strListPart In dicList.Values
120:
            arrListParts(i) = Trim(strListPart)
130:
            i = i + 1
140:
        Next
150:
        strReturnList = Join(arrListParts, strSeparator)
160:
        ToString2 = Trim(strReturnList)
170:
        Exit Function

ErrorHandler:
180:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.GetString")
    End Function

    Public Sub ToListBox(ByRef Lb As ListBox)

10:
        On Error GoTo ErrorHandler
20:

30:
        ' Clearing first makes the box show only the current entries. Values are added lowercased,
        ' so FromListBox reading them back stores lowercase text.
        Lb.Items.Clear()
40:
        If dicList.Count > 0 Then
50:
            For Each strValue In dicList.Values
60:
                If Trim(strValue) <> "" Then
70:
                    Lb.Items.Add(LCase(strValue))
80:
                End If
90:
            Next
100:
        End If

110:
        Exit Sub

ErrorHandler:
120:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.ToListBox")
    End Sub
    Public Sub FromListBox(ByRef Lb As ListBox)

10:
        On Error GoTo ErrorHandler
20:
        dicList = New Dictionary(Of String, String)
30:
        For Each alistPart In Lb.Items
40:
            If Trim(alistPart) <> "" Then
50:
                ' Keys are lowercased trimmed text, which makes duplicates case-insensitive, while
                ' the stored value keeps the item's case. Items "Foo" and "foo" yield one entry
                ' with value "Foo".
                If Not dicList.ContainsKey(LCase(Trim(alistPart))) Then
60:
                    dicList.Add(LCase(Trim(alistPart)), Trim(alistPart))
70:
                End If
80:
            End If
90:
        Next
100:
        Exit Sub

ErrorHandler:
110:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.FromListBox")
    End Sub
End Class
