' Reads one named field from a late-bound Outlook item and returns it as an Object, so a caller
' can fetch a value by name whether the item is a mail, appointment, task or contact. The item is
' first tested for a UserProperties collection, and items that fail that read return Nothing at
' once. A two-level Select Case then maps the name to a property. The outer level covers dates,
' flags, numbers and enumerations, and the inner level under Case Else covers text fields, whose
' String results pass through Get250CharactersLimitValue. Enumerated values go through
' GetEnumString, and errors that are not swallowed go to subGlobalErrorHandler with the label of
' the failing statement.
Imports System.DateTime
Imports System.Object
Imports System.Web
Imports System.Windows.Forms
Imports System.Security.Permissions
Imports PeldeNor.Core.SP



Imports System.Data.OleDb
Imports Microsoft.Office.Interop

Partial Public Class cDataEmpty
    '05 JUN 2013

    '****************************************************************************************************
    'RETURN A COMMON PROPERTY OF AN OUTLOOK OBJECT MODEL ITEM OR USER FIELD WITH THAT CAPTION
    '25-11-2014
    Public Function GetOutlookValueFromObjectModel(objOutlookItem As Object, strField As String)

        ' Holds the item's UserProperties collection only as a test of the item. The handler is
        ' armed first and then replaced by Resume Next for this one read, so a failure sets Err
        ' instead of jumping. Err is then cleared and the function leaves with Nothing, and GoTo
        ' CATCH_ERROR is restored before the Select.
        Dim objUserProperties As Outlook.UserProperties

        'Initialise
10:     GetOutlookValueFromObjectModel = Nothing
20:     On Error GoTo CATCH_ERROR
30:
40:     On Error Resume Next
50:     objUserProperties = objOutlookItem.UserProperties
60:     If Err.Number <> 0 Then
            'Outlook 2010 RTM  'Outlook 2013 does not have a TeamTask field 
70:         Err.Clear()
80:         '30032010
90:         Exit Function
100:    End If
110:
120:    On Error GoTo CATCH_ERROR
130:    Select Case strField
            ' Names are matched exactly as written under the default binary comparison, so
            ' "creationtime" matches no case at either level. The date reads in this group run
            ' under GoTo CATCH_ERROR, so an item type that lacks the property jumps to the
            ' handler.
            Case "DeferredDeliveryTime"
140:            GetOutlookValueFromObjectModel = objOutlookItem.DeferredDeliveryTime
150:        Case "CreationTime"
160:            GetOutlookValueFromObjectModel = objOutlookItem.CreationTime
170:        Case "DateCompleted"
180:            GetOutlookValueFromObjectModel = objOutlookItem.DateCompleted
190:        Case "LastModificationTime"
200:            GetOutlookValueFromObjectModel = objOutlookItem.LastModificationTime
210:        Case "ReceivedTime"
220:            GetOutlookValueFromObjectModel = objOutlookItem.ReceivedTime
230:        Case "ReminderTime"
240:            GetOutlookValueFromObjectModel = objOutlookItem.ReminderTime
250:        Case "ReplyTime"
260:            GetOutlookValueFromObjectModel = objOutlookItem.ReplyTime
270:        Case "Start"
280:            GetOutlookValueFromObjectModel = objOutlookItem.Start
290:        Case "StartDate"
300:            GetOutlookValueFromObjectModel = objOutlookItem.StartDate
310:        Case "Birthday"
320:            GetOutlookValueFromObjectModel = objOutlookItem.Birthday
330:        Case "DueDate"
340:            GetOutlookValueFromObjectModel = objOutlookItem.DueDate
350:        Case "End"
360:            GetOutlookValueFromObjectModel = objOutlookItem.End
370:        Case "ExpiryTime"
380:            GetOutlookValueFromObjectModel = objOutlookItem.ExpiryTime
390:        Case "SentOn"
                ' SentOn closes the date group. In the cases that follow, the trapping mode
                ' changes from case to case, so what happens on a missing property depends on
                ' which case was hit.
                GetOutlookValueFromObjectModel = objOutlookItem.SentOn
