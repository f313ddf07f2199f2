''' <summary>
''' Keeps named value lists keyed by name and converts them to and from a text format where each
''' list is name;values and lists are separated by '||'. The values part is handed to
''' cPlainList.FromString and ToText. FromString adds to DicList and then sorts it by key.
''' ToComboBox and ToListBox show the names in that dictionary order, and errors go to
''' subGlobalErrorHandler.
''' </summary>
Public Class cCustomLists
    ''' <summary>
    ''' SortDictionary clears this instance and swaps in a new one, so an outside reference taken
    ''' earlier ends up empty.
    ''' </summary>
    Public DicList As Dictionary(Of String, cCustomList)
    Sub New()
        DicList = New Dictionary(Of String, cCustomList)
    End Sub

    Private Sub SortDictionary()
10:
        On Error GoTo L0
20:
        Dim keyCollection As List(Of String) = DicList.Keys.ToList
30:
        Dim dicTemp As New Dictionary(Of String, cCustomList)
40:
        Dim itmTemp As cCustomList = Nothing
        ' Entries are re-added in sorted key order, which is the order later enumerations of
        ' DicList give.
        keyCollection.Sort()
        Dim strKey As String = ""
50:
        For Each strKey In keyCollection
60:
            If DicList.ContainsKey(strKey) Then
70:
                itmTemp = DicList.Item(strKey)
80:
                dicTemp.Add(strKey, itmTemp)
90:
            End If
100:
        Next
110:
        DicList.Clear()
120:
        DicList = dicTemp
130:
        Exit Sub
L0:
140:
        Call subGlobalErrorHandler(Err, Erl, "SortDictionary", "")
    End Sub


    Public Sub ToComboBox(ByRef cboList As ComboBox, Optional blnNewCustomOption As Boolean = True)
10:
        On Error GoTo L0
20:
        Dim itmTemp As cCustomList
30:
        ' The control is cleared first, so it ends up holding exactly the current names, in
        ' DicList order; an empty DicList leaves it empty.
        cboList.Items.Clear()
60:
        If DicList.Count > 0 Then
70:
            For Each itmTemp In DicList.Values
80:
                cboList.Items.Add(itmTemp.Name)
90:
            Next
100:
        End If
110:
        Exit Sub
L0:
120:
        Call subGlobalErrorHandler(Err, Erl, "CustomLists.ToComboBox", "")
    End Sub

    Public Sub ToListBox(ByRef LBList As ListBox)
10:
        On Error GoTo L0
20:
        Dim itmTemp As cCustomList
30:
        ' Same rule as ToComboBox: the list box is cleared, then filled with the names in DicList
        ' order.
        LBList.Items.Clear()
60:
        If DicList.Count > 0 Then
70:
            For Each itmTemp In DicList.Values
80:
                LBList.Items.Add(itmTemp.Name)
90:
            Next
100:
        End If
110:
        Exit Sub
L0:
120:
        Call subGlobalErrorHandler(Err, Erl, "CustomLists.ToListBox", "")
    End Sub
    ''' <summary>
    ''' Unlike cCustomFields.FromString, this does not reset DicList, so parsed lists are merged
    ''' with the existing ones, and an existing name keeps its earlier entry.
    ''' </summary>
    Sub FromString(ByVal StringToParse As String)
10:
        Dim varValues As Object = Nothing
20:
        Dim varTemp As Object = Nothing
30:
        Dim varStrings As Object = Nothing
40:
        Dim itmTemp As cCustomList
50:
        Dim strTempName As String = ""
        Dim strTempValues As String = ""
60:
70:
        On Error GoTo L0
80:
        If fnz(StringToParse, VariantType.Char) = "" Then Exit Sub
90:
        varStrings = Split(StringToParse, "||")
100:
        For Each varTemp In varStrings
110:
            varValues = Split(varTemp, ";")
120:
            ' Segments without ';' are skipped; only the text between the first and second ';' is
            ' passed on as the values.
            If UBound(varValues) > 0 Then
130:
                itmTemp = New cCustomList
140:
                ' Once set, Resume Next stays in effect for the rest of the method, so after the
                ' first segment with a ';' later errors no longer reach L0.
                On Error Resume Next
150:
                With itmTemp
160:
                    .Name = DecodeValue(Trim(fnz(varValues(0), VariantType.Char)))
180:
                    strTempName = .Name
190:
                    strTempValues = fnz(varValues(1), VariantType.Char)
200:
                    .objValues.ListName = strTempName
210:
                    .objValues.FromString(strTempValues)
220:
                End With
                ' A list whose name comes out blank is still parsed, but it is discarded.
                If Not (strTempName = "") Then
230:
                    If Not (DicList.ContainsKey(strTempName)) Then
240:
                        DicList.Add(strTempName, itmTemp)
250:
                    End If
260:
                End If
270:
                Err.Clear()
280:
            End If
290:
        Next
300:
        SortDictionary()
310:
        Exit Sub
L0:
320:
        Call subGlobalErrorHandler(Err, Erl, "CustomLists.FromString", "")
    End Sub
    ' Function to export the parsed custom  to a string 
    Public Function ToText() As String
10:
20:
        Dim itmTemp As cCustomList
        Dim strTemp As String = ""
30:
        Dim strResult As String = ""
40:
        On Error GoTo L0
50:
        If DicList.Count > 0 Then
60:
            For Each itmTemp In DicList.Values
70:
                If Not (itmTemp Is Nothing) Then
80:
                    With itmTemp
90:
                        ' The name is encoded but not trimmed, and the values text is taken from
                        ' cPlainList.ToText unchanged.
                        strTemp = EncodeValue(.Name) & ";"
100:
110:
                        strTemp = strTemp & .objValues.ToText()
120:
                    End With
                    ' Lists are joined with '||', the separator FromString splits on; an empty
                    ' DicList returns an empty string.
                    If Not (strResult = "") Then
130:
                        strResult = strResult & "||" & strTemp
140:
                    Else
150:
                        strResult = strTemp
160:
                    End If
170:
                End If
180:
            Next
190:
        End If
210:
        itmTemp = Nothing
200:
        Return strResult
L0:
230:
        Call subGlobalErrorHandler(Err, Erl, "CustomLists.ToText", "")
    End Function
End Class
