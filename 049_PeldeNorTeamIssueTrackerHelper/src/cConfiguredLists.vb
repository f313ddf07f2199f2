''' <summary>
''' Holds configured lists keyed by the name GetKeyName builds from each list's site URL and list
''' name. FromString parses a stored text into the dictionary and then re-sorts it. ToStringValues
''' writes it back in the same record and field layout. The other methods read DicList to look up
''' lists by prefix code or to fill ListView and ListBox controls. Errors go to
''' subGlobalErrorHandler with the line number from Erl.
''' </summary>
Public Class cConfiguredLists
    ''' <summary>
    ''' Replaced, not just edited, by SortDictionary, so code holding the old reference sees an
    ''' empty dictionary after a sort.
    ''' </summary>
    Public DicList As New Dictionary(Of String, cConfiguredList)

    ''' <summary>
    ''' Returns the first value in enumeration order, or Nothing when the dictionary is empty.
    ''' </summary>
    Function GetFirst() As cConfiguredList
10:     On Error GoTo L0
20:     Dim RT As cConfiguredList = Nothing
30:     If DicList.Count > 0 Then
40:         RT = DicList.First.Value
50:     End If
60:     Return RT
' On error the function falls off its end and returns Nothing.
L0:
80:     subGlobalErrorHandler(Err, Erl, "cConfiguredLists.GetFirst", "")
    End Function

    ''' <summary>
    ''' Copies and sorts the keys with the default string comparer, then inserts the entries into a
    ''' new dictionary in that key order.
    ''' </summary>
    Private Sub SortDictionary()
10:     On Error GoTo L0
20:     Dim OLDKEYLIST As List(Of String) = DicList.Keys.ToList
30:     Dim MyNewDic As New Dictionary(Of String, cConfiguredList)
40:     Dim MyConfiguredList As cConfiguredList = Nothing
50:     OLDKEYLIST.Sort()
60:     Dim strKey As String = ""
70:     For Each strKey In OLDKEYLIST
80:         If DicList.ContainsKey(strKey) Then
90:             MyConfiguredList = DicList(strKey)
100:            MyNewDic.Add(strKey, MyConfiguredList)
110:        End If
120:    Next
130:    DicList.Clear()
140:    DicList = MyNewDic
150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err, Erl, "SortDictionary", "")
    End Sub

    ''' <summary>
    ''' Clears the control, then adds one row per list: the list name, then the site URL and prefix
    ''' code as subitems. Name and Tag both hold the key, and a key already present is skipped.
    ''' </summary>
    Sub ToListView(ByRef lv As ListView)
10:     On Error GoTo L0

30:     Dim lvItem As ListViewItem
40:     Dim strKey As String = ""

50:     lv.Items.Clear()
60:     If Me.DicList.Count = 0 Then Exit Sub

70:     For Each MyConfiguredList In DicList.Values
80:         strKey = GetKeyName(MyConfiguredList.ListSiteURL, MyConfiguredList.ListName)
100:        If Not lv.Items.ContainsKey(strKey) Then
90:             lvItem = lv.Items.Add(MyConfiguredList.ListName, "list")
110:            lvItem.Name = strKey
120:            lvItem.SubItems.Add(MyConfiguredList.ListSiteURL)
130:            lvItem.SubItems.Add(MyConfiguredList.PrefixCode)
140:            lvItem.Tag = strKey
150:        End If
160:    Next
170:    Exit Sub
L0:
180:    subGlobalErrorHandler(Err, Erl, "ConfiguredLists.ToListView", "")
    End Sub

    ''' <summary>
    ''' Compares prefix codes trimmed and case-insensitively. The entry whose key equals
    ''' strPrefixKey is ignored, so a list being edited does not clash with itself. Example: an
    ''' entry " ab " under key K1 makes "AB" non-unique for key K2 but unique for K1.
    ''' </summary>
    Function IsUniquePrefixCode(strPrefixCode As String, strPrefixKey As String) As Boolean
10:     Dim strKey As String
20:     Dim RT As Boolean
30:     On Error GoTo L0
40:     RT = True

50:     If DicList.Count = 0 Then Return RT

60:     For Each MyConfiguredList In DicList.Values
70:         strKey = GetKeyName(MyConfiguredList.ListSiteURL, MyConfiguredList.ListName)
80:         If UCase(Trim(MyConfiguredList.PrefixCode)) = UCase(Trim(strPrefixCode)) And strPrefixKey <> strKey Then
90:             RT = False
100:            Exit For
110:        End If
120:    Next
130:    Return RT
L0:
140:    subGlobalErrorHandler(Err, Erl, "ConfiguredLists.IsUniquePrefixCode", "")
        ' On error returns RT as it stood: True unless a clash had already been found.
        Return RT
    End Function

    ''' <summary>
    ''' Records are split on "#SEP#" and fields on "|". Entries are added to what DicList already
    ''' holds; for a duplicate key the first one is kept. A record with fewer than three fields ends
    ''' the whole loop, not just that record.
    ''' </summary>
    Sub FromString(StringToParse As String)
10:     Dim lte
20:     Dim lteitem
30:     Dim strKey As String
40:     Dim MyConfiguredList As cConfiguredList
50:     On Error GoTo L0

60:     If Trim(StringToParse) = "" Then Exit Sub
80:     Dim ltes = Split(StringToParse, "#SEP#")

