' Reads one named property from an Outlook item passed as a plain Object, using late binding so
' that the same code serves mail, appointment, task, contact and other item types. The caller's
' field name picks a Case branch. The first Select holds dates, flags, counts and enum properties,
' and turns the enum values into text through mOutlookCode.GetEnumString. Its Case Else holds a
' second Select for text properties, and only values coming out of that second Select are checked
' for String and passed through Get250CharactersLimitValue. A failed read is either silenced
' inside its branch or sent to a shared handler, and in both cases the caller gets Nothing.
Imports PeldeNor.TeamKBSPHelper.modErrorHandling

Partial Public Class cKB

	''' <summary>
	''' Returns the value of property strField on objOutlookItem, or Nothing when the name matches
	''' no Case label or the read fails. Each branch reads its property by late binding, so a name
	''' that is valid for one item type can fail on another. For example, "Birthday" on an item
	''' without that property raises an error that goes to ErrorHandler, because that branch sets no
	''' Resume Next. For enum properties the result is whatever GetEnumString returns for the
	''' lowercased field name and the raw enum value. Dates, booleans and numbers come back as read.
	''' </summary>
	Public Function GetOutlookValueFromObjectModel(ByVal objOutlookItem As Object, ByVal strField As String) As Object


10:		Dim varOutlookValue As Object = Nothing

20:		On Error GoTo ErrorHandler

30:		Select Case (strField)

			' Branches in this outer Select return the value unchanged apart from enum conversion,
			' and they never apply the 250-character step, even when the result is a string such
			' as the one GetEnumString returns. A branch that runs On Error Resume Next keeps that
			' mode for the rest of the call. If its property read fails, the assignment is skipped
			' and varOutlookValue stays Nothing. Of those branches, only Sent calls Err.Clear
			' afterwards. Branches without Resume Next hand any failure to ErrorHandler.
			Case "DeferredDeliveryTime"
