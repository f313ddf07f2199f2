''' <summary>
''' Enumerations and small types the helper's code names that no file defined.
''' </summary>
Partial Public Module mVariables

    ''' <summary>
    ''' The admin program's sections, by the numbers the add-in sends (066:mMain.8.vb), with the
    ''' other names the code uses for the same sections.
    ''' </summary>
    Public Enum eAdminSections
        SharePointSettingsList = 0
        OtherSettings = 1
        AdvancedSettings = 1
        GeneralSettings = 1
        ClientSettingsConnection = 2
        SyncMode = 3
        ProblemsList = 4
        StausesList = 5
        CustomLists = 6
        TemplatesManager = 7
        NotificationOptions = 8
        MappingKB = 9
        TechniciansList = 10
        CustomFields = 11
        ReplyTemplates = 12
        TaskKeywordsRemoval = 13
        ServiceLevel = 14
        ServiceLevels = 14
        CompaniesList = 15
        Companies = 15
        OutgoingAccount = 16
        OutgoingAccounts = 16
        GroupAlerts = 17
    End Enum

    ''' <summary>Which global list SaveGlobalSettings writes.</summary>
    Public Enum enGlobalSettings
        ProblemCategories = 0
        ProblemTypes = 1
        Statuses = 2
        CustomLists = 3
        MessageTemplates = 4
        Technicians = 5
        CustomFields = 6
        SLAs = 9
        Companies = 10
    End Enum

    ''' <summary>The same lists under the names the admin program (037) uses.</summary>
    Public Enum eGlobalSettings
        ProblemCategories = 0
        ProblemTypes = 1
        Statuses = 2
        CustomLists = 3
        MessageTemplates = 4
        Technicians = 5
        CustomFields = 6
        SLAs = 9
        Companies = 10
    End Enum

    Public Enum SettingsType
        ProblemCategories = 0
        ProblemTypes = 1
        Statuses = 2
        CustomLists = 3
        MessageTemplates = 4
        Technicians = 5
        CustomFields = 6
        SLAs = 9
        Companies = 10
    End Enum

    ''' <summary>How the add-in opens a ticket (intOpenTicketInMode).</summary>
    Public Enum enOpenFormAs
        EditMode = 0
        AssignMode = 1
    End Enum

    ''' <summary>What a change of the category/type lists does to the choice columns.</summary>
    Public Enum enProblemTypeDropDownAutoUpdateChoiceFields
        DoNotUpdateChoiceFields = 0
        AskforConfirmation = 1
        AutomaticallyUpdateChoiceFields = 2
    End Enum

    ''' <summary>What a change of the custom lists does to the choice columns.</summary>
    Public Enum enCustomDropDownAutoUpdateChoiceFields
        DoNotUpdateChoiceFields = 0
        AskforConfirmation = 1
        AutomaticallyUpdateChoiceFields = 2
    End Enum

    ''' <summary>
    ''' Where a due-date appointment starts: at the due date itself (0, no length) or when the issue
    ''' came in, running up to the due date (1).
    ''' </summary>
    Public Enum enCalendarEntryMode
        EnterAtActualDueDate = 0
        EnterAtPointIssueReceived = 1
    End Enum

    Public Enum eShowDurationInReportIn
        inDays = 0
        inHours = 1
    End Enum

    Public Enum eTakeTimeSpentAs
        Minutes = 0
        Hours = 1
        Days = 2
    End Enum

    Public Enum eTeamSupervisorsOptionToUse
        All = 0
        Specific = 1
    End Enum

    ''' <summary>Messages the helper sends to the add-in over the pipe.</summary>
    Public Enum enTIH_Messages
        AddNewItem = 3
        SendRecieve = 4
    End Enum

End Module

''' <summary>
''' A ticket's due-date appointment in the team's SharePoint calendar list (DueDateMode): its
''' title is LANG_DUE_DATE_FOR_TICKET, the ticket's prefix and ID, " : " and the subject.
''' </summary>
Public Class cDueDateAppointment
    Public Subject As String = ""
    Public Body As String = ""
    Public StartTime As Object
    Public EndTime As Object
    Public Location As String = ""

    ''' <summary>The ID of the ticket's appointment in the calendar list; 0 when it has none.</summary>
    Public Function getDueDateSharePointAppointmentID(ByVal strPrefixTicketID As String) As Integer
        On Error GoTo ErrorHandler
        Dim objConnection As cSharePointConnection
        Dim colItems As List(Of Microsoft.SharePoint.Client.ListItem)
        Dim blnAuthenticated As Boolean, blnMore As Boolean
10:     objConnection = ConnectToSharePointListCommonCode(OperationMode.DueDateMode, False)
20:     If objConnection Is Nothing Then Return 0
30:     colItems = objConnection.GetListItems2(New List(Of String)({"ID", "Title"}), "<Query><Where>" & getQueryXMLLogicalOperator("Title", LANG_DUE_DATE_FOR_TICKET & strPrefixTicketID & " :", "Text", "BeginsWith", False) & "</Where></Query>", blnAuthenticated, blnMore)
40:     If colItems Is Nothing OrElse colItems.Count = 0 Then Return 0
50:     Return colItems(0).Id
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "DueDateAppointment.getDueDateSharePointAppointmentID", strPrefixTicketID)
        Return 0
    End Function

    ''' <summary>Creates or updates the appointment (title, description, start, end, location).</summary>
    Public Function ToDueDateSharePointCalendar(ByVal intAction As SharePointActionMode, ByVal intExistingID As Integer) As Integer
        On Error GoTo ErrorHandler
        Dim dicFields As New Dictionary(Of String, cNameValuePair)
10:     dicFields.Add("Title", New cNameValuePair With {.FieldName = "Title", .FieldValue = Subject})
20:     dicFields.Add("Description", New cNameValuePair With {.FieldName = "Description", .FieldValue = Body})
30:     dicFields.Add("EventDate", New cNameValuePair With {.FieldName = "EventDate", .FieldValue = StartTime})
40:     dicFields.Add("EndDate", New cNameValuePair With {.FieldName = "EndDate", .FieldValue = EndTime})
50:     dicFields.Add("Location", New cNameValuePair With {.FieldName = "Location", .FieldValue = Location})
60:     Return PerformSharePointOperation(OperationMode.DueDateMode, intAction, dicFields, Nothing, intExistingID, Nothing, False)
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "DueDateAppointment.ToDueDateSharePointCalendar", CStr(intExistingID))
        Return 0
    End Function
End Class
