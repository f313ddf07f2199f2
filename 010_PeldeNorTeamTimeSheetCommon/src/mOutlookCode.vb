Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Module mOutlookCode

    ''' <summary>
    ''' Shared by routines here such as fncCreateObject, ClickSendReceiveButtonInOutlook and
    ''' fncSetDefaultFolderMsgClass. subKillOutlookObjects resets it to Nothing.
    ''' </summary>
    Public oua As Outlook.Application = Nothing
    Public oufApplicationFolder As Outlook.MAPIFolder = Nothing
    ''' <summary>
    ''' funcFolderFromPath and IsOutlookConnectedToExchange read this, so it must be set before they
    ''' run.
    ''' </summary>
    Public ounCurrNameSpace As Outlook.NameSpace = Nothing
    Public strCurrentUserName As String = ""
    Public strCurrentUserEmail As String = ""
    ''' <summary>
    ''' Overwritten by OutlookVersion2: True for major version 14 and above, False below.
    ''' </summary>
    Public HideCommandBars As Boolean = True

    ''' <summary>
    ''' Empty until PopulatedOutlookPredefinedFieldsDictionary runs.
    ''' </summary>
    Public OutlookPredefinedFieldsDic As New Dictionary(Of String, String)

    Public Const RECURRINGINST As String = "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}"
    Public Const DASL As String = "http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}"
    ''' <summary>
    ''' The leading double quote lets this open a quoted property reference in filter text. The
    ''' closing quote has to be added where it is used.
    ''' </summary>
    Public Const DASL_SQL_tag As String = """http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}"

    ''' <summary>
    ''' Stays 0 until OutlookVersion2 runs. Checks such as "&gt;= 14" then treat the installation as
    ''' an older version.
    ''' </summary>
    Public intOutlookVersion As Integer = 0

    Public Const CONST_CHECK_PERMISSION As String = "Not adequate permission over the folder/items!"
    Public Const CONST_OUTLOOK2003_NEEDED As String = "Outlook 2003 or later required to use this application!"

    ''' <summary>
    ''' Property names without spaces, split on commas and trimmed, so spacing around commas does
    ''' not matter. This list is loaded second and only adds names not already present.
    ''' </summary>
    Private Const Outlook_Predefined_Fields As String = "ActualWork , AllDayEvent, AlternateRecipientAllowed, Anniversary, " &
                                                       "AssistantName, AssistantTelephoneNumber, AutoForwarded, BCC, BillingInformation, Birthday, " &
                                                       "Business2TelephoneNumber, BusinessAddress, BusinessAddressCity, BusinessAddressCountry, BusinessAddressPostalCode, BusinessAddressPostOfficeBox, BusinessAddressState, " &
                                                       "BusinessAddressStreet, BusinessFaxNumber, BusinessHomePage, " &
                                                       "BusinessTelephoneNumber, BusyStatus," &
                                                       "CallbackTelephoneNumber, CardData, CarTelephoneNumber, Categories, cc, CheckSum, Children, Color, Comment, Comments, Companies, CompanyMainTelephoneNumber, CompanyName, Complete, " &
                                                       "ComputerNetworkName, ConferenceServerAllowExternal, ConferenceServerPassword, ContactAccount, ContactNames, ConversationIndex, ConversationTopic, CreationTime, " &
                                                       "CustomerID, DateCompleted, DeferredDeliveryTime, DelegationState, Delegator, DeleteAfterSubmit, Department, DLName, DueDate, Duration, " &
                                                       "Email1Address, Email1AddressType, Email1DisplayName, Email1EntryID, Email2Address, Email2AddressType, Email2DisplayName, Email2EtryID, " &
                                                       "Email3Address, Email3AddressType, Email3DisplayName, Email3EntryID, End, EndInEndTimeZone, EndUTC, EntryID, ExpiryTime, FileAs, FirstName, FlagDueBy, FlagIcon, FlagRequest, FlagStatus, FTPSite, FullName, Gender, " &
                                                       "GlobalAppointmentID, GovernmentIDNumber, HasPicture, Height, HidePaperClip, Hobby, Home2TelephoneNumber, HomeAddress, HomeAddressCity, HomeAddressCountry, HomeAddressPostalCode, HomeAddressPostOfficeBox, " &
                                                       "HomeAddressState, HomeAddressStreet, HomeFaxNumber, HomeTelephoneNumber, IMAddress, Importance, Initials, InternetCodepage, InternetFreeBusyAddress, ISDNNumber, IsOnlineMeeting, " &
                                                       "IsRecurring, IsRecurring, JobTitle, Journal, Language, LastModificationTime, LastName, Left, Location, MailingAddress, MailingAddressCity, MailingAddressCountry, " &
                                                       "MailingAddressPostalCode, MailingAddressPostOfficeBox, MailingAddressState, MailingAddressStreet, ManagerName, MeetingStatus, MeetingWorkspaceURL, MessageClass, MiddleName, Mileage, MobileTelephoneNumber, NetMeetingAutoStart, " &
                                                       "NetMeetingDocPathName, NetMeetingOrganizerAlias, NetMeetingServer, NetMeetingType, NetShowURL, NickName, NoAging, OfficeLocation, OptionalAttendees, Ordinal, OrganizationalIDNumber, Organizer, OriginatorDeliveryReportRequested, " &
                                                       "OtherAddress, OtherAddressCity, OtherAddressCountry, OtherAddressPostalCode, OtherAddressPostOfficeBox , OtherAddressState, OtherAddressStreet, OtherFaxNumber, OtherTelephoneNumber, OutlookInternalVersion, " &
                                                       "OutlookVersion, Owner, Ownership, PagerNumber, PersonalHomePage, PrimaryTelephoneNumber, Profession, RadioTelephoneNumber, ReadReceiptRequested, ReceivedByEntryID, ReceivedByName, " &
                                                       "ReceivedOnBehalfOfEntryID, ReceivedOnBehalfOfName, ReceivedTime, RecipientReassignmentProhibited, ReferredBy, ReminderMinutesBeforeStart, ReminderOverrideDefault, ReminderPlaySound, ReminderSet, ReminderSoundFile, ReminderTime, ReplyRecipientNames, ReplyTime, RequiredAttendees, Resources, " &
                                                       "ResponseRequested, ResponseStatus, Role, SaveSentMessageFolder, SchedulePlusPriority, SelectedMailingAddress, SenderEmailAddress, SenderEmailype, SenderEntryID, SenderName, Sensitivity, Sent, SentOn, " &
                                                       "SentOnBehalfOfEmailAddress, SentOnBehalfOfEmailType, SentOnBehalfOfEntryID, SentOnBehalfOfName, Size, Spouse, Start, StartDate, StartInStartTimeZone, StartUTC, Status, StatusOnCompletionRecipients, StatusUpdateRecipients, Subject, Submitted, Suffix, " &
                                                       "TeamTask, TelexNumber, Title, To, Top, TotalWork, TTYTDDTelephoneNumber, UnRead, User1, User2, User3, User4, VotingResponse, WebPage, Width, YomiCompanyName, YomiFirstName, YomiLastName, Notes"

    ''' <summary>
    ''' Names written with spaces, split on commas and trimmed. This list is loaded first, so its
    ''' spelling wins for any name also found in Outlook_Predefined_Fields.
    ''' </summary>
    Private Const Outlook_Predefined_Fields_Actuals As String = "% Complete, Account, Actual Work, Address Selected, Address Selector, All Day Event, Anniversary, Assigned, Assigned To," &
                                                                "Assistant's Name, Assistant's Phone, Attachment, Auto Forwarded, Bcc, Billing Information, Birthday, " &
                                                                "Business Address, Business Address City, Business Address Country/Region,Business Address PO Box, Business Address Postal Code, Business Address State, Business Address Street, Business Fax, " &
                                                                "Business Home Page, Business Phone, Business Phone 2,Callback, Car Phone, Categories, Cc, Changed By, Children, City, Color, Comment, Company, Company Main Phone, Complete, Computer Network Name, Contact, Contact Group Name, Contacts," &
                                                                "Conversation, Country/Region, Created, Custom Priority, Custom Status, Customer ID, Date Completed, Defer Until, Department, Directory Server, Do Not AutoArchive, Draft Flag," &
                                                                "Due By, Due Date, Duration, E-mail, E-mail 2, E-mail 3, E-mail Account, Email Address Type, E-mail Display As, E-mail Selected, E-mail Selector, Email2 Address Type, E-mail2 Display As," &
                                                                "Email3 Address Type, E-mail3 Display As, End, Entry Type, Event Address, Expires, File As, First Name, Flag Completed Date, Flag Status, Follow Up Flag, From, FTP Site, Full Name," &
                                                                "Gender, Government ID Number, Have Replies Sent To, Header Status, Hobbies, Home Address, Home Address City, Home Address Country/Region, Home Address PO Box, Home Address Postal Code," &
                                                                "Home Address State, Home Address Street, Home Fax, Home Phone, Home Phone 2, Icon, IM Address, IMAP Status, Importance, In Folder, InfoPath Form Type, Initials, Internet Free/Busy Address," &
                                                                "ISDN, Job Title, Journal, Label, Language, Last Name, Location, Mailing Address, Mailing Address Indicator, Manager's Name, Meeting Status, Meeting Workspace URL, Message Class, Middle Name," &
                                                                "Mileage, Mobile Phone, Modified, NetMeeting AutoStart, NetMeeting Office Document Path, NetMeeting Organizer E-mail, Nickname, Office Location, Offline Status, Online Meeting, Online Meeting Type," &
                                                                "Optional Attendees, Organizational ID Number, Organizer, Originator Delivery Requested, Other Address, Other Address City, Other Address Country/Region, Other Address PO Box, Other Address Postal Code," &
                                                                "Other Address State, Other Address Street, Other Fax, Other Phone, Outlook Data File, Outlook Internal Version, Outlook Version, Owner, Pager, Personal Home Page, Phone 1 Selected, Phone 1 Selector," &
                                                                "Phone 2 Selected, Phone 2 Selector, Phone 3 Selected, Phone 3 Selector, Phone 4 Selected, Phone 4 Selector, Phone 5 Selected, Phone 5 Selector, Phone 6 Selected, Phone 6 Selector, Phone 7 Selected," &
                                                                "Phone 7 Selector, Phone 8 Selected, Phone 8 Selector, PO Box, Primary Phone, Priority, Private, Profession, Radio Phone, Read, Receipt Requested, Received, Received Representing Name, Recipient Name," &
                                                                "Recipient No Reassign, Recipients Allowed, Recurrence, Recurrence Pattern, Recurrence Range End, Recurrence Range Start, Recurring, Referred By, Relevance, Remind Beforehand, Reminder, Reminder Override Default," &
                                                                "Reminder Sound, Reminder Sound File, Reminder Time, Reminder Topic, Remote Status, Request Status, Requested By, Required Attendees, Resources, Response Requested, Retrieval Time, Role, RSS Feed, Schedule+ Priority," &
                                                                "Send From, Sensitivity, Sent, Show Time As, Signed By, Size, Size on Server, Spouse/Partner, Start, Start Date, State, Status, Street Address, Subject, Suffix, Task Subject, Team Task, Telex, Title, To, Total Work," &
                                                                "Tracking Status, TTY/TDD Phone, User Field 1, User Field 2, User Field 3, User Field 4, Voting Response, Web Page, ZIP/Postal Code, Notes"


    ''' <summary>
    ''' Releases one COM reference and sets the caller's variable to Nothing. Returns the count left
    ''' by Marshal.ReleaseComObject, or 0 for Nothing. A non-COM object makes ReleaseComObject
    ''' throw, and that is swallowed here.
    ''' </summary>
    Public Function ReleaseCOMObject(ByRef objCOM As Object) As Integer
10:  On Error Resume Next

20:  If objCOM Is Nothing = False Then
30:     ReleaseCOMObject = Marshal.ReleaseComObject(objCOM)
40:  End If

50:  objCOM = Nothing
        Err.Clear()

    End Function

    ''' <summary>
    ''' Same as ReleaseCOMObject, but forces GC.Collect after a release unless blnGCCollect is
    ''' False.
    ''' </summary>
    Public Function ReleaseCOM2(ByRef objCOM As Object, Optional blnGCCollect As Boolean = True) As Integer
10:     On Error GoTo L0

20:     On Error Resume Next

40:     If IsNothing(objCOM) = False Then
50:         ReleaseCOM2 = Marshal.ReleaseComObject(objCOM)
60:         If blnGCCollect Then GC.Collect()
70:     End If
80:     objCOM = Nothing
90:     Err.Clear()

100:    Exit Function

L0:
110:    subGlobalErrorHandler(Err, Erl, "OutlookCode.ReleaseCOM2", "")
    End Function

    ''' <summary>
    ''' Same as ReleaseCOMObject, but always runs GC.Collect after a release. That is a full
    ''' collection on every call with a live object, and subSetUserDefinedFieldValue calls it once
    ''' per write.
    ''' </summary>
    Public Function ReleaseCOM(ByRef objCOM As Object) As Integer
10:  On Error Resume Next

20:  If IsNothing(objCOM) = False Then
30:     ReleaseCOM = Marshal.ReleaseComObject(objCOM)
40:     GC.Collect()
50:  End If
60:  objCOM = Nothing
70:  Err.Clear()

    End Function


    ''' <summary>
    ''' Fills OutlookPredefinedFieldsDic. Keys are the trimmed names in lower case and values are
    ''' the trimmed names. The Dictionary uses its default case-sensitive comparer, so lookups must
    ''' pass LCase of the name. Empty entries are skipped.
    ''' </summary>
    Public Sub PopulatedOutlookPredefinedFieldsDictionary()

        ' The display-name list is loaded first and an existing key is never replaced. So where
        ' both lists hold a name in different case, the first list's spelling is kept: "Bcc" and
        ' "BCC" both map to the key "bcc" with the value "Bcc". Calling the sub again adds
        ' nothing.
        Dim objTemp As Object
        Dim vField As String
10:     On Error GoTo L0

20: 'Populating the actuals first
30: 'Populating fields from the actuals list with no special characters like -
40:     objTemp = Split(Outlook_Predefined_Fields_Actuals, ",")
50:     For Each vField In objTemp
60:         If Trim(vField) <> "" Then
70:             If OutlookPredefinedFieldsDic.ContainsKey(LCase(Trim(vField))) = False Then
80:                 OutlookPredefinedFieldsDic.Add(LCase(Trim(vField)), Trim(vField))
90:             End If
100:        End If
110:    Next

120:    objTemp = Split(Outlook_Predefined_Fields, ",")
130:    For Each vField In objTemp
140:        If Trim(vField) <> "" Then
150:            If OutlookPredefinedFieldsDic.ContainsKey(LCase(Trim(vField))) = False Then
160:                OutlookPredefinedFieldsDic.Add(LCase(Trim(vField)), Trim(vField))
170:            End If
180:        End If
190:    Next

200:    Exit Sub

L0:
210:    subGlobalErrorHandler(Err, Erl, "OutlookCode.PopulatedOutlookPredefinedFieldsDictionary", "")

    End Sub

    ''' <summary>
    ''' Looks for a Bitness value under the Outlook keys for Office 14.0, 15.0 and 16.0 on the
    ''' native path, then under Wow6432Node from 16.0 down to 14.0. The first non-empty value wins.
    ''' Empty or "x86" gives False, and any other value, such as "x64", gives True. An error also
    ''' leaves the result False.
    ''' </summary>
    Public Function IsOutlook64Bit() As Boolean

        Dim strTemp As String = ""
10:     On Error GoTo L0

20:     strTemp = Trim(ReadFromRegistry(-2147483646, "SOFTWARE\Microsoft\Office\14.0\Outlook", "Bitness", ""))
30:     If strTemp = "" Then
40:         strTemp = Trim(ReadFromRegistry(-2147483646, "SOFTWARE\Microsoft\Office\15.0\Outlook", "Bitness", ""))
50:     End If
60:     If strTemp = "" Then
70:         strTemp = Trim(ReadFromRegistry(-2147483646, "SOFTWARE\Microsoft\Office\16.0\Outlook", "Bitness", ""))
80:     End If
90:     If strTemp = "" Then
100:        strTemp = Trim(ReadFromRegistry(-2147483646, "SOFTWARE\Wow6432Node\Microsoft\Office\16.0\Outlook", "Bitness", ""))
110:    End If
120:    If strTemp = "" Then
130:        strTemp = Trim(ReadFromRegistry(-2147483646, "SOFTWARE\Wow6432Node\Microsoft\Office\15.0\Outlook", "Bitness", ""))
140:    End If
150:    If strTemp = "" Then
160:        strTemp = Trim(ReadFromRegistry(-2147483646, "SOFTWARE\Wow6432Node\Microsoft\Office\14.0\Outlook", "Bitness", ""))
170:    End If

180:    If strTemp = "" Or strTemp = "x86" Then
190:        IsOutlook64Bit = False
200:    Else
210:        IsOutlook64Bit = True
220:    End If

230:    Exit Function

L0:
240:    subGlobalErrorHandler(Err, Erl, "Outlook.IsOutlook64Bit", "")
    End Function


    ''' <summary>
    ''' Writes one custom property on an item, first creating it with the Outlook type that matches
    ''' intDataType. A VariantType other than Boolean, String, Integer, Double, Long, Date or
    ''' Currency creates and writes nothing. Nothing happens when objFields is Nothing. The item is
    ''' not saved here.
    ''' </summary>
    Public Sub subSetUserDefinedFieldValue(ByRef objFields As Outlook.UserProperties, strPropName As String, varValue As Object, Optional intDataType As VariantType = VariantType.String, Optional blnIgnoreErrors As Boolean = False, Optional blnAddToFolderFields As Boolean = False)

        ' If Find raises error -2147352567, the item is reported as having a conflicting copy and
        ' the sub exits without writing.
        Dim objSingleField As Outlook.UserProperty = Nothing

30:  If Not (objFields Is Nothing) Then
40:     On Error Resume Next
50:     objSingleField = objFields.Find(strPropName)

60:     If Err.Number = -2147352567 Then

70:         MsgBox("There is a conflict with this Outlook item." & vbNewLine & _
                   "You would need to resolve this conflict, by opening it, and choosing a version of the item to retain!", _
                   vbInformation, "Team TimeSheet Common Library")
80:         Exit Sub

90:     End If
100:    Err.Clear()

110:    If objSingleField Is Nothing Then
120:        Select Case intDataType
                Case VariantType.Boolean
140:                objSingleField = objFields.Add(strPropName, Outlook.OlUserPropertyType.olYesNo)
150:            Case VariantType.String
160:                objSingleField = objFields.Add(strPropName, Outlook.OlUserPropertyType.olText)
170:            Case VariantType.Integer, VariantType.Double, VariantType.Long
180:                objSingleField = objFields.Add(strPropName, Outlook.OlUserPropertyType.olNumber)
190:            Case VariantType.Date
200:                objSingleField = objFields.Add(strPropName, Outlook.OlUserPropertyType.olDateTime)
210:            Case VariantType.Currency
220:                objSingleField = objFields.Add(strPropName, Outlook.OlUserPropertyType.olCurrency)
230:        End Select
240:    End If

250:    If Not (objSingleField Is Nothing) Then

260:        Select Case intDataType
                ' A Boolean that CBool cannot convert is assigned an empty string. A non-numeric
                ' number becomes 0. A value that is not a date goes through GetCuluturedDate. A
                ' DBNull currency becomes 0. Resume Next stays in force from the Find call on, so
                ' any other failed write is skipped silently.
                Case VariantType.Boolean
280:                On Error Resume Next
290:                objSingleField.Value = CBool(varValue)
300:                If Err.Number <> 0 Then objSingleField.Value = ""
310:            Case VariantType.String
320:                objSingleField.Value = CStr(varValue)
330:            Case VariantType.Integer, VariantType.Double, VariantType.Long
340:                If IsNumeric(varValue) = True Then
350:                    objSingleField.Value = varValue
360:                Else
370:                    objSingleField.Value = 0
380:                End If
390:            Case VariantType.Date
400:                If IsDate(varValue) = True Then
410:                    objSingleField.Value = CDate(varValue)
420:                Else
430:                    objSingleField.Value = GetCuluturedDate(varValue)
440:                End If
450:            Case VariantType.Currency
460:                On Error Resume Next
470:                If IsDBNull(varValue) Then
480:                    objSingleField.Value = 0
490:                Else
500:                    objSingleField.Value = CDbl(varValue)
510:                End If
520:        End Select
530:    End If
540: End If

550:    ReleaseCOM(objSingleField)

560: objSingleField = Nothing

570: Exit Sub

L0:
580: subGlobalErrorHandler(Err, Erl, "SetUserDefinedFieldValue", "")

    End Sub

    ''' <summary>
    ''' Late-bound twin of subSetUserDefinedFieldValue with the same rules. The same Outlook type
    ''' constants are passed to objFields.Add.
    ''' </summary>
    Public Sub subSetUserDefinedFieldValueRDO(ByRef objFields As Object, strPropName As String, varValue As Object, Optional intDataType As VariantType = VariantType.String, Optional blnIgnoreErrors As Boolean = False, Optional blnAddToFolderFields As Boolean = False)

        Dim objSingleField As Object = Nothing

30:  If Not (objFields Is Nothing) Then
40:     On Error Resume Next
50:     objSingleField = objFields.Find(strPropName)

60:     If Err.Number = -2147352567 Then

70:         MsgBox("There is a conflict with this Outlook item." & vbNewLine & _
                   "You would need to resolve this conflict, by opening it, and choosing a version of the item to retain!", _
                   vbInformation, "Team TimeSheet Common Library")
80:         Exit Sub

90:     End If
100:    Err.Clear()

110:    If objSingleField Is Nothing Then
120:        Select Case intDataType
                Case VariantType.Boolean
140:                objSingleField = objFields.Add(strPropName, Outlook.OlUserPropertyType.olYesNo)
150:            Case VariantType.String
160:                objSingleField = objFields.Add(strPropName, Outlook.OlUserPropertyType.olText)
170:            Case VariantType.Integer, VariantType.Double, VariantType.Long
180:                objSingleField = objFields.Add(strPropName, Outlook.OlUserPropertyType.olNumber)
190:            Case VariantType.Date
200:                objSingleField = objFields.Add(strPropName, Outlook.OlUserPropertyType.olDateTime)
210:            Case VariantType.Currency
220:                objSingleField = objFields.Add(strPropName, Outlook.OlUserPropertyType.olCurrency)
230:        End Select
240:    End If

250:    If Not (objSingleField Is Nothing) Then

260:        Select Case intDataType
                Case VariantType.Boolean
280:                On Error Resume Next
290:                objSingleField.Value = CBool(varValue)
300:                If Err.Number <> 0 Then objSingleField.Value = ""
310:            Case VariantType.String
320:                objSingleField.Value = CStr(varValue)
330:            Case VariantType.Integer, VariantType.Double, VariantType.Long
340:                If IsNumeric(varValue) = True Then
350:                    objSingleField.Value = varValue
360:                Else
370:                    objSingleField.Value = 0
380:                End If
390:            Case VariantType.Date
400:                If IsDate(varValue) = True Then
410:                    objSingleField.Value = CDate(varValue)
420:                Else
430:                    objSingleField.Value = GetCuluturedDate(varValue)
440:                End If
450:            Case VariantType.Currency
460:                On Error Resume Next
470:                If IsDBNull(varValue) Then
480:                    objSingleField.Value = 0
490:                Else
500:                    objSingleField.Value = CDbl(varValue)
510:                End If
520:        End Select
530:    End If
540: End If

550:    ReleaseCOM(objSingleField)

560: objSingleField = Nothing

570: Exit Sub

L0:
580: subGlobalErrorHandler(Err, Erl, "subSetUserDefinedFieldValueRDO", "")

    End Sub

    ''' <summary>
    ''' Reads one custom property and converts it to intDataType. All errors are ignored, so a
    ''' Nothing objFields behaves like a missing property and the default branch runs.
    ''' </summary>
    Public Function funcGetUserDefinedFieldValue(ByRef objFields As Outlook.UserProperties, strPropName As String, intDataType As VariantType, Optional varDefaultValue As Object = "") As Object
        Dim objSingleField As Outlook.UserProperty = Nothing
        ' Returned for a date when neither the stored value nor the default gives a usable date,
        ' so callers can test against this value.
        Dim dateDummy1 As Date = DateSerial(4501, 1, 1)

        Dim objReturn As Object = Nothing

40:     On Error Resume Next

50:     objSingleField = objFields.Find(strPropName)
60:     If Not objSingleField Is Nothing Then
70:         Select Case intDataType
                ' When the property exists, an empty stored string is replaced by a non-empty
                ' default. Integer and Long return the stored value without conversion. If CBool
                ' fails for a Boolean, Nothing is returned.
                Case VariantType.Boolean
90:                 objReturn = CBool(objSingleField.Value)
100:            Case VariantType.String
110:                If Not CStr(varDefaultValue) = "" And CStr(objSingleField.Value) = "" Then
120:                    objReturn = CStr(varDefaultValue)
130:                Else
140:                    objReturn = CStr(objSingleField.Value)
150:                End If
160:            Case VariantType.Integer, VariantType.Long
170:                If IsNumeric(objSingleField.Value) Then
180:                    objReturn = objSingleField.Value
190:                Else
200:                    objReturn = 0
210:                End If
220:            Case VariantType.Double
230:                If IsNumeric(objSingleField.Value) Then
240:                    objReturn = CDbl(objSingleField.Value)
250:                Else
260:                    objReturn = 0
270:                End If
280:            Case VariantType.Date
290:                If IsDate(objSingleField.Value) Then
300:                    objReturn = CDate(objSingleField.Value)
310:                Else
320:                    If varDefaultValue <> "" Then
330:                        objReturn = GetCuluturedDate(varDefaultValue)
340:                    Else
350:                        objReturn = dateDummy1
360:                    End If
370:                End If
380:            Case VariantType.Currency
390:                If IsDBNull(objSingleField.Value) Then
400:                    objReturn = 0
410:                Else
420:                    On Error Resume Next
430:                    objReturn = CDbl(objSingleField.Value)
440:                    Err.Clear()
450:                End If
460:        End Select
470:    Else 'Returning a default value if the field was not found in this item
480:        Select Case intDataType
                ' When the property is missing, a Boolean default must be numeric, or Nothing is
                ' returned: 0 gives False and any other number gives True. A Date default is
                ' returned as passed, without GetCuluturedDate. Currency always gives 0.
                Case VariantType.Boolean
500:                If IsNumeric(varDefaultValue) Then
510:                    objReturn = CBool(varDefaultValue)
520:                End If
530:            Case VariantType.String
540:                If Not CStr(varDefaultValue) = "" Then
550:                    objReturn = CStr(varDefaultValue)
560:                Else
570:                    objReturn = ""
580:                End If
590:            Case VariantType.Integer
600:                If IsNumeric(varDefaultValue) Then
610:                    If CInt(varDefaultValue) = 0 Then
620:                        objReturn = 0
630:                    Else
640:                        objReturn = CInt(varDefaultValue)
650:                    End If
660:                Else
670:                    objReturn = 0
680:                End If
690:            Case VariantType.Long
700:                If IsNumeric(varDefaultValue) Then
710:                    If CLng(varDefaultValue) = 0 Then
720:                        objReturn = 0
730:                    Else
740:                        objReturn = CLng(varDefaultValue)
750:                    End If
760:                Else
770:                    objReturn = 0
780:                End If
790:            Case VariantType.Double
800:                If IsNumeric(varDefaultValue) Then
810:                    If CDbl(varDefaultValue) = 0 Then
820:                        objReturn = 0
830:                    Else
840:                        objReturn = CDbl(varDefaultValue)
850:                    End If
860:                Else
870:                    objReturn = 0
880:                End If
890:            Case VariantType.Date
900:                If varDefaultValue <> "" Then
910:                    objReturn = varDefaultValue
920:                Else
930:                    objReturn = dateDummy1
940:                End If
950:            Case VariantType.Currency
960:                objReturn = 0
970:        End Select
980:    End If

990:    Return objReturn

1000:   ReleaseCOM(objSingleField)

1010:   objSingleField = Nothing
1020:   Exit Function

L0:
1030:   subGlobalErrorHandler(Err, Erl, "GetUserDefinedFieldValue", "")

    End Function

    ''' <summary>
    ''' Late-bound twin of funcGetUserDefinedFieldValue with the same conversion and default rules.
    ''' </summary>
    Public Function funcGetUserDefinedFieldValueRDO(ByRef objFields As Object, strPropName As String, intDataType As VariantType, Optional varDefaultValue As Object = "") As Object

        Dim objSingleField As Object = Nothing
        Dim dateDummy1 As Date = DateSerial(4501, 1, 1)

        Dim objReturn As Object = Nothing

40:     On Error Resume Next

50:     objSingleField = objFields.Find(strPropName)
60:     If Not objSingleField Is Nothing Then
70:         Select Case intDataType
                Case VariantType.Boolean
90:                 objReturn = CBool(objSingleField.Value)
100:            Case VariantType.String
110:                If Not CStr(varDefaultValue) = "" And CStr(objSingleField.Value) = "" Then
120:                    objReturn = CStr(varDefaultValue)
130:                Else
140:                    objReturn = CStr(objSingleField.Value)
150:                End If
160:            Case VariantType.Integer, VariantType.Long
170:                If IsNumeric(objSingleField.Value) Then
180:                    objReturn = objSingleField.Value
190:                Else
200:                    objReturn = 0
210:                End If
220:            Case VariantType.Double
230:                If IsNumeric(objSingleField.Value) Then
240:                    objReturn = CDbl(objSingleField.Value)
250:                Else
260:                    objReturn = 0
270:                End If
280:            Case VariantType.Date
290:                If IsDate(objSingleField.Value) Then
300:                    objReturn = CDate(objSingleField.Value)
310:                Else
320:                    If varDefaultValue <> "" Then
330:                        objReturn = GetCuluturedDate(varDefaultValue)
340:                    Else
350:                        objReturn = dateDummy1
360:                    End If
370:                End If
380:            Case VariantType.Currency
390:                If IsDBNull(objSingleField.Value) Then
400:                    objReturn = 0
410:                Else
420:                    On Error Resume Next
430:                    objReturn = CDbl(objSingleField.Value)
440:                    Err.Clear()
450:                End If
460:        End Select
470:    Else 'Returning a default value if the field was not found in this item
480:        Select Case intDataType
                Case VariantType.Boolean
500:                If IsNumeric(varDefaultValue) Then
510:                    objReturn = CBool(varDefaultValue)
520:                End If
530:            Case VariantType.String
540:                If Not CStr(varDefaultValue) = "" Then
550:                    objReturn = CStr(varDefaultValue)
560:                Else
570:                    objReturn = ""
580:                End If
590:            Case VariantType.Integer
600:                If IsNumeric(varDefaultValue) Then
610:                    If CInt(varDefaultValue) = 0 Then
620:                        objReturn = 0
630:                    Else
640:                        objReturn = CInt(varDefaultValue)
650:                    End If
660:                Else
670:                    objReturn = 0
680:                End If
690:            Case VariantType.Long
700:                If IsNumeric(varDefaultValue) Then
710:                    If CLng(varDefaultValue) = 0 Then
720:                        objReturn = 0
730:                    Else
740:                        objReturn = CLng(varDefaultValue)
750:                    End If
760:                Else
770:                    objReturn = 0
780:                End If
790:            Case VariantType.Double
800:                If IsNumeric(varDefaultValue) Then
810:                    If CDbl(varDefaultValue) = 0 Then
820:                        objReturn = 0
830:                    Else
840:                        objReturn = CDbl(varDefaultValue)
850:                    End If
860:                Else
870:                    objReturn = 0
880:                End If
890:            Case VariantType.Date
900:                If varDefaultValue <> "" Then
910:                    objReturn = varDefaultValue
920:                Else
930:                    objReturn = dateDummy1
940:                End If
950:            Case VariantType.Currency
960:                objReturn = 0
970:        End Select
980:    End If

990:    Return objReturn

1010:   objSingleField = Nothing
1020:   Exit Function

L0:
1030:   subGlobalErrorHandler(Err, Erl, "GetUserDefinedFieldValueRDO", "")

    End Function

    ''' <summary>
    ''' Same rules as funcGetUserDefinedFieldValue, but it takes the item itself. A Nothing item, or
    ''' one without UserProperties, falls through to the default branch.
    ''' </summary>
    Public Function funcGetUserDefinedFieldValue_FromItem(ouiItem As Object, strPropName As String, intDataType As VariantType, Optional varDefaultValue As Object = "") As Object
        Dim objSingleField As Outlook.UserProperty = Nothing
        Dim objProperties As Outlook.UserProperties = Nothing

        Dim dateDummy1 As Date = DateSerial(4501, 1, 1)

        Dim objReturn As Object = Nothing

40:     On Error Resume Next

        objProperties = ouiItem.UserProperties
50:     objSingleField = objProperties.Find(strPropName)
60:     If objSingleField Is Nothing = False Then
70:         Select Case intDataType
                Case VariantType.Boolean
90:                 objReturn = CBool(objSingleField.Value)
100:            Case VariantType.String
110:                If Not CStr(varDefaultValue) = "" And CStr(objSingleField.Value) = "" Then
120:                    objReturn = CStr(varDefaultValue)
130:                Else
140:                    objReturn = CStr(objSingleField.Value)
150:                End If
160:            Case VariantType.Integer, VariantType.Long
170:                If IsNumeric(objSingleField.Value) Then
180:                    objReturn = objSingleField.Value
190:                Else
200:                    objReturn = 0
210:                End If
220:            Case VariantType.Double
230:                If IsNumeric(objSingleField.Value) Then
240:                    objReturn = CDbl(objSingleField.Value)
250:                Else
260:                    objReturn = 0
270:                End If
280:            Case VariantType.Date
290:                If IsDate(objSingleField.Value) Then
300:                    objReturn = CDate(objSingleField.Value)
310:                Else
320:                    If Not varDefaultValue = "" Then
330:                        objReturn = GetCuluturedDate(varDefaultValue)
340:                    Else
350:                        objReturn = dateDummy1
360:                    End If
370:                End If
380:            Case VariantType.Currency
390:                If IsDBNull(objSingleField.Value) Then
400:                    objReturn = 0
410:                Else
420:                    On Error Resume Next
430:                    objReturn = CDbl(objSingleField.Value)
440:                    Err.Clear()
450:                End If
460:        End Select
470:    Else 'Returning a default value if the field was not found in this item
480:        Select Case intDataType
                Case VariantType.Boolean
500:                If IsNumeric(varDefaultValue) Then
510:                    objReturn = CBool(varDefaultValue)
520:                End If
530:            Case VariantType.String
540:                If Not CStr(varDefaultValue) = "" Then
550:                    objReturn = CStr(varDefaultValue)
560:                Else
570:                    objReturn = ""
580:                End If
590:            Case VariantType.Integer
600:                If IsNumeric(varDefaultValue) Then
610:                    If CInt(varDefaultValue) = 0 Then
620:                        objReturn = 0
630:                    Else
640:                        objReturn = CInt(varDefaultValue)
650:                    End If
660:                Else
670:                    objReturn = 0
680:                End If
690:            Case VariantType.Long
700:                If IsNumeric(varDefaultValue) Then
710:                    If CLng(varDefaultValue) = 0 Then
720:                        objReturn = 0
730:                    Else
740:                        objReturn = CLng(varDefaultValue)
750:                    End If
760:                Else
770:                    objReturn = 0
780:                End If
790:            Case VariantType.Double
800:                If IsNumeric(varDefaultValue) Then
810:                    If CDbl(varDefaultValue) = 0 Then
820:                        objReturn = 0
830:                    Else
840:                        objReturn = CDbl(varDefaultValue)
850:                    End If
860:                Else
870:                    objReturn = 0
880:                End If
890:            Case VariantType.Date
900:                If Not varDefaultValue = "" Then
910:                    objReturn = varDefaultValue
920:                Else
930:                    objReturn = dateDummy1
940:                End If
950:            Case VariantType.Currency
960:                objReturn = 0
970:        End Select
980:    End If
990:    Return objReturn


        ReleaseCOM(objProperties)

        ReleaseCOM(objSingleField)
1000:   objSingleField = Nothing
1010:   objProperties = Nothing
1020:   Exit Function

L0:
1030:   subGlobalErrorHandler(Err, Erl, "funcGetUserDefinedFieldValue_FromItem", "")

    End Function

    ''' <summary>
    ''' Splits a long string across text properties named strBaseName plus 0, 1, 2 and so on, each
    ''' holding at most 1000 characters. It then stores a number property named strBaseName plus
    ''' "Count". A failure shows a message unless blnIgnoreErrors is True.
    ''' </summary>
    Public Function subFixLongProperty(ouiItem As Object, strToSave As String, strBaseName As String, Optional blnIgnoreErrors As Boolean = False)
        Dim objField As Outlook.UserProperty
        Dim lngCounter As Long
        Dim intNumPages As Integer
10:
        On Error GoTo L1
20:
        ' The division gives a Double, which is rounded to even when stored in an Integer. 2500
        ' characters give 2.5, stored as 2, so chunks 0 to 2 hold 1000, 1000 and 500 characters.
        ' 1500 gives 1.5, stored as 2, so chunk 2 is empty. 400 gives 0.4, stored as 0, so there
        ' is one chunk.
        intNumPages = Len(strToSave) / 1000
30:
        For lngCounter = 0 To intNumPages
40:
            objField = ouiItem.UserProperties.Add(strBaseName & CStr(lngCounter), Outlook.OlUserPropertyType.olText)
50:
            objField.Value = Mid(strToSave, lngCounter * 1000 + 1, 1000)
60:
        Next
70:
        ' Count holds the last chunk index, not the number of chunks, so a reader must loop from 0
        ' to Count inclusive.
        objField = ouiItem.UserProperties.Add(strBaseName & "Count", Outlook.OlUserPropertyType.olNumber)
80:
        objField.Value = intNumPages

L0:
90:
        objField = Nothing
        Exit Function

L1:
100:
        If blnIgnoreErrors = False Then MsgBox("Error saving " & strBaseName & " " & CONST_CHECK_PERMISSION, MsgBoxStyle.Critical, "Team TimeSheet Common Library")
110:
        Resume L0

    End Function

    ''' <summary>
    ''' Opens a CDO MAPI.Session through Outlook's CreateObject, writes strMSGCLASSS and strFormName
    ''' to the folder under the two property tags below, and updates the folder. Returns False if
    ''' any step raised an error, including a failed logon, which also skips the writes.
    ''' </summary>
    Public Function fncSetDefaultFolderMsgClass(oufCurrFolder, strMSGCLASSS, strFormName)
        Dim objFields = Nothing
        Dim objField = Nothing
        Dim foodInbox = Nothing
20:     On Error Resume Next
        Dim foodMapi = oua.CreateObject("MAPI.Session")
60:  foodMapi.Logon("", "", False, False)

70:  If Err.Number = 0 Then
75:      foodInbox = foodMapi.GetFolder(oufCurrFolder.EntryID, oufCurrFolder.StoreID)
80:      objFields = foodInbox.Fields
90:      objField = objFields.Add(920977438, strMSGCLASSS)
100:     objField = objFields.Add(921042974, strFormName)
110:     foodInbox.Update(True, True)
120:  End If
130:  objFields = Nothing
135:  objField = Nothing
140:  foodInbox = Nothing
150:  foodMapi = Nothing

155:  If Err.Number Then
160:      fncSetDefaultFolderMsgClass = False
170:      Err.Clear()
180:  Else
190:      fncSetDefaultFolderMsgClass = True
200:  End If
        foodInbox = Nothing
        objFields = Nothing
        objField = Nothing
        objField = Nothing
    End Function

    ''' <summary>
    ''' Builds "\\Store\Inbox\Sub" for a folder by walking Parent upwards. The walk stops at the
    ''' first ancestor whose name equals the name of any top-level folder in the namespace, even if
    ''' that ancestor is a subfolder. The string is returned as Object.
    ''' </summary>
    Public Function funcGetFullFolderPath(ByRef oufFolder As Outlook.MAPIFolder, oun As Outlook.NameSpace) As Object
        Dim oufTemp As Outlook.MAPIFolder
        Dim strDisplay, strDisplay2 As String
        Dim blnStop As Boolean = False
        Dim strReturn As String = ""

60:     Dim objAllTopObjects, objCurrTopObject

20:     On Error Resume Next
90:     strDisplay = oufFolder.Name

100:    For Each oufTemp In oun.Folders
110:        strReturn = strReturn & oufTemp.Name & ";"
120:    Next

130:    objAllTopObjects = Split(strReturn, ";")

140:    oufTemp = oufFolder
150:    Do Until blnStop = True
160:        oufTemp = oufTemp.Parent
170:        strDisplay2 = oufTemp.Name

180:        blnStop = False

190:        For Each objCurrTopObject In objAllTopObjects
200:            If objCurrTopObject = strDisplay2 Then
210:                blnStop = True
220:            End If
230:        Next

240:        If blnStop = False Then
250:            strDisplay = strDisplay2 & "\" & strDisplay
260:        Else
270:            strDisplay = "\\" & strDisplay2 & "\" & strDisplay
280:        End If
290:    Loop

300:    funcGetFullFolderPath = strDisplay

310:    oufTemp = Nothing

    End Function

    ''' <summary>
    ''' Resolves a path in the form built by funcGetFullFolderPath. "\\Store\Inbox\Sub" splits into
    ''' "", "", "Store", "Inbox", "Sub", so element 2 is the top-level folder and each later element
    ''' goes one subfolder deeper. A value with no backslash is taken as a recipient name, and that
    ''' mailbox's shared Inbox is returned.
    ''' </summary>
    Public Function funcFolderFromPath(strPath As String, Optional blnReportError As Boolean = False) As Outlook.MAPIFolder

        ' A path must start with two backslashes. "Store\Inbox" puts Inbox at element 1 and has no
        ' element 2, so the lookup fails and Nothing is returned.
        Dim oufTemp As Outlook.MAPIFolder
        Dim objTemp As Object
        Dim intCounter As Integer
        Dim orTemp As Outlook.Recipient
10:     On Error GoTo L1

20:     If Trim(strPath) <> "" Then

30:         objTemp = Split(strPath, "\")

40:         If UBound(objTemp) > 0 Then
50:             oufTemp = ounCurrNameSpace.Folders(objTemp(2))

60:             For intCounter = 3 To UBound(objTemp)
70:                 oufTemp = oufTemp.Folders(objTemp(intCounter))
80:             Next
90:         Else
100:            orTemp = ounCurrNameSpace.CreateRecipient(objTemp(0))
110:            oufTemp = ounCurrNameSpace.GetSharedDefaultFolder(orTemp, Outlook.OlDefaultFolders.olFolderInbox)
120:        End If

130:        If Not oufTemp Is Nothing Then
140:            funcFolderFromPath = oufTemp
150:        Else
160:            If blnReportError = True Then
170:                MsgBox("Cannot access the specified path!" & vbNewLine & "Please make sure it exists and you have the appropriate permission!", vbCritical, "Team TimeSheet Common Library")
180:            End If
190:        End If
200:    End If

L0:
210:    oufTemp = Nothing
220:    orTemp = Nothing

230:    Exit Function

' Any COM failure lands here and returns Nothing without a message. The message box appears only
' when blnReportError is True and the lookup gave Nothing without raising an error.
L1:
240:    funcFolderFromPath = Nothing
250:    Resume L0

    End Function

    ''' <summary>
    ''' Returns %USERNAME% expanded by WScript.Shell. Returns Nothing when the shell object cannot
    ''' be created.
    ''' </summary>
    Public Function GetLoginUserName() As String

        Dim objs, objWS

20:     On Error Resume Next

60:     objWS = fncCreateObject("Wscript.Shell")

70:  If objWS Is Nothing = False Then
80:     Dim strUserDomain As String = objWS.ExpandEnvironmentStrings("%USERDOMAIN%")
90:     GetLoginUserName = objWS.ExpandEnvironmentStrings("%USERNAME%")
110:  End If

120:  objs = Nothing
130:  objWS = Nothing

    End Function

    ''' <summary>
    ''' Only drops the module references. Nothing here calls ReleaseComObject, so the Outlook
    ''' objects are freed when the runtime collects the wrappers.
    ''' </summary>
    Public Sub subKillOutlookObjects()
20:  On Error Resume Next

25:  oufApplicationFolder = Nothing
30:  ounCurrNameSpace = Nothing
40:  oua = Nothing

50:  Err.Clear()

    End Sub

    ''' <summary>
    ''' Returns the part before the first dot as an integer, so "16.0.0.4266" gives 16. A string
    ''' with no dot gives Left a length of -1, which throws. There is no handler here, so the
    ''' caller's error handling decides what happens.
    ''' </summary>
    Private Function fncGetVersion(strVersion As String) As Integer

10:     Dim intPos As Integer = InStr(1, strVersion, ".")
20:     strVersion = Left(strVersion, intPos - 1)
30:     fncGetVersion = CInt(strVersion)

    End Function

    ''' <summary>
    ''' Shows the Redemption folder picker, first calling StartRdoSession when objRdoSession is
    ''' Nothing. Returns Nothing when no session exists after that attempt. Errors are cleared, and
    ''' the given form is then brought back to the front by its caption.
    ''' </summary>
    Public Function funcPickOutlookFolderRDO(ByRef frmToReactiveate As Object, Optional blnAppointment As Boolean = True) As Object
        Dim intTempFolder As Object = Nothing
30:     Dim intTemp As Integer

40:     If blnAppointment Then
50:         intTemp = 1
60:     Else
70:         intTemp = 3
80:     End If

90:     On Error Resume Next

100:    If objRdoSession Is Nothing Then StartRdoSession(False)
110:    If Not objRdoSession Is Nothing Then
120:        intTempFolder = objRdoSession.PickFolder(, "Please select folder", , , intTemp)
130:    End If

160:    If Not frmToReactiveate Is Nothing Then
            AppActivate(frmToReactiveate.Text)
            frmToReactiveate.Focus()
        End If

200:    Err.Clear()

        Return intTempFolder

    End Function

    ''' <summary>
    ''' Classifies a path the same way funcFolderFromPath resolves it. Any backslash gives "Folder",
    ''' none gives "MailBox", and blank input gives "".
    ''' </summary>
    Public Function fncFolderFromPathType(strPath As String) As String
20:     On Error GoTo L1
30:     If Trim(strPath) <> "" Then
            Dim objTemp As Object = Split(strPath, "\")

40:         If UBound(objTemp) > 0 Then
50:             fncFolderFromPathType = "Folder"
80:         Else
90:             fncFolderFromPathType = "MailBox"
100:        End If
110:    Else
120:        fncFolderFromPathType = ""
130:    End If

L0:
        Exit Function

L1:

        fncFolderFromPathType = ""
        Resume L0

    End Function

    ''' <summary>
    ''' Runs command bar control 1751 at most once per process. The Static flag is set before
    ''' Execute, so later calls for any inspector do nothing, even if Execute failed. The control
    ''' runs only when it is enabled.
    ''' </summary>
    Public Sub DisableCCBCC(ByRef ouiCurrInspector As Object)
        Static blnBCCCCButtonDisabled As Boolean

20:  On Error Resume Next
30:  Dim objCommand = Nothing

40: If blnBCCCCButtonDisabled = False Then
50:     objCommand = ouiCurrInspector.CommandBars.FindControl(, 1751)

60:     Err.Clear()

80:     If Not objCommand Is Nothing Then
90:         If objCommand.Enabled = True Then
100:            blnBCCCCButtonDisabled = True
110:            objCommand.Execute()
120:        End If
130:    End If
140: End If

150:  objCommand = Nothing
160:  Err.Clear()

    End Sub

    ''' <summary>
    ''' Tries CreateObject first, then Outlook's Application.CreateObject when oua is set. Returns
    ''' Nothing if both fail; no error reaches the caller.
    ''' </summary>
    Public Function fncCreateObject(strClass As String)
20:  On Error Resume Next
30:  Dim objReturnObject

40: objReturnObject = CreateObject(strClass)

50:  Err.Clear()

60:  If objReturnObject Is Nothing Then
70:      If oua Is Nothing = False Then
80:          On Error Resume Next
90:          objReturnObject = oua.CreateObject(strClass)
100:         Err.Clear()
110:     End If
120: End If

130: If objReturnObject Is Nothing = False Then
140:     fncCreateObject = objReturnObject
150: Else
160:     fncCreateObject = Nothing
170: End If
180: Err.Clear()

    End Function

    ''' <summary>
    ''' Maps colour index 1 to 25 to a name. -1 and 0 give "No color assigned." and any other value
    ''' gives an empty string. Keep in step with GetOleColorFromColorIndex.
    ''' </summary>
    Public Function GetOutlookCategoryColorName(ColorIndex As Integer) As String
        Dim strTempReturn As String = ""
20:  On Error GoTo L0
30:  Select Case ColorIndex
         Case 1 : strTempReturn = "Red"
50:      Case 2 : strTempReturn = "Orange"
60:      Case 3 : strTempReturn = "Peach"
70:      Case 4 : strTempReturn = "Yellow"
80:      Case 5 : strTempReturn = "Green"
90:      Case 6 : strTempReturn = "Teal"
100:     Case 7 : strTempReturn = "Olive"
110:     Case 8 : strTempReturn = "Blue"
120:     Case 9 : strTempReturn = "Purple"
130:     Case 10 : strTempReturn = "Maroon"
140:     Case 11 : strTempReturn = "Steel"
150:     Case 12 : strTempReturn = "Dark Steel"
160:     Case 13 : strTempReturn = "Gray"
170:     Case 14 : strTempReturn = "Dark Gray"
180:     Case 15 : strTempReturn = "Black"
190:     Case 16 : strTempReturn = "Dark Red"
200:     Case 17 : strTempReturn = "Dark Orange"
210:     Case 18 : strTempReturn = "Dark Peach"
220:     Case 19 : strTempReturn = "Dark Yellow"
230:     Case 20 : strTempReturn = "Dark Green"
240:     Case 21 : strTempReturn = "Dark Teal"
250:     Case 22 : strTempReturn = "Dark Olive"
260:     Case 23 : strTempReturn = "Dark Blue"
270:     Case 24 : strTempReturn = "Dark Purple"
280:     Case 25 : strTempReturn = "Dark Maroon"
290:     Case -1, 0 : strTempReturn = "No color assigned."
300: End Select

310: GetOutlookCategoryColorName = strTempReturn

        Exit Function

L0:
320:    subGlobalErrorHandler(Err, Erl, "GetOutlookCategoryColorName", "")

    End Function

    ''' <summary>
    ''' Uses the same index range as GetOutlookCategoryColorName, with -1 and 0 sharing one colour.
    ''' The values are OLE colour integers. An index outside -1 to 25 returns the default, empty
    ''' Color.
    ''' </summary>
    Public Function GetOleColorFromColorIndex(intColorIndex As Integer) As System.Drawing.Color

20:  On Error GoTo L0
30:  Select Case intColorIndex
         Case -1, 0 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(15060675)
50:      Case 1 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(6972388)
60:      Case 2 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(5543156)
70:      Case 3 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(5032703)
80:      Case 4 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(5569023)
90:      Case 5 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(8049027)
100:     Case 6 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(11915899)
110:     Case 7 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(9093552)
120:     Case 8 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(14261106)
130:     Case 9 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(13727890)
140:     Case 10 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(10650307)
150:     Case 11 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(14535876)
160:     Case 12 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(7689799)
170:     Case 13 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(10855845)
180:     Case 14 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(5197647)
190:     Case 15 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(0)
200:     Case 16 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(2366888)
210:     Case 17 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(871852)
220:     Case 18 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(96424)
230:     Case 19 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(102805)
240:     Case 20 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(2782772)
250:     Case 21 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(6388013)
260:     Case 22 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(3696988)
270:     Case 23 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(9326634)
280:     Case 24 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(9253198)
290:     Case 25 : GetOleColorFromColorIndex = System.Drawing.ColorTranslator.FromOle(6108800)
300: End Select

        Exit Function

L0:
310:    subGlobalErrorHandler(Err, Erl, "GetOleColorFromColorIndex", "")

    End Function

    ''' <summary>
    ''' Field names are matched in lower case. An unknown name returns CStr of the value unchanged,
    ''' and "status" is always read as a task status.
    ''' </summary>
    Public Function GetEnumString(strField As String, intValue As Object) As String
        Select Case LCase(strField)
            Case "importance" : Return GetImportance(intValue)
            Case "flagstatus" : Return GetFlagStatus(intValue)
            Case "flagicon" : Return GetFlagIcon(intValue)
            Case "sensitivity" : Return GetSensitivity(intValue)
            Case "bodyformat" : Return GetBodyFormat(intValue)
            Case "busystatus" : Return GetBusyStatus(intValue)
            Case "downloadstate" : Return GetDownloadState(intValue)
            Case "status" : Return GetTaskStatus(intValue)
            Case "meetingstatus" : Return GetMeetingStatus(intValue)
            Case "netmeetingtype" : Return GetNetMeetingType(intValue)
            Case "gender" : Return GetContactGender(intValue)
            Case "selectedmailingaddress" : Return GetContactSelectedMailingAddress(intValue)
            Case "delegationstate" : Return GetDelegationState(intValue)
            Case "ownership" : Return GetOwnership(intValue)
            Case "responsestatus" : Return GetResponseStatus(intValue)
            Case "recurrencestate" : Return GetRecurrenceState(intValue)
            Case Else : Return CStr(intValue)
        End Select
    End Function

    ''' <summary>
    ''' Any value other than 0 gives "True".
    ''' </summary>
    Public Function GetBoolean(intValue As Object) As String
        Select Case intValue
            Case 0 : Return "False"
            Case Else : Return "True"
        End Select
    End Function

    ''' <summary>
    ''' In this and the following converters, Case Else covers 0 and every value not listed. An
    ''' out-of-range number therefore still maps to the text for the default case.
    ''' </summary>
    Public Function GetImportance(intValue As Object) As String
        Select Case intValue
            Case 1 : Return "Normal"
            Case 2 : Return "High"
            Case Else '0
                Return "Low"
        End Select
    End Function

    Public Function GetFlagStatus(intValue As Object) As String
        Select Case intValue
            Case 1 : Return "Complete"
            Case 2 : Return "Marked"
            Case Else '0
                Return "None"
        End Select
    End Function

    Public Function GetFlagIcon(intValue As Object) As String
        Select Case intValue
            Case 1 : Return "Purple"
            Case 2 : Return "Orange"
            Case 3 : Return "Green"
            Case 4 : Return "Yellow"
            Case 5 : Return "Blue"
            Case 6 : Return "Red"

            Case Else '0
                Return "None"
        End Select
    End Function

    Public Function GetSensitivity(intValue As Object) As String
        Select Case intValue
            Case 1 : Return "Personal"
            Case 2 : Return "Private"
            Case 3 : Return "Confidential"
            Case Else '0
                Return "Normal"
        End Select
    End Function

    Public Function GetBodyFormat(intValue As Object) As String
        Select Case intValue
            Case 1 : Return "Plain"
            Case 2 : Return "HTML"
            Case 3 : Return "Rich Text"
            Case Else
                Return "Unspecified"
        End Select
    End Function

    Public Function GetBusyStatus(intValue As Object) As String
        Select Case intValue
            Case 1 : Return "Tentative"
            Case 2 : Return "Busy"
            Case 3 : Return "Out of Office"
            Case Else '0
                Return "Free"
        End Select
    End Function

    Public Function GetDownloadState(intValue As Object) As String
        Select Case intValue
            Case 1 : Return "Full Item"
            Case Else '0
                Return "Header Only"
        End Select
    End Function

    Public Function GetTaskStatus(intValue As Object) As String
        Select Case intValue
            Case 1 : Return "In Progress"
            Case 2 : Return "Completed"
            Case 3 : Return "Waiting"
            Case 4 : Return "Deferred"
            Case Else '0
                Return "Not Started"
        End Select
    End Function

    Public Function GetMeetingStatus(intValue As Object) As String
        Select Case intValue
            Case 1 : Return "Meeting"
            Case 3 : Return "Received"
            Case 5 : Return "Canceled"
            Case Else '0
                Return "Non-Meeting"
        End Select
    End Function

    Public Function GetNetMeetingType(intValue As Object) As String
        Select Case intValue
            Case 1 : Return "Net Show"
            Case 2 : Return "Exchange Conferencing"
            Case Else
                Return "Net Meeting"
        End Select
    End Function

    Public Function GetContactGender(intValue As Object) As String
        Select Case intValue
            Case 1 : Return "Female"
            Case 2 : Return "Male"
            Case Else
                Return "Unspecified"
        End Select
    End Function

    Public Function GetContactSelectedMailingAddress(intValue As Object) As String
        Select Case intValue
            Case 1 : Return "Home"
            Case 2 : Return "Business"
            Case 3 : Return "Other"
            Case Else
                Return "None"
        End Select
    End Function

    Public Function GetDelegationState(intValue As Object) As String
        Select Case intValue
            Case 1 : Return "Delegation Unknown"
            Case 2 : Return "Delegation Accepted"
            Case 3 : Return "Delegation Declined"
            Case Else
                Return "Not Delegated"
        End Select
    End Function

    Public Function GetOwnership(intValue As Object) As String
        Select Case intValue
            Case 1 : Return "Delegated Task"
            Case 2 : Return "Own Task"
            Case Else
                Return "New Task"
        End Select
    End Function

    Public Function GetResponseStatus(intValue As Object) As String
        Select Case intValue
            Case 1 : Return "Organized"
            Case 2 : Return "Tentative"
            Case 3 : Return "Accepted"
            Case 4 : Return "Declined"
            Case 5 : Return "Not Responded"
            Case Else
                Return "None"
        End Select
    End Function

    Public Function GetRecurrenceState(intValue As Object) As String
        Select Case intValue
            Case 2 : Return "Appointment Occurrence"
            Case 1 : Return "Appointment Master "
            Case 3 : Return "Appointment Exception"
            Case 0 : Return "Appointment Not Recurring"
            Case Else
                Return "None"
        End Select
    End Function

    ''' <summary>
    ''' Errors from ShowDialog are swallowed, so the caller cannot tell whether the form was shown.
    ''' </summary>
    Public Sub ShowFormModal(frmWindow As Object)
10:     On Error Resume Next
20:     frmWindow.ShowDialog()
30:     Err.Clear()

    End Sub

    ''' <summary>
    ''' True only for a recurring AppointmentItem that is not the master, which covers both
    ''' occurrences and exceptions. Anything else, including Nothing, gives False.
    ''' </summary>
    Public Function IsRecurrenceAppointmentOccurence(objItem As Object) As Boolean
10:     On Error GoTo L0
20:     If objItem Is Nothing = False Then
30:         If TypeOf objItem Is Outlook.AppointmentItem Then
40:             If objItem.IsRecurring = True Then
50:                 If Not objItem.RecurrenceState = Outlook.OlRecurrenceState.olApptMaster Then
60:                     Return True
70:                 End If
80:             End If
90:         End If
100:    End If

110:    Exit Function

L0:
120:    subGlobalErrorHandler(Err, Erl, "IsRecurrenceAppointmentOccurence", "")

    End Function

    ''' <summary>
    ''' Returns the occurrence that starts at dtStart, or Nothing if the item is not recurring, the
    ''' pattern cannot be read, or no occurrence starts then. Once the pattern is requested, Resume
    ''' Next stays in force, so GetOccurrence errors never reach the handler.
    ''' </summary>
    Public Function GetOccurenceAppointmentOnly(objRecurringAppointment As Object, dtStart As Date)
20:     On Error GoTo L1
        Dim objRecurrence = Nothing
        Dim objOccurence = Nothing

40:     If objRecurringAppointment Is Nothing = False Then
50:         If objRecurringAppointment.IsRecurring = True Then
60:             On Error Resume Next
70:             objRecurrence = objRecurringAppointment.GetRecurrencePattern()
80:             Err.Clear()

90:             If Not objRecurrence Is Nothing Then
100:                objOccurence = objRecurrence.GetOccurrence(dtStart)
110:            End If
120:            objRecurrence = Nothing
130:        End If
140:    End If
150:    Return objOccurence
160:    Exit Function

L1:
170:    subGlobalErrorHandler(Err, Erl, "GetOccurenceAppointmentOnly", "")

    End Function

    ''' <summary>
    ''' Version 14 and later run the "SendReceiveAll" command through ExecuteMso. Older versions try
    ''' two command bar control IDs in order and run the first one found. Errors are cleared, so
    ''' nothing reaches the caller.
    ''' </summary>
    Public Sub ClickSendReceiveButtonInOutlook()

        Dim objCurrExplorer As Outlook.Explorer = Nothing

20:  On Error Resume Next

30:  objCurrExplorer = oua.ActiveExplorer()

40:  If intOutlookVersion >= 14 Then
50:
60:      On Error Resume Next
70:      objCurrExplorer.CommandBars.ExecuteMso("SendReceiveAll")

80:      Err.Clear()

90:  Else
100:     Dim objCommandBar = Nothing

105:     On Error Resume Next
120:     objCommandBar = objCurrExplorer.CommandBars.FindControl(1, 5488)
125:     Err.Clear()
130:     If objCommandBar Is Nothing = True Then
135:         On Error Resume Next
140:         objCommandBar = objCurrExplorer.CommandBars.FindControl(1, 7095)
150:         Err.Clear()
160:     End If

170:     If Not objCommandBar Is Nothing Then
180:         objCommandBar.Execute()
190:     End If

200:     objCommandBar = Nothing

210:     Err.Clear()

220: End If

230: If intOutlookVersion > 14 Then ReleaseCOM(objCurrExplorer)
240: objCurrExplorer = Nothing

260: Err.Clear()

270: Exit Sub

L0:
280: subGlobalErrorHandler(Err, Erl, "ClickSendReceiveButtonInOutlook", "")

    End Sub

    ''' <summary>
    ''' Turns a hex store ID into text, one character per pair of hex digits, and drops NUL
    ''' characters. It returns everything from the drive letter before the first ":\" onwards. Pairs
    ''' that are not valid hex are skipped because errors are ignored. If no ":\" is found, the
    ''' result is an empty string.
    ''' </summary>
    Public Function GetPathFromStoreID(ByVal sStoreID As String) As String
10:     On Error Resume Next

        ' If the decoded text ends in "C:\Data\file.pst", iPos points at the colon and Right keeps
        ' Len - iPos + 2 characters, so the result starts at "C".
        Dim iBeg As Long, iPos As Long
        Dim sHex As String = ""

50:     For iBeg = 1 To Len(sStoreID) Step 2
60:         sHex = sHex & Chr(CInt("&h" & Mid$(sStoreID, iBeg, 2)))
70:     Next

80:     sHex = Replace(sHex, Chr(0), "")
90:     iPos = InStr(sHex, ":\")

100:    If iPos Then GetPathFromStoreID = Right(sHex, Len(sHex) - (iPos - 2))

    End Function

    ''' <summary>
    ''' Returns False if the name contains any listed character, e.g. "Hours_Spent" or "Rate/Hour".
    ''' Letters and spaces pass, so "Project Code" gives True, as does an empty string. Checks that
    ''' are repeated do not change the result.
    ''' </summary>
    Public Function IsValidOutlookFieldName(strRawField As String) As Boolean
20:  On Error GoTo L0
30:  Dim blnReturn As Boolean = True

40:  If InStr(strRawField, "[") > 0 Then
50:      blnReturn = False
60:  ElseIf InStr(strRawField, "]") > 0 Then
70:      blnReturn = False
80:  ElseIf InStr(strRawField, "_") > 0 Then
90:      blnReturn = False
100: ElseIf InStr(strRawField, "#") > 0 Then
110:     blnReturn = False
120: ElseIf InStr(strRawField, ".") > 0 Then
130:     blnReturn = False
140: ElseIf InStr(strRawField, "!") > 0 Then
150:     blnReturn = False
160: ElseIf InStr(strRawField, "`") > 0 Then
170:     blnReturn = False
180: ElseIf InStr(strRawField, "(") > 0 Then
190:     blnReturn = False
200: ElseIf InStr(strRawField, ")") > 0 Then
210:     blnReturn = False
220: ElseIf InStr(strRawField, "{") > 0 Then
230:     blnReturn = False
240: ElseIf InStr(strRawField, "}") > 0 Then
250:     blnReturn = False
260: ElseIf InStr(strRawField, "_") > 0 Then
270:     blnReturn = False
280: ElseIf InStr(strRawField, ".") > 0 Then
290:     blnReturn = False
300: ElseIf InStr(strRawField, "!") > 0 Then
310:     blnReturn = False
320: ElseIf InStr(strRawField, ":") > 0 Then
330:     blnReturn = False
340: ElseIf InStr(strRawField, "*") > 0 Then
350:     blnReturn = False
360: ElseIf InStr(strRawField, "+") > 0 Then
370:     blnReturn = False
380: ElseIf InStr(strRawField, "-") > 0 Then
390:     blnReturn = False
400: ElseIf InStr(strRawField, "|") > 0 Then
410:     blnReturn = False
420: ElseIf InStr(strRawField, "&") > 0 Then
430:     blnReturn = False
440: ElseIf InStr(strRawField, "$") > 0 Then
450:     blnReturn = False
460: ElseIf InStr(strRawField, "^") > 0 Then
470:     blnReturn = False
480: ElseIf InStr(strRawField, "@") > 0 Then
490:     blnReturn = False
500: ElseIf InStr(strRawField, "~") > 0 Then
510:     blnReturn = False
520: ElseIf InStr(strRawField, "<") > 0 Then
530:     blnReturn = False
540: ElseIf InStr(strRawField, ">") > 0 Then
550:     blnReturn = False
560: ElseIf InStr(strRawField, "?") > 0 Then
         blnReturn = False
570: ElseIf InStr(strRawField, "\") > 0 Then
580:     blnReturn = False
590: ElseIf InStr(strRawField, "=") > 0 Then
600:     blnReturn = False
610: ElseIf InStr(strRawField, "/") > 0 Then
620:     blnReturn = False
630: ElseIf InStr(strRawField, "`") > 0 Then
640:     blnReturn = False
650: ElseIf InStr(strRawField, "#") > 0 Then
660:     blnReturn = False
680: End If

690: Return blnReturn
710: Exit Function

L0:
720: subGlobalErrorHandler(Err, Erl, "IsValidOutlookFieldName", "")
    End Function

    ''' <summary>
    ''' Stores the major version in the module-wide intOutlookVersion and sets HideCommandBars to
    ''' True for version 14 and above. It also returns that number. Resume Next is in force, so a
    ''' failed read leaves intOutlookVersion at its previous value, which is 0 before the first
    ''' successful call.
    ''' </summary>
    Public Function OutlookVersion2(ouaTemp As Object) As Integer

10:     On Error GoTo L1
20:     On Error Resume Next
30:     intOutlookVersion = fncGetVersion(CStr(ouaTemp.Version))
40:     If intOutlookVersion >= 14 Then
50:         HideCommandBars = True
60:     Else
70:         HideCommandBars = False
80:     End If

85:     Return intOutlookVersion
90:     Err.Clear()

        Exit Function

L1:
100:    subGlobalErrorHandler(Err, Erl, "OutlookVersion2", "")
    End Function

    ''' <summary>
    ''' Starts as True and stays True when no namespace is set or the mode is not one of those
    ''' listed. Only the offline and disconnected modes give False.
    ''' </summary>
    Public Function IsOutlookConnectedToExchange() As Boolean

10: IsOutlookConnectedToExchange = True
20: On Error GoTo L0

30: If ounCurrNameSpace Is Nothing = False Then
40:     Select Case ounCurrNameSpace.ExchangeConnectionMode
            Case Outlook.OlExchangeConnectionMode.olOffline, Outlook.OlExchangeConnectionMode.olCachedOffline, _
                    Outlook.OlExchangeConnectionMode.olDisconnected, Outlook.OlExchangeConnectionMode.olCachedDisconnected
60:             IsOutlookConnectedToExchange = False
70:     End Select
80: End If

90: Exit Function

L0:
100: subGlobalErrorHandler(Err, Erl, "IsOutlookConnectedToExchange", "")

    End Function

    ''' <summary>
    ''' Recognises the synchronisation-conflict message by fixed text in English, Danish, Dutch and
    ''' German. Any other language gives False.
    ''' </summary>
    Public Function IsExchangeConflict(strErrorDesc As String) As Boolean

        IsExchangeConflict = False

10:     If InStr(strErrorDesc, "One or more items in the folder you synchronized do not match.") > 0 Then
20:         IsExchangeConflict = True
30:     ElseIf InStr(strErrorDesc, "Et eller flere elementer i den mappe, du har synkroniseret, passer ikke sammen.") > 0 Then
40:         IsExchangeConflict = True
50:     ElseIf InStr(strErrorDesc, "Een of meer items in de gesynchroniseerde map komen niet overeen.") > 0 Then
60:         IsExchangeConflict = True
70:     ElseIf InStr(strErrorDesc, "In dem Ordner, den Sie synchronisiert haben, stimmt mindestens ein Element nicht mit einem anderen überein.") > 0 Then
80:         IsExchangeConflict = True
90:     End If

    End Function

End Module
