' Holds small data classes, their text serialization, registry-backed settings and printing of a
' KB record. Collections are written as records joined by ":", and each record's two parts are
' joined by ";" after passing through EncodeValue. They are read back with Split and DecodeValue.
' Each parser replaces its dictionary before reading, so blank input leaves an empty collection,
' and when the input repeats a key the first occurrence wins. Each routine has a handler that
' hands the error to subGlobalErrorHandler instead of raising it to the caller.
Imports Microsoft.SharePoint.Client


Partial Public Class cKB
    ''' <summary>
    ''' Builds the record's HTML with GetTicketHTMLFile(False), loads it into the editor and prints
    ''' it; the HTML must be assigned before PrintDocument so the editor prints this record rather
    ''' than whatever it held before.
    ''' </summary>
    Public Sub PrintKB(wwwReportEditor As AMTWebEditNET.HTMLEditor)
10:     On Error GoTo subError

20:     Dim strWholeHTMLFile As String = ""

30:     strWholeHTMLFile = GetTicketHTMLFile(False)
40:     wwwReportEditor.HTML = strWholeHTMLFile
50:     wwwReportEditor.PrintDocument()

60:     Exit Sub
' A failure while building or printing is reported here and never reaches the caller.
subError:
70:     subGlobalErrorHandler(Err, Erl, "cKB.PrintKB", "")
    End Sub


End Class

Public Class cMapping
    Public OutlookField As String
    Public SharePointField As String
End Class

Public Class cMappings
    ''' <summary>
    ''' Keyed by OutlookField; FromString only adds entries whose OutlookField is non-empty and not
    ''' already present.
    ''' </summary>
    Public dicList As New Dictionary(Of String, cMapping)

    ''' <summary>
    ''' Direct key lookup, so the match is exact on the OutlookField string; an unknown name returns
    ''' "". If the handler runs, the function returns Nothing.
    ''' </summary>
    Public Function GetSharePointField(strOutlookField As String) As String
10:     Dim strReturn As String = ""
20:     Dim objCurMapping As cMapping

30:     On Error GoTo subError

40:     If Me.dicList.ContainsKey(strOutlookField) Then
50:         objCurMapping = Me.dicList.Item(strOutlookField)
60:         strReturn = objCurMapping.SharePointField
70:
        Else
80:         strReturn = ""
90:
        End If
100:    GetSharePointField = strReturn
        ' Keeps the normal path from falling into the handler.
        Exit Function

subError:
120:    subGlobalErrorHandler(Err, Erl, "Mappings.GetSharePointField", "")
    End Function


    ''' <summary>
    ''' Reverse lookup by linear scan over the values, returning the first mapping whose
    ''' SharePointField matches. The built-in names ID, Created, Modified, Author and Editor are
    ''' returned unchanged, but only from inside the loop. With an empty dicList, "ID" returns "".
    ''' With mappings A→"X" then B→"Created", GetOutlookField("Created") sees A first, fails the
    ''' first test, takes the "Created" branch and returns "Created", not "B".
    ''' </summary>
    Public Function GetOutlookField(strSharePointField As String) As String
10:     Dim objCurMapping As cMapping
20:     Dim strReturn As String = ""

30:     On Error GoTo subError

40:     For Each objCurMapping In Me.dicList.Values
50:         If objCurMapping.SharePointField = strSharePointField Then
60:             strReturn = objCurMapping.OutlookField
70:             Exit For
            ElseIf strSharePointField = "ID" Then
90:             strReturn = "ID"
100:            Exit For
            ElseIf strSharePointField = "Created" Then
120:            strReturn = "Created"
                Exit For
            ElseIf strSharePointField = "Modified" Then
140:            strReturn = "Modified"
                Exit For
            ElseIf strSharePointField = "Author" Then
160:            strReturn = "Author"
170:            Exit For
            ElseIf strSharePointField = "Editor" Then
190:            strReturn = "Editor"
200:            Exit For
            End If
220:
        Next
230:    GetOutlookField = strReturn
        Exit Function