400:        Case "AlternateRecipientAllowed"
                'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
410:            On Error Resume Next
420:            GetOutlookValueFromObjectModel = objOutlookItem.AlternateRecipientAllowed
430:        Case "AutoForwarded"
                'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
440:            On Error Resume Next
450:            GetOutlookValueFromObjectModel = objOutlookItem.AutoForwarded
460:        Case "DeleteAfterSubmit"
                'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
470:            On Error Resume Next
480:            GetOutlookValueFromObjectModel = objOutlookItem.DeleteAfterSubmit
490:        Case "OriginatorDeliveryReportRequested"
                'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
500:            On Error Resume Next
510:            GetOutlookValueFromObjectModel = objOutlookItem.OriginatorDeliveryReportRequested
520:        Case "ReadReceiptRequested"
                'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
530:            On Error Resume Next
540:            GetOutlookValueFromObjectModel = objOutlookItem.ReadReceiptRequested
550:        Case "RecipientReassignmentProhibited"
                'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
560:            On Error Resume Next
570:            GetOutlookValueFromObjectModel = objOutlookItem.RecipientReassignmentProhibited
580:        Case "Sent"
                'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
590:            On Error Resume Next
600:            GetOutlookValueFromObjectModel = objOutlookItem.Sent
610:            Err.Clear()
620:        Case "Submitted"
                'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
630:            On Error Resume Next
640:            GetOutlookValueFromObjectModel = objOutlookItem.Submitted
650:        Case "AllDayEvent"
                ' AllDayEvent runs under GoTo CATCH_ERROR again. Each call executes only one case,
                ' so a Resume Next set in an earlier case has no effect here, and an item without
                ' AllDayEvent reaches the handler instead of returning Nothing quietly.
                GetOutlookValueFromObjectModel = objOutlookItem.AllDayEvent
660:        Case "IsRecurring"
                ' Flags such as IsRecurring are returned as the item reports them. They are not
                ' converted, because only enumerations go through GetEnumString.
                GetOutlookValueFromObjectModel = objOutlookItem.IsRecurring
670:        Case "ReminderMinutesBeforeStart"
                ' Returned as the raw number held by the item, with no trimming, because the
                ' length limit is applied only inside Case Else.
                GetOutlookValueFromObjectModel = objOutlookItem.ReminderMinutesBeforeStart
680:        Case "BusyStatus"
                ' Enumerated properties pass their lowercased name and the item's integer value to
                ' GetEnumString, for example ("busystatus", 2). The caller receives whatever
                ' GetEnumString returns, not the number.
                GetOutlookValueFromObjectModel = GetEnumString(LCase("BusyStatus"), objOutlookItem.BusyStatus)
690:        Case "Duration"
                ' Duration is numeric and is returned unchanged. A numeric value would also fail
                ' the String test that gates trimming.
                GetOutlookValueFromObjectModel = objOutlookItem.Duration
700:        Case "Importance"
                ' A high-importance mail reports Importance as 2 in the object model, so this call
                ' becomes GetEnumString("importance", 2).
                GetOutlookValueFromObjectModel = GetEnumString(LCase("Importance"), objOutlookItem.Importance)
710:        Case "MeetingStatus"
                ' Same pattern as Importance. The lowercase literal is the first argument and the
                ' item's integer value is the second.
                GetOutlookValueFromObjectModel = GetEnumString(LCase("MeetingStatus"), objOutlookItem.MeetingStatus)
720:        Case "NoAging"
                GetOutlookValueFromObjectModel = objOutlookItem.NoAging

730:        Case "ReminderOverrideDefault"
                ' The reminder flags are plain reads under GoTo CATCH_ERROR, so an item type
                ' without reminders goes to the handler.
                GetOutlookValueFromObjectModel = objOutlookItem.ReminderOverrideDefault
740:        Case "ReminderPlaySound"
                GetOutlookValueFromObjectModel = objOutlookItem.ReminderPlaySound
