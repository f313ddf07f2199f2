' Keeps a set of distinct strings, mostly file paths, in dicList and converts that set to and from
' delimited text, arrays, ListView controls and ListBox controls. FromListView, FromArray and
' FromListBox replace dicList, while FromString adds to the entries already there. Every method
' sends errors to subGlobalErrorHandler with Erl(). Erl() reports the last numeric line label
' passed, so the numbered labels must stay for those reports to point anywhere.
Option Explicit On

Public Class cSingleList

    ''' <summary>
    ''' Key and value are always the same trimmed string, so ContainsKey serves as the duplicate
    ''' test. The default string comparer is case-sensitive, so two paths that differ only in case
    ''' are both kept.
    ''' </summary>
    Public dicList As New Dictionary(Of String, String)

    Public ListName As String

    ''' <summary>
    ''' Splits on strSeparator and trims each piece before the duplicate check. For example, "a,
    ''' b,,a" adds only "a" and "b": the empty piece between the two commas is skipped and the
    ''' second "a" is already present.
    ''' </summary>
    Public Sub FromString(strLists As String, Optional strSeparator As String = ",")

10:
20:
        Dim ArrListNames, varItem As Object
        Dim strListName As String = ""

30:     On Error GoTo Err_UpdateList

40:     If strLists <> "" Then

50:         ArrListNames = Split(strLists, strSeparator)

60:         For Each varItem In ArrListNames

70:             If varItem <> "" Then

80:                 strListName = Trim(varItem)

90:                 If dicList.ContainsKey(strListName) = False Then
100:                    dicList.Add(strListName, strListName)
110:                End If

120:            End If

130:        Next

140:    End If

150:    Exit Sub

' After reporting, the sub ends and dicList keeps whatever was added before the failure.
Err_UpdateList:

160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.SetString")

    End Sub

    ''' <summary>
    ''' For each stored value that names an existing file, returns its file name without extension,
    ''' joined by strSeparator. Values that are not existing files are left out, and if none exist
    ''' the result is "".
    ''' </summary>
    Public Function ToStringNamesOnly(Optional strSeparator As String = vbCrLf) As String

10:
20:
30:
40:
50:     On Error GoTo Err_UpdateList

        ' Sized to the full count even though only existing files fill it. An empty dicList gets
        ' one slot so the upper bound is never -1.
        Dim ArrListItems As Object

60:     If dicList.Count > 0 Then
70:         ReDim ArrListItems(dicList.Count - 1)
80:     Else
90:         ReDim ArrListItems(0)
100:    End If

        Dim varItem As String
        Dim i As Integer = 0

110:    For Each varItem In dicList.Values

            ' The existence test uses the untrimmed value, while the name is built from the
            ' trimmed one.
            If My.Computer.FileSystem.FileExists(varItem) Then

120:            ArrListItems(i) = GetFileNameWithoutExtension(Trim(varItem))

130:            i += 1

            End If

140:    Next

150:    If i > 0 Then
            ' i counts the slots actually filled, so zero existing files takes the else branch.
            ToStringNamesOnly = Trim(Join(ArrListItems, strSeparator))
        Else
            ToStringNamesOnly = ""
        End If

160:    Exit Function

' After the handler the function falls through and returns Nothing.
Err_UpdateList:

180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.ToStringNamesOnly")

    End Function

    ''' <summary>
    ''' Uses the same existence filter as ToStringNamesOnly, but returns the trimmed full paths
    ''' instead of bare names.
    ''' </summary>
    Public Function ToStringFiles(Optional strSeparator As String = vbCrLf) As String

10:
20:
30:
40:
50:     On Error GoTo Err_UpdateList

        Dim ArrListItems As Object

60:     If dicList.Count > 0 Then
70:         ReDim ArrListItems(dicList.Count - 1)
80:     Else
90:         ReDim ArrListItems(0)
100:    End If

        Dim varItem As String
        Dim i As Integer = 0

110:    For Each varItem In dicList.Values

            If My.Computer.FileSystem.FileExists(varItem) Then

120:            ArrListItems(i) = Trim(varItem)

130:            i += 1

            End If

140:    Next

150:    If i > 0 Then
            ToStringFiles = Trim(Join(ArrListItems, strSeparator))
        Else
            ToStringFiles = ""
        End If

160:    Exit Function

Err_UpdateList:

180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.ToStringFiles")

    End Function

    ''' <summary>
    ''' Rebuilds dicList from each item's Name, which ToListView sets to the full path, so a list
    ''' written by ToListView reads back as the same paths.
    ''' </summary>
    Public Sub FromListView(ByRef Lb As ListView)

10:     On Error GoTo Err_UpdateList

        Dim ChosenItem As ListViewItem = Nothing

20:     dicList = New Dictionary(Of String, String)

30:     For Each ChosenItem In Lb.Items

50:         If dicList.ContainsKey(ChosenItem.Name) = False Then

60:             dicList.Add(Trim(ChosenItem.Name), Trim(ChosenItem.Name))

70:         End If

90:     Next

100:    Exit Sub

Err_UpdateList:

110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.FromListView")

    End Sub

    ''' <summary>
    ''' Clears the control, then adds one row per value. The row key is the full path, the text
    ''' comes from fncGetFileName, the image key is "pdf", and a subitem comes from
    ''' fncGetFolderPath. The ContainsKey test stops a repeated key from adding a second row.
    ''' </summary>
    Public Sub ToListView(ByRef Lb As ListView)