subError:
250:    subGlobalErrorHandler(Err, Erl, "Mappings.GetOutlookField", "")
    End Function


    ''' <summary>
    ''' Emits "outlook;sharepoint" per mapping in dictionary enumeration order, joined by ":". Two
    ''' mappings give encoded(o1);encoded(s1):encoded(o2);encoded(s2). An empty list returns "", and
    ''' Nothing entries are skipped.
    ''' </summary>
    Public Function ToStringText() As String
10:     Dim strReturn As String = ""
20:     Dim objCurMapping As cMapping
40:     Dim strMappings As String = ""

50:     On Error GoTo subError
60:     If Me.dicList.Count > 0 Then
70:         For Each objCurMapping In Me.dicList.Values
80:             If Not objCurMapping Is Nothing Then
90:                 With objCurMapping
100:                    strReturn = EncodeValue(.OutlookField) & ";"
110:                    strReturn = strReturn & EncodeValue(.SharePointField)
120:
                    End With
                    ' The ":" is added only between records, so the result has no leading or
                    ' trailing separator.
                    If strMappings <> "" Then
130:                    strMappings = strMappings & ":" & strReturn
140:
                    Else
150:                    strMappings = strReturn
160:
                    End If

170:
                End If
180:
            Next
190:
        End If
210:    objCurMapping = Nothing
200:    ToStringText = strMappings
        Exit Function

subError:
230:    subGlobalErrorHandler(Err, Erl, "Mappings.ToStringText", "")
    End Function

    ''' <summary>
    ''' Inverse of ToStringText. The dictionary is replaced first, so earlier mappings are lost even
    ''' when the input is blank or parsing fails midway. Records with no ";" are skipped, and parts
    ''' after the second are ignored. Example: "a;b:c:a;d" yields only a→b, because "c" has no ";"
    ''' and the second "a" is a duplicate.
    ''' </summary>
    Public Sub FromString(strFieldMappings As String)
10:     Dim varFieldMapping As Object
20:     Dim varSplit1 As Object
        Dim varSplit2 As Object
30:     Dim lngCount As Long
40:     Dim objCurMapping As cMapping

50:     On Error GoTo subError
60:     Me.dicList = New Dictionary(Of String, cMapping)
70:     If Trim(strFieldMappings) = "" Then Exit Sub
90:     varSplit1 = Split(strFieldMappings, ":")
100:    lngCount = 0
110:    For Each varFieldMapping In varSplit1
120:        lngCount = lngCount + 1
130:        varSplit2 = Split(varFieldMapping, ";")
140:        If UBound(varSplit2) > 0 Then
150:            objCurMapping = New cMapping
160:            With objCurMapping
170:                .OutlookField = DecodeValue(fncNZ(varSplit2(0), VariantType.Char))
180:                .SharePointField = DecodeValue(fncNZ(varSplit2(1), VariantType.Char))
190:
                End With
                ' An empty OutlookField can't serve as the key, so such records are dropped.
                If objCurMapping.OutlookField <> "" Then
200:                If Not Me.dicList.ContainsKey(objCurMapping.OutlookField) Then
210:                    Me.dicList.Add(objCurMapping.OutlookField, objCurMapping)
220:
                    End If
230:
                End If
240:
            End If
250:
        Next
260:    objCurMapping = Nothing
270:    Exit Sub

' The raw input string is passed as context so a bad string can be seen in the report.
subError:
280:    subGlobalErrorHandler(Err, Erl, "Mappings.FromSP", "Count=" & strFieldMappings)
    End Sub


End Class

''' <summary>
''' One name/value record, serialized as "name;value" and keyed in cMessageTemplates by
''' NotificationName.
''' </summary>
Public Class cMessageTemplate
    Public NotificationName As String
    Public NotificationValue As Object

    ''' <summary>
    ''' Reads the first two ";"-separated parts. With fewer than two parts both fields keep their
    ''' previous values (Nothing on a fresh object), and extra parts are ignored.
    ''' </summary>
    Public Sub FromString(strRecord As String)
10:     On Error GoTo subError
20:     Dim varSplit1 As Object

30:     varSplit1 = Split(strRecord, ";")
40:     If UBound(varSplit1) > 0 Then
50:         NotificationName = DecodeValue(varSplit1(0))
60:         NotificationValue = DecodeValue(varSplit1(1))
70:
        End If
80:     Exit Sub

subError:
90:     subGlobalErrorHandler(Err, Erl, "cMessageTemplate.FromString", "")
    End Sub

    ''' <summary>
    ''' Inverse of FromString: the encoded name, ";", then the encoded value.
    ''' </summary>
    Public Function ToStringValues() As String
