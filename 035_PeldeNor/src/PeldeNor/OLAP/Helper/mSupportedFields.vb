' Holds the set of Outlook item property names the program treats as supported, and separately
' classifies which names hold date/time values. LoadSupportFields fills dicSupportFields from the
' comma-separated constant, and the dictionary stays empty until that sub has run.
' IsDateFieldOutlookInternal works from its own fixed list. Both compare names in lower case.
Option Explicit On

Namespace PeldeNor.OLAP.Helper
Public Module mSupportedFields
    ''' <summary>
    ''' Public and shared by all callers, with key and value both set to the same lower-case name.
    ''' The default comparer is case-sensitive, so lookups must use lower-case, trimmed names.
    ''' </summary>
    Public dicSupportFields As Dictionary(Of String, String) = New Dictionary(Of String, String)


    ''' <summary>
    ''' The spacing between names is uneven, e.g. "ActualWork , AllDayEvent" and
    ''' "BusyStatus,CallbackTelephoneNumber". The loader trims every piece, and repeated names such
    ''' as IsRecurring are loaded only once.
    ''' </summary>
    Private Const Outlook_Supported_fields As String = "ActualWork , AllDayEvent, AlternateRecipientAllowed, Anniversary, AssistantName, AssistantTelephoneNumber, AutoForwarded, BCC, BillingInformation, Birthday, Business2TelephoneNumber, BusinessAddress, BusinessAddressCity, BusinessAddressCountry, BusinessAddressPostalCode, BusinessAddressPostOfficeBox, BusinessAddressState, BusinessAddressStreet, BusinessFaxNumber, BusinessHomePage, BusinessTelephoneNumber, BusyStatus,CallbackTelephoneNumber, CardData, CarTelephoneNumber, Categories, cc, CheckSum, Children, Color, Companies, CompanyMainTelephoneNumber, CompanyName, Complete, ComputerNetworkName, ConferenceServerAllowExternal, ConferenceServerPassword, ContactAccount, ContactNames, ConversationIndex, ConversationTopic, CreationTime, CustomerID, DateCompleted, DeferredDeliveryTime, DelegationState, Delegator, DeleteAfterSubmit, Department, DLName, DueDate, Duration, Email1Address, Email1AddressType, Email1DisplayName, Email1EntryID, Email2Address, Email2AddressType, Email2DisplayName, Email2EtryID, Email3Address, Email3AddressType, Email3DisplayName, Email3EntryID, End, EndInEndTimeZone, EndUTC, EntryID, ExpiryTime, FileAs, FirstName, FlagDueBy, FlagIcon, FlagRequest, FlagStatus, FTPSite, FullName, Gender, GlobalAppointmentID, GovernmentIDNumber, HasPicture, Height, HidePaperClip, Hobby, Home2TelephoneNumber, HomeAddress, HomeAddressCity, HomeAddressCountry, HomeAddressPostalCode, HomeAddressPostOfficeBox, HomeAddressState, HomeAddressStreet, HomeFaxNumber, HomeTelephoneNumber, IMAddress, Importance, Initials, InternetCodepage, InternetFreeBusyAddress, ISDNNumber, IsOnlineMeeting, IsRecurring, IsRecurring, JobTitle, Journal, Language, LastModificationTime, LastName, Left, Location, MailingAddress, MailingAddressCity, MailingAddressCountry, MailingAddressPostalCode, MailingAddressPostOfficeBox, MailingAddressState, MailingAddressStreet, ManagerName, MeetingStatus, MeetingWorkspaceURL, MessageClass, MiddleName, Mileage, MobileTelephoneNumber, NetMeetingAutoStart, NetMeetingDocPathName, NetMeetingOrganizerAlias, NetMeetingServer, NetMeetingType, NetShowURL, NickName, NoAging, OfficeLocation, OptionalAttendees, Ordinal, OrganizationalIDNumber, Organizer, OriginatorDeliveryReportRequested, OtherAddress, OtherAddressCity, OtherAddressCountry, OtherAddressPostalCode, OtherAddressPostOfficeBox , OtherAddressState, OtherAddressStreet, OtherFaxNumber, OtherTelephoneNumber, OutlookInternalVersion, OutlookVersion, Owner, Ownership, PagerNumber, PersonalHomePage, PrimaryTelephoneNumber, Profession, RadioTelephoneNumber, ReadReceiptRequested, ReceivedByEntryID, ReceivedByName, ReceivedOnBehalfOfEntryID, ReceivedOnBehalfOfName, ReceivedTime, RecipientReassignmentProhibited, ReferredBy, ReminderMinutesBeforeStart, ReminderOverrideDefault, ReminderPlaySound, ReminderSet, ReminderSoundFile, ReminderTime, ReplyRecipientNames, ReplyTime, RequiredAttendees, Resources, ResponseRequested, ResponseStatus, Role, SaveSentMessageFolder, SchedulePlusPriority, SelectedMailingAddress, SenderEmailAddress, SenderEmailype, SenderEntryID, SenderName, Sensitivity, Sent, SentOn, SentOnBehalfOfEmailAddress, SentOnBehalfOfEmailType, SentOnBehalfOfEntryID, SentOnBehalfOfName, Size, Spouse, Start, StartDate, StartInStartTimeZone, StartUTC, Status, StatusOnCompletionRecipients, StatusUpdateRecipients, Subject, Submitted, Suffix, TeamTask, TelexNumber, Title, To, Top, TotalWork, TTYTDDTelephoneNumber, UnRead, User1, User2, User3, User4, VotingResponse, WebPage, Width, YomiCompanyName, YomiFirstName, YomiLastName"

    Public Sub LoadSupportFields()
        'just loads the list of supported fields from the recent version into a dictionary-object
        Dim arrFields As Object

        On Error GoTo L0
        Dim varField As Object

        ' Each call replaces the dictionary with a new one, so reloading starts clean, but any
        ' reference taken to the previous instance keeps the old contents.
        dicSupportFields = New Dictionary(Of String, String)

        ' Lower-casing before the split makes every key lower case, e.g. " AllDayEvent" becomes
        ' "alldayevent" after Trim.
        arrFields = Split(LCase(Outlook_Supported_fields), ",")
        For Each varField In arrFields
            ' Skips duplicates that Add would reject with an exception; that exception would jump
            ' to L0 and end the load early.
            If Not dicSupportFields.ContainsKey(Trim(varField)) Then
                dicSupportFields.Add(Trim(varField), Trim(varField))
            End If
        Next

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "modSupportFields.LoadSupportFields", "")
    End Sub

    Public Function IsDateFieldOutlookInternal(ByVal strField As String) As Boolean

        ' returns if a field is DateTime or not
        On Error GoTo L19
        Dim RetVal As Boolean

        ' Matching ignores case but must be exact: "StartUTC" gives True, while names not listed
        ' here, such as "CreationTime", give False.
        Select Case LCase(strField)
            Case "deferreddeliverytime", "expirytime", "end", "start", "endinendtimezone", "endutc", "replytime", "startinstarttimezone", "startutc", "datecompleted", "startdate", "duedate", "remindertime", "birthday"
                'The property value is a Double, Double is the date/time type used by Outlook.
                ' This is the properties which belong to date due to my testing
                RetVal = True

        End Select

        IsDateFieldOutlookInternal = RetVal
        Exit Function

' After the handler runs, the function returns False.
L19:
        Call subGlobalErrorHandler(Err, Erl, "modSupportFields.IsDateFieldOutlookInternal", "")
    End Function
End Module
End Namespace
