' Holds a set of cSLA records keyed by SLA name and converts them to and from several other forms.
' These forms are a delimited string, a four-column 2D array, list box items, name lists joined by
' tabs or by a separator, and a List(Of String). FromString and FromArray each replace dicList
' with a fresh dictionary, drop blank and repeated names, and then call SortDictionary so later
' enumerations come out in name order. ToStringText and ToArray write the same four fields in the
' same order that FromString and FromArray read them. Every routine except the constructor sends
' runtime errors to subGlobalErrorHandler along with its numbered line.
Imports System.Windows.Forms

Public Class cSLAs
    
    ''' <summary>
    ''' Keyed by SLAName. The From methods swap in a new instance rather than clearing this one, so
    ''' a reference held elsewhere keeps the old contents.
    ''' </summary>
    Public dicList As Dictionary(Of String, cSLA)

    Public Sub New()
        dicList = New Dictionary(Of String, cSLA)
    End Sub

    ''' <summary>
    ''' Copies entries into a new dictionary in ascending key order, then makes that dictionary the
    ''' list. This relies on Dictionary enumerating in insertion order when nothing has been
    ''' removed.
    ''' </summary>
    Private Sub SortDictionary()
        '-------------------------------
        'modified: 23-09-2014
        'done plenty of times... BUT, want to now sort dictionary values...
        'going old-school
10:     On Error GoTo L0
20:     Dim l_aKeys As List(Of String) = dicList.Keys.ToList
30:     Dim l_dicSorted As New Dictionary(Of String, cSLA)
40:     Dim l_objCA As cSLA = Nothing
        ' The default string comparison is culture-aware, so "b" sorts before "C" instead of after
        ' it.
        l_aKeys.Sort()
        Dim l_strKey As String = ""
50:     For Each l_strKey In l_aKeys
60:         If dicList.ContainsKey(l_strKey) = True Then
70:             l_objCA = dicList(l_strKey)
80:             l_dicSorted.Add(l_strKey, l_objCA)
90:         End If
100:    Next
110:    dicList.Clear()
120:    dicList = l_dicSorted

130:    Exit Sub
' Reached on any runtime error. It passes Err, the numbered line from Erl and a location label to
' the shared handler.
L0:
140:    Call subGlobalErrorHandler(Err, Erl, "cSLAs.SortDictionary", "")
    End Sub
    ''' <summary>
    ''' Appends each non-blank SLA name to LB without clearing the items already there. When the
    ''' list has entries, a single " " item is added last.
    ''' </summary>
    Public Sub ToListBox(ByRef LB As ListBox)
10:     Dim i As Integer
20:     Dim l_objSLA As cSLA
30:     Dim j As Long = 0
40:     On Error GoTo L0
50:     If dicList.Count > 0 Then
60:         For Each l_objSLA In dicList.Values
70:             If Not l_objSLA Is Nothing Then
80:                 j += 1
90:                 If Trim(l_objSLA.SLAName) <> "" Then
100:                    LB.Items.Add(l_objSLA.SLAName)
110:                    i += 1
120:                End If
130:            End If
140:        Next
150:        LB.Items.Add(" ")
160:    End If
170:    l_objSLA = Nothing
180:    Exit Sub
L0:
190:    Call subGlobalErrorHandler(Err, Erl, "cSLAs.ToListBox", "")
    End Sub

    ''' <summary>
    ''' Builds records of the form SLAName;Priority;ResponseTime;DueTime, each field passed through
    ''' EncodeValue, and joins the records with ":". For example, two SLAs give
    ''' "n1;p1;r1;d1:n2;p2;r2;d2". Returns "" for an empty list; FromString reads this format back.
    ''' </summary>
    Public Function ToStringText() As String
10:     Dim l_objSLA As cSLA
20:     Dim l_strSLA As String = ""
30:     Dim l_strTotal As String = ""
40:     On Error GoTo L0
50:     If dicList.Count > 0 Then
60:         For Each l_objSLA In dicList.Values
70:             If Not l_objSLA Is Nothing Then
80:                 With l_objSLA
90:                     l_strSLA = EncodeValue(.SLAName) & ";"
100:                    l_strSLA = l_strSLA & EncodeValue(.Priority) & ";"
110:                    l_strSLA = l_strSLA & EncodeValue(.ResponseTime) & ";"
                        l_strSLA = l_strSLA & EncodeValue(.DueTime) 'last one dont need ; afterwards
120:                End With
                    If l_strTotal <> "" Then
