''' <summary>
''' Shared state: Outlook references compiled only when Outl = 1, flags such as
''' blnActionFromInspectorUI, which GetCurrentSelectedItem resets and sets on each call, and the
''' focused-folder value.
''' </summary>
Module mVariables
#If Outl = 1 Then
    Public appOutlook As Outlook.Application
    Public ounCurrNameSpace As Outlook.NameSpace
    Public ocAddItems As Outlook.Items
    Public oFolder As Outlook.MAPIFolder
#End If


    Public blnActionFromCalendarUI As Boolean
    Public blnProcessing As Boolean
    Public blnActionFromInspectorUI As Boolean

    Public blnActionChangeStatusManualEdit As Boolean

    Public intFolderHavingFocus As TPODefaultFolders
End Module

''' <summary>The Outlook folder whose items the add-in reports (Outlook's default-folder numbers).</summary>
Public Enum TPODefaultFolders
    tpoOtherFolder = 0
    tpoCalendar = 9
    tpoTasks = 13
End Enum