760:        Case "ReminderSet"
                GetOutlookValueFromObjectModel = objOutlookItem.ReminderSet
770:        Case "ResponseRequested"
                GetOutlookValueFromObjectModel = objOutlookItem.ResponseRequested
780:        Case "ResponseStatus"
                ' ResponseStatus is converted through GetEnumString like the other enumerations in
                ' this group.
                GetOutlookValueFromObjectModel = GetEnumString(LCase("ResponseStatus"), objOutlookItem.ResponseStatus)
790:        Case "Sensitivity"
                GetOutlookValueFromObjectModel = GetEnumString(LCase("Sensitivity"), objOutlookItem.Sensitivity)
800:        Case "Size"
                ' Size bypasses the length limit, because that step sits inside Case Else and is
                ' never reached by the outer cases.
                GetOutlookValueFromObjectModel = objOutlookItem.Size
810:        Case "UnRead"
                ' UnRead is a flag and is returned without conversion.
                GetOutlookValueFromObjectModel = objOutlookItem.UnRead
820:        Case "Complete"
                GetOutlookValueFromObjectModel = objOutlookItem.Complete
830:        Case "DelegationState"
                ' DelegationState, Status and Ownership each go through GetEnumString, keyed by
                ' their own lowercased names.
                GetOutlookValueFromObjectModel = GetEnumString(LCase("DelegationState"), objOutlookItem.DelegationState)
840:        Case "Status"
                GetOutlookValueFromObjectModel = GetEnumString(LCase("Status"), objOutlookItem.Status)
850:        Case "Ownership"
                GetOutlookValueFromObjectModel = GetEnumString(LCase("Ownership"), objOutlookItem.Ownership)

860:        Case "TeamTask"
                'Team task property id not defined in 2007
                GetOutlookValueFromObjectModel = objOutlookItem.TeamTask
870:        Case "TotalWork"
                ' TotalWork and ActualWork are numeric reads under GoTo CATCH_ERROR, so asking an
                ' item type without them for these names ends in the handler.
                GetOutlookValueFromObjectModel = objOutlookItem.TotalWork
880:        Case "ActualWork"
                GetOutlookValueFromObjectModel = objOutlookItem.ActualWork
890:        Case "Ordinal"
                ' Ordinal is returned as the item reports it.
                GetOutlookValueFromObjectModel = objOutlookItem.Ordinal
900:        Case "Gender"
                ' Gender is converted through GetEnumString with the key "gender".
                GetOutlookValueFromObjectModel = GetEnumString(LCase("Gender"), objOutlookItem.Gender)
910:        Case "HasPicture"
                GetOutlookValueFromObjectModel = objOutlookItem.HasPicture
920:        Case "Journal"
                ' Journal is a flag and is returned unchanged.
                GetOutlookValueFromObjectModel = objOutlookItem.Journal
930:        Case "SelectedMailingAddress"
                ' SelectedMailingAddress is the last enumeration in the outer level. Any name not
                ' matched so far falls into Case Else below.
                GetOutlookValueFromObjectModel = GetEnumString(LCase("SelectedMailingAddress"), objOutlookItem.SelectedMailingAddress)

940:        Case Else
950:            Select Case strField
                    ' The inner Select tests the same string again. A name listed at both levels
                    ' would only ever reach the outer one. Subject itself runs under GoTo
                    ' CATCH_ERROR.
                    Case "Subject"
960:                    GetOutlookValueFromObjectModel = objOutlookItem.Subject
970:                Case "FlagRequest"
                        'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
980:                    On Error Resume Next
990:                    GetOutlookValueFromObjectModel = objOutlookItem.FlagRequest
1000:               Case "ReceivedByName"
                        'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
1010:                   On Error Resume Next
1020:                   GetOutlookValueFromObjectModel = objOutlookItem.ReceivedByName
1030:               Case "ReceivedOnBehalfOfName"
                        'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
1040:                   On Error Resume Next
1050:                   GetOutlookValueFromObjectModel = objOutlookItem.ReceivedOnBehalfOfName
1060:               Case "ReplyRecipientNames"
                        'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
