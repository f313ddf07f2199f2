' Holds global state and shared constants: the current user's identity cached from the registry,
' configured list and settings objects, shared forms, and string and numeric codes for ticket
' properties, action modes, notifications and separators. The identity helpers read lazily: each
' empty identity field is loaded from the registry and kept in a module variable, so once filled,
' later calls skip the registry. Other helpers build lowercase dictionary keys from site and list
' names, set a ticket label's text and color, and map custom field type names to numeric type
' codes. Module fields take their declared values when the module is first used.
Imports Microsoft.SharePoint
Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Public Module mVariables
    Public objSettingsDataSharePoint As cSharePointConnection

    ''' <summary>
    ''' Dictionary(Of String, ...) compares keys case-sensitively by default, so keys that differ
    ''' only in letter case are separate entries.
    ''' </summary>
    Public dicSharePointConnections As New Dictionary(Of String, cSharePointConnection)

    Public ValidSession As New mLicense.LocalLicense
    Public blnAddinMode As Boolean = False
    ''' <summary>
    ''' Registry value names used by the identity helpers. Changing any of these strings makes
    ''' lookups miss values already stored under the old name, and the email and display name
    ''' entries do not follow the pattern of the first two.
    ''' </summary>
    Public CurrentUserIDRegName As String = "CurrentUserID"
    Public CurrentUserLoginNameRegName As String = "CurrentUserLoginName"
    Public CurrentUserEmailRegName As String = "CurrentUserEmailRegName"
    Public CurrentUserDisplayNameRegName As String = "CurrentUserDisplayRegName"
    ''' <summary>
    ''' Per-session cache of the current user's identity. An empty string means not yet loaded, so a
    ''' value that is really empty in the registry is read again on every call.
    ''' </summary>
    Public CurrentUserID As String = ""
    Public CurrrentUserDisplayName As String = ""
    Public CurrentUserLoginName As String = ""
    Public CurrentUserEmailAddress As String = ""
    Public CONST_SELF As String = "SELF"
    '
    'LISTS USED BY THIS APPLICAITON
    Public Const LANG_HTML As String = "HTML"

    ' Tickets Item properties name
    Public Const TICKET_MODE As String = "Ticket.Mode"
    ''' <summary>
    ''' Shared property names, so every reader and writer of a ticket value uses the same spelling;
    ''' the Previous names hold the prior value next to the current one.
    ''' </summary>
    Public Const TICKET_DRAFT As String = "Ticket.Draft"
    Public Const TICKET_ID As String = "Ticket.ID"
    Public Const TICKET_PREFIXCODEIDS As String = "Ticket.PrefixCodeIDS"
    Public Const TICKET_PREFIXCODEID As String = "Ticket.PrefixCodeID"
    Public Const TICKET_ASSOCIATED_USERS As String = "Ticket.AssociatedUsers"
    Public Const TICKET_PREVIOUSASSOCIATED_USERS As String = "Ticket.PreviousAssociatedUsers" 'This is to keep track of the previous Technician
    Public Const TICKET_PROBLEMCATEGORY As String = "Ticket.ProblemCategory"
    Public Const TICKET_PROBLEMTYPE As String = "Ticket.ProblemType"
    Public Const TICKET_IMPORTANCE As String = "Ticket.Importance"
    Public Const TICKET_CALLEREMAIL As String = "Ticket.CallerEmail"
    Public Const TICKET_CALLERNAME As String = "Ticket.CallerName"
    Public Const TICKET_CALLERPHONE As String = "Ticket.CallerPhone"
    Public Const TICKET_CALLERMOBILE As String = "Ticket.CallerMobile"
    Public Const TICKET_CALLERCOMPANY As String = "Ticket.CallerCompany"
    Public Const TICKET_CALLERADDRESS As String = "Ticket.CallerAddress"
    Public Const TICKET_TECHNICIANS As String = "Ticket.Technicians"
    Public Const TICKET_TECHNICIANS2 As String = "Ticket.Technicians2"
    Public Const TICKET_PREVIOUSTECHNICIANS As String = "Ticket.PreviousTechnicians" 'This is to keep track of the previous Technician
    Public Const TICKET_SERVICELEVEL As String = "Ticket.ServiceLevel"
    Public Const TICKET_PREVIOUSSERVICELEVEL As String = "Ticket.PreviousServiceLevel"
    Public Const TICKET_STATUS As String = "Ticket.Status"
    Public Const TICKET_TIMESPENT As String = "Ticket.TimeSpent"
    Public Const TICKET_TIMESPENT_TOTAL As String = "Ticket.TotalTimeSpent"
    Public Const TICKET_RATE As String = "Ticket.Rate"
    Public Const TICKET_RESOLVED As String = "Ticket.Resolved"               'RETURN TRUE IF HE RESOLVED THE TICKET
    Public Const TICKET_PREVIOUSRESOLVED As String = "Ticket.PreviousResolved"    'RETURN TRUE IF HE RESOLVED THE TICKET
    Public Const TICKET_REJECTED As String = "Ticket.Rejected"
    Public Const TICKET_PREVIOUSREJECTED As String = "Ticket.PreviousRejected"
    Public Const TICKET_SHAREPOINTLIST As String = "Ticket.SharePointListKey"
    Public Const TICKET_DUEDATE As String = "Ticket.DueDate"
    Public Const TICKET_DUEDATES As String = "Ticket.DueDateS" 'Datatype = STRING for use in complex query
    Public Const TICKET_PREVIOUSDUEDATE As String = "Ticket.PreviousDueDate" '-- Used in auto calculations
    Public Const TICKET_RESPONSEDATE As String = "Ticket.ResponseDate"
    Public Const TICKET_PREVIOUSRESPONSEDATE As String = "Ticket.PreviousResponseDate" '-- Used in auto calculations
    Public Const TICKET_RESPONSEDATES As String = "Ticket.ResponseDateS" 'Datatype = STRING for use in complex query
    Public Const TICKET_RECEIVEDTIME As String = "Ticket.ReceivedTime"
    Public Const TICKET_RECEIVEDTIMES As String = "Ticket.ReceivedTimeS"
    Public Const TICKET_FIRSTRESPONSETIME As String = "Ticket.FirstResponseTime"
    Public Const TICKET_FIRSTRESPONSETIMES As String = "Ticket.FirstResponseTimeS" 'MUST EQUALS TO "" IF FIRST RESPONSE IS NOT YET RECEIVED ELSE FIRST RESPONSE IS CALCULATED
    Public Const TICKET_CREATEDON As String = "Ticket.CreatedOn"
    Public Const TICKET_AUTHOR As String = "Ticket.Author"
    Public Const TICKET_COMPLETEDONS As String = "Ticket.CompletedOnS"
    Public Const TICKET_COMPLETEDON As String = "Ticket.CompletedOn"
    Public Const TICKET_COMPLETEDBY As String = "Ticket.CompletedBy"
    Public Const TICKET_EDITOR As String = "Ticket.Editor"
    Public Const TICKET_MODIFIED As String = "Ticket.Modified"
    Public Const KB_PROBLEMCATEGORY As String = "KB.ProblemCategory"
    Public Const KB_PROBLEMTYPE As String = "KB.ProblemType"
    Public Const KB_ID As String = "KB.ID"
    Public Const KB_IDS As String = "KB.IDS"
    Public Const KB_AUTHOR As String = "KB.Author"
    Public Const KB_CREATEDON As String = "KB.CreatedOn"
    Public Const KB_MODIFIED As String = "KB.LastModified"
    Public Const KB_EDITOR As String = "KB.Editor"
    Public Const KB_DRAFT As String = "KB.Draft" 'RETURN TRUE IF HE IS NOT YET OPTIMIZED THE RESOLUTION CODE FOR KB
    Public Const TICKET_SORTABLE_DIGITS As Long = 100000000
    '

    'Sharepoint List or Libraries DataTypes
    Public Const NOTE_TYPE As Long = 1000000
    ''' <summary>
    ''' Note, choice, user and lookup codes are whole millions while text and date are 1 and 5, so
    ''' the two groups cannot collide.
    ''' </summary>
    Public Const CHOICE_TYPE As Long = 2000000
    Public Const USER_TYPE As Long = 3000000
    Public Const LOOKUP_TYPE As Long = 4000000
    Public Const TEXT_TYPE As Long = 1
    Public Const DATE_TYPE As Long = 5

    ''' <summary>
    ''' A bare file name with no folder path.
    ''' </summary>
    Public Const OLAP_DB_TICKETS As String = "TeamIssueTrackerTickets.mdb"

    ''''
    Public Enum enCurrentUserInfo
        ''' <summary>
        ''' Selects which cached identity field GetCurrentUserInfo returns.
        ''' </summary>
        ID = 0
        DisplayName = 1
        LoginName = 2
        EmailAddress = 3
    End Enum
    ''''


    'PREFIX CONTROL TEXT FOR APPOINTMENT TICKETS
    Public Const CONST_TIT_REPLY As String = "TIT_REPLY" 'THIS NEEDED TO BE PLACED WITHIN BRACKET AT THE BEGINING OF THE SUBJECT 


    ''' <summary>
    ''' Token that stands for a line break inside stored text, while strSeparator is a tab
    ''' character.
    ''' </summary>
    Public Const LINE_BREAK As String = "[SEP]"
    Public Const strSeparator As String = vbTab

    Public Const CONST_LINFO As String = "titLinfo"
    ''' <summary>
    ''' Declared without New, unlike fProgressDialog, so it is Nothing until assigned.
    ''' </summary>
    Public fPopupMessage As frmPopupMessage

    ''' <summary>
    ''' Kept as strings; the item tokens step by 100 from 9100 to 9700, and 9900 marks a ticket ID
    ''' that no longer exists.
    ''' </summary>
    Public Const strNewItemToken As String = "9100"
    Public Const strUpdatedItemToken As String = "9200"
    Public Const strResolvedItemToken As String = "9300"
    Public Const strCommentAddedToken As String = "9400"
    Public Const strNewKBToken As String = "9500"
    Public Const strReopeningItemToken As String = "9600"
    Public Const strRejectedItemToken As String = "9700"
    Public Const strTicketIDNoLongerExist As String = "9900"

    ' UR|TicketSharePointListKey;cboAttachments:Column2Value
    Public Enum enActionMode
        ''' <summary>
        ''' Values run from 0 to 24 without gaps. AddToTicket here is 4 while
        ''' enSearchMode.AddToTicket is 1, so the two cannot be converted into each other by value.
        ''' </summary>
        None = 0
        UpdateItem = 1
        ResolvedItem = 2
        WholeFolder = 3
        AddToTicket = 4 'See also enSearchMode.AddToTicket
        AddComment = 5
        NewKB = 6
        NewTicketFromEmail = 7
        AutoTicket = 8
        ReplyToCallerOfTicket = 9
        NewTicketFromDraft = 10
        DeleteTicket = 11
        DeleteKB = 12
        RejectTicket = 13
        SyncSettings = 14
        SummaryReports = 15
        ReplyTemplates = 16
        SearchTickets = 17
        RegisterLicense = 18
        SupportSubscription = 19
        EmptyKB = 20
        ReplyWithKB = 21
        EditKB = 22
        EditTicket = 23
        AddToTicketID = 24
    End Enum

    Public Enum enDefaultFolderMode
        MailFolder = 0
        AppointmentFolder = 1
        TaskFolder = 2
        JournalFolder = 3
        ContactFolder = 4
    End Enum

    ''' <summary>
    ''' Starts as MailFolder (0), the enum's default value, until assigned.
    ''' </summary>
    Public DefaultFolderMode As enDefaultFolderMode

    Public Enum enMessagingMode
        MappingFieldsSaved = 0
        AutomationSaved = 1
    End Enum

    ''' <summary>
    ''' Starts at 1, so an unassigned variable of this type (0) matches no member; NewTicket uses
    ''' 786, well outside the run from 1 to 11.
    ''' </summary>
    Public Enum enPostProcessing
        SendEmail = 1
        DisplayTicket = 2
        DisplayKB = 3
        DisplayMail = 4
        AddTechToOutlookView = 5
        ClickSendReceiveNowButton = 6
        AddDueDateReminderToCalendar = 7
        RemoveDueDateReminderToCalendar = 8
        AddResponseFlagToMail = 9
        UpdateResponseFlagToMail = 10
        QuicklySaveResponseFlagToMail = 11
        NewTicket = 786
    End Enum


    Public Enum enSearchMode
        Search = 0
        AddToTicket = 1
        SummaryReport = 2
        Dashboard = 3
    End Enum
    ''''
    'VERSION NUMBER OF YOUR CURRENT OUTLOOK
    Public intOutlookVersion As Integer = 0

    'Key names
    Public Const PUBLISHED_SITE As String = "TicketSite"
    ''' <summary>
    ''' Key names are plain strings, and PUBLISHED_LIST and PUBLISHED_LIST2 are separate keys.
    ''' </summary>
    Public Const PUBLISHED_LIST As String = "TicketList"
    Public Const PUBLISHED_LIST2 As String = "TicketList2"
    Public Const PUBLISHED_ID As String = "TicketID"


    ''' <summary>
    ''' Declared without New, so each of these objects is Nothing until assigned.
    ''' </summary>
    Public CommonConfiguredLists As cConfiguredLists
    Public objSelectedConfigureList As cConfiguredList
    Public objMySettings As cMySettings
    Public objTeamSettings As cTeamSettings
    Public strActionMode As String = ""

    Public Const APP_CODE As String = "TIT"

    Public strAutomatedNotificationSnippetEntry As String = ""
    Public SelectedKey As String = ""
    Public strActualInnerListName As String = ""
    Public blnValidSession As Boolean = False
    ''' <summary>
    ''' Separators for flattened text; the example above enActionMode shows '|', ';' and ':' used
    ''' together in one string.
    ''' </summary>
    Public Const RECORD_SEPARATOR As String = "#SEP#"
    Public Const CONFIGURED_LIST_SEPARATOR As String = "|"
    Public Const COLUMN_SEPARATOR As String = ";"
    Public Const ROW_SEPARATOR As String = ":"
    ''' <summary>
    ''' Text tokens that spell out the ';' and ':' characters used by COLUMN_SEPARATOR and
    ''' ROW_SEPARATOR.
    ''' </summary>
    Public Const SEMI_COLON_ENCODE As String = "&semicolon"
    Public Const COLON_ENCODE As String = "&colon"


    ''' <summary>
    ''' Created with New when the module initialises, so this form object exists from the first use
    ''' of any module member.
    ''' </summary>
    Public fProgressDialog As New frmProgressDialog
    Public Const OUT_OF_OFFICE_MESSAGE_CLASS As String = "IPM.Note.Rules.OofTemplate.Microsoft"
    Public Const TOOLBARNAME As String = "PeldeNor Issue Tracker Helper"
    Public blnSkipBatchProcessing As Boolean = False


    ''' <summary>
    ''' Empty until assigned; the path, store ID and entry ID are kept side by side.
    ''' </summary>
    Public strRootFolderPath As String = ""
    Public RootFolderStoreID As String = ""
    Public RootFolderEntryID As String = ""

    Public OLAP_STATISTICS_FOLDERNAME As String = "PeldeNor Issue Tracker Statistics"


    ''' <summary>
    ''' Custom message class strings for ticket and KB items; they are variables, not constants, so
    ''' they can change at run time.
    ''' </summary>
    Public TIT_TICKET_MESSAGE_CLASSS As String = "IPM.POST.TIT.TICKET"
    Public TIT_KB_MESSAGE_CLASSS As String = "IPM.POST.TIT.KB"
    Public fChooseList As fChooseSharePointList
    Public fCommonList As fChooseCommonLists
    Public fCommonMappingDialog As fCommonMappings
    Public objUISettings As cUISettings

#Region "Technician and Assincuation"
    ''' <summary>
    ''' Fills each of the four cached identity fields from the registry only while it is still
    ''' empty, copies them into a new cTechnician, and returns it only when an ID is known. With no
    ''' ID, or after an error handled at L0, the function ends without a return value and yields
    ''' Nothing. Example: an ID of '15' in the registry with the other values empty gives a
    ''' technician with SPId '15' and empty name, email and login.
    ''' </summary>
    Function GetCurrentTechnicianInfo() As cTechnician
        On Error GoTo L0
        Dim objTechnician As New cTechnician

        With objTechnician
            If CurrentUserID = "" Then
                ' The value is stored in the module field, so once it is non-empty, later calls
                ' here and in GetCurrentUserInfo skip the registry.
                CurrentUserID = ReadSettingFromRegistry("", CurrentUserIDRegName, "")
            End If
            If CurrentUserEmailAddress = "" Then
                CurrentUserEmailAddress = ReadSettingFromRegistry("", CurrentUserEmailRegName, "")
            End If

            If CurrentUserLoginName = "" Then
                CurrentUserLoginName = ReadSettingFromRegistry("", CurrentUserLoginNameRegName, "")
            End If

            If CurrrentUserDisplayName = "" Then
                CurrrentUserDisplayName = ReadSettingFromRegistry("", CurrentUserDisplayNameRegName, "")
            End If


            .SPLoginName = CurrentUserLoginName
            .Name = CurrrentUserDisplayName
            .Email = CurrentUserEmailAddress
            .SPId = (CurrentUserID)

        End With
        ' A technician is returned only when a user ID exists; callers must handle Nothing.
        If CurrentUserID <> "" Then
            Return objTechnician
        End If

        Exit Function
