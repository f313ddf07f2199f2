' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook): the item types (MailItem,
' PostItem, AppointmentItem, ContactItem, TaskItem, JournalItem, NoteItem), their recipients,
' attachments and user properties, over the local store's ItemData.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports LocalMailStore

Namespace Microsoft.Office.Interop.Outlook

    ''' <summary>What every Outlook item has; each field is kept by name in the item's data.</summary>
    Partial Public Class OutlookItem
        Public ReadOnly Data As ItemData
        Protected ReadOnly m_App As _Application
        Public Event Write(ByRef Cancel As Boolean)
        Public Event Open(ByRef Cancel As Boolean)
        Public Event PropertyChange(Name As String)

        Public Sub New(d As ItemData, app As _Application)
            Data = d : m_App = If(app, New Application())
        End Sub

        ''' <summary>The local store's item behind this object (for the Redemption stand-in).</summary>
        Public ReadOnly Property StoreItem As ItemData
            Get
                Return Data
            End Get
        End Property

        Public Shared Function ClassOfType(t As OlItemType) As String
            Select Case t
                Case OlItemType.olAppointmentItem : Return "IPM.Appointment"
                Case OlItemType.olContactItem : Return "IPM.Contact"
                Case OlItemType.olTaskItem : Return "IPM.Task"
                Case OlItemType.olJournalItem : Return "IPM.Activity"
                Case OlItemType.olNoteItem : Return "IPM.StickyNote"
                Case OlItemType.olPostItem : Return "IPM.Post"
                Case OlItemType.olDistributionListItem : Return "IPM.DistList"
                Case Else : Return "IPM.Note"
            End Select
        End Function

        Public Shared Function TypeOfClass(cls As String) As OlItemType
            Dim c = If(cls, "").ToUpperInvariant()
            If c.StartsWith("IPM.APPOINTMENT") OrElse c.StartsWith("IPM.SCHEDULE.MEETING") Then Return OlItemType.olAppointmentItem
            If c.StartsWith("IPM.CONTACT") Then Return OlItemType.olContactItem
            If c.StartsWith("IPM.TASK") Then Return OlItemType.olTaskItem
            If c.StartsWith("IPM.ACTIVITY") Then Return OlItemType.olJournalItem
            If c.StartsWith("IPM.STICKYNOTE") Then Return OlItemType.olNoteItem
            If c.StartsWith("IPM.POST") Then Return OlItemType.olPostItem
            If c.StartsWith("IPM.DISTLIST") Then Return OlItemType.olDistributionListItem
            Return OlItemType.olMailItem
        End Function

        ''' <summary>The item object of the class that fits the item's message class.</summary>
        Public Shared Function Wrap(d As ItemData, app As _Application) As OutlookItem
            Select Case TypeOfClass(d.MessageClass)
                Case OlItemType.olAppointmentItem : Return New AppointmentItem(d, app)
                Case OlItemType.olContactItem : Return New ContactItem(d, app)
                Case OlItemType.olTaskItem : Return New TaskItem(d, app)
                Case OlItemType.olJournalItem : Return New JournalItem(d, app)
                Case OlItemType.olNoteItem : Return New NoteItem(d, app)
                Case OlItemType.olPostItem : Return New PostItem(d, app)
                Case Else : Return New MailItem(d, app)
            End Select
        End Function

        Protected Function GetS(name As String) As String
            Return CStr(If(Data.GetProp(name), ""))
        End Function

        Protected Function GetD(name As String) As Date
            Dim o = Data.GetProp(name)
            If o Is Nothing Then Return New Date(4501, 1, 1)
            Return CDate(o)
        End Function

        Protected Function GetI(name As String) As Integer
            Return CInt(If(Data.GetProp(name), 0))
        End Function

        Protected Function GetB(name As String) As Boolean
            Return CBool(If(Data.GetProp(name), False))
        End Function

        Protected Sub SetV(name As String, value As Object)
            Data.SetProp(name, value)
            RaiseEvent PropertyChange(name)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return DirectCast(m_App, Application)
            End Get
        End Property

        Public ReadOnly Property Session As [NameSpace]
            Get
                Return m_App.Session
            End Get
        End Property

        Public Overridable ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olMail
            End Get
        End Property

        Public ReadOnly Property EntryID As String
            Get
                Return If(Data.Folder IsNot Nothing AndAlso Data.Folder.Items.Contains(Data), Data.EntryID, "")
            End Get
        End Property

        Public ReadOnly Property Parent As Object
            Get
                If Data.Folder Is Nothing Then Return Nothing
                Return New MAPIFolder(Data.Folder, m_App)
            End Get
        End Property

        Public Property MessageClass As String
            Get
                Return Data.MessageClass
            End Get
            Set(value As String)
                Data.MessageClass = value
            End Set
        End Property

        Public Property Subject As String
            Get
                Return GetS("Subject")
            End Get
            Set(value As String)
                SetV("Subject", value)
            End Set
        End Property

        Public Property Body As String
            Get
                Dim s = GetS("Body")
                If s = "" AndAlso GetS("HTMLBody") <> "" Then s = System.Text.RegularExpressions.Regex.Replace(GetS("HTMLBody"), "<[^>]*>", "").Trim()
                Return s
            End Get
            Set(value As String)
                SetV("Body", value)
            End Set
        End Property

        Public Property HTMLBody As String
            Get
                Dim s = GetS("HTMLBody")
                If s = "" AndAlso GetS("Body") <> "" Then s = "<html><body><pre>" & System.Net.WebUtility.HtmlEncode(GetS("Body")) & "</pre></body></html>"
                Return s
            End Get
            Set(value As String)
                SetV("HTMLBody", value)
                SetV("Body", System.Text.RegularExpressions.Regex.Replace(If(value, ""), "<[^>]*>", "").Trim())
            End Set
        End Property

        Public Property BodyFormat As OlBodyFormat
            Get
                Return If(GetS("HTMLBody") <> "", OlBodyFormat.olFormatHTML, OlBodyFormat.olFormatPlain)
            End Get
            Set(value As OlBodyFormat)
                SetV("BodyFormat", CInt(value))
            End Set
        End Property

        Public Property Categories As String
            Get
                Return GetS("Categories")
            End Get
            Set(value As String)
                SetV("Categories", value)
            End Set
        End Property

        Public Property Importance As OlImportance
            Get
                Return CType(CInt(If(Data.GetProp("Importance"), 1)), OlImportance)
            End Get
            Set(value As OlImportance)
                SetV("Importance", CInt(value))
            End Set
        End Property

        Public Property Sensitivity As OlSensitivity
            Get
                Return CType(GetI("Sensitivity"), OlSensitivity)
            End Get
            Set(value As OlSensitivity)
                SetV("Sensitivity", CInt(value))
            End Set
        End Property

        Public Property UnRead As Boolean
            Get
                Return GetB("UnRead")
            End Get
            Set(value As Boolean)
                SetV("UnRead", value)
            End Set
        End Property

        Public Property FlagStatus As OlFlagStatus
            Get
                Return CType(GetI("FlagStatus"), OlFlagStatus)
            End Get
            Set(value As OlFlagStatus)
                SetV("FlagStatus", CInt(value))
            End Set
        End Property

        Public Property BillingInformation As String
            Get
                Return GetS("BillingInformation")
            End Get
            Set(value As String)
                SetV("BillingInformation", value)
            End Set
        End Property

        Public Property Mileage As String
            Get
                Return GetS("Mileage")
            End Get
            Set(value As String)
                SetV("Mileage", value)
            End Set
        End Property

        Public ReadOnly Property CreationTime As Date
            Get
                Return GetD("CreationTime")
            End Get
        End Property

        Public ReadOnly Property LastModificationTime As Date
            Get
                Return GetD("LastModificationTime")
            End Get
        End Property

        Public ReadOnly Property Size As Integer
            Get
                Return Data.ToXml().ToString().Length
            End Get
        End Property

        Public ReadOnly Property Saved As Boolean
            Get
                Return Data.Folder IsNot Nothing AndAlso Data.Folder.Items.Contains(Data)
            End Get
        End Property

        Public ReadOnly Property Attachments As Attachments
            Get
                Return New Attachments(Data)
            End Get
        End Property

        Public ReadOnly Property UserProperties As UserProperties
            Get
                Return New UserProperties(Data)
            End Get
        End Property

        Public ReadOnly Property ItemProperties As ItemProperties
            Get
                Return New ItemProperties(Me)
            End Get
        End Property

        Public ReadOnly Property GetInspector As Inspector
            Get
                Return m_App.Inspectors.Add(Me)
            End Get
        End Property

        Public Overridable Sub Save()
            Dim blnCancel = False
            RaiseEvent Write(blnCancel)
            If blnCancel Then Exit Sub
            Data.Save()
        End Sub

        Public Sub Delete()
            Dim f = Data.Folder
            If f Is Nothing Then Exit Sub
            If f.DefaultFolderType = OlDefaultFolders.olFolderDeletedItems OrElse Not f.Store.IsDefault Then
                Data.Delete()
            Else
                Data.MoveTo(StoreManager.GetDefaultFolder(OlDefaultFolders.olFolderDeletedItems))
            End If
        End Sub

        Public Function Move(DestFldr As MAPIFolder) As Object
            Data.MoveTo(DestFldr.Data)
            Return Wrap(Data, m_App)
        End Function

        ''' <summary>An unsaved copy in the same folder.</summary>
        Public Function Copy() As Object
            Dim c = Data.Clone()
            c.Folder = Data.Folder
            c.Save()
            Return Wrap(c, m_App)
        End Function

        Public Sub Display(Optional Modal As Object = Nothing)
            Dim blnCancel = False
            RaiseEvent Open(blnCancel)
            If Not blnCancel Then m_App.Inspectors.Add(Me).Display(Modal)
        End Sub

        Public Sub Close(SaveMode As OlInspectorClose)
            If SaveMode = OlInspectorClose.olSave Then Save()
        End Sub

        Public Sub PrintOut()
        End Sub

        ''' <summary>Writes the item to a file: .msg (olMSG/olMSGUnicode), .txt, .html, .mht or .eml.</summary>
        Public Sub SaveAs(Path As String, Optional Type As Object = Nothing)
            Dim t = If(Type Is Nothing OrElse TypeOf Type Is Missing, -1, CInt(Type))
            If t = -1 Then
                Select Case System.IO.Path.GetExtension(Path).ToLowerInvariant()
                    Case ".txt" : t = OlSaveAsType.olTXT
                    Case ".htm", ".html" : t = OlSaveAsType.olHTML
                    Case ".mht", ".mhtml", ".eml" : t = OlSaveAsType.olMHTML
                    Case Else : t = OlSaveAsType.olMSG
                End Select
            End If
            Select Case t
                Case OlSaveAsType.olTXT
                    File.WriteAllText(Path, "Subject: " & Subject & vbCrLf & vbCrLf & Body)
                Case OlSaveAsType.olHTML
                    File.WriteAllText(Path, HTMLBody)
                Case OlSaveAsType.olMHTML
                    MsgFiles.WriteEml(Data, Path)
                Case Else
                    MsgFiles.WriteMsg(Data, Path)
            End Select
        End Sub

        Public Overrides Function Equals(obj As Object) As Boolean
            Dim o = TryCast(obj, OutlookItem)
            Return o IsNot Nothing AndAlso o.Data Is Data
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return Data.GetHashCode()
        End Function
    End Class

    ''' <summary>An item with recipients and a sender (mail, post, meeting).</summary>
    Public Class MessageItemBase
        Inherits OutlookItem
        Public Sub New(d As ItemData, app As _Application)
            MyBase.New(d, app)
        End Sub

        Public ReadOnly Property Recipients As Recipients
            Get
                Return New Recipients(Data, m_App)
            End Get
        End Property

        Public Property [To] As String
            Get
                Return MsgFiles.JoinRecipients(Data, 1)
            End Get
            Set(value As String)
                SetRecipients(1, value)
            End Set
        End Property

        Public Property CC As String
            Get
                Return MsgFiles.JoinRecipients(Data, 2)
            End Get
            Set(value As String)
                SetRecipients(2, value)
            End Set
        End Property

        Public Property BCC As String
            Get
                Return MsgFiles.JoinRecipients(Data, 3)
            End Get
            Set(value As String)
                SetRecipients(3, value)
            End Set
        End Property

        Private Sub SetRecipients(t As Integer, value As String)
            Data.Recipients.RemoveAll(Function(r) r.Type = t)
            For Each s In If(value, "").Split(New Char() {";"c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                Dim a = s.Trim()
                If a <> "" Then Data.Recipients.Add(New RecipientData With {.Name = a, .Address = If(a.Contains("@"), a, ""), .Type = t})
            Next
        End Sub

        Public Property SenderName As String
            Get
                Return GetS("SenderName")
            End Get
            Set(value As String)
                SetV("SenderName", value)
            End Set
        End Property

        Public Property SenderEmailAddress As String
            Get
                Return GetS("SenderEmailAddress")
            End Get
            Set(value As String)
                SetV("SenderEmailAddress", value)
            End Set
        End Property

        Public ReadOnly Property SenderEmailType As String
            Get
                Return "SMTP"
            End Get
        End Property

        Public Property SentOnBehalfOfName As String
            Get
                Return If(GetS("SentOnBehalfOfName") <> "", GetS("SentOnBehalfOfName"), SenderName)
            End Get
            Set(value As String)
                SetV("SentOnBehalfOfName", value)
            End Set
        End Property

        Public ReadOnly Property Sender As AddressEntry
            Get
                Return New AddressEntry(SenderName, SenderEmailAddress)
            End Get
        End Property

        Public ReadOnly Property ReceivedTime As Date
            Get
                Return GetD("ReceivedTime")
            End Get
        End Property

        Public ReadOnly Property SentOn As Date
            Get
                Return GetD("SentOn")
            End Get
        End Property

        Public ReadOnly Property Sent As Boolean
            Get
                Return Data.GetProp("SentOn") IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property ConversationTopic As String
            Get
                Return System.Text.RegularExpressions.Regex.Replace(Subject, "^((RE|FW|FWD|AW|WG)\s*:\s*)+", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            End Get
        End Property

        Public Property ReminderSet As Boolean
            Get
                Return GetB("ReminderSet")
            End Get
            Set(value As Boolean)
                SetV("ReminderSet", value)
            End Set
        End Property

        Public Property DeferredDeliveryTime As Date
            Get
                Return GetD("DeferredDeliveryTime")
            End Get
            Set(value As Date)
                SetV("DeferredDeliveryTime", value)
            End Set
        End Property

        ''' <summary>Sends: ItemSend may cancel; the item then lies in Sent Items (no transport).</summary>
        Public Sub Send()
            If Data.Recipients.Count = 0 Then Throw New COMException("Outlook does not recognize one or more names.")
            If Not m_App.RaiseItemSend(Me) Then Exit Sub
            If GetS("SenderName") = "" Then Data.SetProp("SenderName", StoreManager.CurrentUserName)
            If GetS("SenderEmailAddress") = "" Then Data.SetProp("SenderEmailAddress", StoreManager.CurrentUserAddress)
            Data.SetProp("SentOn", Date.Now)
            Data.MoveTo(StoreManager.GetDefaultFolder(OlDefaultFolders.olFolderSentMail))
        End Sub

        Public Function Reply() As MailItem
            Return MakeResponse("RE: ", False)
        End Function

        Public Function ReplyAll() As MailItem
            Return MakeResponse("RE: ", True)
        End Function

        Public Function Forward() As MailItem
            Dim m = MakeResponse("FW: ", False)
            m.Data.Recipients.Clear()
            For Each a In Data.Attachments : m.Data.Attachments.Add(a.Clone()) : Next
            Return m
        End Function

        Private Function MakeResponse(strPrefix As String, blnAll As Boolean) As MailItem
            Dim d As New ItemData With {.MessageClass = "IPM.Note", .Folder = StoreManager.GetDefaultFolder(OlDefaultFolders.olFolderDrafts)}
            d.SetProp("Subject", strPrefix & ConversationTopic)
            d.SetProp("Body", vbCrLf & vbCrLf & "-----Original Message-----" & vbCrLf & Body)
            d.Recipients.Add(New RecipientData With {.Name = SenderName, .Address = SenderEmailAddress, .Type = 1})
            If blnAll Then
                For Each r In Data.Recipients
                    If Not String.Equals(r.Address, StoreManager.CurrentUserAddress, StringComparison.OrdinalIgnoreCase) Then d.Recipients.Add(r.Clone())
                Next
            End If
            Return New MailItem(d, m_App)
        End Function
    End Class

    Public Class _MailItem
        Inherits MessageItemBase
        Public Sub New(d As ItemData, app As _Application)
            MyBase.New(d, app)
        End Sub
    End Class

    Public Class MailItem
        Inherits _MailItem
        Public Sub New(d As ItemData, app As _Application)
            MyBase.New(d, app)
        End Sub
    End Class

    Public Class PostItem
        Inherits MessageItemBase
        Public Sub New(d As ItemData, app As _Application)
            MyBase.New(d, app)
        End Sub

        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olPost
            End Get
        End Property

        Public Sub Post()
            If GetS("SenderName") = "" Then Data.SetProp("SenderName", StoreManager.CurrentUserName)
            Data.SetProp("SentOn", Date.Now)
            Data.SetProp("ReceivedTime", Date.Now)
            Save()
        End Sub
    End Class

    Public Class AppointmentItem
        Inherits MessageItemBase
        Public Sub New(d As ItemData, app As _Application)
            MyBase.New(d, app)
        End Sub

        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olAppointment
            End Get
        End Property

        Public Property Start As Date
            Get
                Return GetD("Start")
            End Get
            Set(value As Date)
                Dim dur = Duration
                SetV("Start", value)
                SetV("End", value.AddMinutes(dur))
            End Set
        End Property

        Public Property [End] As Date
            Get
                Return GetD("End")
            End Get
            Set(value As Date)
                SetV("End", value)
            End Set
        End Property

        Public Property Duration As Integer
            Get
                If Data.GetProp("Start") Is Nothing OrElse Data.GetProp("End") Is Nothing Then Return 30
                Return CInt((GetD("End") - GetD("Start")).TotalMinutes)
            End Get
            Set(value As Integer)
                SetV("End", Start.AddMinutes(value))
            End Set
        End Property

        Public Property Location As String
            Get
                Return GetS("Location")
            End Get
            Set(value As String)
                SetV("Location", value)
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

        Public Property BusyStatus As OlBusyStatus
            Get
                Return CType(CInt(If(Data.GetProp("BusyStatus"), 2)), OlBusyStatus)
            End Get
            Set(value As OlBusyStatus)
                SetV("BusyStatus", CInt(value))
            End Set
        End Property

        Public Property Organizer As String
            Get
                Return If(GetS("Organizer") <> "", GetS("Organizer"), StoreManager.CurrentUserName)
            End Get
            Set(value As String)
                SetV("Organizer", value)
            End Set
        End Property

        Public ReadOnly Property IsRecurring As Boolean
            Get
                Return GetB("IsRecurring")
            End Get
        End Property

        Public ReadOnly Property RecurrenceState As OlRecurrenceState
            Get
                Return CType(GetI("RecurrenceState"), OlRecurrenceState)
            End Get
        End Property

        Public Function GetRecurrencePattern() As RecurrencePattern
            Return New RecurrencePattern(Me)
        End Function

        Public Property ReminderMinutesBeforeStart As Integer
            Get
                Return GetI("ReminderMinutesBeforeStart")
            End Get
            Set(value As Integer)
                SetV("ReminderMinutesBeforeStart", value)
            End Set
        End Property
    End Class

    ''' <summary>A non-recurring series: its only occurrence is the item itself.</summary>
    Public Class RecurrencePattern
        Private ReadOnly m_Item As AppointmentItem
        Friend Sub New(item As AppointmentItem)
            m_Item = item
        End Sub

        Public Function GetOccurrence(StartDate As DateTime) As AppointmentItem
            If m_Item.Start = StartDate Then Return m_Item
            Throw New COMException("You changed one of the recurrences of this item, and this instance no longer exists.")
        End Function
    End Class

    Partial Public Class ContactItem
        Inherits OutlookItem
        Public Sub New(d As ItemData, app As _Application)
            MyBase.New(d, app)
        End Sub

        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olContact
            End Get
        End Property

        Public Property FullName As String
            Get
                Return If(GetS("FullName") <> "", GetS("FullName"), Trim(FirstName & " " & LastName))
            End Get
            Set(value As String)
                SetV("FullName", value)
            End Set
        End Property

        Public Property FirstName As String
            Get
                Return GetS("FirstName")
            End Get
            Set(value As String)
                SetV("FirstName", value)
            End Set
        End Property

        Public Property LastName As String
            Get
                Return GetS("LastName")
            End Get
            Set(value As String)
                SetV("LastName", value)
            End Set
        End Property

        Public Property CompanyName As String
            Get
                Return GetS("CompanyName")
            End Get
            Set(value As String)
                SetV("CompanyName", value)
            End Set
        End Property

        Public Property Email1Address As String
            Get
                Return GetS("Email1Address")
            End Get
            Set(value As String)
                SetV("Email1Address", value)
            End Set
        End Property

        Public Property Email1DisplayName As String
            Get
                Return If(GetS("Email1DisplayName") <> "", GetS("Email1DisplayName"), FullName)
            End Get
            Set(value As String)
                SetV("Email1DisplayName", value)
            End Set
        End Property

        Public Property Email2Address As String
            Get
                Return GetS("Email2Address")
            End Get
            Set(value As String)
                SetV("Email2Address", value)
            End Set
        End Property

        Public Property Email3Address As String
            Get
                Return GetS("Email3Address")
            End Get
            Set(value As String)
                SetV("Email3Address", value)
            End Set
        End Property

        Public Property BusinessTelephoneNumber As String
            Get
                Return GetS("BusinessTelephoneNumber")
            End Get
            Set(value As String)
                SetV("BusinessTelephoneNumber", value)
            End Set
        End Property

        Public Property MobileTelephoneNumber As String
            Get
                Return GetS("MobileTelephoneNumber")
            End Get
            Set(value As String)
                SetV("MobileTelephoneNumber", value)
            End Set
        End Property

        Public Property JobTitle As String
            Get
                Return GetS("JobTitle")
            End Get
            Set(value As String)
                SetV("JobTitle", value)
            End Set
        End Property
    End Class

    Public Class TaskItem
        Inherits OutlookItem
        Public Sub New(d As ItemData, app As _Application)
            MyBase.New(d, app)
        End Sub

        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olTask
            End Get
        End Property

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

        Public Property Complete As Boolean
            Get
                Return Status = OlTaskStatus.olTaskComplete
            End Get
            Set(value As Boolean)
                Status = If(value, OlTaskStatus.olTaskComplete, OlTaskStatus.olTaskNotStarted)
            End Set
        End Property

        Public Property Status As OlTaskStatus
            Get
                Return CType(GetI("Status"), OlTaskStatus)
            End Get
            Set(value As OlTaskStatus)
                SetV("Status", CInt(value))
                If value = OlTaskStatus.olTaskComplete Then SetV("PercentComplete", 100) : SetV("DateCompleted", Date.Today)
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

        Public Property Owner As String
            Get
                Return GetS("Owner")
            End Get
            Set(value As String)
                SetV("Owner", value)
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

        Public Property ReminderSet As Boolean
            Get
                Return GetB("ReminderSet")
            End Get
            Set(value As Boolean)
                SetV("ReminderSet", value)
            End Set
        End Property
    End Class

    Public Class JournalItem
        Inherits OutlookItem
        Public Sub New(d As ItemData, app As _Application)
            MyBase.New(d, app)
        End Sub

        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olJournal
            End Get
        End Property

        Public Property Start As Date
            Get
                Return GetD("Start")
            End Get
            Set(value As Date)
                SetV("Start", value)
            End Set
        End Property

        Public Property Duration As Integer
            Get
                Return GetI("Duration")
            End Get
            Set(value As Integer)
                SetV("Duration", value)
            End Set
        End Property

        Public Property Type As String
            Get
                Return GetS("Type")
            End Get
            Set(value As String)
                SetV("Type", value)
            End Set
        End Property
    End Class

    Public Class NoteItem
        Inherits OutlookItem
        Public Sub New(d As ItemData, app As _Application)
            MyBase.New(d, app)
        End Sub

        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olNote
            End Get
        End Property
    End Class

    Partial Public Class AddressEntry
        Public Sub New(strName As String, strAddress As String)
            Name = strName : Address = strAddress
        End Sub
        Public Property Name As String
        Public Property Address As String
        Public ReadOnly Property Type As String
            Get
                Return "SMTP"
            End Get
        End Property
        Public ReadOnly Property AddressEntryUserType As OlAddressEntryUserType
            Get
                Return OlAddressEntryUserType.olSmtpAddressEntry
            End Get
        End Property
        Public Function GetExchangeUser() As Object
            Return Nothing
        End Function
    End Class

    Partial Public Class Recipient
        Public ReadOnly Data As RecipientData
        Private ReadOnly m_Item As ItemData
        Public Sub New(d As RecipientData, item As ItemData)
            Data = d : m_Item = item
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return If(Data.Name <> "", Data.Name, Data.Address)
            End Get
        End Property

        Public ReadOnly Property Address As String
            Get
                Return Data.Address
            End Get
        End Property

        Public Property Type As Integer
            Get
                Return Data.Type
            End Get
            Set(value As Integer)
                Data.Type = value
            End Set
        End Property

        Public ReadOnly Property AddressEntry As AddressEntry
            Get
                Return New AddressEntry(Name, Address)
            End Get
        End Property

        ''' <summary>A name without an address is looked up in the Contacts folder.</summary>
        Public ReadOnly Property Resolved As Boolean
            Get
                Return Data.Address <> ""
            End Get
        End Property

        Public Function Resolve() As Boolean
            If Data.Address <> "" Then Return True
            For Each c In StoreManager.GetDefaultFolder(OlDefaultFolders.olFolderContacts).Items
                Dim strFull = CStr(If(c.GetProp("FullName"), ""))
                If String.Equals(strFull, Data.Name, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(CStr(If(c.GetProp("Email1DisplayName"), "")), Data.Name, StringComparison.OrdinalIgnoreCase) Then
                    Data.Address = CStr(If(c.GetProp("Email1Address"), ""))
                    Return Data.Address <> ""
                End If
            Next
            Return False
        End Function

        Public Sub Delete()
            If m_Item IsNot Nothing Then m_Item.Recipients.Remove(Data)
        End Sub
    End Class

    Public Class Recipients
        Implements IEnumerable
        Private ReadOnly m_Item As ItemData
        Public Sub New(d As ItemData, app As _Application)
            m_Item = d
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_Item.Recipients.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Recipient
            Get
                If TypeOf Index Is String Then Return New Recipient(m_Item.Recipients.First(Function(r) String.Equals(r.Name, CStr(Index), StringComparison.OrdinalIgnoreCase)), m_Item)
                Return New Recipient(m_Item.Recipients(CInt(Index) - 1), m_Item)
            End Get
        End Property

        Public Function Add(Name As String) As Recipient
            Dim s = If(Name, "").Trim()
            Dim d As New RecipientData With {.Name = s, .Address = If(s.Contains("@"), s, ""), .Type = 1}
            Dim m = System.Text.RegularExpressions.Regex.Match(s, "^(.*)<([^>]+)>$")
            If m.Success Then d.Name = m.Groups(1).Value.Trim().Trim(""""c) : d.Address = m.Groups(2).Value.Trim()
            m_Item.Recipients.Add(d)
            Return New Recipient(d, m_Item)
        End Function

        Public Sub Remove(Index As Integer)
            m_Item.Recipients.RemoveAt(Index - 1)
        End Sub

        Public Function ResolveAll() As Boolean
            Dim ok = True
            For Each r In m_Item.Recipients.ToList()
                If Not New Recipient(r, m_Item).Resolve() Then ok = False
            Next
            Return ok
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Item.Recipients.Select(Function(r) New Recipient(r, m_Item)).ToList().GetEnumerator()
        End Function
    End Class

    Public Class Attachment
        Public ReadOnly Data As AttachmentData
        Private ReadOnly m_Item As ItemData
        Public Sub New(d As AttachmentData, item As ItemData)
            Data = d : m_Item = item
        End Sub

        Public ReadOnly Property FileName As String
            Get
                Return Data.FileName
            End Get
        End Property

        Public Property DisplayName As String
            Get
                Return If(Data.DisplayName <> "", Data.DisplayName, Data.FileName)
            End Get
            Set(value As String)
                Data.DisplayName = value
            End Set
        End Property

        Public ReadOnly Property PathName As String
            Get
                Return ""
            End Get
        End Property

        Public ReadOnly Property Size As Integer
            Get
                Return Data.Data.Length
            End Get
        End Property

        Public ReadOnly Property FileSize As Integer
            Get
                Return Data.Data.Length
            End Get
        End Property

        ''' <summary>PR_ATTACH_CONTENT_ID (&amp;H3712), PR_ATTACH_LONG_FILENAME (&amp;H3707), PR_ATTACH_MIME_TAG (&amp;H370E) as RDO attachments give them.</summary>
        Public ReadOnly Property Fields(PropTag As Object) As Object
            Get
                Select Case (CInt(PropTag) >> 16) And &HFFFF
                    Case &H3712 : Return Data.ContentId
                    Case &H3707, &H3704 : Return Data.FileName
                    Case &H370E : Return Data.MimeType
                    Case &HE20 : Return Data.Data.Length
                    Case &H3701 : Return Data.Data
                End Select
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Type As OlAttachmentType
            Get
                Return CType(Data.AttachType, OlAttachmentType)
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return m_Item.Attachments.IndexOf(Data) + 1
            End Get
        End Property

        Public Sub SaveAsFile(Path As String)
            File.WriteAllBytes(Path, Data.Data)
        End Sub

        Public Sub Delete()
            m_Item.Attachments.Remove(Data)
        End Sub
    End Class

    Public Class Attachments
        Implements IEnumerable
        Private ReadOnly m_Item As ItemData
        Public Sub New(d As ItemData)
            m_Item = d
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_Item.Attachments.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Attachment
            Get
                Return New Attachment(m_Item.Attachments(CInt(Index) - 1), m_Item)
            End Get
        End Property

        ''' <summary>Source: a file path or an Outlook item (attached as an embedded .msg).</summary>
        Public Function Add(Source As Object, Optional Type As Object = Nothing, Optional Position As Object = Nothing, Optional DisplayName As Object = Nothing) As Attachment
            Dim a As New AttachmentData
            Dim oi = TryCast(Source, OutlookItem)
            If oi IsNot Nothing Then
                Using ms As New MemoryStream()
                    MsgFiles.WriteMsgStream(oi.Data, ms)
                    a.Data = ms.ToArray()
                End Using
                a.FileName = StoreManager.SafeName(If(oi.Subject = "", "message", oi.Subject)) & ".msg"
                a.AttachType = OlAttachmentType.olEmbeddeditem
            Else
                Dim p = CStr(Source)
                a.Data = File.ReadAllBytes(p)
                a.FileName = Path.GetFileName(p)
            End If
            If DisplayName IsNot Nothing AndAlso Not TypeOf DisplayName Is Missing Then a.DisplayName = CStr(DisplayName)
            m_Item.Attachments.Add(a)
            Return New Attachment(a, m_Item)
        End Function

        Public Sub Remove(Index As Integer)
            m_Item.Attachments.RemoveAt(Index - 1)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Item.Attachments.Select(Function(a) New Attachment(a, m_Item)).ToList().GetEnumerator()
        End Function
    End Class

    <DefaultMember("Value")>
    Public Class UserProperty
        Public ReadOnly Data As UserPropData
        Private ReadOnly m_Item As ItemData
        Public Sub New(d As UserPropData, item As ItemData)
            Data = d : m_Item = item
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Data.Name
            End Get
        End Property

        Public ReadOnly Property Type As OlUserPropertyType
            Get
                Return CType(Data.Type, OlUserPropertyType)
            End Get
        End Property

        ''' <summary>The value, converted to the property's type when set.</summary>
        Public Property Value As Object
            Get
                If Data.Value IsNot Nothing Then Return Data.Value
                Select Case Data.Type
                    Case OlUserPropertyType.olNumber, OlUserPropertyType.olCurrency, OlUserPropertyType.olPercent, OlUserPropertyType.olInteger : Return 0
                    Case OlUserPropertyType.olYesNo : Return False
                    Case OlUserPropertyType.olDateTime : Return New Date(4501, 1, 1)
                    Case Else : Return ""
                End Select
            End Get
            Set(value As Object)
                Select Case Data.Type
                    Case OlUserPropertyType.olNumber, OlUserPropertyType.olCurrency, OlUserPropertyType.olPercent : Data.Value = If(value Is Nothing OrElse CStr(value) = "", 0.0, CDbl(value))
                    Case OlUserPropertyType.olInteger : Data.Value = CInt(value)
                    Case OlUserPropertyType.olYesNo : Data.Value = CBool(value)
                    Case OlUserPropertyType.olDateTime : Data.Value = CDate(value)
                    Case Else : Data.Value = If(value Is Nothing, "", CStr(value))
                End Select
            End Set
        End Property

        Public Sub Delete()
            m_Item.UserProps.Remove(Data)
        End Sub
    End Class

    Public Class UserProperties
        Implements IEnumerable
        Private ReadOnly m_Item As ItemData
        Public Sub New(d As ItemData)
            m_Item = d
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_Item.UserProps.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As UserProperty
            Get
                If TypeOf Index Is String Then Return Find(CStr(Index))
                Return New UserProperty(m_Item.UserProps(CInt(Index) - 1), m_Item)
            End Get
        End Property

        Public Function Add(Name As String, Type As OlUserPropertyType, Optional AddToFolderFields As Object = Nothing, Optional DisplayFormat As Object = Nothing) As UserProperty
            Dim f = Find(Name)
            If f IsNot Nothing Then Return f
            Dim d As New UserPropData With {.Name = Name, .Type = Type}
            m_Item.UserProps.Add(d)
            Return New UserProperty(d, m_Item)
        End Function

        Public Function Find(Name As String, Optional Custom As Object = Nothing) As UserProperty
            For Each u In m_Item.UserProps
                If String.Equals(u.Name, Name, StringComparison.OrdinalIgnoreCase) Then Return New UserProperty(u, m_Item)
            Next
            Return Nothing
        End Function

        Public Sub Remove(Index As Integer)
            m_Item.UserProps.RemoveAt(Index - 1)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Item.UserProps.Select(Function(u) New UserProperty(u, m_Item)).ToList().GetEnumerator()
        End Function
    End Class

    ''' <summary>A built-in field or user property reached by name.</summary>
    Public Class ItemProperty
        Private ReadOnly m_Item As OutlookItem
        Private ReadOnly m_Name As String
        Friend Sub New(item As OutlookItem, strName As String)
            m_Item = item : m_Name = strName
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return m_Name
            End Get
        End Property

        Public Property Value As Object
            Get
                Dim u = m_Item.UserProperties.Find(m_Name)
                If u IsNot Nothing Then Return u.Value
                Return ItemFilter.FieldValue(m_Item.Data, m_Name)
            End Get
            Set(value As Object)
                Dim u = m_Item.UserProperties.Find(m_Name)
                If u IsNot Nothing Then u.Value = value Else m_Item.Data.SetProp(m_Name, value)
            End Set
        End Property
    End Class

    Public Class ItemProperties
        Implements IEnumerable
        Private ReadOnly m_Item As OutlookItem
        Friend Sub New(item As OutlookItem)
            m_Item = item
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_Item.Data.Props.Count + m_Item.Data.UserProps.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As ItemProperty
            Get
                If TypeOf Index Is String Then Return New ItemProperty(m_Item, CStr(Index))
                Return New ItemProperty(m_Item, Names()(CInt(Index) - 1))
            End Get
        End Property

        Private Function Names() As List(Of String)
            Return m_Item.Data.Props.Keys.Concat(m_Item.Data.UserProps.Select(Function(u) u.Name)).ToList()
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Names().Select(Function(n) New ItemProperty(m_Item, n)).ToList().GetEnumerator()
        End Function
    End Class
End Namespace
