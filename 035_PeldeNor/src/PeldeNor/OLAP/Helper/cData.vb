' Holds one item's selected field values in a dictionary keyed by field name and moves them
' between a source row and a DataRow. FromRS rebuilds dicList from a late-bound recordset, taking
' only fields that are selected and have empty Settings. ToRS then reads those entries back by
' field name, converts each to its database type, and writes it to a column named by
' GetSQLFriendlyField. It also adds a lowercased domain column taken from SenderEmailAddress. The
' remaining helpers join recipient names or SMTP addresses and read named properties from a
' late-bound item, and every procedure reports errors through subGlobalErrorHandler.
Namespace PeldeNor.OLAP.Helper
Public Class cData
	Public EntryID As String
	''' <summary>
	''' Maps each field name to its value for the current row. FromRS replaces it with a fresh
	''' dictionary on every call so values from an earlier row never carry over, and ToRS looks up
	''' its values here by FieldName.
	''' </summary>
	Public dicList As Generic.Dictionary(Of String, Object) = New Generic.Dictionary(Of String, Object)

	''' <summary>
	''' Walks the late-bound recipients collection from index 1 to Count and joins each Name with a
	''' comma and no space, so two recipients "A" and "B" give "A,B". An empty collection returns
	''' "". The return value is only assigned after the loop, so any error inside the loop leaves
	''' the function returning Nothing.
	''' </summary>
	Public Function GetRecipientsNames(objRecipients As Object) As String


10:		Dim objRecipient As Object
20:		Dim lngCount As Integer
		' Starting empty means the first name gets no leading comma. Because the test is on
		' emptiness, a first recipient with an empty name followed by "B" yields "B" rather than
		' ",B".
		Dim strList As String
30:		strList = ""

40:		On Error GoTo ehandler

50:		If objRecipients.Count > 0 Then

60:			For lngCount = 1 To objRecipients.Count
70:				objRecipient = objRecipients.Item(lngCount)

80:				If strList = "" Then
90:					strList = objRecipient.Name
100:				Else
110:					strList = strList & "," & objRecipient.Name
120:				End If

130:			Next

140:		End If

150:		GetRecipientsNames = strList
160:		objRecipient = Nothing

170:		Exit Function
' After the error is reported, execution falls out of the function with its default return value.
ehandler:
180:		subGlobalErrorHandler(Err, Erl, "CaseData.GetRecipientsNames", "")
	End Function
	''' <summary>
	''' Builds the same comma-joined list as GetRecipientsNames, but reads each recipient's
	''' AddressEntry.SmtpAddress instead of its display name.
	''' </summary>
	Public Function GetRecipientsEmails(objRecipients As Object) As String


10:		Dim objRecipient As Object
20:		Dim lngCount As Integer
30:		Dim strList As String
		' Holds the AddressEntry of the recipient being processed, reassigned on each pass of the
		' loop.
		Dim objAddress As Object
40:		strList = ""

50:		On Error GoTo ehandler

60:		If objRecipients.Count > 0 Then

70:			For lngCount = 1 To objRecipients.Count
80:				objAddress = objRecipients.Item(lngCount).AddressEntry

90:				If strList = "" Then
100:					strList = objAddress.SmtpAddress
110:				Else
120:					strList = strList & "," & objAddress.SmtpAddress
130:				End If

140:			Next

150:		End If

160:		GetRecipientsEmails = strList
170:		objRecipient = Nothing
180:		objAddress = Nothing

190:		Exit Function
' Reached when reading any recipient or address fails, so the caller gets Nothing instead of a
' partial list.
ehandler:
200:		subGlobalErrorHandler(Err, Erl, "CaseData.GetRecipientsEmails", "")
	End Function

	''' <summary>
	''' Returns True when strFieldName is one of the listed names and False otherwise, in which case
	''' strValue is set to "". The outer Case lists group the names, and an If chain inside each
	''' group reads the matching late-bound property into strValue. A property read that raises
	''' jumps to the handler, so the result is False even for a listed name.
	''' </summary>
	Public Function GetSafeFieldValue(objSafeItem As Object,
	   strFieldName As String,
	   ByRef strValue As Object) As Boolean


10:		On Error GoTo ehandler
20:		Dim blnMatchfound As Boolean
30:		blnMatchfound = False

40:		Select Case strFieldName
			' SenderEmailAddress is read through Sender.SmtpAddress rather than a property of that
			' name. Recipients is accepted but always yields an empty string.
			Case "ReceivedByName", "SenderEmailAddress",
           "SenderName", "To", "SentOnBehalfOfName",
           "ReceivedOnBehalfOfName", "ReplyRecipientNames",
           "BCC", "CC", "Recipients"
50:				blnMatchfound = True

60:				If strFieldName = "ReceivedByName" Then
70:					strValue = objSafeItem.ReceivedByName
80:				ElseIf strFieldName = "SenderEmailAddress" Then
90:					strValue = objSafeItem.Sender.SmtpAddress
100:				ElseIf strFieldName = "SenderName" Then
110:					strValue = objSafeItem.SenderName
120:				ElseIf strFieldName = "To" Then
130:					strValue = objSafeItem.To
140:				ElseIf strFieldName = "SentOnBehalfOfName" Then
150:					strValue = objSafeItem.SentOnBehalfOfName
160:				ElseIf strFieldName = "ReceivedOnBehalfOfName" Then
170:					strValue = objSafeItem.ReceivedOnBehalfOfName
180:				ElseIf strFieldName = "Recipients" Then
190:					strValue = ""
200:				ElseIf strFieldName = "ReplyRecipientNames" Then
210:					strValue = objSafeItem.ReplyRecipientNames
220:				ElseIf strFieldName = "BCC" Then
230:					strValue = objSafeItem.BCC
240:				ElseIf strFieldName = "CC" Then
250:					strValue = objSafeItem.cc
260:				End If

270:			Case "OptionalAttendees", "Organizer",
           "RequiredAttendees", "Resources",
           "NetMeetingOrganizerAlias"
280:				blnMatchfound = True

290:				If strFieldName = "OptionalAttendees" Then
300:					strValue = objSafeItem.OptionalAttendees
310:				ElseIf strFieldName = "Organizer" Then
320:					strValue = objSafeItem.Organizer
330:				ElseIf strFieldName = "RequiredAttendees" Then
340:					strValue = objSafeItem.RequiredAttendees
350:				ElseIf strFieldName = "Resources" Then
360:					strValue = objSafeItem.Resources
370:				ElseIf strFieldName = "NetMeetingOrganizerAlias" Then
380:					strValue = objSafeItem.NetMeetingOrganizerAlias
390:				End If

400:			Case "ContactNames", "Delegator", "Owner",
           "StatusOnCompletionRecipients", "StatusUpdateRecipients"
410:				blnMatchfound = True

420:				If strFieldName = "ContactNames" Then
430:					strValue = objSafeItem.ContactNames
440:				ElseIf strFieldName = "Delegator" Then
450:					strValue = objSafeItem.Delegator
460:				ElseIf strFieldName = "Owner" Then
470:					strValue = objSafeItem.Owner
480:				ElseIf strFieldName = "StatusOnCompletionRecipients" Then
490:					strValue = objSafeItem.StatusOnCompletionRecipients
500:				ElseIf strFieldName = "StatusUpdateRecipients" Then
510:					strValue = objSafeItem.StatusUpdateRecipients
520:				End If

530:			Case "Email1Address", "Email1AddressType",
           "Email1DisplayName", "Email1EntryID",
           "Email2Address", "Email2AddressType",
           "Email2DisplayName", "Email2EntryID",
           "Email3Address", "Email3AddressType",
           "Email3DisplayName", "Email3EntryID",
           "IMAddress", "ReferredBy"

540:				blnMatchfound = True

550:				If strFieldName = "Email1Address" Then
560:					strValue = objSafeItem.Email1Address
570:				ElseIf strFieldName = "Email1AddressType" Then
580:					strValue = objSafeItem.Email1AddressType
590:				ElseIf strFieldName = "Email1DisplayName" Then
600:					strValue = objSafeItem.Email1DisplayName
610:				ElseIf strFieldName = "Email1EntryID" Then
620:					strValue = objSafeItem.Email1EntryID
630:				ElseIf strFieldName = "Email2Address" Then
640:					strValue = objSafeItem.Email2Address
650:				ElseIf strFieldName = "Email2AddressType" Then
660:					strValue = objSafeItem.Email2AddressType
670:				ElseIf strFieldName = "Email2DisplayName" Then
680:					strValue = objSafeItem.Email2DisplayName
690:				ElseIf strFieldName = "Email2EntryID" Then
700:					strValue = objSafeItem.Email2EntryID
710:				ElseIf strFieldName = "Email3Address" Then
720:					strValue = objSafeItem.Email3Address
730:				ElseIf strFieldName = "Email3AddressType" Then
740:					strValue = objSafeItem.Email3AddressType
750:				ElseIf strFieldName = "Email3DisplayName" Then
760:					strValue = objSafeItem.Email3DisplayName
770:				ElseIf strFieldName = "Email3EntryID" Then
780:					strValue = objSafeItem.Email3EntryID
790:				ElseIf strFieldName = "IMAddress" Then
800:					strValue = objSafeItem.IMAddress
810:				ElseIf strFieldName = "ReferredBy" Then
820:					strValue = objSafeItem.ReferredBy
830:				End If


840:			Case "Body", "HTMLBody"
900:				blnMatchfound = True
910:				If strFieldName = "Body" Then
920:					strValue = objSafeItem.Body
930:				ElseIf strFieldName = "HTMLBody" Then
940:					strValue = objSafeItem.HTMLBody
950:				End If
960:			Case Else

970:				strValue = ""
980:		End Select

		' Clears the Err object on the normal path so no error state leaks to the caller along
		' with the True or False result.
		Err.Clear()
990:		GetSafeFieldValue = blnMatchfound

		Exit Function
' The return value was never assigned on this path, so the caller receives False, while strValue
' keeps whatever was set before the failure.
ehandler:
1000:		subGlobalErrorHandler(Err, Erl, "CaseData.GetSafeFieldValue", "")
	End Function
	''' <summary>
	''' Reads each selected field with empty Settings from adRS.Fields(name).Value. Built-in fields
	''' pass through fNZ. User-defined fields are looked up under the fixed property-namespace
	''' prefix followed by the field name, and a DBNull there is stored as Nothing. A missing column
	''' raises, and the handler leaves dicList holding only the fields read so far.
	''' </summary>
	Public Sub FromRS(ByRef adRS As Object, objSelectedFields As cOutlookFields)
10:		On Error GoTo ehandler
20:		Dim objectOutlookField As cOutlookField

		' Reset to Nothing so no value from an earlier call is reused.
		Dim objFieldValue As Object
30:		objFieldValue = Nothing

40:		dicList = New Generic.Dictionary(Of String, Object)

50:		If objSelectedFields.dicList.Count > 0 Then

70:			For Each objectOutlookField In objSelectedFields.dicList.Values
80:				If objectOutlookField.Settings = "" Then
90:					If objectOutlookField.Selected Then

100:						If objectOutlookField.UserDefined = False Then
110:							objFieldValue = fNZ(adRS.Fields(objectOutlookField.FieldName).Value, VariantType.Char, False)
120:							dicList.Add(objectOutlookField.FieldName, objFieldValue)
130:						Else
140:							If Not IsDBNull(adRS.Fields("http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/" & objectOutlookField.FieldName).Value) Then
150:								dicList.Add(objectOutlookField.FieldName, adRS.Fields("http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/" & objectOutlookField.FieldName).Value)
160:							Else
170:								dicList.Add(objectOutlookField.FieldName, Nothing)
180:							End If
190:						End If

200:					End If
210:				End If

220:			Next

230:			objectOutlookField = Nothing

240:		End If

250:		Exit Sub
' Reports the error under its own label. Fields after the failing one are not added.
ehandler:
260:		subGlobalErrorHandler(Err, Erl, "data.FromRecordset", "")
	End Sub
	''' <summary>
	''' For every field with empty Settings, converts the dicList value by GetDBType. Non-numeric
	''' Boolean and currency values become 0 before conversion. Dates that are not recognised but
	''' are non-blank go through GetCuluturedDate, and blank ones get strDefaultDate. Double fields
	''' that are enum fields map numbers to names through GetEnumString, and other doubles become
	''' CDbl or 0. Long values become CInt or 0. The DomainName column is written last.
	''' </summary>
	Public Sub ToRS(ByRef adRS As DataRow, objSelectedFields As cOutlookFields)