130:                    l_strTotal = l_strTotal & ":" & l_strSLA
140:                Else
150:                    l_strTotal = l_strSLA
160:                End If
170:            End If
180:        Next
190:    End If
210:    l_objSLA = Nothing
200:    Return l_strTotal
' After the handler the function ends, so it returns Nothing.
L0:
230:    Call subGlobalErrorHandler(Err, Erl, "SLAs.ToStringText", "")
    End Function

    ''' <summary>
    ''' Joins distinct non-empty names with strSeparator, using a Collection keyed by name to skip
    ''' repeats. Collection keys ignore case, so "Gold" and "gold" yield one entry. The result
    ''' always ends with strSeparator &amp; " ": names A and B with "," give "A,B, ", and an empty
    ''' list gives ", ".
    ''' </summary>
    Public Function ToText2(ByVal strSeparator As String) As String
        'items added from dictionary are already unique
10:     Dim l_objCA As cSLA
20:     Dim l_strCA As String = ""
30:     Dim l_strTotal As String = ""
40:     Dim l_objTempColl As New Collection
50:     On Error GoTo L0
60:     If dicList.Count > 0 Then
70:         For Each l_objCA In dicList.Values
80:             If Not l_objCA Is Nothing Then
90:                 l_strCA = l_objCA.SLAName
100:                If l_strCA <> "" Then
110:                    If l_objTempColl.Contains(l_strCA) = False Then
120:                        l_objTempColl.Add(l_strCA, l_strCA)
130:                        If l_strTotal <> "" Then
140:                            l_strTotal = l_strTotal & strSeparator & l_strCA
150:                        Else
160:                            l_strTotal = l_strCA
170:                        End If
180:                    End If
190:                End If
200:            End If
210:        Next
220:    End If
230:    ToText2 = l_strTotal & strSeparator & " " 'need last one because of Trim in the front end...
240:    l_objTempColl = Nothing
250:    l_objCA = Nothing
260:    Exit Function
L0:
270:    Call subGlobalErrorHandler(Err, Erl, "SLAs.ToText2", "")
    End Function

    ''' <summary>
    ''' Replaces dicList with SLAs parsed from the ToStringText format, and empty or null input
    ''' leaves it empty. Only the name is trimmed before decoding.
    ''' </summary>
    Public Sub FromString(ByVal StringToParse As String)
10:     Dim l_varCategories As Object = Nothing
20:     Dim l_varCategory As Object = Nothing
30:     Dim l_vSLAItemDetails As Object = Nothing

50:     On Error GoTo L0
60:     dicList = New Dictionary(Of String, cSLA)

70:     If fncNZ(StringToParse, VariantType.Char) = "" Then Exit Sub

80:     l_varCategories = Split(StringToParse, ":")

        ' Each ":" record needs four ";" fields. A shorter record raises an index error, which
        ' jumps to L0 and leaves the entries added so far unsorted.
        Dim objSLA As cSLA

90:     For Each l_varCategory In l_varCategories
100:        l_vSLAItemDetails = Split(l_varCategory, ";")
110:        objSLA = New cSLA
120:        With objSLA
130:            .SLAName = DecodeValue(Trim(fncNZ(l_vSLAItemDetails(0), VariantType.Char)))
140:            .Priority = DecodeValue(fncNZ(l_vSLAItemDetails(1), VariantType.Char))
150:            .ResponseTime = DecodeValue(fncNZ(l_vSLAItemDetails(2), VariantType.Char))
160:            .DueTime = DecodeValue(fncNZ(l_vSLAItemDetails(3), VariantType.Char))
170:        End With
            ' Blank names are dropped, and the first record with a given name wins.
            If objSLA.SLAName <> "" Then
180:            If dicList.ContainsKey(objSLA.SLAName) = False Then
190:                dicList.Add(objSLA.SLAName, objSLA)
200:            End If
210:        End If
220:    Next

230:    If dicList.Count > 1 Then
240:        Call SortDictionary()
250:    End If

