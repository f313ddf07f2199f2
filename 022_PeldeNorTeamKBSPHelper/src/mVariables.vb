' Holds the configured-list and settings objects shared across the program; each stays Nothing
' until assigned.
Imports PeldeNor.TeamKBSPHelper.FormAuthenticationService

Public Module mVariables
   Public CommonConfiguredLists As cConfiguredLists
   Public objSelectedConfigureList As cConfiguredList
   Public objMySettings As cMySettings
   Public objTeamSettings As cTeamSettings
End Module