10:     Dim strValue As String
20:     On Error GoTo subError
30:     strValue = EncodeValue(Me.NotificationName) & ";"
40:     strValue = strValue & EncodeValue(Me.NotificationValue)
50:     ToStringValues = strValue
        Exit Function
subError:
70:     subGlobalErrorHandler(Err, Erl, "cMessageTemplate.ToStringValues", "")
    End Function

End Class

Public Class cMessageTemplates
    ''' <summary>
    ''' Keyed by the database name that ConvertDisplayNameToDBName produces, not by the display
    ''' name.
    ''' </summary>
    Public dicList As New Dictionary(Of String, cMessageTemplate)

    ''' <summary>
    ''' Rebuilds the dictionary by inserting entries in sorted key order, then swaps it in. Clear
    ''' empties the old dictionary object itself, so any other reference to it sees no entries.
    ''' </summary>
    Private Sub SortDictionary()
10:     On Error GoTo subError
20:     Dim listKeys As List(Of String) = Me.dicList.Keys.ToList()
30:     Dim dictionarySorted As New Dictionary(Of String, cMessageTemplate)
40:     Dim objCurMessageTemplate As cMessageTemplate = Nothing
50:     listKeys.Sort()
60:     Dim strKey = ""
70:     For Each strKey In listKeys
80:         If Me.dicList.ContainsKey(strKey) Then
90:             objCurMessageTemplate = Me.dicList(strKey)
100:            dictionarySorted.Add(strKey, objCurMessageTemplate)
110:
            End If
120:
        Next
130:    Me.dicList.Clear()
140:    Me.dicList = dictionarySorted
150:    Exit Sub
subError:
160:    subGlobalErrorHandler(Err, Erl, "SortDictionary", "")
    End Sub

    ''' <summary>
    ''' Converts the display name to its database key and returns the trimmed value, or "" when the
    ''' key is absent. The return type is untyped, so it is Object; an entry holding Nothing returns
    ''' Nothing.
    ''' </summary>
    Public Function GetValue(TemplateDisplayName As String)
10:     Dim strTemplateDBName As String
20:     Dim objCurMessageTemplate As cMessageTemplate

50:     strTemplateDBName = ConvertDisplayNameToDBName(TemplateDisplayName)
60:     On Error GoTo subError
70:     If Me.dicList.ContainsKey(strTemplateDBName) Then
80:         On Error Resume Next
90:         objCurMessageTemplate = Me.dicList.Item(strTemplateDBName)
100:        Err.Clear()
110:        On Error GoTo subError
120:        If Not objCurMessageTemplate Is Nothing Then
130:            GetValue = Trim(objCurMessageTemplate.NotificationValue)
140:
            End If
150:
        Else
160:        GetValue = ""
170:
        End If
180:    objCurMessageTemplate = Nothing
190:    Exit Function
subError:
200:    subGlobalErrorHandler(Err, Erl, "MessageTemplates.GetValue", "")
    End Function

    ''' <summary>
    ''' An existing key is updated in place and the freshly built object is discarded. A new key is
    ''' appended without re-sorting, so it enumerates last until the next FromString sorts the list.
    ''' </summary>
    Public Sub SetValue(TemplateDisplayName As String, Value As String)
10:     Dim strTemplateDBName As String
20:     Dim objCurMessageTemplate As cMessageTemplate

30:     On Error GoTo subError
40:     strTemplateDBName = ConvertDisplayNameToDBName(TemplateDisplayName)
50:     objCurMessageTemplate = New cMessageTemplate
60:     objCurMessageTemplate.NotificationName = strTemplateDBName
70:     objCurMessageTemplate.NotificationValue = Value

80:     If Me.dicList.ContainsKey(strTemplateDBName) Then
90:         Me.dicList.Item(strTemplateDBName).NotificationValue = Value
100:
        Else
110:        Me.dicList.Add(strTemplateDBName, objCurMessageTemplate)
120:
        End If
130:    objCurMessageTemplate = Nothing
140:    Exit Sub

subError:
150:    subGlobalErrorHandler(Err, Erl, "MessageTemplates.SetValue", "")
    End Sub

    ''' <summary>
    ''' Only the display name at index 0 of PRO_MESSAGETEMPLATE_DISPLAY maps to a fixed database
    ''' name; any other text passes through unchanged. GetValue and SetValue both go through here,
    ''' so they read and write the same keys.
    ''' </summary>
    Public Function ConvertDisplayNameToDBName(TemplateDisplayName As String) As String