10:     On Error GoTo Err_UpdateList

20:     Dim varItem As String = ""
        Dim sdsLvItem As ListViewItem = Nothing

30:     Lb.Items.Clear()

40:     If dicList.Count > 0 Then

50:         For Each varItem In dicList.Values

121:            If Lb.Items.ContainsKey(varItem) = False Then

122:                sdsLvItem = Lb.Items.Add(varItem, fncGetFileName(varItem), "pdf")
123:                sdsLvItem.SubItems.Add(fncGetFolderPath(varItem))

                End If

90:         Next

100:    End If

110:    Exit Sub

Err_UpdateList:

120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.ToListView")
        Return

    End Sub

    ''' <summary>
    ''' Joins every value, blank or not, with strSeparator, which defaults to a comma. ToString2
    ''' does the same with a line-break default.
    ''' </summary>
    Public Function ToStringValues(Optional strSeparator As String = ",") As String

10:
20:
30:
40:
50:     On Error GoTo Err_UpdateList

        Dim ArrListItems As Object

60:     If dicList.Count > 0 Then
70:         ReDim ArrListItems(dicList.Count - 1)
80:     Else
90:         ReDim ArrListItems(0)
100:    End If

        Dim varItem As String
        Dim i As Integer = 0

110:    For Each varItem In dicList.Values

120:        ArrListItems(i) = Trim(varItem)

130:        i += 1

140:    Next

150:    ToStringValues = Trim(Join(ArrListItems, strSeparator))

160:    Exit Function

' ToStringTab and ToString2 report under this same tag, so a report does not show which of the
' three failed.
Err_UpdateList:

180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.GetString")

    End Function

    ''' <summary>
    ''' Returns an n-by-1 two-dimensional array with one value per row. Blank values are skipped, so
    ''' the rows they would take at the end stay empty. For Each walks every element of a
    ''' multi-dimensional array, so FromArray can take this result back directly.
    ''' </summary>
    Public Function ToArray() As Object

10:
20:
30:
40:     On Error GoTo Err_UpdateList

        Dim ArrListItems As Object

50:     ReDim ArrListItems(dicList.Count - 1, 0)

        Dim varItem As String, i As Integer = 0

60:     For Each varItem In dicList.Values

70:         If varItem <> "" Then

80:             ArrListItems(i, 0) = Trim(varItem)

90:             i += 1

100:        End If

110:    Next

120:    ToArray = ArrListItems

130:    Exit Function

Err_UpdateList:

140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.GetArray")

    End Function

    ''' <summary>
    ''' Replaces dicList with the trimmed, non-blank, first-seen elements of the array. Trimming
    ''' happens before the duplicate test, so " x" and "x" count as one entry.
    ''' </summary>
    Public Sub FromArray(ArrayToSplit As Object)

10:     On Error GoTo Err_UpdateList

        Dim varItem As Object

20:     dicList = New Dictionary(Of String, String)

30:     For Each varItem In ArrayToSplit

40:         If Trim(varItem) <> "" Then

50:             If dicList.ContainsKey(Trim(varItem)) = False Then

60:                 dicList.Add(Trim(varItem), Trim(varItem))

70:             End If

80:         End If

90:     Next

100:    Exit Sub

Err_UpdateList:

110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.SetArray")

    End Sub

    ''' <summary>
    ''' Tab-joins the non-blank values and always appends a tab and a space, so even an empty list
    ''' returns a two-character string.
    ''' </summary>
    Public Function ToStringTab() As String

10:
20:
30:
40:
50:     On Error GoTo Err_UpdateList

        Dim ArrListItems As Object

60:     If dicList.Count > 0 Then
70:         ReDim ArrListItems(dicList.Count - 1)
80:     Else
90:         ReDim ArrListItems(0)
100:    End If

        Dim varItem As Object
        Dim i As Integer = 0

110:    For Each varItem In dicList.Values

120:        If Trim(varItem) <> "" Then

130:            ArrListItems(i) = Trim(varItem)

140:            i += 1

150:        End If

160:    Next

170:
180:    ToStringTab = Trim(Join(ArrListItems, vbTab)) & "	 "

190:    Exit Function

Err_UpdateList:

200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.GetString")

    End Function

    Public Function ToString2(Optional strSeparator As String = vbCrLf) As String

10:
20:
30:
40:
50:     On Error GoTo Err_UpdateList

        Dim ArrListItems As Object

60:     If dicList.Count > 0 Then
70:         ReDim ArrListItems(dicList.Count - 1)
80:     Else
90:         ReDim ArrListItems(0)
100:    End If

        Dim varItem As String
        Dim i As Integer = 0

110:    For Each varItem In dicList.Values

120:        ArrListItems(i) = Trim(varItem)

130:        i += 1

140:    Next

150:    ToString2 = Trim(Join(ArrListItems, strSeparator))

160:    Exit Function

Err_UpdateList:

180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.GetString")

    End Function

    ''' <summary>
    ''' Adds the values untrimmed, skipping only those that are blank once trimmed.
    ''' </summary>
    Public Sub ToListBox(ByRef Lb As ListBox)

10:     On Error GoTo Err_UpdateList

20:     Dim varItem As String

30:     Lb.Items.Clear()

40:     If dicList.Count > 0 Then

50:         For Each varItem In dicList.Values

60:             If Trim(varItem) <> "" Then

70:                 Lb.Items.Add(varItem)

80:             End If

90:         Next

100:    End If

110:    Exit Sub

Err_UpdateList:

120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.ToListBox")
        Return

    End Sub

    ''' <summary>
    ''' Reverses ToListBox: replaces dicList with the trimmed, non-blank, distinct item texts.
    ''' </summary>
    Public Sub FromListBox(ByRef Lb As ListBox)

10:     On Error GoTo Err_UpdateList

        Dim varItem As Object = Nothing

20:     dicList = New Dictionary(Of String, String)

30:     For Each varItem In Lb.Items

40:         If Trim(varItem) <> "" Then

50:             If dicList.ContainsKey(Trim(varItem)) = False Then

60:                 dicList.Add(Trim(varItem), Trim(varItem))

70:             End If

80:         End If

90:     Next
100:    Exit Sub

Err_UpdateList:

110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.FromListBox")

    End Sub

End Class
