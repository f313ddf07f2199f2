' Defines the data objects for a knowledge base entry read from an Outlook post item, plus message
' templates and name/email lists that round-trip through flat strings. cKB.FromPostItem fills the
' standard fields, the dates and dicCustomFields from the item, using the global objTeamSettings
' definitions, and SubstituteVariables then swaps placeholder tokens in a body for those values
' and for sender data. cMessageTemplates and cNameEmails both store records separated by ":" with
' fields separated by ";", passing each value through EncodeValue and DecodeValue so the
' separators survive. Every method sends errors to subGlobalErrorHandler together with Erl, which
' is the last numbered label reached.
Imports Microsoft.Office.Interop

''' <summary>
''' Holds one knowledge base entry; FromPostItem must run before SubstituteVariables so that the
''' scalar fields and dicCustomFields carry the item's values.
''' </summary>
Public Class cKB
  ''' <summary>
  ''' Set by FromPostItem from the text field "KB.ID", which fnz converts to an Integer.
  ''' </summary>
  Public ID As Integer = 0
  Public Subject As String
  Public ProblemCategory As String
  Public ProblemType As String
  Public HTMLBody As String
  Public NotReadyForUse As Boolean
  Public EntryID As String
  ''' <summary>
  ''' These date strings stay empty when the item's date fails IsValidDate, so the KB_CREATED and
  ''' KB_MODIFIED tokens are then replaced with empty text.
  ''' </summary>
  Public strCreatedOn As String = ""
  Public strModifiedBy As String = ""
  Public strAuthor As String = ""
  Public strModified As String = ""
  Public dicList As New Dictionary(Of String, Object)

  ''' <summary>
  ''' Keyed by trimmed field name and holds only non-blank values; FromPostItem keeps the first
  ''' value for a name and never replaces it.
  ''' </summary>
  Public dicCustomFields As New Dictionary(Of String, cNameValuePair)

  ''' <summary>
  ''' Reads the KB.* fields and the item's dates, then the custom lists, then the custom field
  ''' definitions, each under its GetTITCustomFieldName name. The lists go first, so a name defined
  ''' in both keeps the list's value. dicCustomFields is not cleared beforehand, so a second call on
  ''' the same object leaves the earlier values in place.
  ''' </summary>
  Public Sub FromPostItem(ouiPostItem As Outlook.PostItem)

    ' Any failure jumps to L0, and the fields not yet read keep their previous values.
    On Error GoTo L0
10: On Error GoTo L0

40: Me.ID = fnz(GetFieldValueFromItem(ouiPostItem, "KB.ID", VariantType.String, False), VariantType.Integer)

50: Me.Subject = ouiPostItem.Subject
70: Me.ProblemCategory = GetFieldValueFromItem(ouiPostItem, "KB.ProblemCategory", VariantType.String, False)
80: Me.ProblemType = GetFieldValueFromItem(ouiPostItem, "KB.ProblemType", VariantType.String, False)

90: Me.NotReadyForUse = GetFieldValueFromItem(ouiPostItem, "KB.NotReadyForUse", VariantType.Boolean, False)

600: Me.strAuthor = GetFieldValueFromItem(ouiPostItem, "KB.Author", VariantType.String, False)
610: Me.strModifiedBy = GetFieldValueFromItem(ouiPostItem, "KB.Editor", VariantType.String, False)

620: Dim dt As Date = Nothing

630: dt = ouiPostItem.LastModificationTime
640: If IsValidDate(dt) Then
650:   Me.strModified = dt
    End If

680: dt = ouiPostItem.CreationTime
690: If IsValidDate(dt) Then
700:   Me.strCreatedOn = dt
    End If

100: 'Extended Fields
    Dim objCustomField As cCustomList
    ' Definitions with Type "Date/Time" have a non-empty value passed through StringToDate before
    ' it is stored as text.
    Dim objCustomFieldDef As cCustomField
110: Dim FieldName As String = ""
120: Dim FieldValue As String = ""

140: For Each objCustomField In objTeamSettings.objCustomLists.DicList.Values

160:   FieldName = objCustomField.Name
170:   FieldValue = GetFieldValueFromItem(ouiPostItem, GetTITCustomFieldName(objCustomField.Name), VariantType.String, False)

180:   If Trim(FieldName) <> "" And Trim(FieldValue) <> "" Then

190:     Dim objNameValue As New cNameValuePair
200:     objNameValue.FieldName = Trim(FieldName)
210:     objNameValue.FieldValue = Trim(FieldValue)

220:     If dicCustomFields.ContainsKey(objNameValue.FieldName) = False Then
230:       dicCustomFields.Add(objNameValue.FieldName, objNameValue)
        End If

      End If

    Next

280: For Each objCustomFieldDef In objTeamSettings.objCustomFields.dicList.Values

290:   FieldName = objCustomFieldDef.Name
300:   FieldValue = GetFieldValueFromItem(ouiPostItem, GetTITCustomFieldName(objCustomFieldDef.Name), VariantType.String, False)

310:   If objCustomFieldDef.Type = "Date/Time" Then
320:     If FieldValue <> "" Then
330:       FieldValue = StringToDate(FieldValue)
        End If
      End If


360:   If Trim(FieldName) <> "" And Trim(FieldValue) <> "" Then
370:     Dim objNameValue As New cNameValuePair
380:     objNameValue.FieldName = Trim(FieldName)
390:     objNameValue.FieldValue = Trim(FieldValue)
400:     If dicCustomFields.ContainsKey(objNameValue.FieldName) = False Then
410:       dicCustomFields.Add(objNameValue.FieldName, objNameValue)
        End If

      End If


    Next


490: Exit Sub

' Erl reports the last numbered label reached, which locates the failing step for the handler.
L0:
500: subGlobalErrorHandler(Err, Erl(), "cKB.FromPostItem", "")

  End Sub

  ''' <summary>
  ''' Replaces each KB_* token in strBody with plain substring Replace, turning numbers, Booleans
  ''' and Now into their default string form. For a MailItem the sender email is SMTPAddress, or
  ''' Address when that read fails or is empty; for a ContactItem only the name is filled. The email
  ''' subject falls back to the entry's own subject. Once a MailItem is given, On Error Resume Next
  ''' stays in effect for the rest of the function, so later failures skip a step instead of
  ''' reaching L1. Custom placeholders are replaced only for names present in both the team settings
  ''' and dicCustomFields.
  ''' </summary>
  Public Function SubstituteVariables(strBody As String, objMail As Object) As String