10:     Dim strTemplateDBName As String
20:     On Error GoTo subError
30:     If TemplateDisplayName = PRO_MESSAGETEMPLATE_DISPLAY(0) Then
200:        strTemplateDBName = "NotifyAllTechniciansOnNewKBPublication"
430:
        Else
440:        strTemplateDBName = TemplateDisplayName
450:
        End If
460:    ConvertDisplayNameToDBName = strTemplateDBName
        Exit Function
subError:
480:    subGlobalErrorHandler(Err, Erl, "MessageTemplates.ConvertDisplayNameToDBName", "")
    End Function

    ''' <summary>
    ''' Replaces the dictionary and lets cMessageTemplate.FromString parse each ":" record. Records
    ''' whose name comes out empty, such as those without ";", are skipped, and duplicates keep the
    ''' first. The result is then sorted by key.
    ''' </summary>
    Public Sub FromString(strData As String)
10:     Dim varMessageTemplate As Object
        Dim varSplit1 As Object
20:     Dim lngCount As Long
30:     Dim objCurMessageTemplate As cMessageTemplate
40:     Dim strNotificationName As String = ""
50:     On Error GoTo subError
60:     Me.dicList = New Dictionary(Of String, cMessageTemplate)
70:     If Trim(strData) = "" Then Exit Sub
90:     varSplit1 = Split(strData, ":")
100:    lngCount = 0
110:    For Each varMessageTemplate In varSplit1
120:        lngCount = lngCount + 1
130:        objCurMessageTemplate = New cMessageTemplate
140:        objCurMessageTemplate.FromString(CStr(varMessageTemplate))
150:        strNotificationName = fncNZ(objCurMessageTemplate.NotificationName, VariantType.Char)
160:        If strNotificationName <> "" Then
170:            If Not Me.dicList.ContainsKey(strNotificationName) Then
180:                Me.dicList.Add(strNotificationName, objCurMessageTemplate)
190:
                End If
200:
            End If
210:
        Next
220:    Me.SortDictionary()
230:    objCurMessageTemplate = Nothing
240:    Exit Sub
subError:
250:    subGlobalErrorHandler(Err, Erl, "MessageTemplates.FromString", "")
    End Sub

    ''' <summary>
    ''' Joins each template's "name;value" text with ":" in current dictionary order; an empty list
    ''' gives "".
    ''' </summary>
    Public Function ToStringValues() As String
10:     On Error GoTo subError
20:     Dim objCurMessageTemplate As cMessageTemplate
30:     Dim strMessageTemplate As String

50:     Dim strReturn As String = ""
60:     On Error GoTo subError
70:     If Me.dicList.Count > 0 Then
80:         For Each objCurMessageTemplate In Me.dicList.Values
90:             If Not objCurMessageTemplate Is Nothing Then
100:                strMessageTemplate = objCurMessageTemplate.ToStringValues()
110:                If strReturn <> "" Then
120:                    strReturn = strReturn & ":" & strMessageTemplate
130:
                    Else
140:                    strReturn = strMessageTemplate
150:
                    End If
160:
                End If
170:
            Next
180:
        End If
190:    ToStringValues = strReturn
        Exit Function
subError:
220:    subGlobalErrorHandler(Err, Erl, "MessageTemplates.ToStringValues", "")
    End Function

End Class

''' <summary>
''' Settings kept in the registry under the default section ("" as first argument).
''' </summary>
Public Class cMySettings

    Public SharePointSettingsSiteURL As String

    Public SettingsListGUID As String

    Public SettingsItemID As Integer
    Public HideProgressBar As Integer

    ''' <summary>
    ''' Writes the site URL, list GUID and item ID. HideProgressBar is not written by this routine.
    ''' </summary>
    Public Sub SaveSettings()
10:     On Error GoTo subError

20:     WriteSettingToRegistry("", "SharePointSettingsSiteURL", Me.SharePointSettingsSiteURL)
30:     WriteSettingToRegistry("", "SettingsListGUID", Me.SettingsListGUID)
40:     WriteSettingToRegistry("", "SettingsItemID", CStr(Me.SettingsItemID))
50:     Exit Sub
subError:
60:     subGlobalErrorHandler(Err, Erl, "MySettings.SaveSettings", "")

    End Sub

    ''' <summary>
    ''' Reads intHideProgressBar first with CInt, so a non-numeric stored value jumps to the handler
    ''' before the URL, GUID and item ID are read. Missing values fall back to the defaults given
    ''' ("0" or "").
    ''' </summary>
    Public Sub ReadSettings()