1070:                   On Error Resume Next
1080:                   GetOutlookValueFromObjectModel = objOutlookItem.ReplyRecipientNames
1090:               Case "SenderName"
                        'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
1100:                   On Error Resume Next
1110:                   GetOutlookValueFromObjectModel = objOutlookItem.SenderName
1120:               Case "SenderEmailAddress"
                        'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
1130:                   On Error Resume Next
1140:                   GetOutlookValueFromObjectModel = objOutlookItem.SenderEmailAddress
1150:               Case "SentOnBehalfOfName"
                        'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
1160:                   On Error Resume Next
1170:                   GetOutlookValueFromObjectModel = objOutlookItem.SentOnBehalfOfName
1180:               Case "VotingResponse"
                        'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
1190:                   On Error Resume Next
1200:                   GetOutlookValueFromObjectModel = objOutlookItem.VotingResponse


1210:               Case "BillingInformation"
                        'NOTE: ERROR TRAPPING CONTINUES AS NOT ALL ITEM TYPES SUPPORT THIS PROPERTY
1220:                   On Error Resume Next
1230:                   GetOutlookValueFromObjectModel = objOutlookItem.BillingInformation
1240:                   Err.Clear()
1250:               Case "Categories"
                        ' Categories runs under GoTo CATCH_ERROR, because the Resume Next cases
                        ' above change the mode only when they run. When one of them does run, for
                        ' example FlagRequest on an item without it, the failed read leaves the
                        ' result at Nothing, and any error in the length check below is swallowed
                        ' too.
                        GetOutlookValueFromObjectModel = objOutlookItem.Categories
1260:               Case "Companies"
                        ' Companies is text, so its value is passed through the length limit after
                        ' the Select.
                        GetOutlookValueFromObjectModel = objOutlookItem.Companies
1270:               Case "ConversationIndex"
                        ' ConversationIndex is returned as a String, so a long value is handed to
                        ' Get250CharactersLimitValue like any other text here.
                        GetOutlookValueFromObjectModel = objOutlookItem.ConversationIndex
1280:               Case "ConversationTopic"
                        GetOutlookValueFromObjectModel = objOutlookItem.ConversationTopic
1290:               Case "EntryID"
                        ' EntryID is also text and passes through the length limit, as does every
                        ' String result in this inner Select.
                        GetOutlookValueFromObjectModel = objOutlookItem.EntryID
1300:               Case "Location"
                        GetOutlookValueFromObjectModel = objOutlookItem.Location
1310:               Case "MeetingWorkspaceURL"
                        GetOutlookValueFromObjectModel = objOutlookItem.MeetingWorkspaceURL
1320:               Case "MessageClass"
                        ' MessageClass is read under GoTo CATCH_ERROR, so an item type that lacks
                        ' it goes to the handler.
                        GetOutlookValueFromObjectModel = objOutlookItem.MessageClass
1330:               Case "Mileage"
                        GetOutlookValueFromObjectModel = objOutlookItem.Mileage
1340:               Case "OptionalAttendees"
                        ' The attendee lists are single strings holding several names, so long
                        ' lists are the values most likely to reach the length limit.
                        GetOutlookValueFromObjectModel = objOutlookItem.OptionalAttendees
1350:               Case "Organizer"
                        GetOutlookValueFromObjectModel = objOutlookItem.Organizer
1360:               Case "ReminderSoundFile"
                        GetOutlookValueFromObjectModel = objOutlookItem.ReminderSoundFile
1370:               Case "RequiredAttendees"
                        GetOutlookValueFromObjectModel = objOutlookItem.RequiredAttendees
1380:               Case "Resources"
                        GetOutlookValueFromObjectModel = objOutlookItem.Resources
1390:               Case "CardData"
                        ' CardData is text and goes through the same String test after the Select.
                        GetOutlookValueFromObjectModel = objOutlookItem.CardData
1400:               Case "ContactNames"
                        GetOutlookValueFromObjectModel = objOutlookItem.ContactNames
