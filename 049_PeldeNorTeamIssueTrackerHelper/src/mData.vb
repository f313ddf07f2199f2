''' <summary>
''' Holds the field catalogues and small data containers used to map mail items to issue and
''' knowledge-base fields, along with the text formats for monitored folders, name/email pairs and
''' per-user registry settings. Both field collections key their dictionaries by caption, so a
''' caption added twice keeps its first definition, and ToArray flattens each one into rows of
''' caption, type and internal name. LoadHelpdeskFields must run after objTeamSettings has its
''' custom lists, custom fields and parent lists loaded, because it reads them to extend the
''' catalogue. Monitored folders are built either from CRLF-separated text or from a spreadsheet
''' grid, keyed by folder path, with the first entry for a path kept. Name/email pairs round-trip
''' through a single string that joins entries with ':' and separates name from email with ';'.
''' </summary>
Public Class cOutlookField
    Public FieldName As String
    Public FieldType As Long
    Public FieldCaption As String
End Class

Public Class cOutlookFields
    ''' <summary>
    ''' Keyed by caption rather than field name, so a lookup by name (GetOutlookFieldCaption) has to
    ''' scan the values.
    ''' </summary>
    Public dicList As New Dictionary(Of String, cOutlookField)
    ''' <summary>
    ''' Comma-separated names of every custom list, custom field, parent list and child list seen by
    ''' the last LoadHelpdeskFields call. It is rebuilt from empty on each call.
    ''' </summary>
    Public strCommonFields As String = ""

    ''' <summary>
    ''' Existing items in the list box are not removed, so calling this twice on the same box lists
    ''' each caption twice.
    ''' </summary>
    Public Sub ToListBox(ByRef lstFields As ListBox)
        On Error GoTo L0

        Dim objField As cOutlookField

        For Each objField In dicList.Values
            lstFields.Items.Add(objField.FieldCaption)
        Next

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "cOutlookFields.ToListBox")
    End Sub

    ''' <summary>
    ''' Returns a zero-based two-dimensional array with one row per field: column 0 holds the
    ''' caption, column 1 the result of GetDataType on the numeric type, and column 2 the internal
    ''' name. For three fields the array is 3 by 3, with rows 0 to 2.
    ''' </summary>
    Public Function ToArray()
        On Error GoTo L0

        Dim arrList As Object, objField As cOutlookField
        Dim i As Integer

        ' Rows are sized to the full count, and a Nothing value is skipped without shrinking the
        ' array, so in that case the trailing rows stay empty.
        ReDim arrList(dicList.Count - 1, 2)

        For Each objField In dicList.Values
            If objField IsNot Nothing Then

                arrList(i, 0) = objField.FieldCaption
                arrList(i, 1) = GetDataType(objField.FieldType)
                arrList(i, 2) = objField.FieldName

                i += 1
            End If
        Next

        Return arrList

L0:
        subGlobalErrorHandler(Err, Erl(), "cSPFields.ToArray")
    End Function

    ''' <summary>
    ''' The caption, not the name, is the key: a second field whose caption is already present is
    ''' ignored, and the first entry stays.
    ''' </summary>
    Public Sub AddToList(ByVal strName As String, ByVal strCaption As String, ByVal FieldType As Long)
        On Error GoTo L0

        Dim objField As New cOutlookField
        With objField
            .FieldName = strName
            .FieldCaption = strCaption
            .FieldType = FieldType
        End With

        If dicList.ContainsKey(objField.FieldCaption) = False Then
            dicList.Add(objField.FieldCaption, objField)
        End If

        objField = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "OutlookFields.AddToList")
    End Sub

    ''' <summary>
    ''' Searches the values one by one, comparing names, and returns an empty string when no field
    ''' has that name.
    ''' </summary>
    Public Function GetOutlookFieldCaption(ByVal FieldName As String) As String
        On Error GoTo L0

        Dim objField As cOutlookField
        Dim strOut As String = ""

        For Each objField In dicList.Values
            If objField.FieldName = FieldName Then
                strOut = objField.FieldCaption
                Exit For
            End If
        Next

        objField = Nothing

        Return strOut

