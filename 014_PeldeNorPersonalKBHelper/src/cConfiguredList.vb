''' <summary>
''' Holds configured folders, each a display name plus a path, in a dictionary keyed by the path,
''' and moves that set between a ListView, a ListBox and one delimited string. Loading from a
''' ListView replaces the whole set, while loading from a string adds to what is already held, so
''' reading fresh text needs a new instance. Both loaders then rebuild the dictionary in sorted key
''' order, which is the order the writers and GetFirst see. The routines pass failures to the shared
''' error handler instead of raising them.
''' </summary>
Public Class cConfiguredList
    Public FolderName As String
    Public FolderPath As String

    ''' <summary>
    ''' If the call fails, the handler runs and the function returns Nothing.
    ''' </summary>
    Public Function DisplayName() As String
10:     On Error GoTo err_handler
20:     Dim ret As String = ""

30:     ret = Me.FolderName & " (" & fncClearEndSlash(fncGetFolderPath(Me.FolderPath)) & ")"

40:     DisplayName = ret
        ' Stops the normal path from falling through into the error handler.
        Exit Function
        '*********************
err_handler:

60:     Call subGlobalErrorHandler(Err, Erl, "cConfiguredList.DisplayName", "")
    End Function
End Class

Public Class cConfiguredLists
    Public DicList As Dictionary(Of String, cConfiguredList)

    Public Sub New()
        DicList = New Dictionary(Of String, cConfiguredList)
    End Sub

    ''' <summary>
    ''' The key is the item's Name, which holds the path; when two items share a Name, the first one
    ''' wins.
    ''' </summary>
    Public Sub FromListView(ByRef lv As ListView)
10:     On Error GoTo err_handler
20:     Dim lvi As ListViewItem
30:     Dim key As String = ""
40:     Dim itm As cConfiguredList

50:     DicList = New Dictionary(Of String, cConfiguredList)

60:     For Each lvi In lv.Items
70:         itm = New cConfiguredList

80:         With itm
90:             .FolderName = lvi.Text
100:            key = lvi.Name
110:            .FolderPath = lvi.Name
120:        End With

130:        If Not DicList.ContainsKey(key) Then
140:            Call DicList.Add(key, itm)
150:        End If
160:    Next

170:    If DicList.Count > 1 Then
180:        Call SortDictionary()
190:    End If

200:    Exit Sub
        '*********************
err_handler:

210:    Call subGlobalErrorHandler(Err, Erl, "cConfiguredLists.FromListView", "")
    End Sub

    ''' <summary>
    ''' Returns Nothing for an empty set. After a sort, this is the entry with the lowest path.
    ''' </summary>
    Public Function GetFirst() As cConfiguredList
10:     On Error GoTo err_handler
20:     Dim r As cConfiguredList = Nothing

30:     If Me.DicList.Count > 0 Then
40:         r = Me.DicList.First.Value
50:     End If

60:     Return r
        '*********************
err_handler:

80:     Call subGlobalErrorHandler(Err, Erl, "cConfiguredLists.GetFirst", "")
    End Function

    ''' <summary>
    ''' Sorts the keys with the default string comparison and adds each entry to a new dictionary in
    ''' that order. For example, keys "D:\b" and "C:\a" end up as "C:\a", "D:\b". The old dictionary
    ''' is cleared and then replaced.
    ''' </summary>
    Private Sub SortDictionary()
10:     On Error GoTo err_handler
20:     Dim l As List(Of String) = DicList.Keys.ToList
30:     Dim dn As Dictionary(Of String, cConfiguredList)
        dn = New Dictionary(Of String, cConfiguredList)
40:     Dim t As cConfiguredList = Nothing

50:     Call l.Sort()
60:     Dim key As String = ""

70:     For Each key In l
80:         If DicList.ContainsKey(key) Then
90:             t = DicList(key)
100:            Call dn.Add(key, t)
110:        End If
120:    Next

130:    Call DicList.Clear()
140:    DicList = dn

150:    Exit Sub
        '*********************
err_handler:

160:    Call subGlobalErrorHandler(Err, Erl, "SortDictionary", "")
    End Sub

    ''' <summary>
    ''' Clears the view first, so an empty set leaves it empty. Each item shows the name, uses the
    ''' "folder" image, and keeps the path in Name, Tag and a subitem. Items.ContainsKey matches on
    ''' Name, which skips duplicate paths.
    ''' </summary>
    Public Sub ToListView(ByRef lv As ListView)
