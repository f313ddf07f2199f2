''' <summary>
''' Holds a set of custom field definitions (a name and a type) keyed by name. It converts them to
''' and from several forms: a ';'/':'-delimited text, tab-joined names, one- or two-column object
''' arrays, and the rows of a late-bound sheet object. FromString and ToObject replace dicList,
''' while FromArray adds to what it already holds; in every loader a name already present keeps its
''' first entry. Only FromString calls SortDictionary, so the other loaders leave entries in the
''' order they were added. Every routine except FromString sends unexpected errors to
''' subGlobalErrorHandler; FromString runs under On Error Resume Next.
''' </summary>
Public Class cCustomFields
    ''' <summary>
    ''' Keyed by field name. FromString, ToObject and SortDictionary each put a new instance here,
    ''' so code holding an earlier reference to this dictionary does not see later loads.
    ''' </summary>
    Public dicList As Dictionary(Of String, cCustomField)
    Sub New()
        dicList = New Dictionary(Of String, cCustomField)
    End Sub
    Private Sub SortDictionary()
10:
        On Error GoTo L0
20:
        Dim lstDic As List(Of String) = dicList.Keys.ToList
30:
        Dim dicTemp As New Dictionary(Of String, cCustomField)
40:
        Dim itmTemp As cCustomField = Nothing
50:
        ' Keys are sorted with the default string comparer, so the order follows the current
        ' culture's comparison rather than ordinal order.
        lstDic.Sort()
60:
        Dim strKey As String = ""
70:
        For Each strKey In lstDic
80:
            If dicList.ContainsKey(strKey) Then
90:
                itmTemp = dicList.Item(strKey)
100:
                ' Entries go into the new dictionary in sorted key order; with no removals, the
                ' standard Dictionary enumerates Values in that order, which is the order ToText,
                ' ToArray and ToStringTab then emit.
                dicTemp.Add(strKey, itmTemp)
110:
            End If
120:
        Next
130:
        ' Clearing before the swap empties the old instance as well, so an outside reference to it
        ' is left empty rather than holding the unsorted entries.
        dicList.Clear()
140:
        dicList = dicTemp
150:
        Exit Sub
L0:
160:
        Call subGlobalErrorHandler(Err, Erl, "SortDictionary", "")
    End Sub
    ''' <summary>
    ''' Parses text of the form name;type:name;type and rebuilds dicList from scratch. For example,
    ''' in "a;x:b;y:junk" the segment junk has no ';' and is skipped, and a later segment whose
    ''' decoded name is already a key is ignored; the survivors are then sorted by key.
    ''' </summary>
    Public Sub FromString(StringToParse As String)
10:
20:
        Dim varStrings As Object = Nothing
30:
        Dim varTemp As Object = Nothing
40:
        Dim itmNew As cCustomField = Nothing
        ' Resume Next stays active for the rest of the method, so a failure in one segment skips
        ' only the failing statement and parsing goes on; no error here reaches
        ' subGlobalErrorHandler.
        On Error Resume Next
50:
        dicList = New Dictionary(Of String, cCustomField)
60:
        ' Blank or all-space input leaves dicList empty, because it was already replaced just
        ' above.
        If Trim(StringToParse) = "" Then Exit Sub
70:
        varStrings = Split(StringToParse, ":")
80:
        For Each varStr As Object In varStrings
90:
            varTemp = Split(varStr, ";")
100:
            ' UBound > 0 means the segment held at least one ';'; anything after a second ';' is
            ' ignored.
            If UBound(varTemp) > 0 Then
110:
                itmNew = New cCustomField()
120:
                With itmNew
130:
                    ' Only the name passes through DecodeValue; the type is stored trimmed, as
                    ' written.
                    .Name = DecodeValue(Trim(varTemp(0)))
140:
                    On Error Resume Next
150:
                    .Type = Trim(varTemp(1))
160:
                    Err.Clear()
170:
                End With
                ' Keying on the decoded name means the first segment with a given name wins.
                If Not (dicList.ContainsKey(itmNew.Name)) Then