10: On Error GoTo L1

20: Dim strTempBody As String = strBody

40: Dim strSenderName As String = ""
50: Dim strSenderEmail As String = ""
60: Dim strEmailSubject As String = ""
70: Dim objSender As Object = Nothing

80: If objMail IsNot Nothing Then
90:   If TypeOf (objMail) Is Outlook.MailItem Then
100:    On Error Resume Next
110:    objSender = objMail.Sender
120:    If objSender IsNot Nothing Then
130:      On Error Resume Next
140:      strSenderEmail = objSender.SMTPAddress
150:      If Err.Number <> 0 Or strSenderEmail = "" Then
160:        strSenderEmail = objSender.Address
170:        Err.Clear()
          End If

190:      strSenderName = objSender.Name

        End If

210:    strEmailSubject = objMail.Subject


      ElseIf TypeOf (objMail) Is Outlook.ContactItem Then

230:    strSenderName = GetFullNameFromOutlookContact(objMail, strSenderEmail)

      End If
    End If

270: If strEmailSubject = "" Then strEmailSubject = Me.Subject

280: strTempBody = Replace(strTempBody, "KB_ID", Me.ID)
290: strTempBody = Replace(strTempBody, "KB_PROBLEM_CATEGORY", Me.ProblemCategory)
300: strTempBody = Replace(strTempBody, "KB_PROBLEM_TYPE", Me.ProblemType)
310: strTempBody = Replace(strTempBody, "KB_NOT_READY_FOR_USE", Me.NotReadyForUse)
320: strTempBody = Replace(strTempBody, "KB_SUBJECT", Me.Subject)
330: strTempBody = Replace(strTempBody, "KB_NOW", Now)
340: strTempBody = Replace(strTempBody, "KB_SENDER_NAME", strSenderName)
350: strTempBody = Replace(strTempBody, "KB_SENDER_EMAIL", strSenderEmail)
360: strTempBody = Replace(strTempBody, "KB_EMAIL_SUBJECT", strEmailSubject)

370: strTempBody = Replace(strTempBody, "KB_CREATED", strCreatedOn)
380: strTempBody = Replace(strTempBody, "KB_MODIFIED", strModified)
390: strTempBody = Replace(strTempBody, "KB_AUTHOR", strAuthor)

    'Extened fields
