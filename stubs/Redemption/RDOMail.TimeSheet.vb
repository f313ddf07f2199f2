' Part of the stand-in for Redemption's RDOMail: the appointment and task fields a time sheet reads
' from a calendar or task item (RDOAppointmentItem / RDOTaskItem in Redemption), kept with the
' item's other fields in the local store, and GetIDsFromNames on the item, where a named property
' of the public-strings set (PS_PUBLIC_STRINGS) is the item's user property of that name.
Imports LocalMailStore

Namespace Redemption
    Partial Public Class RDOMail

        ''' <summary>
        ''' The tag of a named property (the same numbering as MAPIUtils.GetIDsFromNames). For the
        ''' public-strings set the item's user property of that name is what Fields(tag) reads.
        ''' </summary>
        Public Function GetIDsFromNames(GUID As String, ID As Object, Optional bCreate As Object = Nothing) As Integer
            Return New MAPIUtils().GetIDsFromNames(Me, GUID, ID, bCreate)
        End Function

        Public Property Duration As Integer
            Get
                If Data.GetProp("Duration") IsNot Nothing Then Return GetI("Duration")
                If GetD("Start") <> Date.MinValue AndAlso GetD("End") <> Date.MinValue Then Return CInt((GetD("End") - GetD("Start")).TotalMinutes)
                Return 0
            End Get
            Set(value As Integer)
                SetV("Duration", value)
            End Set
        End Property

        Public Property AllDayEvent As Boolean
            Get
                Return GetB("AllDayEvent")
            End Get
            Set(value As Boolean)
                SetV("AllDayEvent", value)
            End Set
        End Property

        Public Property IsRecurring As Boolean
            Get
                Return GetB("IsRecurring")
            End Get
            Set(value As Boolean)
                SetV("IsRecurring", value)
            End Set
        End Property

        ''' <summary>olApptNotRecurring (0) unless set.</summary>
        Public Property RecurrenceState As Integer
            Get
                Return GetI("RecurrenceState")
            End Get
            Set(value As Integer)
                SetV("RecurrenceState", value)
            End Set
        End Property

        Public Property MeetingStatus As Integer
            Get
                Return GetI("MeetingStatus")
            End Get
            Set(value As Integer)
                SetV("MeetingStatus", value)
            End Set
        End Property

        Public Property ResponseStatus As Integer
            Get
                Return GetI("ResponseStatus")
            End Get
            Set(value As Integer)
                SetV("ResponseStatus", value)
            End Set
        End Property

        Public Property NoAging As Boolean
            Get
                Return GetB("NoAging")
            End Get
            Set(value As Boolean)
                SetV("NoAging", value)
            End Set
        End Property

        Public Property Companies As String
            Get
                Return GetS("Companies")
            End Get
            Set(value As String)
                SetV("Companies", value)
            End Set
        End Property

        Public Property Organizer As String
            Get
                Return If(GetS("Organizer") <> "", GetS("Organizer"), SenderName)
            End Get
            Set(value As String)
                SetV("Organizer", value)
            End Set
        End Property

        Public Property NetMeetingOrganizerAlias As String
            Get
                Return GetS("NetMeetingOrganizerAlias")
            End Get
            Set(value As String)
                SetV("NetMeetingOrganizerAlias", value)
            End Set
        End Property

        ''' <summary>Attendees by their kind (1 required, 2 optional, 3 resource), "; "-joined.</summary>
        Private Function AttendeesOfType(intType As Integer) As String
            Dim lst As New List(Of String)
            For Each r In Data.Recipients
                If r.Type = intType Then lst.Add(If(r.Name <> "", r.Name, r.Address))
            Next
            Return String.Join("; ", lst)
        End Function

        Public ReadOnly Property RequiredAttendees As String
            Get
                Return AttendeesOfType(1)
            End Get
        End Property

        Public ReadOnly Property OptionalAttendees As String
            Get
                Return AttendeesOfType(2)
            End Get
        End Property

        Public ReadOnly Property Resources As String
            Get
                Return AttendeesOfType(3)
            End Get
        End Property

        ' task fields
        Public Property StartDate As Date
            Get
                Return GetD("StartDate")
            End Get
            Set(value As Date)
                SetV("StartDate", value)
            End Set
        End Property

        Public Property DueDate As Date
            Get
                Return GetD("DueDate")
            End Get
            Set(value As Date)
                SetV("DueDate", value)
            End Set
        End Property

        Public Property DateCompleted As Date
            Get
                Return GetD("DateCompleted")
            End Get
            Set(value As Date)
                SetV("DateCompleted", value)
            End Set
        End Property

        Public Property Status As Integer
            Get
                Return GetI("Status")
            End Get
            Set(value As Integer)
                SetV("Status", value)
            End Set
        End Property

        Public Property PercentComplete As Integer
            Get
                Return GetI("PercentComplete")
            End Get
            Set(value As Integer)
                SetV("PercentComplete", value)
            End Set
        End Property

        Public Property TotalWork As Integer
            Get
                Return GetI("TotalWork")
            End Get
            Set(value As Integer)
                SetV("TotalWork", value)
            End Set
        End Property

        Public Property ActualWork As Integer
            Get
                Return GetI("ActualWork")
            End Get
            Set(value As Integer)
                SetV("ActualWork", value)
            End Set
        End Property

        Public Property Owner As String
            Get
                Return GetS("Owner")
            End Get
            Set(value As String)
                SetV("Owner", value)
            End Set
        End Property

        Public Property Complete As Boolean
            Get
                Return GetB("Complete")
            End Get
            Set(value As Boolean)
                SetV("Complete", value)
            End Set
        End Property
    End Class
End Namespace