L0:
        subGlobalErrorHandler(Err, Erl(), "OutlookFields.GetOutlookFieldCaption")
    End Function


    ''' <summary>
    ''' Builds the helpdesk catalogue in a fixed order: mail properties, caller details,
    ''' classification and tracking fields, team-defined lists and fields, and finally the
    ''' conversation body. The two parameters supply the type codes for the caller name and assignee
    ''' entries, the only built-in entries whose type the caller chooses.
    ''' </summary>
    Public Sub LoadHelpdeskFields(intCallerType As Long, _
                            intTechniciansType As Long)
        On Error GoTo L0

        ' Existing entries are not cleared first, so a repeated call adds only captions that are
        ' not already present.
        AddToList("BillingInformation", "Mail - Billing Information", 1)
        AddToList("Categories", "Mail - Categories", 1)
        AddToList("ConversationTopic", "Mail - Conversation Topic", 1)
        AddToList("Importance", LANG_IMPORTANCE, 2000000)
        AddToList("Subject", "Subject", 1)
        AddToList("BCC", "Mail - BCC", 1)
        AddToList("CC", "Mail - CC", 1)
        AddToList("ReceivedTime", "Mail - Received Time", 5)
        AddToList("ReplyRecipientNames", "Mail - Reply Recipient Names", 1)
        AddToList("SentOn", "Mail - Sent On", 5)
        AddToList("SentOnBehalfOfName", "Mail - Sent On Behalf Of Name", 1)
        AddToList("To", "Mail - To", 1)

        AddToList("SenderName", LANG_CALLER_NAME, intCallerType)
        AddToList("SenderMobile", LANG_CALLER_MOBILE, 1)
        AddToList("SenderAddress", LANG_CALLER_ADDRESS, 1)
        AddToList("SenderContactNumber", LANG_CALLER_PHONE, 1)
        AddToList("SenderCompanyName", LANG_CALLER_COMPANY, 1)
        AddToList("SenderEmailAddress", LANG_CALLER_EMAIL, 1)

        AddToList("ProblemCategory", LANG_PROBLEM_CATEGORY, 2000000)
        AddToList("ProblemType", LANG_PROBLEM_TYPE, 2000000)

        AddToList("ProblemStatus", LANG_PROBLEM_STATUS, 2000000)
        AddToList("TimeSpent", LANG_TIME_SPENT, 3)
        AddToList("AssignTo", LANG_ASSIGN_TO, intTechniciansType)
        AddToList("DueDate", LANG_DUE_DATE, 5)
        AddToList("Rate", LANG_RATE, 14)
        AddToList("Resolved", LANG_RESOLVED, 6)
        AddToList("Rejected", LANG_REJECTED, 6)
        AddToList("ResolvedDate", LANG_RESOLVED_DATE, 5)
        AddToList("ResponseDate", LANG_RESPONSE_DATE, 5)
        AddToList("FirstResponseTime", LANG_FIRST_RESPONSE_TIME, 5)
        AddToList("ServiceLevel", LANG_SERVICE_LEVEL, 2000000)
        AddToList("CompletedBy", LANG_COMPLETED_BY, 1)

        ' Reset before the team lists are appended, so that repeated loads do not duplicate names
        ' in the summary.
        strCommonFields = ""

        Dim objList As cSingleList
        For Each objList In objTeamSettings.objCustomLists.DicList.Values
            ' Prefixes tell the sources apart in the internal name: CL_ for custom lists, CF_ for
            ' custom fields, CLP_ for parent lists and CLC_ for their child lists. Because the key
            ' is the caption, a list named like an existing caption, such as 'Subject', is not
            ' added, yet its name still goes into strCommonFields.
            AddToList("CL_" + objList.ListName, objList.ListName, 2000000)

            ' Builds the comma-separated summary: lists 'Region' then 'Product' give 'Region,
            ' Product'.
            If strCommonFields = "" Then
                strCommonFields = objList.ListName
            Else
                strCommonFields += ", " + objList.ListName
            End If
        Next

        Dim objDBField As cCustomField
        For Each objDBField In objTeamSettings.objCustomFields.dicList.Values
            ' The stored type of each custom field is converted by
            ' GetOutlookDataTypeFromCustomField instead of taking the fixed code used for lists.
            AddToList("CF_" + objDBField.Name, objDBField.Name, GetOutlookDataTypeFromCustomField(objDBField.Type))

            If strCommonFields = "" Then
                strCommonFields = objDBField.Name
            Else
                strCommonFields += ", " + objDBField.Name
            End If
        Next

        For Each objList In objTeamSettings.objParentLists.DicList.Values
            AddToList("CLP_" + objList.ListName, objList.ListName, 2000000)

            If strCommonFields = "" Then
                strCommonFields = objList.ListName
            Else
                strCommonFields += ", " + objList.ListName
            End If

            ' A parent list adds a second entry only when it names a child list.
            If objList.ChildName <> "" Then
                AddToList("CLC_" + objList.ChildName, objList.ChildName, 2000000)

                If strCommonFields = "" Then
                    strCommonFields = objList.ChildName
                Else
                    strCommonFields += ", " + objList.ChildName
                End If
            End If
        Next

        AddToList("HTMLBody", LANG_ISSUE_CONVERSATION, 1000000)

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "OutlookFields.LoadTaskFields")
    End Sub

    ''' <summary>
    ''' Compares in lower case, so 'Body', 'HTMLBody' and 'htmlbody' all match. Any other name falls
    ''' through and returns the default False.
    ''' </summary>
    Private Function IsBodyField(ByVal strFieldName As String) As Boolean
        If LCase(strFieldName) = "body" Or LCase(strFieldName) = "htmlbody" Then
            Return True
        End If
    End Function
