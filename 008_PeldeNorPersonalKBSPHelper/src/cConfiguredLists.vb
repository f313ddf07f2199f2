' Keeps a set of configured list entries in one dictionary and moves them between a saved text
' form, a ListView, a ListBox and lookups by prefix code. FromString splits the saved text into
' records on "#SEP#" and fields on "|", builds each entry with its mappings, skips duplicate keys
' and then sorts. ToStringValues does the reverse, first refreshing each entry's field text from
' its mappings. All methods read DicList, and SortDictionary replaces it with a new instance. Each
' method passes errors, with the failing line number from Erl, to
' modErrorHandling.subGlobalErrorHandler.
Imports Microsoft.SharePoint.Client
Imports System.Windows.Forms

Public Class cConfiguredLists

    ''' <summary>
    ''' When filled by FromString, the keys are GetKeyName(ListSiteURL, ListName), so two entries
    ''' with the same site and list name cannot both be stored.
    ''' </summary>
    Public DicList As Generic.Dictionary(Of String, cConfiguredList)

    Public Sub New()
        DicList = New Generic.Dictionary(Of String, cConfiguredList)
    End Sub

    ''' <summary>
    ''' Returns Nothing when the dictionary is empty; after FromString this is the entry with the
    ''' lowest sorted key.
    ''' </summary>
    Public Function GetFirst() As cConfiguredList

10:     On Error GoTo ErrHandler

        Dim o As cConfiguredList
20:     o = Nothing

30:     If DicList.Count > 0 Then
40:         o = DicList.First.Value
50:     End If

60:     Return o

70:     Exit Function
ErrHandler:
80:     modErrorHandling.subGlobalErrorHandler(Err, Erl(), "cConfiguredLists.GetFirst", "")
    End Function

    ''' <summary>
    ''' Sorts by rebuilding the dictionary in key order, which relies on enumeration following
    ''' insertion order; keys "b","a" go back in as "a","b". List.Sort uses the default string
    ''' comparer.
    ''' </summary>
    Private Sub SortDictionary()
10:     On Error GoTo ErrHandler

        Dim lstSortedKeys As List(Of String)

20:     lstSortedKeys = DicList.Keys.ToList
        Dim dicTemp As Generic.Dictionary(Of String, cConfiguredList)

30:     dicTemp = New Generic.Dictionary(Of String, cConfiguredList)
        Dim cfg As cConfiguredList
40:     cfg = Nothing
50:     lstSortedKeys.Sort()
        Dim strKey As String
60:     strKey = ""
70:     For Each strKey In lstSortedKeys
80:         If DicList.ContainsKey(strKey) Then
90:             cfg = DicList.Item(strKey)
100:            dicTemp.Add(strKey, cfg)
110:        End If
120:    Next
130:    DicList.Clear()
140:    DicList = dicTemp
150:    Exit Sub
ErrHandler:
160:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "SortDictionary", "")
    End Sub

    ''' <summary>
    ''' Clears the view first, so an empty dictionary leaves it empty. Each row shows ListName with
    ''' the "list" image, then the site URL and prefix code; Name and Tag both hold the key, and the
    ''' ContainsKey check on Name stops a key from being added twice.
    ''' </summary>
    Public Sub ToListView(ByRef lv As ListView)
10:     On Error GoTo ErrHandler


        Dim strKey As String
40:     strKey = ""

50:     lv.Items.Clear()

        Dim li As ListViewItem

60:     If DicList.Count = 0 Then Exit Sub

70:     For Each cfg As cConfiguredList In DicList.Values
80:         strKey = GetKeyName(cfg.ListSiteURL, cfg.ListName)
100:        If Not lv.Items.ContainsKey(strKey) Then
90:             li = lv.Items.Add(cfg.ListName, "list")
110:            li.Name = strKey
120:            li.SubItems.Add(cfg.ListSiteURL)
130:            li.SubItems.Add(cfg.PrefixCode)
140:            li.Tag = strKey
150:        End If
160:    Next

