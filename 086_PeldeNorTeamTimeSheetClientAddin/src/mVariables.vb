Module mVariables
#If Outl = 1 Then
    Public appOutlook As Outlook.Application
    Public ounCurrNameSpace As Outlook.NameSpace
    Public ocAddItems As Outlook.Items
    Public oFolder As Outlook.MAPIFolder
#End If


    Public blnActionFromCalendarUI As Boolean
    Public blnActionFromInspectorUI As Boolean

    Public blnActionChangeStatusManualEdit As Boolean

    Public intFolderHavingFocus As TPODefaultFolders
End Module