L0:
        ' Reports through the shared handler, and no Return follows, so the caller receives
        ' Nothing.
        subGlobalErrorHandler(Err, Erl, "Variables.GetCurrentUserInfo", "")
    End Function
    ''' <summary>
    ''' Returns one cached identity field and loads it from the registry on first use, the same way
    ''' GetCurrentTechnicianInfo does. The two share the module fields, so either one can fill the
    ''' cache for the other. A value outside the four cases returns an empty string.
    ''' </summary>
    Public Function GetCurrentUserInfo(ByVal CurrentUserInfo As enCurrentUserInfo) As String
        On Error GoTo L0

        Dim strPortion As String = ""

        Select Case CurrentUserInfo
            Case enCurrentUserInfo.ID
                If CurrentUserID = "" Then
                    CurrentUserID = ReadSettingFromRegistry("", CurrentUserIDRegName, "")
                End If
                strPortion = (CurrentUserID)
            Case enCurrentUserInfo.DisplayName
                If CurrrentUserDisplayName = "" Then
                    CurrrentUserDisplayName = ReadSettingFromRegistry("", CurrentUserDisplayNameRegName, "")
                End If
                strPortion = (CurrrentUserDisplayName)
            Case enCurrentUserInfo.EmailAddress
                If CurrentUserEmailAddress = "" Then
                    CurrentUserEmailAddress = ReadSettingFromRegistry("", CurrentUserEmailRegName, "")
                End If
                strPortion = (CurrentUserEmailAddress)
            Case enCurrentUserInfo.LoginName
                If CurrentUserLoginName = "" Then
                    CurrentUserLoginName = ReadSettingFromRegistry("", CurrentUserLoginNameRegName, "")
                End If
                strPortion = CurrentUserLoginName
        End Select

        ' Return comes before L0, so the handler runs only when an error jumps there, and in that
        ' case the function yields Nothing instead of a string.
        Return strPortion

L0:
        subGlobalErrorHandler(Err, Erl, "Variables.GetCurrentUserInfoEnum", "")

    End Function
#End Region


    Public Function GetKeyName(ByVal strSiteURL As String, ByVal strListName As String)
        Return strListName & " (" & LCase(fncClearEndSlash(strSiteURL)) & ")"

    End Function
    Public Function GetKeyNameFolder(ByVal EntryID As String, ByVal SiteURL As String, ByVal Listname As String)
        Return LCase(EntryID + "-" + SiteURL + "-" + Listname)

    End Function

    ''' <summary>
    ''' A positive ID that is not completed shows the ongoing text, ' #' and the ID in red; a
    ''' completed one shows the resolved text in green; an ID of zero or less shows the ongoing
    ''' text, ' - ' and the new text in red. Example: ID 42, not completed, shows the ongoing text
    ''' followed by ' #42'.
    ''' </summary>
    Public Sub SetTicketIDLabel(ByRef lblLabel As Label, ByVal TicketID As Integer, ByVal blnCompleted As Boolean)
        '10:
        On Error GoTo L0
        '20:
        Dim strLabel As String = ""
        '30:
        If TicketID > 0 Then
            '40:
            If blnCompleted = False Then
                '50:
                strLabel = mLanguages.LANG_ONGOING_ISSUE & " #" & TicketID
                '60:
                lblLabel.ForeColor = System.Drawing.Color.Red
                '70:
            Else
                '80:
                strLabel = mLanguages.LANG_RESOLVED_ISSUE & " #" & TicketID
                '90:
                lblLabel.ForeColor = System.Drawing.Color.Green
                '100:
            End If
            '110:
        Else
            '120:
            strLabel = mLanguages.LANG_ONGOING_ISSUE & " - " & mLanguages.LANG_NEW
            '130:
            lblLabel.ForeColor = System.Drawing.Color.Red
            '140:
        End If
        '150:
        lblLabel.Text = strLabel
        ' The raw ID is stored in Tag even when it is zero or negative.
        lblLabel.Tag = TicketID
        '160:
        Exit Sub
L0:
        '170:
        subGlobalErrorHandler(Err, Erl, "mvariables.SetTicketIDLabel", "")
    End Sub
    ''' <summary>
    ''' Maps a custom field type name to a numeric code. 'Text' and 'Date/Time' give 1 and 5,
    ''' matching TEXT_TYPE and DATE_TYPE, and 'Note' gives NOTE_TYPE. Any other name, Nothing
    ''' included, reaches End Function without a Return and yields 0.
    ''' </summary>
    Public Function GetOutlookDataTypeFromCustomField(ByVal strType As String) As Long
        Select Case strType
            Case "Currency"
                Return 14
            Case "Date/Time"
                Return 5
            Case "Numeric"
                Return 3
            Case "Text"
                Return 1
            Case "Yes/No"
                Return 6
            Case "Note"
                Return NOTE_TYPE
        End Select

    End Function

 Public blnDisconnectedNetworkMessageDisplayed As Boolean

