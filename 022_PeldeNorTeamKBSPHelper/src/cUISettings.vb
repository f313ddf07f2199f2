''' <summary>
''' Window and dialog state of the team KB in the registry: the team tracker's UI settings (049)
''' plus the SharePoint lists ticked in the KB picker (SelectKBUI\SharePointLists, "|"-separated
''' keys).
''' </summary>
Public Class cUISettings
    Inherits PeldeNor.TeamIssueTrackerHelper.cUISettings

    Public SelectKB_SharePointLists As New PeldeNor.TeamIssueTrackerHelper.cSingleList

    Public Shadows Sub ReadSelectKBUIValues()
        On Error Resume Next
        MyBase.ReadSelectKBUIValues()
        SelectKB_SharePointLists = New PeldeNor.TeamIssueTrackerHelper.cSingleList
        SelectKB_SharePointLists.FromString(ReadSettingFromRegistry("SelectKBUI", "SharePointLists", ""), "|")
        Err.Clear()
    End Sub

    Public Shadows Sub SaveSelectKBUIValues()
        On Error Resume Next
        MyBase.SaveSelectKBUIValues()
        WriteSettingToRegistry("SelectKBUI", "SharePointLists", SelectKB_SharePointLists.ToText("|"))
        Err.Clear()
    End Sub

    ''' <summary>The KB search window's layout (the search mode of the team tracker's reader).</summary>
    Public Overloads Sub ReadSearchUIValues()
        MyBase.ReadSearchUIValues(PeldeNor.TeamIssueTrackerHelper.mVariables.enSearchMode.Search)
    End Sub

    Public Overloads Sub SaveSearchUIValues()
        MyBase.SaveSearchUIValues(PeldeNor.TeamIssueTrackerHelper.mVariables.enSearchMode.Search)
    End Sub
End Class