90:     For Each lte In ltes
100:        lteitem = Split(lte, "|")

110:        If UBound(lteitem) < 2 Then Exit For

120:        MyConfiguredList = New cConfiguredList

130:        With MyConfiguredList
140:            .ListSiteURL = DecodeValue(lteitem(0))
150:            .ListName = DecodeValue(lteitem(1))
160:            .ListGUID = DecodeValue(lteitem(2))
170:            .PrefixCode = DecodeValue(lteitem(3))
180:            .strFields = DecodeValue(lteitem(4))

190:            strKey = GetKeyName(.ListSiteURL, .ListName)

200:            .Mappings = New cMappings()
210:            .Mappings.FromString(.strFields)

220:            If UBound(lteitem) >= 5 Then
230:                .intSharePointDataTypeForTechnician = fncNZ(lteitem(5), VariantType.Integer)
240:                .intSharePointDataTypeForCaller = fncNZ(lteitem(6), VariantType.Integer)
250:            Else
260:                .intSharePointDataTypeForTechnician = objTeamSettings.intSharePointDataTypeForTechnician
270:                .intSharePointDataTypeForCaller = objTeamSettings.intSharePointDataTypeForCaller
280:            End If
290:        End With

            ' Fields 5 and 6 hold the two data types; older records without them take the team
            ' settings defaults.
            If Not DicList.ContainsKey(strKey) Then
300:            DicList.Add(strKey, MyConfiguredList)
310:        End If
320:    Next
330:    SortDictionary()

340:    MyConfiguredList = Nothing
350:    Exit Sub
' An error here skips SortDictionary, and entries added before it stay in DicList.
L0:
360:    subGlobalErrorHandler(Err, Erl, "ConfiguredLists.SetString", "")
    End Sub

    ''' <summary>
    ''' Rebuilds strFields from Mappings first, so mapping changes made in memory are saved. Writes
    ''' seven fields per record, with the two integers unencoded, matching what FromString reads.
    ''' </summary>
    Function ToStringValues() As String
30:     Dim strValue As String = ""
40:     Dim strString As String = ""
50:     On Error GoTo L0
60:     If DicList.Count > 0 Then
70:         For Each MyCL In DicList.Values

80:             If MyCL IsNot Nothing Then
90:                 With MyCL
100:                    .strFields = .Mappings.ToStringText()

110:                    strValue = EncodeValue(.ListSiteURL) & "|"
120:                    strValue = strValue & EncodeValue(.ListName) & "|"
130:                    strValue = strValue & EncodeValue(.ListGUID) & "|"
140:                    strValue = strValue & EncodeValue(.PrefixCode) & "|"
150:                    strValue = strValue & EncodeValue(.strFields) & "|"
160:                    strValue = strValue & .intSharePointDataTypeForTechnician & "|"
170:                    strValue = strValue & .intSharePointDataTypeForCaller
180:                End With
                    ' "#SEP#" goes only between records, never before the first one.
                    If strString <> "" Then
190:                    strString = strString & "#SEP#" & strValue
200:                Else
210:                    strString = strValue
220:                End If
230:            End If
240:        Next
250:    End If
260:    Return strString

' On error the function returns Nothing, not an empty string.
L0:
290:    subGlobalErrorHandler(Err, Erl, "ConfiguredLists.ToString", "")

    End Function

    ''' <summary>
    ''' Matches the prefix code exactly and case-sensitively, unlike IsUniquePrefixCode. Returns the
    ''' first match in enumeration order, or Nothing.
    ''' </summary>
    Public Function GetConfiguredListForPrefixCode(strPrefixCode As String) As cConfiguredList
10:     Dim cl As cConfiguredList
20:     On Error GoTo L0
30:     For Each cl In Me.DicList.Values
40:         If cl.PrefixCode = strPrefixCode Then
50:             Return cl
            End If
80:     Next
90:     cl = Nothing
100:    Exit Function
L0:
110:    subGlobalErrorHandler(Err, Erl, "ConfiguredLists.GetConfiguredListForPrefixCode", "")
    End Function

    ''' <summary>
    ''' Uses the same exact match as GetConfiguredListForPrefixCode and returns False when nothing
    ''' matches.
    ''' </summary>
    Public Function PrefixCodeExists(strPrefixCode As String) As Boolean
10:     On Error GoTo L0
20:     Dim cl As cConfiguredList
30:     For Each cl In Me.DicList.Values
40:         If cl.PrefixCode = strPrefixCode Then
50:             Return True
            End If
80:     Next
90:     cl = Nothing
100:    Exit Function
L0:
110:    subGlobalErrorHandler(Err, Erl, "ConfiguredLists.PrefixCodeExists", "")
    End Function

    ''' <summary>
    ''' Appends to the items without clearing them: one key per list, then one empty entry at the
    ''' end.
    ''' </summary>
    Sub ToListbox(ByRef LB As ListBox)
10:     Dim idx As Integer
40:     On Error GoTo L0
50:     For Each CL In DicList.Values
60:         On Error GoTo L0
70:         If CL IsNot Nothing Then
80:             LB.Items.Add(GetKeyFromConfiguredListObject(CL))
90:             idx += 1
100:        End If
110:    Next
120:    LB.Items.Add("")
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err, Erl, "ConfiguredLists.ToListbox", "")
    End Sub
End Class
