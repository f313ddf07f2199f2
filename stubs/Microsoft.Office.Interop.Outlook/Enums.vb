' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook): the Ol* enumerations the
' callers use, with Outlook's own values.
Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlItemType As Integer
        olMailItem = 0
        olAppointmentItem = 1
        olContactItem = 2
        olTaskItem = 3
        olJournalItem = 4
        olNoteItem = 5
        olPostItem = 6
        olDistributionListItem = 7
    End Enum

    Public Enum OlDefaultFolders As Integer
        olFolderDeletedItems = 3
        olFolderOutbox = 4
        olFolderSentMail = 5
        olFolderInbox = 6
        olFolderCalendar = 9
        olFolderContacts = 10
        olFolderJournal = 11
        olFolderNotes = 12
        olFolderTasks = 13
        olFolderDrafts = 16
        olPublicFoldersAllPublicFolders = 18
        olFolderConflicts = 19
        olFolderSyncIssues = 20
        olFolderLocalFailures = 21
        olFolderServerFailures = 22
        olFolderJunk = 23
        olFolderRssFeeds = 25
        olFolderToDo = 28
        olFolderManagedEmail = 29
    End Enum

    Public Enum OlUserPropertyType As Integer
        olOutlookInternal = 0
        olText = 1
        olNumber = 3
        olDateTime = 5
        olYesNo = 6
        olDuration = 7
        olKeywords = 11
        olPercent = 12
        olCurrency = 14
        olFormula = 18
        olCombination = 19
        olInteger = 20
        olEnumeration = 21
    End Enum

    Public Enum OlObjectClass As Integer
        olApplication = 0
        olNamespace = 1
        olFolder = 2
        olRecipient = 4
        olAttachment = 5
        olAddressList = 7
        olAddressEntry = 8
        olFolders = 15
        olItems = 16
        olRecipients = 17
        olAttachments = 18
        olAddressLists = 20
        olAddressEntries = 21
        olAppointment = 26
        olMeetingRequest = 53
        olMeetingCancellation = 54
        olMeetingResponseNegative = 55
        olMeetingResponsePositive = 56
        olMeetingResponseTentative = 57
        olRecurrencePattern = 28
        olExceptions = 29
        olException = 30
        olAction = 32
        olActions = 33
        olExplorer = 34
        olInspector = 35
        olPages = 36
        olFormDescription = 37
        olUserProperties = 38
        olUserProperty = 39
        olContact = 40
        olDocument = 41
        olJournal = 42
        olMail = 43
        olNote = 44
        olPost = 45
        olReport = 46
        olRemote = 47
        olTask = 48
        olTaskRequest = 49
        olTaskRequestUpdate = 50
        olTaskRequestAccept = 51
        olTaskRequestDecline = 52
        olExplorers = 60
        olInspectors = 61
        olPanes = 62
        olOutlookBarPane = 63
        olOutlookBarStorage = 64
        olOutlookBarGroups = 65
        olOutlookBarGroup = 66
        olOutlookBarShortcuts = 67
        olOutlookBarShortcut = 68
        olDistributionList = 69
        olPropertyPageSite = 70
        olPropertyPages = 71
        olSyncObject = 72
        olSyncObjects = 73
        olSelection = 74
        olLink = 75
        olLinks = 76
        olView = 80
        olViews = 81
        olItemProperties = 98
        olItemProperty = 99
        olStore = 161
        olStores = 162
        olCategory = 167
        olCategories = 168
    End Enum

    Public Enum OlInspectorClose As Integer
        olSave = 0
        olDiscard = 1
        olPromptForSave = 2
    End Enum

    Public Enum OlCategoryColor As Integer
        olCategoryColorNone = -1
        olCategoryColorRed = 1
        olCategoryColorOrange = 2
        olCategoryColorPeach = 3
        olCategoryColorYellow = 4
        olCategoryColorGreen = 5
        olCategoryColorTeal = 6
        olCategoryColorOlive = 7
        olCategoryColorBlue = 8
        olCategoryColorPurple = 9
        olCategoryColorMaroon = 10
        olCategoryColorSteel = 11
        olCategoryColorDarkSteel = 12
        olCategoryColorGray = 13
        olCategoryColorDarkGray = 14
        olCategoryColorBlack = 15
        olCategoryColorDarkRed = 16
        olCategoryColorDarkOrange = 17
        olCategoryColorDarkPeach = 18
        olCategoryColorDarkYellow = 19
        olCategoryColorDarkGreen = 20
        olCategoryColorDarkTeal = 21
        olCategoryColorDarkOlive = 22
        olCategoryColorDarkBlue = 23
        olCategoryColorDarkPurple = 24
        olCategoryColorDarkMaroon = 25
    End Enum

    Public Enum OlFlagStatus As Integer
        olNoFlag = 0
        olFlagComplete = 1
        olFlagMarked = 2
    End Enum

    Public Enum OlBodyFormat As Integer
        olFormatUnspecified = 0
        olFormatPlain = 1
        olFormatHTML = 2
        olFormatRichText = 3
    End Enum

    Public Enum OlViewType As Integer
        olTableView = 0
        olCardView = 1
        olCalendarView = 2
        olIconView = 3
        olTimelineView = 4
        olBusinessCardView = 5
        olDailyTaskListView = 6
        olPeopleView = 7
    End Enum

    Public Enum OlViewSaveOption As Integer
        olViewSaveOptionThisFolderEveryone = 0
        olViewSaveOptionThisFolderOnlyMe = 1
        olViewSaveOptionAllFoldersOfType = 2
    End Enum

    Public Enum OlFolderDisplayMode As Integer
        olFolderDisplayNormal = 0
        olFolderDisplayFolderOnly = 1
        olFolderDisplayNoNavigation = 2
    End Enum

    Public Enum OlAttachmentType As Integer
        olByValue = 1
        olByReference = 4
        olEmbeddeditem = 5
        olOLE = 6
    End Enum

    Public Enum OlAddressEntryUserType As Integer
        olExchangeUserAddressEntry = 0
        olExchangeDistributionListAddressEntry = 1
        olExchangePublicFolderAddressEntry = 2
        olExchangeAgentAddressEntry = 3
        olExchangeOrganizationAddressEntry = 4
        olExchangeRemoteUserAddressEntry = 5
        olOutlookContactAddressEntry = 10
        olOutlookDistributionListAddressEntry = 11
        olLdapAddressEntry = 20
        olSmtpAddressEntry = 30
        olOtherAddressEntry = 40
    End Enum

    Public Enum OlExchangeConnectionMode As Integer
        olNoExchange = 0
        olOffline = 100
        olCachedOffline = 200
        olDisconnected = 300
        olCachedDisconnected = 400
        olCachedConnectedHeaders = 500
        olCachedConnectedDrizzle = 600
        olCachedConnectedFull = 700
        olOnline = 800
    End Enum

    Public Enum OlRecurrenceState As Integer
        olApptNotRecurring = 0
        olApptMaster = 1
        olApptOccurrence = 2
        olApptException = 3
    End Enum

    Public Enum OlMailRecipientType As Integer
        olOriginator = 0
        olTo = 1
        olCC = 2
        olBCC = 3
    End Enum

    Public Enum OlSaveAsType As Integer
        olTXT = 0
        olRTF = 1
        olTemplate = 2
        olMSG = 3
        olDoc = 4
        olHTML = 5
        olVCard = 6
        olVCal = 7
        olICal = 8
        olMSGUnicode = 9
        olMHTML = 10
    End Enum

    Public Enum OlImportance As Integer
        olImportanceLow = 0
        olImportanceNormal = 1
        olImportanceHigh = 2
    End Enum

    Public Enum OlSensitivity As Integer
        olNormal = 0
        olPersonal = 1
        olPrivate = 2
        olConfidential = 3
    End Enum

    Public Enum OlBusyStatus As Integer
        olFree = 0
        olTentative = 1
        olBusy = 2
        olOutOfOffice = 3
        olWorkingElsewhere = 4
    End Enum

    Public Enum OlTaskStatus As Integer
        olTaskNotStarted = 0
        olTaskInProgress = 1
        olTaskComplete = 2
        olTaskWaiting = 3
        olTaskDeferred = 4
    End Enum

    Public Enum OlStoreType As Integer
        olStoreDefault = 1
        olStoreUnicode = 2
        olStoreANSI = 3
    End Enum
End Namespace