1410:               Case "Delegator"
                        ' Delegator, Owner and Role are task fields. Items that do not expose them
                        ' raise an error that goes to the handler.
                        GetOutlookValueFromObjectModel = objOutlookItem.Delegator
1420:               Case "Owner"
                        GetOutlookValueFromObjectModel = objOutlookItem.Owner
1430:               Case "Role"
                        GetOutlookValueFromObjectModel = objOutlookItem.Role
1440:               Case "SchedulePlusPriority"
                        GetOutlookValueFromObjectModel = objOutlookItem.SchedulePlusPriority
1450:               Case "StatusOnCompletionRecipients"
                        GetOutlookValueFromObjectModel = objOutlookItem.StatusOnCompletionRecipients
1460:               Case "StatusUpdateRecipients"
                        GetOutlookValueFromObjectModel = objOutlookItem.StatusUpdateRecipients
1470:               Case "AssistantName"
                        ' The contact fields start here. Each one is a plain read under GoTo
                        ' CATCH_ERROR, so asking a mail item for one of them ends in the handler.
                        GetOutlookValueFromObjectModel = objOutlookItem.AssistantName
1480:               Case "AssistantTelephoneNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.AssistantTelephoneNumber
1490:               Case "Business2TelephoneNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.Business2TelephoneNumber
1500:               Case "BusinessAddress"
                        ' BusinessAddress is a multi-line string, so it is a likely candidate for
                        ' the length limit.
                        GetOutlookValueFromObjectModel = objOutlookItem.BusinessAddress
1510:               Case "BusinessAddressCity"
                        GetOutlookValueFromObjectModel = objOutlookItem.BusinessAddressCity
1520:               Case "BusinessAddressCountry"
                        GetOutlookValueFromObjectModel = objOutlookItem.BusinessAddressCountry
1530:               Case "BusinessAddressPostalCode"
                        GetOutlookValueFromObjectModel = objOutlookItem.BusinessAddressPostalCode
1540:               Case "BusinessAddressPostOfficeBox"
                        GetOutlookValueFromObjectModel = objOutlookItem.BusinessAddressPostOfficeBox
1550:               Case "BusinessAddressState"
                        GetOutlookValueFromObjectModel = objOutlookItem.BusinessAddressState
1560:               Case "BusinessAddressStreet"
                        GetOutlookValueFromObjectModel = objOutlookItem.BusinessAddressStreet
1570:               Case "BusinessFaxNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.BusinessFaxNumber
1580:               Case "BusinessHomePage"
                        GetOutlookValueFromObjectModel = objOutlookItem.BusinessHomePage
1590:               Case "BusinessTelephoneNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.BusinessTelephoneNumber
1600:               Case "CallbackTelephoneNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.CallbackTelephoneNumber
1610:               Case "CarTelephoneNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.CarTelephoneNumber
1620:               Case "Children"
                        GetOutlookValueFromObjectModel = objOutlookItem.Children
1630:               Case "CompanyMainTelephoneNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.CompanyMainTelephoneNumber
1640:               Case "CompanyName"
                        GetOutlookValueFromObjectModel = objOutlookItem.CompanyName
1650:               Case "ComputerNetworkName"
                        GetOutlookValueFromObjectModel = objOutlookItem.ComputerNetworkName
1660:               Case "CustomerID"
                        ' CustomerID is read as text and trimmed through the same path as the
                        ' address fields.
                        GetOutlookValueFromObjectModel = objOutlookItem.CustomerID
1670:               Case "Department"
                        GetOutlookValueFromObjectModel = objOutlookItem.Department
1680:               Case "FileAs"
                        GetOutlookValueFromObjectModel = objOutlookItem.FileAs
1690:               Case "FirstName"
                        GetOutlookValueFromObjectModel = objOutlookItem.FirstName
1700:               Case "FTPSite"
                        GetOutlookValueFromObjectModel = objOutlookItem.FTPSite
1710:               Case "FullName"
                        GetOutlookValueFromObjectModel = objOutlookItem.FullName