140:				varOutlookValue = objOutlookItem.DeferredDeliveryTime
150:			Case "CreationTime"
160:				varOutlookValue = objOutlookItem.CreationTime
170:			Case "DateCompleted"
180:				varOutlookValue = objOutlookItem.DateCompleted
190:			Case "LastModificationTime"
200:				varOutlookValue = objOutlookItem.LastModificationTime
210:			Case "ReceivedTime"
220:				varOutlookValue = objOutlookItem.ReceivedTime
230:			Case "ReminderTime"
240:				varOutlookValue = objOutlookItem.ReminderTime
250:			Case "ReplyTime"
260:				varOutlookValue = objOutlookItem.ReplyTime
270:			Case "Start"
280:				varOutlookValue = objOutlookItem.Start
290:			Case "StartDate"
300:				varOutlookValue = objOutlookItem.StartDate
310:			Case "Birthday"
320:				varOutlookValue = objOutlookItem.Birthday
330:			Case "DueDate"
340:				varOutlookValue = objOutlookItem.DueDate
350:			Case "End"
360:				varOutlookValue = objOutlookItem.End
370:			Case "ExpiryTime"
380:				varOutlookValue = objOutlookItem.ExpiryTime
390:			Case "SentOn" : varOutlookValue = objOutlookItem.SentOn
400:			Case "AlternateRecipientAllowed"
410:				On Error Resume Next 'To trap eggs
420:				varOutlookValue = objOutlookItem.AlternateRecipientAllowed
430:			Case "AutoForwarded"
440:				On Error Resume Next 'To trap eggs
450:				varOutlookValue = objOutlookItem.AutoForwarded
460:			Case "DeleteAfterSubmit"
470:				On Error Resume Next 'To trap eggs
480:				varOutlookValue = objOutlookItem.DeleteAfterSubmit
490:			Case "OriginatorDeliveryReportRequested"
500:				On Error Resume Next 'To trap eggs
510:				varOutlookValue = objOutlookItem.OriginatorDeliveryReportRequested
520:			Case "ReadReceiptRequested"
530:				On Error Resume Next 'To trap eggs
540:				varOutlookValue = objOutlookItem.ReadReceiptRequested
550:			Case "RecipientReassignmentProhibited"
560:				On Error Resume Next 'To trap eggs
570:				varOutlookValue = objOutlookItem.RecipientReassignmentProhibited
580:			Case "Sent"
590:				On Error Resume Next 'To trap eggs
600:				varOutlookValue = objOutlookItem.Sent
610:				Err.Clear()
620:			Case "Submitted"
630:				On Error Resume Next 'To trap eggs
640:				varOutlookValue = objOutlookItem.Submitted
650:			Case "AllDayEvent" : varOutlookValue = objOutlookItem.AllDayEvent
660:			Case "IsRecurring" : varOutlookValue = objOutlookItem.IsRecurring
670:			Case "ReminderMinutesBeforeStart" : varOutlookValue = objOutlookItem.ReminderMinutesBeforeStart
680:			Case "BusyStatus" : varOutlookValue = mOutlookCode.GetEnumString(LCase("BusyStatus"), objOutlookItem.BusyStatus)
690:			Case "Duration" : varOutlookValue = objOutlookItem.Duration
700:			Case "Importance" : varOutlookValue = mOutlookCode.GetEnumString(LCase("Importance"), objOutlookItem.Importance)
710:			Case "MeetingStatus" : varOutlookValue = mOutlookCode.GetEnumString(LCase("MeetingStatus"), objOutlookItem.MeetingStatus)
720:			Case "NoAging" : varOutlookValue = objOutlookItem.NoAging
730:			Case "ReminderOverrideDefault" : varOutlookValue = objOutlookItem.ReminderOverrideDefault
740:			Case "ReminderPlaySound" : varOutlookValue = objOutlookItem.ReminderPlaySound
760:			Case "ReminderSet" : varOutlookValue = objOutlookItem.ReminderSet
770:			Case "ResponseRequested" : varOutlookValue = objOutlookItem.ResponseRequested
780:			Case "ResponseStatus" : varOutlookValue = mOutlookCode.GetEnumString(LCase("ResponseStatus"), objOutlookItem.ResponseStatus)
790:			Case "Sensitivity" : varOutlookValue = mOutlookCode.GetEnumString(LCase("Sensitivity"), objOutlookItem.Sensitivity)
800:			Case "Size" : varOutlookValue = objOutlookItem.Size
810:			Case "UnRead" : varOutlookValue = objOutlookItem.UnRead
820:			Case "Complete" : varOutlookValue = objOutlookItem.Complete
830:			Case "DelegationState" : varOutlookValue = mOutlookCode.GetEnumString(LCase("DelegationState"), objOutlookItem.DelegationState)
840:			Case "Status" : varOutlookValue = mOutlookCode.GetEnumString(LCase("Status"), objOutlookItem.Status)
850:			Case "Ownership" : varOutlookValue = mOutlookCode.GetEnumString(LCase("Ownership"), objOutlookItem.Ownership)
860:			Case "TeamTask" : varOutlookValue = objOutlookItem.TeamTask
870:			Case "TotalWork" : varOutlookValue = objOutlookItem.TotalWork
880:			Case "ActualWork" : varOutlookValue = objOutlookItem.ActualWork
890:			Case "Ordinal" : varOutlookValue = objOutlookItem.Ordinal
900:			Case "Gender" : varOutlookValue = mOutlookCode.GetEnumString(LCase("Gender"), objOutlookItem.Gender)
910:			Case "HasPicture" : varOutlookValue = objOutlookItem.HasPicture
920:			Case "Journal" : varOutlookValue = objOutlookItem.Journal
930:			Case "SelectedMailingAddress" : varOutlookValue = mOutlookCode.GetEnumString(LCase("SelectedMailingAddress"), objOutlookItem.SelectedMailingAddress)

940:			Case Else
950:				Select Case strField

					' Case Else reaches this inner Select for every name not listed above. A new
					' text property therefore has to be added here to get the length step below,
					' and adding it to the outer Select skips that step. As in the outer Select,
					' the branches from FlagRequest through BillingInformation silence read errors
					' and return Nothing on failure, and only BillingInformation clears Err. A
					' name that matches neither Select, for example "Foo", assigns nothing. The
					' String test below is False for Nothing, so the function returns Nothing.
					Case "Subject"