End Module

    ''' <summary>
    ''' Values 1 to 40 name distinct notifications, templates and columns, and the members after
    ''' LANG reuse existing values instead of adding new ones.
    ''' </summary>
    Public Enum enNotification
        '
        NotifyCallerOnNewTicket = 1
        NotifyCallerWhenTicketIsResolved = 2
        NotifyCallerWhenTicketIsRejected = 3
        '
        NotifyTechnicianOnTicketAssignment = 4
        NotifySupervisorsOnTicketAssignment = 5
        '
        NotifyTechnicianOnTicketReopening = 6
        NotifySupervisorsOnTicketReopening = 7
        '
        NotifyTechnicianOnReplyReceived = 8
        NotifySupervisorsOnReplyReceived = 9
        '
        NotifyTechnicianOnTicketDueDateLapsed = 10
        NotifySupervisorsOnTicketSLABreachDueTime = 11
        '
        NotifyTechnicianOnTicketResponseDateLapsed = 12
        NotifySupervisorsOnTicketSLABreachResponseTime = 13
        '
        NotifySupervisorsWhenTicketIsRejected = 14

        NotifySupervisorsOnTicketCompletion = 15
        '
        NotifyAllTechniciansOnNewKBPublication = 16

        NotifyStakeHoldersOnNewTicket = 17
        NotifyStakeHoldersOnTicketDueDateLapsed = 18
        NotifyStakeHoldersOnTicketResponseDateLapsed = 19
        NotifyStakeHoldersOnTicketCompletion = 20
        ' 
        TemplateEmailReply = 21
        TemplateEmailTechReply = 22
        TemplateFile = 23
        TemplateInline = 24
        TemplateUrl = 25
        'Email Addresses
        '
        MailsId = 26
        MailsList = 27
        MailsSite = 28
        MailsSiteList = 29
        '
        'Tickets columns
        TicketAssignedTo = 30
        TicketCategoriesTypes = 31
        TicketCompanies = 32
        TicketSLAs = 33
        TicketSharePointLists = 34
        TicketID = 35
        TicketStatus = 36
        '
        'KB Columns
        KBAuthors = 37
        KBCategoriesTypes = 38
        KBId = 39
        '
        LANG = 40
        ' The names the add-in's views (066 mViews) use for the same view columns.
        FormView_ID = MailsId
        ''' <summary>
        ''' Each view alias is defined from a member above, so changing a base value also moves its
        ''' alias.
        ''' </summary>
        FormView_List = MailsList
        FormView_Site = MailsSite
        FormView_Site_List = MailsSiteList
        FormViewAssignedTo = TicketAssignedTo
        FormViewTicketCategoriesTypes = TicketCategoriesTypes
        FormViewTicketCompanies = TicketCompanies
        FormViewTicketSla = TicketSLAs
        FormViewTicketSharePointLists = TicketSharePointLists
        FormViewTicketID = TicketID
        FormViewTicketStatus = TicketStatus
        FormViewKBAuthors = KBAuthors
        FormViewKBId = KBId
        ' The names the admin program (037) uses for the same notifications.
        NotifyTechnicianOnDueDateLapsed = 10
        NotifySupervisorsOnSLABreachDueTime = 11
        NotifyTechnicianOnRespondDateLapsed = 12
        NotifySupervisorsOnSLABreachRespondTime = 13
        NotifyStakeHoldersOnDueDateLapsed = 18
        NotifyStakeHoldersOnRespondDateLapsed = 19

    End Enum

    ''' <summary>
    ''' Plural and singular names share the values 1 to 4, so Callers equals Caller, and so on.
    ''' </summary>
    Public Enum enTemplateGroup
        Callers = 1
        Technicians = 2
        Supervisors = 3
        StakeHolders = 4
        Caller = 1
        Technician = 2
        Supervisor = 3
        StakeHolder = 4
    End Enum
    '
    'Shell Icon Size Enumeration type
    Public Enum ShellIconSize As UInteger
        ''' <summary>
        ''' UInteger values in which SmallIcon and LargeIcon differ only in the lowest bit.
        ''' </summary>
        SmallIcon = &H101
        LargeIcon = &H100
    End Enum