10:		On Error GoTo ehandler

20:		Dim objOutlookField As cOutlookField
30:		Dim strDefaultDate As Date
40:		Dim objTempValue As Object

50:		If objSelectedFields.dicList.Count > 0 Then

60:			For Each objOutlookField In objSelectedFields.dicList.Values
70:				objTempValue = ""

80:				If Not objOutlookField Is Nothing Then
90:					If objOutlookField.Settings = "" Then
						'Get Value
100:						objTempValue = dicList(objOutlookField.FieldName)

						'Adjust Data If necessary for DB
110:						If Not IsDBNull(objTempValue) Then
120:							Select Case GetDBType(objOutlookField.FieldType)

								' FieldType 6 is stored as a Boolean even though its DB type is
								' text. Other text is cut to 200 characters, so a 250-character
								' value keeps its first 200.
								Case DBDataType.eText, DBDataType.eMemo
									'Make sure string is within lenght restrictions
130:									If objOutlookField.FieldType = 6 Then
140:										If Not IsNumeric(objTempValue) Then objTempValue = 0
150:										objTempValue = GetBoolean(objTempValue)
160:									Else
200:										If GetDBType(objOutlookField.FieldType) = DBDataType.eText Or GetDBType(objOutlookField.FieldType) = DBDataType.eMemo Then 'check lenght of text value
210:											If Len(CStr(objTempValue)) > 200 Then
220:												objTempValue = Left(CStr(objTempValue), 200)
230:											Else
240:												objTempValue = CStr(objTempValue)
250:											End If
260:										Else
270:											objTempValue = CStr(objTempValue)
280:										End If
300:									End If

