''' <summary>
''' State shared by the Team Issue Tracker's library, programs and add-in: the settings objects,
''' the SharePoint connections, the values the add-in passes on the command line.
''' </summary>
Public Module mVariables

    Public Const APP_CODE As String = "TIT"
    Public Const TEAMISSUETRACKER_CLIENT As String = "PeldeNor.TeamIssueTrackerClient"
    Public Const TEAMISSUETRACKER_ADMIN As String = "PeldeNor.TeamIssueTrackerAdmin"
    Public Const TEAMISSUETRACKER_PROCESS As String = "PeldeNor.TeamIssueTrackerProcess"

    Public objTeamSettings As cTeamSettings
    Public objMySettings As cMySettings
    Public objUISettings As cUISettings
    Public objSettingsDataSharePoint As cSharePointConnection
    Public objSharePoint As New cSharePointConnection
    Public objSelectedConfigureList As cConfiguredList

    Public blnAddinMode As Boolean = False
    Public blnValidSession As Boolean = False
    Public intOutlookVersion As Integer = 0

    'Values passed on the command line by the add-in
    Public SelectedKey As String = ""
    Public strRootFolderPath As String = ""
    Public RootFolderStoreID As String = ""
    Public RootFolderEntryID As String = ""
    Public strAutomatedNotificationSnippetEntry As String = ""
    Public strActionMode As String = ""

    ''' <summary>What the search window is opened for.</summary>
    Public Enum enSearchMode
        Search = 0
        AddToTicket = 1
        SummaryReport = 2
        RecentTickets = 3
        AddToExistingTicket = 4
        Edit = 5
        [Global] = 6
        SearchAddEmailToTicket = 7
        SearchSummaryReports = 8
        forward = 9
    End Enum

    ''' <summary>
    ''' Key of a configured list: its site and list name, in lower case.
    ''' </summary>
    Public Function GetKeyName(ByVal SiteURL As String, ByVal Listname As String) As String
        Return LCase(fncClearEndSlash(Trim(SiteURL & "")) & "-" & Trim(Listname & ""))
    End Function

    ''' <summary>The ticket fields (of the selected list) and the KB fields the mapping dialogs show.</summary>
    Public colCaseFields As New cOutlookFields
    Public colKbFields As New cOutlookFieldsKB

    'Dialogs kept open across calls by the mapping and list pickers
    Public fChooseList As fChooseSharePointList
    Public fProgressDialog As frmProgressDialog
    Public CommonConfiguredLists As New cConfiguredLists
    Public strActualInnerListName As String = ""
    Public blnDisconnectedNetworkMessageDisplayed As Boolean = False

    ''' <summary>A technician entry that stands for the signed-in user.</summary>
    Public Const CONST_SELF As String = "SELF"
    Public Const TIT_TICKET_MESSAGE_CLASSS As String = "IPM.POST.TIT.TICKET"
    Public Const TIT_KB_MESSAGE_CLASSS As String = "IPM.POST.TIT.KB"

    ''' <summary>Language of the phrase table and templates.</summary>
    Public Enum enLanguageSelection
        English = 0
        Polish = 1
        German = 2
        French = 3
    End Enum

    ''' <summary>Which account sends the team's mails.</summary>
    Public Enum enAccountUsageOption
        FromInbox = 0
        CommonAccount = 1
    End Enum

    'The signed-in SharePoint user, cached in the registry by cCSOM
    Public Enum enCurrentUserInfo
        ID = 0
        DisplayName = 1
        LoginName = 2
        EmailAddress = 3
    End Enum
    Public CurrentUserIDRegName As String = "CurrentUserID"
    Public CurrentUserLoginNameRegName As String = "CurrentUserLoginName"
    Public CurrentUserEmailRegName As String = "CurrentUserEmailRegName"
    Public CurrentUserDisplayNameRegName As String = "CurrentUserDisplayRegName"
    Public CurrentUserID As String = ""
    Public CurrrentUserDisplayName As String = ""
    Public CurrentUserLoginName As String = ""
    Public CurrentUserEmailAddress As String = ""

    ''' <summary>A value of the signed-in user, read from the registry the first time it is asked for.</summary>
    Public Function GetCurrentUserInfo(ByVal intInfo As enCurrentUserInfo) As String
        Select Case intInfo
            Case enCurrentUserInfo.ID
                If CurrentUserID = "" Then CurrentUserID = ReadSettingFromRegistry("", CurrentUserIDRegName, "")
                Return CurrentUserID
            Case enCurrentUserInfo.DisplayName
                If CurrrentUserDisplayName = "" Then CurrrentUserDisplayName = ReadSettingFromRegistry("", CurrentUserDisplayNameRegName, "")
                Return CurrrentUserDisplayName
            Case enCurrentUserInfo.LoginName
                If CurrentUserLoginName = "" Then CurrentUserLoginName = ReadSettingFromRegistry("", CurrentUserLoginNameRegName, "")
                Return CurrentUserLoginName
            Case Else
                If CurrentUserEmailAddress = "" Then CurrentUserEmailAddress = ReadSettingFromRegistry("", CurrentUserEmailRegName, "")
                Return CurrentUserEmailAddress
        End Select
    End Function

    ''' <summary>Loads the ticket fields the mapping dialog shows, with the caller and technician column types.</summary>
    Public Sub LoadSupportFields(ByVal lngCallerType As Long, ByVal lngTechnicianType As Long)
        colCaseFields = New cOutlookFields
        colCaseFields.LoadHelpdeskFields(lngCallerType, lngTechnicianType)
    End Sub

    Public Function GenerateGUID() As String
        Return Guid.NewGuid.ToString("N")
    End Function

    Public Function fncGetFileName(ByVal strPath As String) As String
        Return IO.Path.GetFileName(Replace(strPath & "", "\", "/").Split("/"c).Last)
    End Function

    Public Function GetFileNameWithoutExtension(ByVal strPath As String) As String
        Return Left(strPath, Len(strPath) - Len(IO.Path.GetExtension(fncGetFileName(strPath)))) ' the folder stays: callers add the new extension
    End Function

    Public Function fncGetTempPath() As String
        Return IO.Path.GetTempPath()
    End Function

End Module