10:     On Error GoTo err_handler
20:     Dim lvi As ListViewItem
30:     Dim cl As cConfiguredList
40:     Dim key As String = ""

50:     lv.Items.Clear()

60:     If Me.DicList.Count = 0 Then Exit Sub

70:     For Each cl In DicList.Values
80:         key = cl.FolderPath

100:        If Not lv.Items.ContainsKey(key) Then
90:             lvi = lv.Items.Add(cl.FolderName, "folder")
110:            lvi.Name = key
120:            lvi.SubItems.Add(cl.FolderPath)
140:            lvi.Tag = key
150:        End If
160:    Next

170:    Exit Sub
        '*********************
err_handler:

180:    Call subGlobalErrorHandler(Err, Erl, "ConfiguredLists.ToListView", "")
    End Sub

    ''' <summary>
    ''' A record needs at least two "|" fields, and any extra fields are ignored. Entries whose path
    ''' is already held are dropped. For example, "A|C:\x#SEP#B|C:\y" adds two entries.
    ''' </summary>
    Public Sub FromString(ByVal StringToParse As String)
        'string layout:
        'folder_name|folder_path
        '#SEP#
        'next folder
50:     On Error GoTo err_handler
60:     If Trim(StringToParse) = "" Then Exit Sub
70:     Dim temp As Object
        Dim s As Object
        Dim t As Object
80:     temp = Split(StringToParse, "#SEP#")
        Dim newcl As cConfiguredList
        Dim key As String

90:     For Each s In temp
100:        t = Split(CStr(s), "|")

110:        If UBound(t) >= 1 Then

120:            newcl = New cConfiguredList
130:            With newcl
140:                .FolderName = DecodeValue(t(0))
150:                .FolderPath = DecodeValue(t(1))
160:            End With

170:            key = newcl.FolderPath

180:            If Not DicList.ContainsKey(key) Then
190:                Call DicList.Add(key, newcl)
200:            End If

            Else
                ' A record without "|" ends parsing, and later records are lost. For example, in
                ' "A|p#SEP#" the empty trailing record stops the loop here.
                Exit For
            End If
210:    Next

220:    Call SortDictionary()
230:    newcl = Nothing

240:    Exit Sub
        '*********************
err_handler:

250:    Call subGlobalErrorHandler(Err, Erl, "ConfiguredLists.SetString", "")
    End Sub

    ''' <summary>
    ''' Writes each field through EncodeValue and joins name and path with "|" and records with
    ''' "#SEP#", the layout FromString reads. An empty set gives "".
    ''' </summary>
    Public Function ToStringValues() As String
10:     Dim ret As String = ""
20:     Dim k As cConfiguredList
40:     Dim temp As String = ""
50:     On Error GoTo err_handler

60:     If Me.DicList.Count > 0 Then

70:         For Each k In DicList.Values

80:             If Not k Is Nothing Then

90:                 With k
110:                    ret = EncodeValue(.FolderName) & "|"
120:                    ret = ret & EncodeValue(.FolderPath)
140:                End With

180:                If temp <> "" Then
190:                    temp = temp & "#SEP#" & ret
                    Else
210:                    temp = ret
220:                End If
230:            End If
240:        Next

250:    End If

260:    Return temp
        '*********************
err_handler:

290:    Call subGlobalErrorHandler(Err, Erl, "ConfiguredLists.ToString", "")
    End Function

    ''' <summary>
    ''' Appends to the box without clearing it, adding one line per entry and then a blank line.
    ''' </summary>
    Public Sub ToListbox(ByRef LB As ListBox)
10:     Dim cl As cConfiguredList
20:     Dim result As Integer
40:     On Error GoTo err_handler

50:     For Each cl In Me.DicList.Values
60:         On Error GoTo err_handler
70:         If Not cl Is Nothing Then
80:             LB.Items.Add(GetKeyFromConfiguredListObject(cl))
90:             result = result + 1
100:        End If
110:    Next

120:    LB.Items.Add("")

130:    Exit Sub
        '*********************
err_handler:

140:    Call subGlobalErrorHandler(Err, Erl, "ConfiguredLists.ToListbox", "")
    End Sub
End Class
