' Enumerations shared through the mVariables module. Action modes give each KB operation a fixed
' number, and EmailMode and NewMode are aliases with the same values as NewKBFromEmail and
' NewKBEmpty. enPostProcessing uses the non-contiguous values 1, 3, 4 and 6, and its four aliases
' repeat them. Any stored or exchanged number has to match these exact values, so existing members
' must not be renumbered.
Partial Module mVariables
   Public Enum enActionMode
      None = 0
      NewKBEmpty = 1
      NewKBFromEmail = 2
      NewKBFromDraft = 3
      EditKB = 4
      AddToKB = 5
      DeleteKB = 6
      WholeFolderToKB = 7
      SyncSettings = 8
      ReplyTemplates = 9
      RegisterLicense = 10
      SupportSubscription = 11
      SearchKBs = 12
      ReplyWithKB = 13
      ' the add-in's (027) names for the KB.Mode of a KB draft made from a mail and of an empty one
      EmailMode = NewKBFromEmail
      NewMode = NewKBEmpty
   End Enum

   Public Enum enSettingsType
      generalSettings = 0
      ConfiguredLists = 1
      ProblemCategories = 2
      ProblemTypes = 3
      CustomsList = 4
      MessageTemplates = 5
      CustomFields = 6
   End Enum

   Public Enum enCurrentUserInfo
      ID = 0
      DisplayName = 1
      LoginName = 2
      EmailAddress = 3
   End Enum

   Public Enum enPostProcessing
      SendEmail = 1
      DisplayKB = 3
      DisplayMail = 4
      ClickSendReceiveNowButton = 6
      ' the add-in's (027 mPipes) names for the same messages
      enQueueMessageInKBInBox = SendEmail
      enDisplayOutLookItem = DisplayKB
      enDisplayDraftMailItem = DisplayMail
      enRefreshMasterCategories = ClickSendReceiveNowButton
   End Enum

   Public Enum enDefaultFolderMode
      MailFolder = 0
      AppointmentFolder = 1
      TaskFolder = 2
      JournalFolder = 3
      ContactFolder = 4
   End Enum

   Public Enum enMessagingMode
      MappingFieldsSaved = 0
      AutomationSaved = 1
   End Enum
End Module