260:    objSLA = Nothing
270:    Exit Sub
L0:
280:    Call subGlobalErrorHandler(Err, Erl, "SLAs.SetString", "")
    End Sub

    ''' <summary>
    ''' Reads rows of a 2D array whose columns 0 to 3 hold name, priority, response time and due
    ''' time, the layout ToArray produces. UBound gives the last row index. Values are stored as
    ''' they are, without DecodeValue.
    ''' </summary>
    Public Sub FromArray(ByVal varArray As Object)

10:     Dim i As Integer
20:     Dim strName As String
30:     Dim objCatAppr As cSLA
40:     On Error GoTo L0

60:     dicList = New Dictionary(Of String, cSLA)

70:     For i = 0 To UBound(varArray)
80:         strName = fncNZ(varArray(i, 0), VariantType.Char)
90:         If strName <> "" Then
100:            If dicList.ContainsKey(strName) = False Then
110:                objCatAppr = New cSLA
120:                With objCatAppr
130:                    .SLAName = strName
140:                    .Priority = fncNZ(varArray(i, 1), VariantType.Char)
150:                    .ResponseTime = fncNZ(varArray(i, 2), VariantType.Char)
                        .DueTime = fncNZ(varArray(i, 3), VariantType.Char)
160:                End With
                    dicList.Add(strName, objCatAppr)
170:            End If
180:        End If
190:    Next

200:    If dicList.Count > 1 Then
210:        Call SortDictionary()
220:    End If
230:    objCatAppr = Nothing
240:    Exit Sub
L0:
250:    Call subGlobalErrorHandler(Err, Erl, "SLAs.SetArray", "")
    End Sub

    ''' <summary>
    ''' Returns a (Count, 4) object array with one row per non-Nothing SLA in dictionary order, its
    ''' columns matching FromArray.
    ''' </summary>
    Public Function ToArray() As Object
10:     Dim l_objSLA As cSLA
20:     Dim l_varArray As Object
        ' Next row to fill; it advances only for non-Nothing entries.
        Dim j As Integer = 0
30:     On Error GoTo L0

50:     ReDim l_varArray(dicList.Count - 1, 3)

60:     For Each l_objSLA In dicList.Values
70:         If Not l_objSLA Is Nothing Then
80:             l_varArray(j, 0) = l_objSLA.SLAName
90:             l_varArray(j, 1) = l_objSLA.Priority
100:            l_varArray(j, 2) = l_objSLA.ResponseTime
110:            l_varArray(j, 3) = l_objSLA.DueTime
120:            j += 1
130:        End If
140:    Next

150:    ToArray = l_varArray
160:    Exit Function
L0:
170:    Call subGlobalErrorHandler(Err, Erl, "SLAs.GetArray", "")
    End Function

    ''' <summary>
    ''' Tab-joins the non-blank names and appends vbTab &amp; " ". For example, A and B give "A"
    ''' &amp; vbTab &amp; "B" &amp; vbTab &amp; " ".
    ''' </summary>
    Public Function ToStringTab() As String
10:     Dim l_objSLA As cSLA
20:     Dim l_astrItems As Object
30:     Dim l_strItems As String
40:     Dim i As Integer
50:     On Error GoTo L0
60:     If dicList.Count > 0 Then
70:         ReDim l_astrItems(dicList.Count - 1)
80:     Else
90:         ReDim l_astrItems(0)
100:    End If
110:    For Each l_objSLA In dicList.Values
120:        If Not l_objSLA Is Nothing Then
130:            If Trim(l_objSLA.SLAName) <> "" Then
140:                l_astrItems(i) = l_objSLA.SLAName
150:                i += 1
160:            End If
170:        End If
180:    Next
190:    l_strItems = Join(l_astrItems, vbTab)
200:    ToStringTab = Trim(l_strItems) & vbTab & " "
210:    l_objSLA = Nothing
220:    Exit Function
L0:
230:    Call subGlobalErrorHandler(Err, Erl, "SLAs.GetString", "")
    End Function

    ''' <summary>
    ''' Scales Rnd() in [0,1) by Count, rounds with CInt and subtracts 1, giving an index from 0 to
    ''' Count-1. With Count 4, Rnd 0.9 gives 3.6, which rounds to 4, so index 3. Rnd 0.1 gives 0.4,
    ''' which rounds to 0, so -1, clamped to 0. Returns Nothing when the list is empty.
    ''' </summary>
    Public Function RandomSLA() As String
        ''''''''''''''''''''''''''''''''''
        ''Need to get a 'random' SLA
        ''But need one only
        '''''''''''''''''''''''''''''''''
10:     Dim l_intNumber As Integer
20:     On Error GoTo L0
30:     If dicList.Count > 0 Then
40:         Randomize()
50:         l_intNumber = CInt(Rnd() * dicList.Count) - 1
60:         If l_intNumber < 0 Then
70:             l_intNumber = 0
80:         End If
90:         RandomSLA = dicList.ElementAt(l_intNumber).Value.SLAName
100:    End If
110:    Exit Function
L0:
120:    Call subGlobalErrorHandler(Err, Erl, "SLAs.RandomSLA", "")
    End Function

    ''' <summary>
    ''' Returns the trimmed, non-empty names in dictionary order.
    ''' </summary>
    Public Function ToListOfString() As List(Of String)
1:      Dim l_objOutput As New List(Of String)
4:      On Error GoTo L0
6:      For Each l_objsla As cSLA In dicList.Values
7:          If l_objsla.SLAName <> "" Then
8:              l_objOutput.Add(Trim(l_objsla.SLAName))
10:         End If
11:     Next
12:     Return l_objOutput
L0:
14:     Call subGlobalErrorHandler(Err, Erl, "SLAs.ToListOfString", "")
    End Function

End Class