400: If objTeamSettings.objCustomFields.dicList.Count > 0 Then
410:   Dim objCustomField As cCustomField
420:   For Each objCustomField In objTeamSettings.objCustomFields.dicList.Values
430:     If Me.dicCustomFields.ContainsKey(objCustomField.Name) Then
440:       strTempBody = Replace(strTempBody, GetCustomField_PlaceHolderName(objCustomField.Name), Me.dicCustomFields(objCustomField.Name).FieldValue)
        End If
      Next
    End If

480: If objTeamSettings.objCustomLists.DicList.Count > 0 Then
490:   Dim objCustomField As cCustomList
500:   For Each objCustomField In objTeamSettings.objCustomLists.DicList.Values
510:     If Me.dicCustomFields.ContainsKey(objCustomField.Name) Then
520:       strTempBody = Replace(strTempBody, GetCustomField_PlaceHolderName(objCustomField.Name), Me.dicCustomFields(objCustomField.Name).FieldValue)
        End If
      Next
    End If

560: Return strTempBody


570: Exit Function

' After the handler the function ends without a Return, so the caller gets Nothing.
L1:
580: subGlobalErrorHandler(Err, Erl(), "cKB.SubstituteVariables", "")

  End Function

End Class

''' <summary>
''' One template record, serialized as encoded name, encoded value and Enabled, separated by ";".
''' </summary>
Public Class cMessageTemplate

  Public ID As Long
  Public NotificationName As String
  ''' <summary>
  ''' Declared without a type, so it holds an Object; GetValue trims it when reading.
  ''' </summary>
  Public NotificationValue
  Public Enabled As Integer

  ''' <summary>
  ''' Needs at least two ";" parts (UBound &gt; 0). With input such as "Name" the UBound is 0 and
  ''' every field stays unset. Enabled is converted by fnz from avRecord(1).
  ''' </summary>
  Public Sub FromString(strRecord As String)

10: On Error GoTo L0

30: Dim avRecord = Split(strRecord, ";")

40: If UBound(avRecord) > 0 Then
50:   Me.NotificationName = DecodeValue(avRecord(0))
60:   Me.NotificationValue = DecodeValue(avRecord(1))

70:   Me.Enabled = fnz(avRecord(1), VariantType.Integer)

    End If

90: Exit Sub

L0:
100: subGlobalErrorHandler(Err, Erl(), "cMessageTemplate.FromString", "")

  End Sub

  ''' <summary>
  ''' Enabled is appended without EncodeValue, being numeric; the output has the form
  ''' name;value;enabled.
  ''' </summary>
  Public Function ToStringValues() As String

20: On Error GoTo L0

    Dim strRecord As String

30: strRecord = EncodeValue(Me.NotificationName) & ";"
40: strRecord = strRecord & EncodeValue(Me.NotificationValue) & ";"
50: strRecord = strRecord & Me.Enabled

60: Return strRecord

70: Exit Function

L0:
80: subGlobalErrorHandler(Err, Erl(), "cMessageTemplate.ToStringValues", "")
    ' Reached only after the handler, leaving the result as Nothing.
    Exit Function

  End Function

End Class

''' <summary>
''' Holds the message templates keyed by their DB name and reads or writes the whole set as one
''' string of records joined by ":".
''' </summary>
Public Class cMessageTemplates

  ''' <summary>
  ''' FromString replaces this dictionary and sorts it; SetValue adds new keys without sorting
  ''' again.
  ''' </summary>
  Public dicList As New Dictionary(Of String, cMessageTemplate)

  ''' <summary>
  ''' Copies the entries into a new dictionary in the order of List.Sort on the keys and then swaps
  ''' it in for dicList. Because dicList is swapped rather than refilled, Clear only empties the old
  ''' instance.
  ''' </summary>
  Private Sub SortDictionary()

10: On Error GoTo L0

20: Dim lstStrings As List(Of String) = dicList.Keys.ToList()
30: Dim SortedDic As New Dictionary(Of String, cMessageTemplate)
40: Dim objTemp As cMessageTemplate = Nothing

50: lstStrings.Sort()

60: Dim strKey As String = ""
70: For Each strKey In lstStrings

80:   If dicList.ContainsKey(strKey) Then

90:     objTemp = dicList(strKey)
100:    SortedDic.Add(strKey, objTemp)

      End If

    Next

130: dicList.Clear()

140: dicList = SortedDic

150: Exit Sub

L0:
160: subGlobalErrorHandler(Err, Erl(), "SortDictionary", "")

  End Sub

  ''' <summary>
  ''' Returns an untyped value: "" when the DB name is missing and the trimmed NotificationValue
  ''' when it is found. If the stored entry is Nothing, the result stays Nothing. The name
  ''' conversion runs before the error handler is set.
  ''' </summary>
  Public Function GetValue(TemplateDisplayName As String)

    '..................................................................
    ' Purpose: Returns the value of a message template
    ' Input  : TemplateDisplayName
    ' Returns:Template Value
    '..................................................................

    Dim TemplateDBName As String