10:     On Error GoTo subError

20:     Me.HideProgressBar = CInt(ReadSettingFromRegistry("", "intHideProgressBar", "0"))
30:     Me.SharePointSettingsSiteURL = ReadSettingFromRegistry("", "SharePointSettingsSiteURL", "")
40:     Me.SettingsListGUID = ReadSettingFromRegistry("", "SettingsListGUID", "")
50:     Me.SettingsItemID = fncNZ(ReadSettingFromRegistry("", "SettingsItemID", "0"), vbInteger)

60:     Exit Sub
subError:
70:     subGlobalErrorHandler(Err, Erl, "MySettings.ReadSettings", "")

    End Sub

End Class
Public Class cNameEmail

    Public Name As String

    Public Email As String

End Class
Public Class cNameEmails
    ''' <summary>
    ''' Keyed by Name; FromStringText only adds non-empty, not-yet-present names.
    ''' </summary>
    Public DicList As New Dictionary(Of String, cNameEmail)

    ''' <summary>
    ''' Same format as the mapping list: "name;email" records in enumeration order joined by ":",
    ''' and "" when empty.
    ''' </summary>
    Public Function ToStringText() As String
10:     Dim strReturn As String = ""
20:     Dim objCurItem As cNameEmail
30:     Dim strItems As String = ""

40:     On Error GoTo subError
50:     If Me.DicList.Count > 0 Then
60:         For Each objCurItem In Me.DicList.Values
70:             If Not objCurItem Is Nothing Then
80:                 With objCurItem
90:                     strReturn = EncodeValue(.Name) & ";"
                        strReturn = strReturn & EncodeValue(.Email)
120:
                    End With
                    If strItems <> "" Then
130:                    strItems = strItems & ":" & strReturn
140:
                    Else
150:                    strItems = strReturn
160:
                    End If

170:
                End If
180:
            Next
190:
        End If
210:    objCurItem = Nothing
200:    ToStringText = strItems
        Exit Function

subError:
230:    subGlobalErrorHandler(Err, Erl, "cNameEmails.ToStringText", "")
    End Function

    ''' <summary>
    ''' Replaces the dictionary, then splits on ":" and ";". Unlike the mapping parser there is no
    ''' part-count check, so a record without ";" makes varSplit2(1) out of range. That jumps to the
    ''' handler, and the entries added before it stay. Name is trimmed before decoding; Email is not
    ''' trimmed.
    ''' </summary>
    Public Sub FromStringText(StringToParse As String)

10:     Dim varNameEmail = Nothing
20:     Dim varSplit1 = Nothing

30:     Dim varSplit2 = Nothing

40:     Dim objCurItem As cNameEmail

50:     On Error GoTo subError
60:     Me.DicList = New Dictionary(Of String, cNameEmail)
70:     If Trim(fncNZ(StringToParse, VariantType.Char)) = "" Then Exit Sub
80:     varSplit1 = Split(StringToParse, ":")

90:     For Each varNameEmail In varSplit1

100:        varSplit2 = Split(varNameEmail, ";")


110:        objCurItem = New cNameEmail
120:        With objCurItem
130:            .Name = DecodeValue(Trim(fncNZ(varSplit2(0), VariantType.Char)))
140:            .Email = DecodeValue(fncNZ(varSplit2(1), VariantType.Char))
150:
            End With
            ' An empty name can't serve as the key, and a repeated name keeps its first email.
            If objCurItem.Name <> "" Then
160:            If Not Me.DicList.ContainsKey(objCurItem.Name) Then
170:                Me.DicList.Add(objCurItem.Name, objCurItem)
180:
                End If
190:
            End If
200:
        Next
210:    objCurItem = Nothing
220:    Exit Sub

subError:
230:    subGlobalErrorHandler(Err, Erl, "cNameEmails.FromStringText", "")

    End Sub

End Class

Public Class cNameValuePair
    Public FieldName As String
    Public FieldValue As Object
    Public ServerRelativeUrl As String
    Public CID As String
    Public Size As Integer

End Class

Public Class cOutlookField
    Public FieldName As String
    Public FieldType As Long
    Public FieldCaption As String
End Class