180:
                    dicList.Add(itmNew.Name, itmNew)
190:
                End If
200:
            End If
210:
        Next
220:
        SortDictionary()
230:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Joins the trimmed non-blank names with tabs and always appends a tab and a space. Names A
    ''' and B give "A" tab "B" tab space. An empty set gives only the tab and space, since the
    ''' one-slot array holds Nothing and Join treats it as empty.
    ''' </summary>
    Public Function ToStringTab() As String
10:
20:
        Dim intCount As Integer
30:
        Dim itmTemp As cCustomField
40:
        Dim varTempArray As Object
50:
        On Error GoTo L0
60:
        If dicList.Count > 0 Then
70:
            varTempArray = New Object(0 To dicList.Count - 1) {}
80:
        Else
90:
            varTempArray = New Object(0 To 0) {}
100:
        End If
110:
        For Each itmTemp In dicList.Values
120:
            ' Blank names are skipped, but their slots remain as Nothing at the end of the array,
            ' and each adds a separator to the joined text before Trim runs.
            If Trim(itmTemp.Name) <> "" Then
130:
                varTempArray(intCount) = Trim(itmTemp.Name)
140:
                intCount = intCount + 1
150:
            End If
160:
        Next
        Dim TempResult As String
170:
        TempResult = Join(varTempArray, vbTab)
180:
        ToStringTab = Trim(TempResult) & vbTab & " "
190:
        Exit Function
L0:
200:
        Call subGlobalErrorHandler(Err, Erl, "CustomFields.GetString", "")
    End Function

    ''' <summary>
    ''' Returns an n-by-1 array, where n is dicList.Count, with each trimmed name in column 0 in
    ''' dictionary order. With an empty dicList the first dimension has length zero.
    ''' </summary>
    Public Function ToSingleArray() As Object
10:
20:
        Dim intCount As Integer
30:
        Dim TempArray As Object
        Dim itmTemp As cCustomField
        Dim strCustomFieldName As String
40:
        Dim dicCustomFields As New Dictionary(Of String, String)
50:
60:
70:
        On Error GoTo L0
80:
        TempArray = New Object(0 To dicList.Count - 1, 0 To 0) {}
90:
        For Each itmTemp In dicList.Values
100:
            If Not (itmTemp Is Nothing) Then
110:
                strCustomFieldName = Trim(itmTemp.Name)
120:
                If Not dicCustomFields.ContainsKey(strCustomFieldName) Then
130:
                    TempArray(intCount, 0) = strCustomFieldName
140:
                    intCount = intCount + 1
150:
                End If
160:
            End If
170:
        Next
180:
        ToSingleArray = TempArray
190:
        itmTemp = Nothing
200:
        Exit Function
L0:
210:
        Call subGlobalErrorHandler(Err, Erl, "CustomFields.ToSingleArray", "")
    End Function

    ''' <summary>
    ''' Returns an n-by-2 array with the trimmed name in column 0 and the untrimmed type in column
    ''' 1, with rows in dicList order; FromArray reads this same layout.
    ''' </summary>
    Public Function ToArray() As Object
10:
20:
30:
        Dim intCount As Integer
40:
        Dim TempArray As Object
        Dim itmTemp As cCustomField
50:
        On Error GoTo L0
60:
        TempArray = New Object(0 To dicList.Count - 1, 0 To 1) {}
70:
        For Each itmTemp In dicList.Values
80:
            If Not (itmTemp Is Nothing) Then
90:
                TempArray(intCount, 0) = Trim(itmTemp.Name)
100:
                TempArray(intCount, 1) = itmTemp.Type
110:
                intCount = intCount + 1
120:
            End If
130:
        Next
140:
        ToArray = TempArray
150:
        itmTemp = Nothing
160:
        Exit Function
L0:
170:
        Call subGlobalErrorHandler(Err, Erl, "CustomFields.GetArray", "")
    End Function
    ' Add entries to the dictionary from a a multidimensional array, reads the first field as name, second as type
    Public Sub FromArray(varArray As Object)
10:
20:
        Dim intCount As Integer
30:
        Dim strTempFieldName As String
40:
        Dim itmTemp As cCustomField
50:
60:
        On Error GoTo L0
70:
        ' UBound with no dimension argument gives the last index of the first dimension, that is
        ' the last row. Each row needs a second column, or reading the type fails and control
        ' jumps to L0 with the earlier rows already added.
        For intCount = 0 To UBound(varArray)
80:
            strTempFieldName = Trim(varArray(intCount, 0))
90:
            If Not (strTempFieldName = "") Then
100:
                ' Existing entries are kept, so this merges into dicList instead of replacing it,
                ' and no sort is applied afterwards.
                If Not (dicList.ContainsKey(strTempFieldName)) Then
110:
                    itmTemp = New cCustomField
120:
                    With itmTemp
130:
                        .Name = strTempFieldName
140:
                        ' The type is stored as given, without the trimming applied to the name.
                        .Type = varArray(intCount, 1)
150:
                    End With
                    dicList.Add(strTempFieldName, itmTemp)
160:
                End If
170:
            End If
180:
        Next
190:
        itmTemp = Nothing
200:
        Exit Sub
L0:
210:
        Call subGlobalErrorHandler(Err, Erl, "CustomFields.SetArray", "")
    End Sub
    ''' <summary>
    ''' Rebuilds dicList from the active sheet of the late-bound fps object, reading column 0 as the
    ''' name and column 1 as the type for rows 0 to NonEmptyRowCount-1. Values are used untrimmed
    ''' and the result is not sorted.
    ''' </summary>
    Public Sub ToObject(fps As Object)