310:								Case DBDataType.eBoolean
									'Make sure Boolean Value is numeric
320:									If Not IsNumeric(objTempValue) Then objTempValue = 0
330:									objTempValue = GetBoolean(objTempValue)

340:								Case DBDataType.eCurrency
350:									If Not IsNumeric(objTempValue) Then objTempValue = 0
360:									objTempValue = CDec(objTempValue)

370:								Case DBDataType.eDate
380:									If IsDate(objTempValue) Then
390:										objTempValue = CDate(objTempValue)
400:									Else
410:										If Trim(objTempValue) <> "" Then
											'change to Culture

420:											objTempValue = GetCuluturedDate(CStr(objTempValue))
430:										Else
440:											objTempValue = strDefaultDate
450:										End If

460:									End If


470:								Case DBDataType.eDouble
480:									If IsEnumOutlookField(objOutlookField) Then
490:										If IsNumeric(objTempValue) Then
500:											objTempValue = GetEnumString(objOutlookField.FieldName, CLng(objTempValue))
510:										End If
										'some values may have come back as Null from the Outlook Field. We need to enter zeros
520:										If Trim(objTempValue) = "" Then objTempValue = 0
530:									Else
540:										If IsNumeric(objTempValue) Then
550:											objTempValue = CDbl(objTempValue)
560:										Else
570:											objTempValue = 0
580:										End If
590:									End If

