''' <summary>
''' Keeps a list of distinct text entries in a Dictionary whose key blocks repeats. It converts the
''' list to and from delimited text, a one-column array, a ListBox and a ListView. Most From methods
''' trim input and skip blank items, and all of them except FromString start from a new dictionary,
''' so they replace entries rather than add to them. The To methods read dicList.Values, which hold
''' trimmed text, while the keys are lower-cased after FromListBox. Every method except the
''' constructor passes a raised error to subGlobalErrorHandler with a routine label.
''' </summary>
Public Class cSingleList
    ''' <summary>
    ''' Key and value hold the same trimmed text, except after FromListBox, where the key is
    ''' lower-cased and the value keeps its case.
    ''' </summary>
    Public dicList As Dictionary(Of String, String)
    Public ListName As String
    Public Sub New()
        dicList = New Dictionary(Of String, String)
    End Sub

    ''' <summary>
    ''' Adds to the current entries instead of clearing them. Pieces are trimmed before the
    ''' duplicate test, so "a", " a " and "b" separated by new lines give the two entries a and b.
    ''' </summary>
    Public Sub FromString(strLists As String, Optional strSeparator As String = vbNewLine)
10:     Dim arrList As Object = Nothing
20:     Dim strItem As String = ""
30:     On Error GoTo Err

40:     If strLists <> "" Then
50:         arrList = Split(strLists, strSeparator)
60:         For Each strLine In arrList
70:             If strLine <> "" Then
80:                 strItem = Trim(strLine)
90:                 If dicList.ContainsKey(strItem) = False Then
100:                    dicList.Add(strItem, strItem)
110:                End If
120:            End If
130:        Next strLine
140:    End If

150:    Exit Sub
Err:
160:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.SetString")
    End Sub
    ''' <summary>
    ''' Fills an array sized to the entry count and joins it. With no entries, the single empty slot
    ''' joins to empty text. For example, a and b with ", " return "a, b".
    ''' </summary>
    Public Function ToStringValues(Optional strSeparator As String = vbNewLine) As String
10:     Dim intCount As Integer
20:     Dim oV As Object
30:
40:
50:     On Error GoTo Err

60:     If dicList.Count > 0 Then
70:         ReDim oV(dicList.Count - 1)
80:     Else
90:         ReDim oV(0)
100:    End If

110:    For Each vItem As String In dicList.Values
120:        oV(intCount) = Trim(vItem)
130:        intCount = intCount + 1
140:    Next

150:    Dim strT As String = Join(oV, strSeparator)

160:    Return Trim(strT)

' Reached only through a raised error. After the handler call, the function ends and returns
' Nothing.
Err:
180:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.GetString")

    End Function

    ''' <summary>
    ''' Returns a two-dimensional array with one column and one row per entry. Rows are filled from
    ''' the top, and the counter advances only on non-empty values, so unused rows stay Nothing at
    ''' the bottom. With no entries the upper bound is -1, which gives a zero-row array.
    ''' </summary>
    Public Function ToArray() As Object
10:     Dim intCount As Integer
20:     Dim arrX As Object
30:
40:     On Error GoTo Err

50:     arrX = New Object(dicList.Count - 1, 0) {}

60:     For Each vItem As String In dicList.Values
70:         If vItem <> "" Then
80:             arrX(intCount, 0) = Trim(vItem)
90:             intCount = intCount + 1
100:        End If
110:    Next
120:    Return arrX
Err:
140:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.GetArray")

    End Function

    ''' <summary>
    ''' Replaces the contents. The items {" x", "x ", ""} give the single entry x, because each item
    ''' is trimmed, blanks are dropped and repeats are kept once.
    ''' </summary>
    Public Sub FromArray(ArrayToSplit As Object)
10:     On Error GoTo Err
20:     dicList = New Dictionary(Of String, String)

30:     For Each vItem In ArrayToSplit
40:         If Trim(vItem) <> "" Then
50:             If dicList.ContainsKey(Trim(vItem)) = False Then
60:                 dicList.Add(Trim(vItem), Trim(vItem))
70:             End If
80:         End If
90:     Next

100:    Exit Sub
Err:
110:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.SetArray")

    End Sub

    ''' <summary>
    ''' Joins the non-blank values with tabs and always appends a tab and a space. For example, a
    ''' and b give "a" &amp; vbTab &amp; "b" &amp; vbTab &amp; " ", and an empty list gives vbTab
    ''' &amp; " ".
    ''' </summary>
    Public Function ToStringTab() As String
10:     Dim intCount As Integer
20:     Dim oV As Object
30:
40:
50:     On Error GoTo Err

60:     If dicList.Count > 0 Then
70:         ReDim oV(dicList.Count - 1)
80:     Else
90:         ReDim oV(0)
100:    End If

110:    For Each vItem As Object In dicList.Values
120:        If Trim(vItem) <> "" Then
130:            oV(intCount) = Trim(vItem)
140:            intCount = intCount + 1
150:        End If
160:    Next

170:    Dim strT As String = Join(oV, vbTab)