1720:               Case "GovernmentIDNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.GovernmentIDNumber
1730:               Case "Hobby"
                        GetOutlookValueFromObjectModel = objOutlookItem.Hobby
1740:               Case "Home2TelephoneNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.Home2TelephoneNumber
1750:               Case "HomeAddress"
                        GetOutlookValueFromObjectModel = objOutlookItem.HomeAddress
1760:               Case "HomeAddressCity"
                        GetOutlookValueFromObjectModel = objOutlookItem.HomeAddressCity
1770:               Case "HomeAddressCountry"
                        GetOutlookValueFromObjectModel = objOutlookItem.HomeAddressCountry
1780:               Case "HomeAddressPostOfficeBox"
                        GetOutlookValueFromObjectModel = objOutlookItem.HomeAddressPostOfficeBox
1790:               Case "HomeAddressState"
                        GetOutlookValueFromObjectModel = objOutlookItem.HomeAddressState
1800:               Case "HomeAddressStreet"
                        GetOutlookValueFromObjectModel = objOutlookItem.HomeAddressStreet
1810:               Case "HomeFaxNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.HomeFaxNumber
1820:               Case "HomeTelephoneNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.HomeTelephoneNumber
1830:               Case "IMAddress"
                        GetOutlookValueFromObjectModel = objOutlookItem.IMAddress
1840:               Case "Initials"
                        GetOutlookValueFromObjectModel = objOutlookItem.Initials
1850:               Case "InternetFreeBusyAddress"
                        GetOutlookValueFromObjectModel = objOutlookItem.InternetFreeBusyAddress
1860:               Case "ISDNNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.ISDNNumber
1870:               Case "JobTitle"
                        GetOutlookValueFromObjectModel = objOutlookItem.JobTitle
1880:               Case "Language"
                        ' Language is a plain text read with no conversion.
                        GetOutlookValueFromObjectModel = objOutlookItem.Language
1890:               Case "LastName"
                        GetOutlookValueFromObjectModel = objOutlookItem.LastName
1900:               Case "MailingAddress"
                        GetOutlookValueFromObjectModel = objOutlookItem.MailingAddress
1910:               Case "MailingAddressCity"
                        GetOutlookValueFromObjectModel = objOutlookItem.MailingAddressCity
1920:               Case "MailingAddressCountry"
                        GetOutlookValueFromObjectModel = objOutlookItem.MailingAddressCountry
1930:               Case "MailingAddressPostalCode"
                        GetOutlookValueFromObjectModel = objOutlookItem.MailingAddressPostalCode
1940:               Case "MailingAddressPostOfficeBox"
                        GetOutlookValueFromObjectModel = objOutlookItem.MailingAddressPostOfficeBox
1950:               Case "MailingAddressState"
                        GetOutlookValueFromObjectModel = objOutlookItem.MailingAddressState
1960:               Case "MailingAddressStreet"
                        GetOutlookValueFromObjectModel = objOutlookItem.MailingAddressStreet
1970:               Case "ManagerName"
                        GetOutlookValueFromObjectModel = objOutlookItem.ManagerName
1980:               Case "MiddleName"
                        GetOutlookValueFromObjectModel = objOutlookItem.MiddleName
1990:               Case "MobileTelephoneNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.MobileTelephoneNumber
2000:               Case "NetMeetingServer"
                        GetOutlookValueFromObjectModel = objOutlookItem.NetMeetingServer
2010:               Case "NickName"
                        GetOutlookValueFromObjectModel = objOutlookItem.NickName
2020:               Case "OfficeLocation"
                        GetOutlookValueFromObjectModel = objOutlookItem.OfficeLocation
2030:               Case "OrganizationalIDNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.OrganizationalIDNumber
2040:               Case "OtherAddress"
                        ' OtherAddress is a multi-line string and passes through the same String
                        ' test.
                        GetOutlookValueFromObjectModel = objOutlookItem.OtherAddress