170:    Exit Sub
ErrHandler:
180:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "ConfiguredLists.ToListView", "")
    End Sub

    ''' <summary>
    ''' strPrefixKey is the key of the entry being checked, so that entry's own code is ignored.
    ''' Codes are compared trimmed and upper-cased: if entry K has "ab", then " AB " with key K
    ''' gives True, and with any other key gives False. An empty dictionary gives True.
    ''' </summary>
    Public Function IsUniquePrefixCode(ByVal strPrefixCode As String, strPrefixKey As String) As Boolean
30:     On Error GoTo ErrHandler
        'Comment: Check if an existing list has this prefixcode
        'Status: new function 232211
        'Input: the new prefixcode
        'Output: true or false
40:     IsUniquePrefixCode = True

50:     If DicList.Count = 0 Then Exit Function

        Dim strKey As String
60:     For Each cfg As cConfiguredList In DicList.Values
70:         strKey = GetKeyName(cfg.ListSiteURL, cfg.ListName)
            'Case insensitive!
80:         If UCase(Trim(cfg.PrefixCode)) = UCase(Trim(strPrefixCode)) And strPrefixKey <> strKey Then
90:             IsUniquePrefixCode = False
100:            Exit For
110:        End If
120:    Next

130:    Exit Function
ErrHandler:
140:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "ConfiguredLists.IsUniquePrefixCode", "")
    End Function

    ''' <summary>
    ''' Adds to the existing entries without clearing them. A record with fewer than three fields
    ''' ends parsing, and later records are not read.
    ''' </summary>
    Public Sub FromString(ByVal StringToParse As String)
        'Comment: Move string through all objects
        'Status: new function
        'Input: String with the values
        'Output: Filled object
50:     On Error GoTo ErrHandler

60:     If Trim(StringToParse) = "" Then Exit Sub

        Dim aryLists, aryList, aryFields
80:     aryLists = Split(StringToParse, "#SEP#")
        Dim cfg As cConfiguredList
        Dim strKey As String
90:     For Each strLine As Object In aryLists
100:        aryList = Split(strLine, "|")
110:        If UBound(aryList) < 2 Then Exit For
120:        cfg = New cConfiguredList
130:        With cfg
140:            .ListSiteURL = DecodeValue(aryList(0))
150:            .ListName = DecodeValue(aryList(1))
160:            .ListGUID = DecodeValue(aryList(2))
170:            .PrefixCode = DecodeValue(aryList(3))
180:            .strFields = DecodeValue(aryList(4))
190:            strKey = GetKeyName(.ListSiteURL, .ListName)
200:            On Error Resume Next
210:            .ListType = DecodeValue(aryList(5))
220:            .Mappings = New cMappings
230:            .Mappings.FromString(.strFields)
240:        End With
            ' Resume Next is active from the ListType step onward, so failures there or in
            ' Mappings.FromString do not stop this add; a five-field record still loads. The first
            ' record with a given key wins, and later ones are dropped.
            If Not DicList.ContainsKey(strKey) Then
250:            DicList.Add(strKey, cfg)
260:        End If
270:    Next
280:    SortDictionary()
290:    cfg = Nothing

300:    Exit Sub
ErrHandler:
310:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "ConfiguredLists.SetString", "")
    End Sub

    ''' <summary>
    ''' Gives "" for an empty dictionary. Two entries give
    ''' "u1|n1|g1|p1|f1|t1#SEP#u2|n2|g2|p2|f2|t2", each field passed through EncodeValue, which is
    ''' the layout FromString reads back.
    ''' </summary>
    Public Function ToStringValues() As String
        'Status: new function 232211
        Dim strLine As String
30:     strLine = ""
        Dim strValues As String
40:     strValues = ""
50:     On Error GoTo ErrHandler

60:     If DicList.Count > 0 Then
70:         For Each cfg As cConfiguredList In DicList.Values
80:             If Not cfg Is Nothing Then
90:                 With cfg
100:                    .strFields = .Mappings.ToStringText
110:                    strLine = EncodeValue(.ListSiteURL) & "|"
120:                    strLine = strLine & EncodeValue(.ListName) & "|"
130:                    strLine = strLine & EncodeValue(.ListGUID) & "|"
140:                    strLine = strLine & EncodeValue(.PrefixCode) & "|"
150:                    strLine = strLine & EncodeValue(.strFields) & "|"
                        ' ListType is the sixth field and has no trailing "|", matching index 5 in
                        ' FromString.
                        strLine = strLine & EncodeValue(.ListType)
180:                End With
                    ' The separator goes only between records, so a single entry yields no
                    ' "#SEP#".
                    If strValues <> "" Then
190:                    strValues = strValues & "#SEP#" & strLine
200:                Else
210:                    strValues = strLine
220:                End If
230:            End If
240:        Next
250:    End If

260:    ToStringValues = strValues

270:    Exit Function
ErrHandler:
290:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "ConfiguredLists.ToString", "")
    End Function

    ''' <summary>
    ''' Unlike IsUniquePrefixCode, this match is exact and case-sensitive. It returns the first
    ''' match in dictionary order, or Nothing if no entry matches.
    ''' </summary>
    Public Function GetConfiguredListForPrefixCode(strPrefixCode As String) As cConfiguredList
        'Comment: return the configuredlist object for a prefixcode
        'Status: new function 230407
        'Input: prefixcode
        'Output: configuredlist object
20:     On Error GoTo ErrHandler
        Dim obj As cConfiguredList
30:     For Each obj In DicList.Values
40:         If obj.PrefixCode = strPrefixCode Then
50:             GetConfiguredListForPrefixCode = obj
60:             Exit For
70:         End If
80:     Next
90:     obj = Nothing

100:    Exit Function
ErrHandler:
110:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "ConfiguredLists.GetConfiguredListForPrefixCode", "")
    End Function

    ''' <summary>
    ''' Uses the same exact, case-sensitive match as GetConfiguredListForPrefixCode and returns
    ''' False when nothing matches.
    ''' </summary>
    Public Function PrefixCodeExists(strPrefixCode As String) As Boolean
10:     On Error GoTo ErrHandler
        'Comment: check whether a configured list has this prefixcode
        'Status: new function 230407
        'Input: prefixcode
        'Output: true or false
        Dim obj As cConfiguredList
30:     For Each obj In DicList.Values
40:         If obj.PrefixCode = strPrefixCode Then
50:             PrefixCodeExists = True
60:             Exit For
70:         End If
80:     Next
90:     obj = Nothing

100:    Exit Function
ErrHandler:
110:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "ConfiguredLists.PrefixCodeExists", "")
    End Function

    ''' <summary>
    ''' Does not clear the ListBox first. It adds one item per non-null entry and then always
    ''' appends an empty string as the last item.
    ''' </summary>
    Public Sub ToListbox(ByRef LB As ListBox)
        'Comment: fill a listbox with configured listnames
        'Status: new flow, new function 240107
        Dim i As Integer
40:     On Error GoTo ErrHandler

50:     For Each cfg As cConfiguredList In DicList.Values
60:         On Error GoTo ErrHandler
70:         If Not cfg Is Nothing Then
80:             LB.Items.Add(GetKeyFromConfiguredListObject(cfg))
90:             i = i + 1
100:        End If
110:    Next
120:    LB.Items.Add("")

130:    Exit Sub
ErrHandler:
140:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "ConfiguredLists.ToListbox", "")
    End Sub

End Class