180:    Return Trim(strT) & vbTab & " "
Err:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.GetString")

    End Function
    ''' <summary>
    ''' Gives the same result as ToStringValues for the same separator.
    ''' </summary>
    Public Function ToString2(Optional strSeparator As String = vbNewLine) As String
10:     Dim intCount As Integer
20:     Dim oV As Object
30:
40:
50:     On Error GoTo Err

60:     If dicList.Count > 0 Then
70:         ReDim oV(dicList.Count - 1)
80:     Else
90:         ReDim oV(0)
100:    End If

110:    For Each vItem As String In dicList.Values
120:        oV(intCount) = Trim(vItem)
130:        intCount = intCount + 1
140:    Next

150:    Dim strT As String = Join(oV, strSeparator)

160:    Return Trim(strT)


Err:
180:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.GetString")

    End Function
    ''' <summary>
    ''' Clears the box first and then shows each non-blank value in lower case, whatever case is
    ''' stored.
    ''' </summary>
    Public Sub ToListBox(ByRef Lb As ListBox)
10:     On Error GoTo Err
20:
30:     Lb.Items.Clear()

40:     If dicList.Count > 0 Then
50:         For Each strListItem In dicList.Values
60:             If Trim(strListItem) <> "" Then
70:                 Lb.Items.Add(LCase(strListItem))
80:             End If
90:         Next
100:    End If

110:    Exit Sub
Err:
120:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.ToListBox")

    End Sub

    ''' <summary>
    ''' Keys are trimmed and lower-cased, so "Bob" and "bob" collapse to whichever comes first. That
    ''' entry's value keeps its original case.
    ''' </summary>
    Public Sub FromListBox(ByRef Lb As ListBox)
10:     On Error GoTo Err

20:     dicList = New Dictionary(Of String, String)
30:     For Each oItem In Lb.Items
40:         If Trim(oItem) <> "" Then
50:             If dicList.ContainsKey(LCase(Trim(oItem))) = False Then
60:                 dicList.Add(LCase(Trim(oItem)), Trim(oItem))
70:             End If
80:         End If
90:     Next
100:    Exit Sub
Err:
110:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.FromListBox")
    End Sub
    ''' <summary>
    ''' Builds the list from each item's Name, which ToListView sets to the full stored value, so
    ''' running ToListView and then FromListView brings back the same entries.
    ''' </summary>
    Public Sub FromListView(ByRef Lb As ListView)
10:     On Error GoTo Err
        Dim oItem As System.Windows.Forms.ListViewItem = Nothing

20:     dicList = New Dictionary(Of String, String)
30:     For Each oItem In Lb.Items
50:         If dicList.ContainsKey(oItem.Name) = False Then
60:             dicList.Add(Trim(oItem.Name), Trim(oItem.Name))
70:         End If
90:     Next
100:    Exit Sub
Err:
110:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.FromListView")
    End Sub


    ''' <summary>
    ''' Same as ToListBox, except that values are shown with their stored case.
    ''' </summary>
    Public Sub ToListBoxOriginal(ByRef Lb As ListBox)
10:     On Error GoTo Err
20:
30:     Lb.Items.Clear()

40:     If dicList.Count > 0 Then
50:         For Each strListItem As String In dicList.Values
60:             If Trim(strListItem) <> "" Then
70:                 Lb.Items.Add(strListItem)
80:             End If
90:         Next
100:    End If

110:    Exit Sub
Err:
120:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.ToListBoxOriginal")

    End Sub

    ''' <summary>
    ''' Each value becomes an item whose Name (key) is the full value, whose text is fncGetFileName
    ''' of it and whose image key is "pdf". fncGetFolderPath of the value is added as a subitem. The
    ''' ContainsKey test skips a value that is already an item key.
    ''' </summary>
    Public Sub ToListView(ByRef Lb As ListView)
10:     On Error GoTo Err
20:     Dim strKey As String = ""
        Dim oLvi As System.Windows.Forms.ListViewItem = Nothing


30:     Lb.Items.Clear()

40:     If dicList.Count > 0 Then
50:         For Each strListItem As String In dicList.Values
121:            If Lb.Items.ContainsKey(strListItem) = False Then
122:                oLvi = Lb.Items.Add(strListItem, fncGetFileName(strListItem), "pdf")
123:                oLvi.SubItems.Add(fncGetFolderPath(strListItem))
                End If

90:         Next
100:    End If

110:    Exit Sub
Err:
120:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.ToListView")

    End Sub

    ''' <summary>
    ''' Like ToStringValues, but each trimmed value is passed through GetFileNameWithoutExtension
    ''' before the join.
    ''' </summary>
    Public Function ToStringNamesOnly(Optional strSeparator As String = vbNewLine) As String
10:     Dim intCount As Integer
20:     Dim oV As Object
30:
40:
50:     On Error GoTo Err

60:     If dicList.Count > 0 Then
70:         ReDim oV(dicList.Count - 1)
80:     Else
90:         ReDim oV(0)
100:    End If

110:    For Each vItem As String In dicList.Values
120:        oV(intCount) = GetFileNameWithoutExtension(Trim(vItem))
130:        intCount = intCount + 1
140:    Next

150:    Dim strT As String = Join(oV, strSeparator)

160:    Return Trim(strT)


Err:
180:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SingleList.ToStringNamesOnly")

    End Function
End Class
