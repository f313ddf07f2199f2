''' <summary>
''' Keeps Outlook-to-SharePoint field name pairs keyed by the Outlook name and translates in both
''' directions. FromString rebuilds the set from ":"-separated "outlook;sharepoint" records and then
''' sorts it by key, while ToText writes that layout back without encoding. GetSharePointField is a
''' direct key lookup, while GetOutlookField scans the values.
''' </summary>
Public Class cMappings
    Public dicList As Dictionary(Of String, cMapping)
    Sub New()
        dicList = New Dictionary(Of String, cMapping)
    End Sub
    ''' <summary>
    ''' Returns Nothing when the Outlook name has no mapping.
    ''' </summary>
    Public Function GetSharePointField(ByVal strOutlookField As String) As String
10: Dim objField As cMapping
20: On Error GoTo L0

30:     If dicList.ContainsKey(strOutlookField) Then
40:         objField = dicList(strOutlookField)
50:         GetSharePointField = objField.SharePointField
60:     End If


70:     Exit Function
L0:
80:     Call subGlobalErrorHandler(Err, Erl, "cMappings.GetSharePointField", "")
End Function
''' <summary>
''' Takes the first value in enumeration order whose SharePoint name matches. ID, Author and Created
''' map to themselves, but only when at least one mapping exists, since the check runs inside the
''' loop; with an empty dictionary every call returns Nothing.
''' </summary>
Public Function GetOutlookField(ByVal strSharePointField As String) As String
10: Dim x As cMapping

20: On Error GoTo L0

30:     For Each x In dicList.Values
40:         If x.SharePointField = strSharePointField Then
50:             GetOutlookField = x.OutlookField
60:             Exit For
70:         ElseIf strSharePointField = "ID" Then
80:             GetOutlookField = "ID"
90:             Exit For
100:        ElseIf strSharePointField = "Author" Then
110:            GetOutlookField = "Author"
120:            Exit For
130:        ElseIf strSharePointField = "Created" Then
140:            GetOutlookField = "Created"
150:            Exit For
160:        End If
170:    Next
180:    Exit Function
L0:
190:    Call subGlobalErrorHandler(Err, Erl, "cMappings.GetOutlookField", "")
End Function
Public Function ToText() As String
10: Dim s As String = ""
30: Dim x As cMapping
40: Dim z As String = ""

50: On Error GoTo L0

60:     If dicList.Count > 0 Then
70:         For Each x In dicList.Values
80:             If Not x Is Nothing Then
90:                 With x
100:                    s = .OutlookField & ";"
110:                    s = s & .SharePointField
120:                End With

                    ' Adds ":" only before the second and later records, so one mapping gives
                    ' "outlook;sharepoint".
                    If z <> "" Then
130:                    z = z & ":" & s
140:                Else
150:                    z = s
160:                End If
170:            End If

180:        Next x

190:    End If

200:    ToText = z

210:    x = Nothing

220:    Exit Function
L0:
230:    Call subGlobalErrorHandler(Err, Erl, "cMappings.ToText", "")
End Function
''' <summary>
''' Blank input leaves an empty dictionary; a record without ";" raises an error at x(1), keeping
''' earlier records and skipping the sort.
''' </summary>
Public Sub FromString(ByVal strFieldMappings As String)
10: Dim s As Object
20: Dim x As Object
30: Dim y As Long
40: Dim z As cMapping

50: On Error GoTo L0

60:     dicList = New Dictionary(Of String, cMapping)

70:     If Trim(strFieldMappings) = "" Then Exit Sub

        'Get Values String
90:     s = Split(strFieldMappings, ":")

100:    y = 0

110:    For Each x In s
120:        y = y + 1
            'Outlook Field, SharePoint Field
130:        x = Split(x, ";")

140:        z = New cMapping
150:        With z
160:            .OutlookField = x(0)
170:            .SharePointField = x(1)
180:        End With

            ' A repeated Outlook name keeps its first SharePoint name.
            If dicList.ContainsKey(z.OutlookField) = False Then
190:            dicList.Add(z.OutlookField, z)
200:        End If

210:    Next

        ' Runs once after every record is added, so the rebuilt dictionary holds all of them in
        ' key order.
        Call SortDictionary()

220:    z = Nothing

230:    Exit Sub
L0:
240:    Call subGlobalErrorHandler(Err, Erl, "cMappings.FromString", "")
End Sub

''' <summary>
''' Copies each entry into a new dictionary in ascending key order, using the default string sort,
''' then points dicList at that copy.
''' </summary>
Private Sub SortDictionary()

Dim lstSortedKeys As List(Of String)
Dim dicSorted As New Dictionary(Of String, cMapping)
Dim objMember As cMapping
Dim s As String = ""
10: On Error GoTo L0

20:     lstSortedKeys = dicList.Keys.ToList
40:     lstSortedKeys.Sort()

50:     For Each s In lstSortedKeys
60:         If dicList.ContainsKey(s) Then
70:             objMember = dicList(s)
80:             dicSorted.Add(s, objMember)
90:         End If
100:    Next

110:    dicList.Clear()
        'Copy the code back
120:    dicList = dicSorted

130:    Exit Sub
L0:
140:    Call subGlobalErrorHandler(Err, Erl, "cMembers.SortDictionary", "")
End Sub
End Class