10:
        Dim intCount As Long
20:
        Dim itmTemp As cCustomField
        Dim strTemp1 As String = ""
30:
        Dim strTemp2 As String = ""
40:
50:
60:
70:
        On Error GoTo L0
80:
        dicList = New Dictionary(Of String, cCustomField)
90:
        If fps.ActiveSheet.NonEmptyRowCount > 0 Then
100:
            For intCount = 0 To fps.ActiveSheet.NonEmptyRowCount - 1
110:
                itmTemp = New cCustomField
120:
                strTemp1 = fps.ActiveSheet.GetText(intCount, 0)
130:
                With itmTemp
140:
                    .Name = strTemp1
150:
                    strTemp2 = fps.ActiveSheet.GetText(intCount, 1)
160:
                    .Type = strTemp2
230:
                    ' A row needs both a name and a type; if either is blank the row is dropped,
                    ' and a repeated name keeps its first row.
                    If Not (.Name = "" Or .Type = "") Then
240:
                        If Not (dicList.ContainsKey(.Name)) Then
250:
                            dicList.Add(.Name, itmTemp)
260:
                        End If
270:
                    End If
280:
                End With
            Next
290:
        End If
300:
        Exit Sub
L0:
310:
        Call subGlobalErrorHandler(Err, Erl, "CustomFields.ToObject", "")
    End Sub

    ' Function to export the parsed custom field to a string 
    Public Function ToText() As String
10:
20:
        Dim itmTemp As cCustomField
        Dim strTemp As String
30:
        Dim strResult As String = ""
40:
        On Error GoTo L0
50:
        If dicList.Count > 0 Then
60:
            For Each itmTemp In dicList.Values
70:
                If Not (itmTemp Is Nothing) Then
80:
                    With itmTemp
90:
                        ' The trimmed name goes through EncodeValue, and FromString reads names
                        ' back through DecodeValue; the type is written trimmed and unencoded.
                        strTemp = EncodeValue(Trim(.Name)) & ";"
100:
                        strTemp = strTemp & Trim(.Type)
110:
120:
                    End With
                    ' Segments are joined with ':', so a single field gives just name;type, and an
                    ' empty dicList returns an empty string.
                    If Not (strResult = "") Then
130:
                        strResult = strResult & ":" & strTemp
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
200:
        ToText = strResult
210:
        itmTemp = Nothing
220:
        Exit Function
L0:
230:
        Call subGlobalErrorHandler(Err, Erl, "CustomFields.ToText", "")
    End Function
End Class