960:						varOutlookValue = objOutlookItem.Subject
970:					Case "FlagRequest"
980:						On Error Resume Next 'To trap eggs
990:						varOutlookValue = objOutlookItem.FlagRequest
1000:					Case "ReceivedByName"
1010:						On Error Resume Next 'To trap eggs
1020:						varOutlookValue = objOutlookItem.ReceivedByName
1030:					Case "ReceivedOnBehalfOfName"
1040:						On Error Resume Next 'To trap eggs
1050:						varOutlookValue = objOutlookItem.ReceivedOnBehalfOfName
1060:					Case "ReplyRecipientNames"
1070:						On Error Resume Next 'To trap eggs
1080:						varOutlookValue = objOutlookItem.ReplyRecipientNames
1090:					Case "SenderName"
1100:						On Error Resume Next 'To trap eggs
1110:						varOutlookValue = objOutlookItem.SenderName
1120:					Case "SenderEmailAddress"
1130:						On Error Resume Next 'To trap eggs
1140:						varOutlookValue = objOutlookItem.SenderEmailAddress
1150:					Case "SentOnBehalfOfName"
1160:						On Error Resume Next 'To trap eggs
1170:						varOutlookValue = objOutlookItem.SentOnBehalfOfName
1180:					Case "VotingResponse"
1190:						On Error Resume Next 'To trap eggs
1200:						varOutlookValue = objOutlookItem.VotingResponse
1210:					Case "BillingInformation"
1220:						On Error Resume Next 'To trap eggs
1230:						varOutlookValue = objOutlookItem.BillingInformation
1240:						Err.Clear()
1250:					Case "Categories" : varOutlookValue = objOutlookItem.Categories
1260:					Case "Companies" : varOutlookValue = objOutlookItem.Companies
1270:					Case "ConversationIndex" : varOutlookValue = objOutlookItem.ConversationIndex
1280:					Case "ConversationTopic" : varOutlookValue = objOutlookItem.ConversationTopic
1290:					Case "EntryID" : varOutlookValue = objOutlookItem.EntryID
1300:					Case "Location" : varOutlookValue = objOutlookItem.Location
1310:					Case "MeetingWorkspaceURL" : varOutlookValue = objOutlookItem.MeetingWorkspaceURL
1320:					Case "MessageClass" : varOutlookValue = objOutlookItem.MessageClass
1330:					Case "Mileage" : varOutlookValue = objOutlookItem.Mileage
1340:					Case "OptionalAttendees" : varOutlookValue = objOutlookItem.OptionalAttendees
1350:					Case "Organizer" : varOutlookValue = objOutlookItem.Organizer
1360:					Case "ReminderSoundFile" : varOutlookValue = objOutlookItem.ReminderSoundFile
1370:					Case "RequiredAttendees" : varOutlookValue = objOutlookItem.RequiredAttendees
1380:					Case "Resources" : varOutlookValue = objOutlookItem.Resources
1390:					Case "CardData" : varOutlookValue = objOutlookItem.CardData
1400:					Case "ContactNames" : varOutlookValue = objOutlookItem.ContactNames
1410:					Case "Delegator" : varOutlookValue = objOutlookItem.Delegator
1420:					Case "Owner" : varOutlookValue = objOutlookItem.Owner
1430:					Case "Role" : varOutlookValue = objOutlookItem.Role
1440:					Case "SchedulePlusPriority" : varOutlookValue = objOutlookItem.SchedulePlusPriority
1450:					Case "StatusOnCompletionRecipients" : varOutlookValue = objOutlookItem.StatusOnCompletionRecipients
1460:					Case "StatusUpdateRecipients" : varOutlookValue = objOutlookItem.StatusUpdateRecipients
1470:					Case "AssistantName" : varOutlookValue = objOutlookItem.AssistantName
1480:					Case "AssistantTelephoneNumber" : varOutlookValue = objOutlookItem.AssistantTelephoneNumber
1490:					Case "Business2TelephoneNumber" : varOutlookValue = objOutlookItem.Business2TelephoneNumber
1500:					Case "BusinessAddress" : varOutlookValue = objOutlookItem.BusinessAddress
1510:					Case "BusinessAddressCity" : varOutlookValue = objOutlookItem.BusinessAddressCity
1520:					Case "BusinessAddressCountry" : varOutlookValue = objOutlookItem.BusinessAddressCountry
1530:					Case "BusinessAddressPostalCode" : varOutlookValue = objOutlookItem.BusinessAddressPostalCode
1540:					Case "BusinessAddressPostOfficeBox" : varOutlookValue = objOutlookItem.BusinessAddressPostOfficeBox
1550:					Case "BusinessAddressState" : varOutlookValue = objOutlookItem.BusinessAddressState
1560:					Case "BusinessAddressStreet" : varOutlookValue = objOutlookItem.BusinessAddressStreet
1570:					Case "BusinessFaxNumber" : varOutlookValue = objOutlookItem.BusinessFaxNumber
1580:					Case "BusinessHomePage" : varOutlookValue = objOutlookItem.BusinessHomePage
1590:					Case "BusinessTelephoneNumber" : varOutlookValue = objOutlookItem.BusinessTelephoneNumber
1600:					Case "CallbackTelephoneNumber" : varOutlookValue = objOutlookItem.CallbackTelephoneNumber
1610:					Case "CarTelephoneNumber" : varOutlookValue = objOutlookItem.CarTelephoneNumber
1620:					Case "Children" : varOutlookValue = objOutlookItem.Children
1630:					Case "CompanyMainTelephoneNumber" : varOutlookValue = objOutlookItem.CompanyMainTelephoneNumber
1640:					Case "CompanyName" : varOutlookValue = objOutlookItem.CompanyName
1650:					Case "ComputerNetworkName" : varOutlookValue = objOutlookItem.ComputerNetworkName
1660:					Case "CustomerID" : varOutlookValue = objOutlookItem.CustomerID
1670:					Case "Department" : varOutlookValue = objOutlookItem.Department
1680:					Case "FileAs" : varOutlookValue = objOutlookItem.FileAs
1690:					Case "FirstName" : varOutlookValue = objOutlookItem.FirstName
1700:					Case "FTPSite" : varOutlookValue = objOutlookItem.FTPSite
1710:					Case "FullName" : varOutlookValue = objOutlookItem.FullName
1720:					Case "GovernmentIDNumber" : varOutlookValue = objOutlookItem.GovernmentIDNumber
1730:					Case "Hobby" : varOutlookValue = objOutlookItem.Hobby
1740:					Case "Home2TelephoneNumber" : varOutlookValue = objOutlookItem.Home2TelephoneNumber
1750:					Case "HomeAddress" : varOutlookValue = objOutlookItem.HomeAddress
1760:					Case "HomeAddressCity" : varOutlookValue = objOutlookItem.HomeAddressCity
1770:					Case "HomeAddressCountry" : varOutlookValue = objOutlookItem.HomeAddressCountry
1780:					Case "HomeAddressPostOfficeBox" : varOutlookValue = objOutlookItem.HomeAddressPostOfficeBox
1790:					Case "HomeAddressState" : varOutlookValue = objOutlookItem.HomeAddressState
1800:					Case "HomeAddressStreet" : varOutlookValue = objOutlookItem.HomeAddressStreet
1810:					Case "HomeFaxNumber" : varOutlookValue = objOutlookItem.HomeFaxNumber
1820:					Case "HomeTelephoneNumber" : varOutlookValue = objOutlookItem.HomeTelephoneNumber
1830:					Case "IMAddress" : varOutlookValue = objOutlookItem.IMAddress
1840:					Case "Initials" : varOutlookValue = objOutlookItem.Initials
1850:					Case "InternetFreeBusyAddress" : varOutlookValue = objOutlookItem.InternetFreeBusyAddress
1860:					Case "ISDNNumber" : varOutlookValue = objOutlookItem.ISDNNumber
1870:					Case "JobTitle" : varOutlookValue = objOutlookItem.JobTitle
1880:					Case "Language" : varOutlookValue = objOutlookItem.Language
1890:					Case "LastName" : varOutlookValue = objOutlookItem.LastName
1900:					Case "MailingAddress" : varOutlookValue = objOutlookItem.MailingAddress
1910:					Case "MailingAddressCity" : varOutlookValue = objOutlookItem.MailingAddressCity
1920:					Case "MailingAddressCountry" : varOutlookValue = objOutlookItem.MailingAddressCountry
1930:					Case "MailingAddressPostalCode" : varOutlookValue = objOutlookItem.MailingAddressPostalCode
1940:					Case "MailingAddressPostOfficeBox" : varOutlookValue = objOutlookItem.MailingAddressPostOfficeBox
1950:					Case "MailingAddressState" : varOutlookValue = objOutlookItem.MailingAddressState
1960:					Case "MailingAddressStreet" : varOutlookValue = objOutlookItem.MailingAddressStreet
1970:					Case "ManagerName" : varOutlookValue = objOutlookItem.ManagerName
1980:					Case "MiddleName" : varOutlookValue = objOutlookItem.MiddleName
1990:					Case "MobileTelephoneNumber" : varOutlookValue = objOutlookItem.MobileTelephoneNumber
2000:					Case "NetMeetingServer" : varOutlookValue = objOutlookItem.NetMeetingServer
2010:					Case "NickName" : varOutlookValue = objOutlookItem.NickName
2020:					Case "OfficeLocation" : varOutlookValue = objOutlookItem.OfficeLocation
2030:					Case "OrganizationalIDNumber" : varOutlookValue = objOutlookItem.OrganizationalIDNumber
2040:					Case "OtherAddress" : varOutlookValue = objOutlookItem.OtherAddress
2050:					Case "OtherAddressCity" : varOutlookValue = objOutlookItem.OtherAddressCity
2060:					Case "OtherAddressCountry" : varOutlookValue = objOutlookItem.OtherAddressCountry
2070:					Case "OtherAddressPostalCode" : varOutlookValue = objOutlookItem.OtherAddressPostalCode
2080:					Case "OtherAddressState" : varOutlookValue = objOutlookItem.OtherAddressState
2090:					Case "OtherAddressStreet" : varOutlookValue = objOutlookItem.OtherAddressStreet
2100:					Case "OtherFaxNumber" : varOutlookValue = objOutlookItem.OtherFaxNumber
2110:					Case "OtherTelephoneNumber" : varOutlookValue = objOutlookItem.OtherTelephoneNumber
2120:					Case "PagerNumber" : varOutlookValue = objOutlookItem.PagerNumber
2130:					Case "PersonalHomePage" : varOutlookValue = objOutlookItem.PersonalHomePage
2140:					Case "PrimaryTelephoneNumber" : varOutlookValue = objOutlookItem.PrimaryTelephoneNumber
2150:					Case "Profession" : varOutlookValue = objOutlookItem.Profession
2160:					Case "RadioTelephoneNumber" : varOutlookValue = objOutlookItem.RadioTelephoneNumber
2170:					Case "ReferredBy" : varOutlookValue = objOutlookItem.ReferredBy
2180:					Case "Spouse" : varOutlookValue = objOutlookItem.Spouse
2190:					Case "Suffix" : varOutlookValue = objOutlookItem.Suffix
2200:					Case "TelexNumber" : varOutlookValue = objOutlookItem.TelexNumber
2210:					Case "Title" : varOutlookValue = objOutlookItem.Title
2220:					Case "TTYTDDTelephoneNumber" : varOutlookValue = objOutlookItem.TTYTDDTelephoneNumber
2230:					Case "User1" : varOutlookValue = objOutlookItem.User1
2240:					Case "User2" : varOutlookValue = objOutlookItem.User2
2250:					Case "User3" : varOutlookValue = objOutlookItem.User3
2260:					Case "User4" : varOutlookValue = objOutlookItem.User4
2270:					Case "WebPage" : varOutlookValue = objOutlookItem.WebPage
2280:					Case "YomiCompanyName" : varOutlookValue = objOutlookItem.YomiCompanyName
2290:					Case "YomiFirstName" : varOutlookValue = objOutlookItem.YomiFirstName
2300:					Case "YomiLastName" : varOutlookValue = objOutlookItem.YomiLastName


2310:				End Select

				' The TypeOf test is False for Nothing and for any non-string result, so only
				' actual String values are replaced by what Get250CharactersLimitValue returns.
				' For example, "Subject" read from a mail item yields a String and is passed
				' through that call before the Return below, while a Mileage value that comes back
				' as some other type is returned untouched. If Resume Next is still active from a
				' branch such as SenderName, an error inside that call is skipped and the value is
				' returned as it was read.
				If TypeOf (varOutlookValue) Is String Then
2320:					varOutlookValue = Get250CharactersLimitValue(varOutlookValue)
2330:				End If
2340:		End Select

2350:		Return varOutlookValue

2360:		Exit Function

' Control arrives here only when no Resume Next is in effect, for example from a late-bound read
' of "DueDate" on an item that lacks that property. subGlobalErrorHandler receives the Err object,
' the statement label from Erl() (340 in that example), and the procedure name. Control then falls
' through to End Function without a Return, so the caller gets Nothing, the same result as for an
' unknown field name. The Exit Function above is never reached, because Return comes before it.
ErrorHandler:
2370:		subGlobalErrorHandler(Err, Erl(), "cKB.GetOutlookValueFromObjectModel", "")

	End Function


End Class
