''' <summary>
''' Holds a set of distinct, trimmed strings in dicList, where each key equals its value, and
''' converts that set to and from a separated string, a two-dimensional array and a ListBox.
''' FromArray and FromListBox replace the dictionary, while FromString adds to what is already
''' there. The To* methods read values in dictionary order and trim them. Each method reports errors
''' through mErrorHandling.subGlobalErrorHandler and then returns without rethrowing.
''' </summary>
Public Class cSingleList

    ''' <summary>
    ''' Keys and values are the same string; lookups use the default case-sensitive comparer.
    ''' </summary>
    Public dicList As New Dictionary(Of String, String)
    Public ListName As String

    ''' <summary>
    ''' Blank items are dropped and duplicates skipped. For example, "pdf, docx,,pdf" splits into
    ''' "pdf", " docx", "" and "pdf", which leaves the keys pdf and docx.
    ''' </summary>
    Public Sub FromString(strLists As String, Optional ByVal strSeparator As String = ",")
10:     Dim arr
20:     Dim sTemp As String = ""
        '<EhHeader>
30:     On Error GoTo FromString_Err
        '</EhHeader>

40:     If strLists <> "" Then

            '----------------------------------------
50:         arr = Split(strLists, strSeparator)

60:         For Each r In arr
                ' drop empty lines
70:             If r <> "" Then
80:                 sTemp = Trim(r)
                    ' only add it that it does not already exist
90:                 If Not dicList.ContainsKey(sTemp) Then
100:                    dicList.Add(sTemp, sTemp)
110:                End If
120:            End If
130:        Next
            '----------------------------------------

140:    End If

        '<EhFooter>
150:    Exit Sub

' The error handler is reached with any partial additions already kept in dicList.
FromString_Err:
160:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.SetString")

        '</EhFooter>
    End Sub

    ''' <summary>
    ''' Values are joined in insertion order, so {pdf, docx} with "," gives "pdf,docx".
    ''' </summary>
    Public Function ToStringValues(Optional ByVal strSeparator As String = ",") As String
10:     Dim r
20:     Dim i As Integer = 0
30:     Dim t As String
40:     Dim s As String
        '<EhHeader>
50:     On Error GoTo GetList_Err
        '</EhHeader>

60:     If dicList.Count > 0 Then
70:         ReDim r(dicList.Count - 1)
80:     Else
90:         ReDim r(0)
100:    End If

        '----------------------------------------
110:    For Each t In dicList.Values
120:        r(i) = Trim(t)
130:        i += 1
140:    Next
        '----------------------------------------

150:    s = Join(r, strSeparator)

160:    Return Trim(s)

        '<EhFooter>
170:    Exit Function

' After an error the function reaches End Function without a Return, so it yields Nothing.
GetList_Err:
180:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.GetString")

        '</EhFooter>
    End Function

    ''' <summary>
    ''' Only the first value in dictionary order is used. FileProcessor calls this only when exactly
    ''' one entry exists, so {pdf} gives "*.pdf".
    ''' </summary>
    Public Function ToFilter() As String

40:     Dim sExtension As String = ""
        '<EhHeader>
50:     On Error GoTo ToFilter_Err
        '</EhHeader>

        If 1 = 1 Then

            ' On an empty list First throws; the handler runs and the function returns Nothing.
            sExtension = dicList.First.Value

        End If

160:    Return Trim("*." & sExtension)

        '<EhFooter>
        Exit Function

ToFilter_Err:
180:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.ToFilter")

        '</EhFooter>
    End Function

    ''' <summary>
    ''' The result has Count rows and one column. Blank values are skipped, so they leave unfilled
    ''' rows at the end rather than gaps.
    ''' </summary>
    Public Function ToArray()
10:     Dim r
20:     Dim i As Integer = 0
30:     Dim t As String
        '<EhHeader>
40:     On Error GoTo GetArray_Err
        '</EhHeader>
50:     ReDim r(dicList.Count - 1, 0)

        '----------------------------------------
60:     For Each t In dicList.Values
70:         If t <> "" Then
80:             r(i, 0) = Trim(t)
90:             i += 1
100:        End If
110:    Next
        '----------------------------------------

120:    ToArray = r

        '<EhFooter>
130:    Exit Function

GetArray_Err:
140:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.GetArray")

        '</EhFooter>
    End Function

    ''' <summary>
    ''' Any enumerable object is accepted through late binding. Each item is trimmed before the
    ''' blank and duplicate checks.
    ''' </summary>
    Public Sub FromArray(ArrayToSplit As Object)

        '<EhHeader>
10:     On Error GoTo SetArray_Err
        '</EhHeader>

        '----------------------------------------
20:     dicList = New Dictionary(Of String, String)

30:     For Each r In ArrayToSplit
40:         If Trim(r) <> "" Then
50:             If Not dicList.ContainsKey(Trim(r)) Then
60:                 dicList.Add(Trim(r), Trim(r))
70:             End If
80:         End If
90:     Next
        '----------------------------------------

        '<EhFooter>
100:    Exit Sub

SetArray_Err:
110:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.SetArray")

        '</EhFooter>
    End Sub

    ''' <summary>
    ''' Values are tab-joined with a trailing tab and space added, so {a, b} gives "a", tab, "b",
    ''' tab, space.
    ''' </summary>
    Public Function ToStringTab() As String
10:     Dim r
20:     Dim i As Integer = 0
30:     Dim t
40:     Dim s As String
        '<EhHeader>
50:     On Error GoTo GetList_Err
        '</EhHeader>

60:     If dicList.Count > 0 Then
70:         ReDim r(dicList.Count - 1)
80:     Else
90:         ReDim r(0)
100:    End If

        '----------------------------------------
110:    For Each t In dicList.Values
120:        If Trim(t) <> "" Then
130:            r(i) = Trim(t)
140:            i += 1
150:        End If
160:    Next
        '----------------------------------------

170:    s = Join(r, vbTab)

180:    ToStringTab = Trim(s) & vbTab & " "

        '<EhFooter>
190:    Exit Function

GetList_Err:
200:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.GetString")

        '</EhFooter>
    End Function

    ''' <summary>
    ''' Same as ToStringValues, but the default separator puts one value per line.
    ''' </summary>
    Public Function ToString2(Optional ByVal strSeparator As String = vbCrLf) As String