50: TemplateDBName = ConvertDisplayNameToDBName(TemplateDisplayName)

60: On Error GoTo L0

    Dim objTemp As cMessageTemplate
70: If dicList.ContainsKey(TemplateDBName) Then
80:   On Error Resume Next
90:   objTemp = dicList(TemplateDBName)
100:  Err.Clear()
110:  On Error GoTo L0
120:  If objTemp IsNot Nothing Then
130:    GetValue = Trim(objTemp.NotificationValue)
      End If
    Else
160:  GetValue = ""
    End If

180: objTemp = Nothing

190: Exit Function

L0:
200: subGlobalErrorHandler(Err, Erl(), "MessageTemplates.GetValue", "")

  End Function

  ''' <summary>
  ''' Updates the value of an existing entry in place; otherwise it adds the new object, whose
  ''' Enabled stays 0. Display names go through ConvertDisplayNameToDBName first, so both spellings
  ''' reach the same key.
  ''' </summary>
  Public Sub SetValue(TemplateDisplayName As String, Value As String)

30: On Error GoTo L0

    '..................................................................
    ' Purpose: Sets the value of a message template
    ' Input  : TemplateDisplayName
    '               Value (Template Value)
    ' Returns:
    '..................................................................

    Dim TemplateDBName As String
40: TemplateDBName = ConvertDisplayNameToDBName(TemplateDisplayName)

50: Dim objTemp As New cMessageTemplate
60: objTemp.NotificationName = TemplateDBName
70: objTemp.NotificationValue = Value

80: If dicList.ContainsKey(TemplateDBName) Then
90:   dicList(TemplateDBName).NotificationValue = Value
    Else
110:  dicList.Add(TemplateDBName, objTemp)
    End If

130: objTemp = Nothing

140: Exit Sub

L0:
150: subGlobalErrorHandler(Err, Erl(), "MessageTemplates.SetValue", "")

  End Sub


  ''' <summary>
  ''' Only PRO_MESSAGETEMPLATE_DISPLAY(0) maps to a fixed key. For example, passing that display
  ''' text returns "NotifyAllTechniciansOnNewKBPublication", while any other text comes back
  ''' unchanged.
  ''' </summary>
  Public Function ConvertDisplayNameToDBName(TemplateDisplayName As String) As String

20: On Error GoTo L0

    Dim TemplateDBName As String

30: If TemplateDisplayName = PRO_MESSAGETEMPLATE_DISPLAY(0) Then
200:  TemplateDBName = "NotifyAllTechniciansOnNewKBPublication"
    Else
440:  TemplateDBName = TemplateDisplayName
    End If

460: Return TemplateDBName

470: Exit Function

L0:
480: subGlobalErrorHandler(Err, Erl(), "MessageTemplates.ConvertDisplayNameToDBName", "")

  End Function

  ''' <summary>
  ''' Always starts from a new empty dictionary, so blank input leaves no templates. The input is
  ''' split on ":" and each part is parsed by cMessageTemplate.FromString. Records with an empty
  ''' name are dropped, a duplicate name keeps its first record, and the result is sorted by key.
  ''' </summary>
  Public Sub FromString(strData As String)

50: On Error GoTo L0

60: dicList = New Dictionary(Of String, cMessageTemplate)

70: If Trim(strData) = "" Then Exit Sub

90: Dim avRecords = Split(strData, ":")

    Dim vRecord
100: Dim lRecNumber As Long = 0

    Dim objTemp As cMessageTemplate
    Dim strKey As String = ""

110: For Each vRecord In avRecords

120:   lRecNumber = lRecNumber + 1

130:   objTemp = New cMessageTemplate
140:   objTemp.FromString(vRecord)

150:   strKey = fnz(objTemp.NotificationName, VariantType.Char)
160:   If strKey <> "" Then
170:     If dicList.ContainsKey(strKey) = False Then
180:       dicList.Add(strKey, objTemp)
        End If
      End If

    Next

220: SortDictionary()

230: objTemp = Nothing

240: Exit Sub

L0:
250: subGlobalErrorHandler(Err, Erl(), "MessageTemplates.FromString", "")

  End Sub

  ''' <summary>
  ''' Joins the records with ":" and skips Nothing entries; an empty set gives "". For example, two
  ''' templates A and B give "A;valA;0:B;valB;1" after encoding, which FromString can split back
  ''' apart.
  ''' </summary>
  Public Function ToStringValues() As String