End Class

''' <summary>
''' Same shape as cOutlookField, but it carries the data type as text ('Choice', 'Text', 'Note')
''' instead of a numeric code.
''' </summary>
Public Class cOutlookFieldKB
    Public FieldName As String
    Public FieldCaption As String
    Public DataType As String
End Class

Public Class cOutlookFieldsKB
    Public dicList As New Dictionary(Of String, cOutlookFieldKB)

    Public Sub ToListBox(ByRef lstFields As ListBox)
        On Error GoTo L0

        Dim objField As cOutlookFieldKB

        For Each objField In dicList.Values
            lstFields.Items.Add(objField.FieldCaption)
        Next

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "cOutlookFieldsKB.ToListBox")
    End Sub

    ''' <summary>
    ''' Same layout as cOutlookFields.ToArray, except that column 1 is the stored type text, used
    ''' directly.
    ''' </summary>
    Public Function ToArray()
        On Error GoTo L0

        Dim arrKB As Object, objField As cOutlookFieldKB
        Dim i As Integer

        ReDim arrKB(dicList.Count - 1, 2)

        For Each objField In dicList.Values
            If objField IsNot Nothing Then

                arrKB(i, 0) = objField.FieldCaption
                arrKB(i, 1) = objField.DataType
                arrKB(i, 2) = objField.FieldName

                i += 1
            End If
        Next

        ToArray = arrKB

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl(), "OutlookFieldsKB.ToArray")
    End Function

    ''' <summary>
    ''' Keyed by caption as in cOutlookFields, so a repeated caption keeps the first entry.
    ''' </summary>
    Public Sub AddToList(ByVal strName As String, ByVal strCaption As String, ByVal strDataType As String)
        On Error GoTo L0

        Dim objField As New cOutlookFieldKB
        With objField
            .FieldName = strName
            .FieldCaption = strCaption
            .DataType = strDataType
        End With

        If dicList.ContainsKey(objField.FieldCaption) = False Then
            dicList.Add(objField.FieldCaption, objField)
        End If

        objField = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "OutlookFieldsKB.AddToList")
    End Sub

    ''' <summary>
    ''' Maps the subject to the question caption and the body to the answer caption, alongside the
    ''' two classification choices.
    ''' </summary>
    Public Sub LoadKBFields()
        On Error GoTo L0

        AddToList("ProblemCategory", LANG_PROBLEM_CATEGORY, "Choice")
        AddToList("ProblemType", LANG_PROBLEM_TYPE, "Choice")
        AddToList("Subject", LANG_QUESTION, "Text")
        AddToList("HTMLBody", LANG_ANSWER, "Note")

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "OutlookFieldsKB.LoadKBFields")
    End Sub

End Class

Public Class cPair
    Public ID As Long
    Public Value As String
End Class

Public Class cMonitoredFolderDataList
    ''' <summary>
    ''' Scratch reference for the item being built, reused by FromString and FromFPS. FromFPS sets
    ''' it back to Nothing when done.
    ''' </summary>
    Private objMonitoredFolderData As cMonitoredFolderData = Nothing
    Public dicList As New Dictionary(Of String, cMonitoredFolderData)

    ''' <summary>
    ''' Copies the entries into a new dictionary in ascending key order so that enumeration follows
    ''' sorted folder paths. For example, 'Inbox\B' then 'Inbox\A' become 'Inbox\A', 'Inbox\B'. The
    ''' keys come from dicList itself, so the ContainsKey check always passes.
    ''' </summary>
    Private Sub SortDictionary()
        On Error GoTo L0

        Dim listKeys As List(Of String) = dicList.Keys.ToList
        Dim sortedDic As New Dictionary(Of String, cMonitoredFolderData)
        Dim objData As cMonitoredFolderData = Nothing
        Dim strKey As String = ""

        listKeys.Sort()

        For Each strKey In listKeys
            If dicList.ContainsKey(strKey) Then
                objData = dicList.Item(strKey)
                sortedDic.Add(strKey, objData)
            End If
        Next

        ' Clear empties the old instance before the field is pointed at the sorted copy, so any
        ' other holder of the old dictionary now sees it empty.
        dicList.Clear()
        dicList = sortedDic

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "SortDictionary")
    End Sub

    ''' <summary>
    ''' Produces one line per folder from each item's own ToStringText, joined with CRLF, which is
    ''' the format FromString reads back. An empty list yields a one-slot array holding Nothing,
    ''' which joins and trims to an empty string.
    ''' </summary>
    Public Function ToStringText() As String
        On Error GoTo L0

        Dim i As Integer
        Dim arrData()
        Dim strOut As String

        If dicList.Count > 0 Then
            ReDim arrData(dicList.Count - 1)
        Else
            ReDim arrData(0)
        End If

        Dim objData As cMonitoredFolderData
        For Each objData In dicList.Values

            arrData(i) = objData.ToStringText
            i += 1

        Next

        strOut = Join(arrData, vbCrLf)

        ToStringText = Trim(strOut)

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl(), "MonitoredFolderDataList.GetString")
    End Function

    ''' <summary>
    ''' Replaces the whole list: each non-empty CRLF line is parsed by ReadFromString, the first
    ''' line for a given folder path wins, and the result is sorted by path.
    ''' </summary>
    Public Sub FromString(ByVal JoinedList As String)
        On Error GoTo L0

        dicList = New Dictionary(Of String, cMonitoredFolderData)

        If JoinedList <> "" Then
            Dim arrData = Split(JoinedList, vbCrLf)
            Dim strData

            For Each strData In arrData

                If strData <> "" Then

                    objMonitoredFolderData = New cMonitoredFolderData
                    objMonitoredFolderData.ReadFromString(strData)

                    If dicList.ContainsKey(objMonitoredFolderData.FolderPath) = False Then
                        dicList.Add(objMonitoredFolderData.FolderPath, objMonitoredFolderData)
                    End If
                End If

            Next
        End If

        SortDictionary()

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "MonitoredFolderData.SetString")
    End Sub

    ''' <summary>
    ''' Reads rows 0 to NonEmptyRowCount - 1 of the active sheet. Columns 0 to 4 give the path and
    ''' defaults, 9 the technician, 6 the list key, 7 the active flag and 8 the action mode.
    ''' </summary>
    Public Sub FromFPS(ByVal FPS As FarPoint.Win.Spread.FpSpread)
        On Error GoTo L0

        dicList = New Dictionary(Of String, cMonitoredFolderData)

        Dim i As Integer
        Dim strConfiguredList As String
        For i = 0 To FPS.ActiveSheet.NonEmptyRowCount - 1

            objMonitoredFolderData = New cMonitoredFolderData
            With objMonitoredFolderData
                .FolderPath = FPS.ActiveSheet.GetText(i, 0)
                .DefaultProblemCategory = FPS.ActiveSheet.GetText(i, 1)
                .DefaultProblemType = FPS.ActiveSheet.GetText(i, 2)
                .DefaultStatus = FPS.ActiveSheet.GetText(i, 3)
                .DefaultSLA = FPS.ActiveSheet.GetText(i, 4)

                Dim strReporter As String
                'reporter name is always a person type field
                strReporter = FPS.ActiveSheet.GetText(i, 9)
                .DefaultTechnician = strReporter

                .SharePointList = FPS.ActiveSheet.GetText(i, 6)
                ' CBool accepts 'True', 'False' or numeric text. Other text raises an error, which
                ' goes to L0 unless an earlier row has already switched on resume-next mode.
                .Active = CBool(FPS.ActiveSheet.GetText(i, 7))

                .ActionMode = FPS.ActiveSheet.GetText(i, 8)

            End With

            ' A duplicate folder path keeps the first row, and the list lookup is skipped for
            ' later rows with that path.
            If dicList.ContainsKey(objMonitoredFolderData.FolderPath) = False Then

                strConfiguredList = objMonitoredFolderData.SharePointList

                If strConfiguredList <> "" Then
                    ' Lookup failures leave objConfiguredList unset and are cleared. This mode
                    ' also stays in force for the remaining rows, so later errors in the loop are
                    ' skipped instead of reaching L0.
                    On Error Resume Next

                    objMonitoredFolderData.objConfiguredList = (objTeamSettings.GetCommonConfigureListFromKey2(strConfiguredList))

                    Err.Clear()
                End If

                dicList.Add(objMonitoredFolderData.FolderPath, objMonitoredFolderData)
            End If

        Next

        objMonitoredFolderData = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "MonitoredFolderData.FromFPS")
    End Sub

End Class

Public Class cMySettings
    Public SharePointSettingsSiteURL As String
    Public SettingsListGUID As String
    Public SettingsItemID As Integer
    ''' <summary>
    ''' Read from the registry in ReadSettings but not written by SaveSettings.
    ''' </summary>
    Public HideProgressBar As Integer

    ''' <summary>
    ''' Writes three values, converting the item ID to text before writing.
    ''' </summary>
    Public Sub SaveSettings()
        On Error GoTo L0

        'add to registry
        WriteSettingToRegistry("", "SharePointSettingsSiteURL", SharePointSettingsSiteURL)
        WriteSettingToRegistry("", "SettingsListGUID", SettingsListGUID)
        WriteSettingToRegistry("", "SettingsItemID", CStr(SettingsItemID))

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "MySettings.SaveSettings")
    End Sub

    Public Sub ReadSettings()
        On Error GoTo L0

        ' Reads the value named intHideProgressBar, defaulting to '0'. Non-numeric text there
        ' makes CInt raise an error, which leaves the later settings unread.
        HideProgressBar = CInt(ReadSettingFromRegistry("", "intHideProgressBar", "0"))
        SharePointSettingsSiteURL = ReadSettingFromRegistry("", "SharePointSettingsSiteURL", "")
        SettingsListGUID = ReadSettingFromRegistry("", "SettingsListGUID", "")
        SettingsItemID = fncNZ(ReadSettingFromRegistry("", "SettingsItemID", "0"), VariantType.Integer)

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "MySettings.ReadSettings")
    End Sub

End Class

Public Class cNameEmail
    Public Name As String
    Public Email As String
End Class

Public Class cNameEmails
    ''' <summary>
    ''' Keyed by name, so each name maps to one email.
    ''' </summary>
    Public DicList As New Dictionary(Of String, cNameEmail)

    ''' <summary>
    ''' Serialises each pair as the encoded name, ';' and the encoded email, then joins the pairs
    ''' with ':'. Two entries give 'n1;e1:n2;e2', with each part encoded, and an empty list returns
    ''' an empty string.
    ''' </summary>
    Public Function ToStringText() As String
        Dim objNE As cNameEmail
        Dim strData As String = ""
        Dim arrData As String = ""

        On Error GoTo L0

        If DicList.Count > 0 Then

            For Each objNE In DicList.Values
                If objNE IsNot Nothing Then
                    With objNE
                        strData = EncodeValue(.Name) + ";"
                        strData = strData + EncodeValue(.Email)
                    End With

                    If arrData <> "" Then
                        arrData = arrData + ":" + strData
                    Else
                        arrData = strData
                    End If
                End If
            Next
        End If
        objNE = Nothing

        Return arrData

L0:
        subGlobalErrorHandler(Err, Erl(), "cNameEmails.ToStringText")
    End Function

    ''' <summary>
    ''' Inverse of ToStringText: it replaces the dictionary, leaves it empty for blank input, and
    ''' otherwise splits the entries on ':' and each entry on ';'.
    ''' </summary>
    Public Sub FromStringText(ByVal StringToParse As String)
        Dim arrNameEmails = Nothing
        Dim strNameEmail = Nothing
        Dim arrData = Nothing
        Dim objNameEmail As cNameEmail

        On Error GoTo L0

        DicList = New Dictionary(Of String, cNameEmail)

        If Trim(fncNZ(StringToParse, VariantType.Char)) = "" Then Exit Sub

        arrNameEmails = Split(StringToParse, ":")

        For Each strNameEmail In arrNameEmails

            arrData = Split(strNameEmail, ";")

            objNameEmail = New cNameEmail
            With objNameEmail
                ' The name is trimmed before decoding and the email is not. Entries with an empty
                ' name are dropped, and a repeated name keeps its first email.
                .Name = DecodeValue(Trim(fncNZ(arrData(0), VariantType.Char)))
                .Email = DecodeValue(fncNZ(arrData(1), VariantType.Char))
            End With

            If objNameEmail.Name <> "" Then
                If DicList.ContainsKey(objNameEmail.Name) = False Then
                    DicList.Add(objNameEmail.Name, objNameEmail)
                End If
            End If
        Next
        objNameEmail = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl(), "cNameEmails.FromStringText")
    End Sub
End Class

Public Class cNameValuePair

    Public FieldName As String
    Public FieldValue As Object
    Public ServerRelativeUrl As String
    Public CID As String
    Public Size As Integer
End Class