10:     Dim r
20:     Dim i As Integer = 0
30:     Dim t As String
40:     Dim s As String
        '<EhHeader>
50:     On Error GoTo GetList_Err
        '</EhHeader>

60:     If dicList.Count > 0 Then
70:         ReDim r(dicList.Count - 1)
80:     Else
90:         ReDim r(0)
100:    End If

110:    For Each t In dicList.Values
120:        r(i) = Trim(t)
130:        i += 1
140:    Next

150:    s = Join(r, strSeparator)

160:    Return Trim(s)
        '<EhFooter>
170:    Exit Function

GetList_Err:
180:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.GetString")

        '</EhFooter>
    End Function

    ''' <summary>
    ''' Non-blank values are added untrimmed after the box is cleared, so an empty list leaves the
    ''' box empty.
    ''' </summary>
    Public Sub ToListBox(ByRef Lb As ListBox)
        '<EhHeader>
10:     On Error GoTo ToListBox_Err
        '</EhHeader>

20:     Dim t As String

30:     Lb.Items.Clear()

40:     If dicList.Count > 0 Then
            '----------------------------------------
50:         For Each t In dicList.Values
60:             If Trim(t) <> "" Then
70:                 Lb.Items.Add(t)
80:             End If
90:         Next
            '----------------------------------------

100:    End If


        '<EhFooter>
110:    Exit Sub

ToListBox_Err:
120:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.ToListBox")

        '</EhFooter>
    End Sub

    ''' <summary>
    ''' The dictionary is rebuilt from the box items, trimming them and skipping blanks and
    ''' duplicates.
    ''' </summary>
    Public Sub FromListBox(ByRef Lb As ListBox)
        '<EhHeader>
10:     On Error GoTo FromListBox_Err
        '</EhHeader>

20:     dicList = New Dictionary(Of String, String)

30:     For Each r In Lb.Items
40:         If Trim(r) <> "" Then
50:             If Not dicList.ContainsKey(Trim(r)) Then
60:                 dicList.Add(Trim(r), Trim(r))
70:             End If
80:         End If
90:     Next

        '<EhFooter>
100:    Exit Sub

FromListBox_Err:
110:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.FromListBox")

        '</EhFooter>
    End Sub

End Class
