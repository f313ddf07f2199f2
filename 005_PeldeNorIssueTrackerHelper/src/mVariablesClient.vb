''' <summary>
''' Names the client program (004) reads from the helper's modules that no file defined.
''' </summary>
Partial Public Module mVariables

    ''' <summary>
    ''' The account outgoing mails go from (objTeamSettings.intAccountOutgoingMails): the user's own
    ''' (0), the team's common account (1, strCommonAccount), or the ticket list's "To" address (2);
    ''' as subAssignCommonEmailAddress reads it.
    ''' </summary>
    Public Enum enCompanySendingAccount
        CurrentUser = 0
        SharePointList = 1
        ConfiguredList = 2
    End Enum

    ''' <summary>The caption of the family's message boxes.</summary>
    Public Const ApplicationTitle As String = "PeldeNor Issue Tracker"

End Module

Partial Public Module mLanguages

    ''' <summary>Shown when a ticket list's settings lack its address or its field mappings.</summary>
    Public LANG_FAULTY_LIST As String = "The settings of the chosen SharePoint list are incomplete (site, list name or field mappings are missing). Please check the list in the Issue Tracker settings."

End Module