10: On Error GoTo L0

    Dim objTemp As cMessageTemplate

    Dim strRecord As String = ""
50: Dim strAll As String = ""

60: On Error GoTo L0

70: If dicList.Count > 0 Then

80:   For Each objTemp In dicList.Values

90:     If objTemp IsNot Nothing Then

100:      strRecord = objTemp.ToStringValues()

110:      If strAll <> "" Then
120:        strAll = strAll & ":" & strRecord
          Else
140:        strAll = strRecord
          End If
        End If

      Next


    End If

190: Return strAll

200: Exit Function

L0:
220: subGlobalErrorHandler(Err, Erl(), "MessageTemplates.ToStringValues", "")
    Exit Function

  End Function

End Class

Public Class cNameEmail
  Public Name As String
  Public Email As String
End Class

''' <summary>
''' Name/email pairs keyed by Name, so each name holds one email.
''' </summary>
Public Class cNameEmails

  Public DicList As New Dictionary(Of String, cNameEmail)

  ''' <summary>
  ''' Writes each pair as encoded name, then ";", then encoded email, and joins the pairs with ":";
  ''' an empty list returns "".
  ''' </summary>
  Public Function ToStringText() As String

40: On Error GoTo L0

    Dim objTemp As cNameEmail

    Dim strRecord As String = ""
    Dim strAll As String = ""

50: If DicList.Count > 0 Then

60:   For Each objTemp In DicList.Values

70:     If objTemp IsNot Nothing Then

80:       Dim objN As cNameEmail = objTemp

90:       strRecord = EncodeValue(objN.Name) & ";"
          strRecord = strRecord & EncodeValue(objN.Email)

120:      objN = Nothing

          ' The ":" goes only between records, so there is never a leading or trailing separator.
          If strAll <> "" Then
130:        strAll = strAll & ":" & strRecord
          Else
150:        strAll = strRecord
          End If
        End If

      Next

    End If

210: objTemp = Nothing

200: Return strAll

    Exit Function

L0:
230: subGlobalErrorHandler(Err, Erl(), "cNameEmails.ToStringText", "")
    Exit Function

  End Function

  ''' <summary>
  ''' Resets DicList and returns it empty for blank input. A record without ";" has no avValues(1),
  ''' which jumps to L0 and stops parsing; pairs already added stay in DicList. The name is trimmed
  ''' but the email is not.
  ''' </summary>
  Public Sub FromStringText(StringToParse As String)

    '...................................................
    'StringToParse works like this:
    'iName1;iValue1:iName2;iValue2
    'Values are encoded to replace : and ;
    '...................................................


10: Dim avRecords = Nothing
20: Dim vRecord = Nothing

30: Dim avValues = Nothing

    Dim objNE As cNameEmail

50: On Error GoTo L0


60: Me.DicList = New Dictionary(Of String, cNameEmail)

70: If Trim(fnz(StringToParse, VariantType.Char)) = "" Then Exit Sub

80: avRecords = Split(StringToParse, ":")

90: For Each vRecord In avRecords

100:   avValues = Split(vRecord, ";")

110:   objNE = New cNameEmail
120:   With objNE
130:     .Name = DecodeValue(Trim(fnz(avValues(0), VariantType.Char)))
140:     .Email = DecodeValue(fnz(avValues(1), VariantType.Char))
      End With

      ' Pairs with an empty name are skipped, and for a repeated name the first email is kept.
      If objNE.Name <> "" Then
160:     If Me.DicList.ContainsKey(objNE.Name) = False Then
170:       Me.DicList.Add(objNE.Name, objNE)
        End If
      End If

    Next

210: objNE = Nothing

220: Exit Sub

L0:
230: subGlobalErrorHandler(Err, Erl(), "cNameEmails.FromStringText", "")

  End Sub

End Class

''' <summary>
''' Used by cKB.dicCustomFields as a name with its value; FieldValue is untyped and holds the
''' trimmed text.
''' </summary>
Public Class cNameValuePair
  Public FieldName As String
  Public FieldValue
  Public ServerRelativeUrl As String
  Public CID As String
  Public Size As Integer
End Class

Public Class cPair
  Public Value As String
End Class

Public Class cPhrase
  Public LangConstant As String
  Public LangPhrase As String
End Class