2050:               Case "OtherAddressCity"
                        GetOutlookValueFromObjectModel = objOutlookItem.OtherAddressCity
2060:               Case "OtherAddressCountry"
                        GetOutlookValueFromObjectModel = objOutlookItem.OtherAddressCountry
2070:               Case "OtherAddressPostalCode"
                        GetOutlookValueFromObjectModel = objOutlookItem.OtherAddressPostalCode
2080:               Case "OtherAddressState"
                        GetOutlookValueFromObjectModel = objOutlookItem.OtherAddressState
2090:               Case "OtherAddressStreet"
                        GetOutlookValueFromObjectModel = objOutlookItem.OtherAddressStreet
2100:               Case "OtherFaxNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.OtherFaxNumber
2110:               Case "OtherTelephoneNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.OtherTelephoneNumber
2120:               Case "PagerNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.PagerNumber
2130:               Case "PersonalHomePage"
                        GetOutlookValueFromObjectModel = objOutlookItem.PersonalHomePage
2140:               Case "PrimaryTelephoneNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.PrimaryTelephoneNumber
2150:               Case "Profession"
                        GetOutlookValueFromObjectModel = objOutlookItem.Profession
2160:               Case "RadioTelephoneNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.RadioTelephoneNumber
2170:               Case "ReferredBy"
                        GetOutlookValueFromObjectModel = objOutlookItem.ReferredBy
2180:               Case "Spouse"
                        GetOutlookValueFromObjectModel = objOutlookItem.Spouse
2190:               Case "Suffix"
                        GetOutlookValueFromObjectModel = objOutlookItem.Suffix
2200:               Case "TelexNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.TelexNumber
2210:               Case "Title"
                        GetOutlookValueFromObjectModel = objOutlookItem.Title
2220:               Case "TTYTDDTelephoneNumber"
                        GetOutlookValueFromObjectModel = objOutlookItem.TTYTDDTelephoneNumber
2230:               Case "User1"
                        ' User1 to User4 are fixed contact properties read by name here.
                        GetOutlookValueFromObjectModel = objOutlookItem.User1
2240:               Case "User2"
                        GetOutlookValueFromObjectModel = objOutlookItem.User2
2250:               Case "User3"
                        GetOutlookValueFromObjectModel = objOutlookItem.User3
2260:               Case "User4"
                        GetOutlookValueFromObjectModel = objOutlookItem.User4
2270:               Case "WebPage"
                        GetOutlookValueFromObjectModel = objOutlookItem.WebPage
2280:               Case "YomiCompanyName"
                        GetOutlookValueFromObjectModel = objOutlookItem.YomiCompanyName
2290:               Case "YomiFirstName"
                        GetOutlookValueFromObjectModel = objOutlookItem.YomiFirstName
2300:               Case "YomiLastName"
                        ' After this inner Select ends, the String test decides trimming. A
                        ' 300-character Subject is a String and is passed to
                        ' Get250CharactersLimitValue. A Nothing result from an unmatched name
                        ' fails TypeOf and is returned unchanged.
                        GetOutlookValueFromObjectModel = objOutlookItem.YomiLastName
2310:           End Select

                'HEADER AND BODY ARE RESTRICTED TO 250 CHARACTERS
                If TypeOf GetOutlookValueFromObjectModel Is String Then
2320:               GetOutlookValueFromObjectModel = Get250CharactersLimitValue(GetOutlookValueFromObjectModel)
2330:           End If
2340:   End Select

2350:   Exit Function
2360:

' Reached when a read fails under GoTo CATCH_ERROR. Erl() returns the numeric label of the failing
' statement, so a failed CreationTime read reports 160 and a failed Subject read reports 960. The
' numbered labels throughout the function exist so these reports point at a statement.
CATCH_ERROR:
2370:   subGlobalErrorHandler(Err, Erl(), "TicketData.GetOutlookValueFromObjectModel", "")
        ' The handler exits rather than resuming. When the property read itself failed, the
        ' assignment never completed, so the caller receives the initial Nothing.
        Exit Function

    End Function

End Class
