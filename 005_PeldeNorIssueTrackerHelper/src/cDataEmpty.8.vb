' Reads one named property from an Outlook item held as a late-bound Object and returns its value,
' so callers can fetch values by field name instead of through typed member access. A two-level
' Select Case picks the property. Enumeration-valued properties are turned into text through
' mOutlookCode.GetEnumString. Only values read in the second level are checked for strings and
' passed through Get250CharactersLimitValue. Most failed reads fall to a handler that reports
' through subGlobalErrorHandler, while a fixed set of sender, receipt and flag properties switch
' to On Error Resume Next so that a missing member just yields Nothing.
Imports Microsoft.SharePoint.Client
Imports Microsoft.SharePoint
Imports Microsoft.Identity.Client
Imports System.Security.Cryptography.X509Certificates

Partial Public Class cDataEmpty
    ''' <summary>
    ''' Returns the value of the property named by strField on objOutlookItem, using late binding so
    ''' that any item object exposing that member can be read; whether a given name works depends on
    ''' the item actually having it. The result is Nothing when strField matches no case, when a
    ''' read under Resume Next fails, or when an error reaches the handler, because the return value
    ''' is only assigned after the Select finishes.
    ''' </summary>
    Public Function GetOutlookValueFromObjectModel(objOutlookItem As Object, strField As String) As Object
        'gets a value from the Outlook object model for the field provided
        On Error GoTo GeneralErrorHandler
        ' Starts as Nothing so that an unmatched field name, or a read skipped under Resume Next,
        ' is returned as Nothing rather than some earlier value.
        Dim objNormal As Object = Nothing

        ' strField is compared against the case labels below; for example "ReceivedTime" is
        ' answered in this first Select, while "Subject" matches none of its labels and goes
        ' through Case Else into the second Select.
        Select Case strField
            ' Date and time properties are returned as read, with no string limit applied, because
            ' the limit check sits only in the Case Else branch.
            Case "DeferredDeliveryTime"
                objNormal = objOutlookItem.DeferredDeliveryTime
            Case "CreationTime"
                objNormal = objOutlookItem.CreationTime
            Case "DateCompleted"
                objNormal = objOutlookItem.DateCompleted
            Case "LastModificationTime"
                objNormal = objOutlookItem.LastModificationTime
            Case "ReceivedTime"
                objNormal = objOutlookItem.ReceivedTime
            Case "ReminderTime"
                objNormal = objOutlookItem.ReminderTime
            Case "ReplyTime"
                objNormal = objOutlookItem.ReplyTime
            Case "Start"
                objNormal = objOutlookItem.Start
            Case "StartDate"
                objNormal = objOutlookItem.StartDate
            Case "Birthday"
                objNormal = objOutlookItem.Birthday
            Case "DueDate"
                objNormal = objOutlookItem.DueDate
            Case "End"
                ' End is a Visual Basic keyword, so the member name is bracketed to be read as the
                ' item's property rather than as a statement.
                objNormal = objOutlookItem.[End]
            Case "ExpiryTime"
                objNormal = objOutlookItem.ExpiryTime
            Case "SentOn"
                objNormal = objOutlookItem.SentOn
            Case "AlternateRecipientAllowed"
                ' From here on, errors are ignored for the rest of the call. If the item lacks
                ' this member, the read is skipped, objNormal stays Nothing and the function
                ' returns Nothing instead of reaching GeneralErrorHandler. Each case below that
                ' sets Resume Next behaves the same way.
                On Error Resume Next
                objNormal = objOutlookItem.AlternateRecipientAllowed
            Case "AutoForwarded"
                On Error Resume Next
                objNormal = objOutlookItem.AutoForwarded
            Case "DeleteAfterSubmit"
                On Error Resume Next
                objNormal = objOutlookItem.DeleteAfterSubmit
            Case "OriginatorDeliveryReportRequested"
                On Error Resume Next
                objNormal = objOutlookItem.OriginatorDeliveryReportRequested
            Case "ReadReceiptRequested"
                On Error Resume Next
                objNormal = objOutlookItem.ReadReceiptRequested
            Case "RecipientReassignmentProhibited"
                On Error Resume Next
                objNormal = objOutlookItem.RecipientReassignmentProhibited
            Case "Sent"
                On Error Resume Next
                objNormal = objOutlookItem.Sent
                ' Clears any error left by a skipped read, so Err holds nothing when the function
                ' returns; only this case and BillingInformation clear it, and the other Resume
                ' Next cases leave a failed read's error in Err.
                Err.Clear()
            Case "Submitted"
                On Error Resume Next
                objNormal = objOutlookItem.Submitted
            Case "AllDayEvent"
                ' Unlike the Resume Next group, these reads have no local guard: asking for
                ' AllDayEvent on an item without that member raises an error that jumps to
                ' GeneralErrorHandler, and the call returns Nothing.
                objNormal = objOutlookItem.AllDayEvent
            Case "IsRecurring"
                objNormal = objOutlookItem.IsRecurring
            Case "ReminderMinutesBeforeStart"
                objNormal = objOutlookItem.ReminderMinutesBeforeStart
            Case "BusyStatus"
                ' Enumeration properties are converted by passing a lower-case key and the raw
                ' value to mOutlookCode.GetEnumString. Its result is returned as is, with no
                ' string limit applied. For example, "Importance" sends the key "importance"
                ' together with objOutlookItem.Importance.
                objNormal = mOutlookCode.GetEnumString("busystatus", objOutlookItem.BusyStatus)
            Case "Duration"
                objNormal = objOutlookItem.Duration
            Case "Importance"
                objNormal = mOutlookCode.GetEnumString("importance", objOutlookItem.Importance)
            Case "MeetingStatus"
                objNormal = mOutlookCode.GetEnumString("meetingstatus", objOutlookItem.MeetingStatus)
            Case "NoAging"
                objNormal = objOutlookItem.NoAging
            Case "ReminderOverrideDefault"
                objNormal = objOutlookItem.ReminderOverrideDefault
            Case "ReminderPlaySound"
                objNormal = objOutlookItem.ReminderPlaySound
            Case "ReminderSet"
                objNormal = objOutlookItem.ReminderSet
            Case "ResponseRequested"
                objNormal = objOutlookItem.ResponseRequested
            Case "ResponseStatus"
                objNormal = mOutlookCode.GetEnumString("responsestatus", objOutlookItem.ResponseStatus)
            Case "Sensitivity"
                objNormal = mOutlookCode.GetEnumString("sensitivity", objOutlookItem.Sensitivity)
            Case "Size"
                objNormal = objOutlookItem.Size
            Case "UnRead"
                objNormal = objOutlookItem.UnRead
            Case "Complete"
                objNormal = objOutlookItem.Complete
            Case "DelegationState"
                objNormal = mOutlookCode.GetEnumString("delegationstate", objOutlookItem.DelegationState)
            Case "Status"
                objNormal = mOutlookCode.GetEnumString("status", objOutlookItem.Status)
            Case "Ownership"
                objNormal = mOutlookCode.GetEnumString("ownership", objOutlookItem.Ownership)
            Case "TeamTask"
                objNormal = objOutlookItem.TeamTask
            Case "TotalWork"
                objNormal = objOutlookItem.TotalWork
            Case "ActualWork"
                objNormal = objOutlookItem.ActualWork
            Case "Ordinal"
                objNormal = objOutlookItem.Ordinal
            Case "Gender"
                objNormal = mOutlookCode.GetEnumString("gender", objOutlookItem.Gender)
            Case "HasPicture"
                objNormal = objOutlookItem.HasPicture
            Case "Journal"
                objNormal = objOutlookItem.Journal
            Case "SelectedMailingAddress"
                objNormal = mOutlookCode.GetEnumString("selectedmailingaddress", objOutlookItem.SelectedMailingAddress)
            ' Names not handled above fall to a second Select. Only values read there are subject
            ' to the string check that follows it, and a name matching neither Select leaves
            ' objNormal as Nothing.
            Case Else
                Select Case strField
                    Case "Subject"
                        objNormal = objOutlookItem.Subject
                    Case "FlagRequest"
                        ' Resume Next works here as in the first group: a failed read leaves
                        ' objNormal as Nothing, and the setting stays in force through the string
                        ' check after the inner Select.
                        On Error Resume Next
                        objNormal = objOutlookItem.FlagRequest
                    Case "ReceivedByName"
                        On Error Resume Next
                        objNormal = objOutlookItem.ReceivedByName
                    Case "ReceivedOnBehalfOfName"
                        On Error Resume Next
                        objNormal = objOutlookItem.ReceivedOnBehalfOfName
                    Case "ReplyRecipientNames"
                        On Error Resume Next
                        objNormal = objOutlookItem.ReplyRecipientNames
                    Case "SenderName"
                        On Error Resume Next
                        objNormal = objOutlookItem.SenderName
                    Case "SenderEmailAddress"
                        On Error Resume Next
                        objNormal = objOutlookItem.SenderEmailAddress
                    Case "SentOnBehalfOfName"
                        On Error Resume Next
                        objNormal = objOutlookItem.SentOnBehalfOfName
                    Case "VotingResponse"
                        On Error Resume Next
                        objNormal = objOutlookItem.VotingResponse
                    Case "BillingInformation"
                        On Error Resume Next
                        objNormal = objOutlookItem.BillingInformation
                        ' Clears the error from a failed BillingInformation read, matching the
                        ' Sent case in the first group.
                        Err.Clear()
                    Case "Categories"
                        ' From here on, the reads are unguarded, so a missing member sends control
                        ' to GeneralErrorHandler and the call returns Nothing.
                        objNormal = objOutlookItem.Categories

                    Case "Companies"
                        objNormal = objOutlookItem.Companies

                    Case "ConversationIndex"
                        objNormal = objOutlookItem.ConversationIndex

                    Case "ConversationTopic"
                        objNormal = objOutlookItem.ConversationTopic

                    Case "EntryID"
                        objNormal = objOutlookItem.EntryID
                    Case "Location"
                        objNormal = objOutlookItem.Location
                    Case "MeetingWorkspaceURL"
                        objNormal = objOutlookItem.MeetingWorkspaceURL

                    Case "MessageClass"
                        objNormal = objOutlookItem.MessageClass

                    Case "Mileage"
                        objNormal = objOutlookItem.Mileage

                    Case "OptionalAttendees"
                        objNormal = objOutlookItem.OptionalAttendees

                    Case "Organizer"
                        objNormal = objOutlookItem.Organizer

                    Case "ReminderSoundFile"
                        objNormal = objOutlookItem.ReminderSoundFile
                    Case "RequiredAttendees"
                        objNormal = objOutlookItem.RequiredAttendees
                    Case "Resources"
                        objNormal = objOutlookItem.Resources
                    Case "CardData"
                        objNormal = objOutlookItem.CardData
                    Case "ContactNames"
                        objNormal = objOutlookItem.ContactNames
                    Case "Delegator"
                        objNormal = objOutlookItem.Delegator
                    Case "Owner"
                        objNormal = objOutlookItem.Owner
                    Case "Role"
                        objNormal = objOutlookItem.Role
                    Case "SchedulePlusPriority"
                        objNormal = objOutlookItem.SchedulePlusPriority
                    Case "StatusOnCompletionRecipients"
                        objNormal = objOutlookItem.StatusOnCompletionRecipients
                    Case "StatusUpdateRecipients"
                        objNormal = objOutlookItem.StatusUpdateRecipients
                    Case "AssistantName"
                        objNormal = objOutlookItem.AssistantName
                    Case "AssistantTelephoneNumber"
                        objNormal = objOutlookItem.AssistantTelephoneNumber
                    Case "Business2TelephoneNumber"
                        objNormal = objOutlookItem.Business2TelephoneNumber
                    Case "BusinessAddress"
                        objNormal = objOutlookItem.BusinessAddress
                    Case "BusinessAddressCity"
                        objNormal = objOutlookItem.BusinessAddressCity
                    Case "BusinessAddressCountry"
                        objNormal = objOutlookItem.BusinessAddressCountry
                    Case "BusinessAddressPostalCode"
                        objNormal = objOutlookItem.BusinessAddressPostalCode
                    Case "BusinessAddressPostOfficeBox"
                        objNormal = objOutlookItem.BusinessAddressPostOfficeBox
                    Case "BusinessAddressState"
                        objNormal = objOutlookItem.BusinessAddressState
                    Case "BusinessAddressStreet"
                        objNormal = objOutlookItem.BusinessAddressStreet
                    Case "BusinessFaxNumber"
                        objNormal = objOutlookItem.BusinessFaxNumber
                    Case "BusinessHomePage"
                        objNormal = objOutlookItem.BusinessHomePage
                    Case "BusinessTelephoneNumber"
                        objNormal = objOutlookItem.BusinessTelephoneNumber
                    Case "CallbackTelephoneNumber"
                        objNormal = objOutlookItem.CallbackTelephoneNumber
                    Case "CarTelephoneNumber"
                        objNormal = objOutlookItem.CarTelephoneNumber
                    Case "Children"
                        objNormal = objOutlookItem.Children
                    Case "CompanyMainTelephoneNumber"
                        objNormal = objOutlookItem.CompanyMainTelephoneNumber
                    Case "CompanyName"
                        objNormal = objOutlookItem.CompanyName
                    Case "ComputerNetworkName"
                        objNormal = objOutlookItem.ComputerNetworkName
                    Case "CustomerID"
                        objNormal = objOutlookItem.CustomerID
                    Case "Department"
                        objNormal = objOutlookItem.Department
                    Case "FileAs"
                        objNormal = objOutlookItem.FileAs
                    Case "FirstName"
                        objNormal = objOutlookItem.FirstName
                    Case "FTPSite"
                        objNormal = objOutlookItem.FTPSite
                    Case "FullName"
                        objNormal = objOutlookItem.FullName
                    Case "GovernmentIDNumber"
                        objNormal = objOutlookItem.GovernmentIDNumber
                    Case "Hobby"
                        objNormal = objOutlookItem.Hobby
                    Case "Home2TelephoneNumber"
                        objNormal = objOutlookItem.Home2TelephoneNumber

                    Case "HomeAddress"
                        objNormal = objOutlookItem.HomeAddress
                    Case "HomeAddressCity"
                        objNormal = objOutlookItem.HomeAddressCity
                    Case "HomeAddressCountry"
                        objNormal = objOutlookItem.HomeAddressCountry
                    Case "HomeAddressPostOfficeBox"
                        objNormal = objOutlookItem.HomeAddressPostOfficeBox
                    Case "HomeAddressState"
                        objNormal = objOutlookItem.HomeAddressState
                    Case "HomeAddressStreet"
                        objNormal = objOutlookItem.HomeAddressStreet
                    Case "HomeFaxNumber"
                        objNormal = objOutlookItem.HomeFaxNumber
                    Case "HomeTelephoneNumber"
                        objNormal = objOutlookItem.HomeTelephoneNumber
                    Case "IMAddress"
                        objNormal = objOutlookItem.IMAddress
                    Case "Initials"
                        objNormal = objOutlookItem.Initials

                    Case "InternetFreeBusyAddress"
                        objNormal = objOutlookItem.InternetFreeBusyAddress

                    Case "ISDNNumber"
                        objNormal = objOutlookItem.ISDNNumber
                    Case "JobTitle"
                        objNormal = objOutlookItem.JobTitle

                    Case "Language"
                        objNormal = objOutlookItem.Language

                    Case "LastName"
                        objNormal = objOutlookItem.LastName

                    Case "MailingAddress"
                        objNormal = objOutlookItem.MailingAddress
                    Case "MailingAddressCity"
                        objNormal = objOutlookItem.MailingAddressCity

                    Case "MailingAddressCountry"
                        objNormal = objOutlookItem.MailingAddressCountry

                    Case "MailingAddressPostalCode"
                        objNormal = objOutlookItem.MailingAddressPostalCode
                    Case "MailingAddressPostOfficeBox"
                        objNormal = objOutlookItem.MailingAddressPostOfficeBox

                    Case "MailingAddressState"
                        objNormal = objOutlookItem.MailingAddressState

                    Case "MailingAddressStreet"
                        objNormal = objOutlookItem.MailingAddressStreet

                    Case "ManagerName"
                        objNormal = objOutlookItem.ManagerName

                    Case "MiddleName"
                        objNormal = objOutlookItem.MiddleName

                    Case "MobileTelephoneNumber"
                        objNormal = objOutlookItem.MobileTelephoneNumber

                    Case "NetMeetingServer"
                        objNormal = objOutlookItem.NetMeetingServer

                    Case "NickName"
                        objNormal = objOutlookItem.NickName

                    Case "OfficeLocation"
                        objNormal = objOutlookItem.OfficeLocation

                    Case "OrganizationalIDNumber"
                        objNormal = objOutlookItem.OrganizationalIDNumber

                    Case "OtherAddress"
                        objNormal = objOutlookItem.OtherAddress
                    Case "OtherAddressCity"
                        objNormal = objOutlookItem.OtherAddressCity

                    Case "OtherAddressCountry"
                        objNormal = objOutlookItem.OtherAddressCountry
                    Case "OtherAddressPostalCode"
                        objNormal = objOutlookItem.OtherAddressPostalCode
                    Case "OtherAddressState"
                        objNormal = objOutlookItem.OtherAddressState

                    Case "OtherAddressStreet"
                        objNormal = objOutlookItem.OtherAddressStreet

                    Case "OtherFaxNumber"
                        objNormal = objOutlookItem.OtherFaxNumber

                    Case "OtherTelephoneNumber"
                        objNormal = objOutlookItem.OtherTelephoneNumber
                    Case "PagerNumber"
                        objNormal = objOutlookItem.PagerNumber
                    Case "PersonalHomePage"
                        objNormal = objOutlookItem.PersonalHomePage
                    Case "PrimaryTelephoneNumber"
                        objNormal = objOutlookItem.PrimaryTelephoneNumber

                    Case "Profession"
                        objNormal = objOutlookItem.Profession

                    Case "RadioTelephoneNumber"
                        objNormal = objOutlookItem.RadioTelephoneNumber

                    Case "ReferredBy"
                        objNormal = objOutlookItem.ReferredBy

                    Case "Spouse"
                        objNormal = objOutlookItem.Spouse
                    Case "Suffix"
                        objNormal = objOutlookItem.Suffix
                    Case "TelexNumber"
                        objNormal = objOutlookItem.TelexNumber

                    Case "Title"
                        objNormal = objOutlookItem.Title

                    Case "TTYTDDTelephoneNumber"
                        objNormal = objOutlookItem.TTYTDDTelephoneNumber

                    Case "User1"
                        objNormal = objOutlookItem.User1
                    Case "User2"
                        objNormal = objOutlookItem.User2
                    Case "User3"
                        objNormal = objOutlookItem.User3
                    Case "User4"
                        objNormal = objOutlookItem.User4
                    Case "WebPage"
                        objNormal = objOutlookItem.WebPage
                    Case "YomiCompanyName"
                        objNormal = objOutlookItem.YomiCompanyName
                    Case "YomiFirstName"
                        objNormal = objOutlookItem.YomiFirstName
                    Case "YomiLastName"
                        objNormal = objOutlookItem.YomiLastName
                End Select
                ' Only string results from the inner Select are passed to
                ' Get250CharactersLimitValue and replaced by what it returns. A Nothing result
                ' fails the TypeOf test and is returned unchanged, and values of other types pass
                ' through as read.
                If TypeOf objNormal Is String Then
                    objNormal = Get250CharactersLimitValue(CStr(objNormal))
                End If
        End Select
        ' The return value is assigned only here, after the Select finishes, so any path that
        ' jumps to the handler leaves the result as Nothing.
        GetOutlookValueFromObjectModel = objNormal
        Exit Function

' Reached for errors from the unguarded reads. The error is reported with Err, Erl and the label
' "TicketData.GetOutlookValueFromObjectModel", and the function then ends without assigning a
' value, returning Nothing to the caller.
GeneralErrorHandler:
        subGlobalErrorHandler(Err, Erl, "TicketData.GetOutlookValueFromObjectModel", "")

    End Function

End Class