600:								Case DBDataType.eLong
610:									If IsNumeric(objTempValue) Then
620:										objTempValue = CInt(objTempValue)
630:									Else
640:										objTempValue = 0
650:									End If
660:							End Select
						Else
							'enter "empty" value depending on type
670:							Select Case GetDBType(objOutlookField.FieldType)

								' A DBNull value gets a typed placeholder: a single space for
								' text, GetBoolean(0) for booleans, 0 for numbers, the enum name
								' for 0, or strDefaultDate. strDefaultDate is never assigned, so
								' it holds the default Date value, 1/1/0001.
								Case DBDataType.eText, DBDataType.eMemo
680:									If objOutlookField.FieldType = 6 Then
690:										objTempValue = GetBoolean(0)
700:									Else
710:										objTempValue = " "
720:									End If
730:								Case DBDataType.eBoolean
740:									objTempValue = GetBoolean(0)
750:								Case DBDataType.eCurrency
760:									objTempValue = CDec("0")
770:								Case DBDataType.eDate
780:									objTempValue = strDefaultDate
790:								Case DBDataType.eDouble
800:									If IsEnumOutlookField(objOutlookField) Then
810:										objTempValue = GetEnumString(objOutlookField.FieldName, 0)
820:									Else
830:										objTempValue = 0
840:									End If
850:								Case DBDataType.eLong
860:									objTempValue = 0
870:							End Select
						End If


880:						adRS(GetSQLFriendlyField(objOutlookField.FieldName)) = objTempValue

890:					End If
900:				End If

910:			Next

920:			If dicList.ContainsKey("SenderEmailAddress") Then
930:				objTempValue = dicList("SenderEmailAddress")

940:				If objTempValue <> "" Then
950:					Dim strDomain As String
960:					strDomain = GetDomainNamePortion(CStr(objTempValue))
970:					adRS(GetSQLFriendlyField("DomainName")) = LCase(strDomain)
980:				End If
990:			End If

1000:			objOutlookField = Nothing

1010:		End If

1020:		Exit Sub
' Any conversion or lookup error stops the loop, so later columns and DomainName are left
' unwritten.
ehandler:
1030:		subGlobalErrorHandler(Err, Erl, "CaseData.SetRecordset", "")
	End Sub
	Private Function GetDomainNamePortion(strEmailAddress As String) As String
		Dim strDomain As String
		Dim intPosition As Integer

		strDomain = ""
		intPosition = InStr(strEmailAddress, "@")
		If intPosition > 0 Then
			' The length Len - intPosition is exactly what remains after the "@", so with "x@y@z"
			' the result is "y@z".
			strDomain = Mid(strEmailAddress, intPosition + 1, Len(strEmailAddress) - intPosition)
		End If

		GetDomainNamePortion = strDomain
	End Function

End Class
End Namespace
