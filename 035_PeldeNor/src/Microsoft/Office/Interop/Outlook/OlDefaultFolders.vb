' Outlook's default-folder kinds as an embedded enum, bound to the Outlook type library by the
' TypeIdentifier attribute. The numbers must match Outlook's own values. Gaps such as 7, 8 and 14
' have no member here, but a cast still accepts them.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Outlook
    <TypeIdentifier("00062fff-0000-0000-c000-000000000046", "Microsoft.Office.Interop.Outlook.OlDefaultFolders")> _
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
End Namespace
