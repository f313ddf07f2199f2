' Stand-in for the enumerations of the SharePoint client object model (Microsoft.SharePoint.Client).
Namespace Microsoft.SharePoint.Client

    Public Enum ClientAuthenticationMode
        [Default] = 0
        FormsAuthentication = 1
        Anonymous = 2
    End Enum

    Public Enum FieldType
        Invalid = 0
        [Integer] = 1
        Text = 2
        Note = 3
        DateTime = 4
        Counter = 5
        Choice = 6
        Lookup = 7
        [Boolean] = 8
        Number = 9
        Currency = 10
        URL = 11
        Computed = 12
        Threading = 13
        Guid = 14
        MultiChoice = 15
        GridChoice = 16
        Calculated = 17
        File = 18
        Attachments = 19
        User = 20
        Recurrence = 21
        CrossProjectLink = 22
        ModStat = 23
        [Error] = 24
        ContentTypeId = 25
        PageSeparator = 26
        ThreadIndex = 27
        WorkflowStatus = 28
        AllDayEvent = 29
        WorkflowEventType = 30
    End Enum

    Public Enum BaseType
        None = -1
        GenericList = 0
        DocumentLibrary = 1
        DiscussionBoard = 3
        Survey = 4
        Issue = 5
    End Enum

    Public Enum ListTemplateType
        InvalidType = -1
        NoListTemplate = 0
        GenericList = 100
        DocumentLibrary = 101
        Survey = 102
        Links = 103
        Announcements = 104
        Contacts = 105
        Events = 106
        Tasks = 107
        DiscussionBoard = 108
        PictureLibrary = 109
        UserInformation = 112
        IssueTracking = 1100
        TasksWithTimelineAndHierarchy = 171
    End Enum

    <Flags>
    Public Enum AddFieldOptions
        DefaultValue = 0
        AddToDefaultContentType = 1
        AddToNoContentType = 2
        AddToAllContentTypes = 4
        AddFieldInternalNameHint = 8
        AddFieldToDefaultView = 16
        AddFieldCheckDisplayName = 32
    End Enum

    Public Enum ChoiceFormatType
        Dropdown = 0
        RadioButtons = 1
    End Enum

    Public Enum PermissionKind
        EmptyMask = 0
        ViewListItems = 1
        AddListItems = 2
        EditListItems = 3
        DeleteListItems = 4
        ManageLists = 12
        ManageSubwebs = 23
        ManageWeb = 31
        FullMask = 65
    End Enum

    Public Enum QuickLaunchOptions
        Off = 0
        [On] = 1
        DefaultValue = 2
    End Enum

End Namespace

Namespace Microsoft.SharePoint.Client.Utilities

    <Flags>
    Public Enum PrincipalType
        None = 0
        User = 1
        DistributionList = 2
        SecurityGroup = 4
        SharePointGroup = 8
        All = 15
    End Enum

    <Flags>
    Public Enum PrincipalSource
        None = 0
        UserInfoList = 1
        Windows = 2
        MembershipProvider = 4
        RoleProvider = 8
        All = 15
    End Enum

End Namespace
