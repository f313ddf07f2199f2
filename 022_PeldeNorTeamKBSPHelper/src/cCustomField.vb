''' <summary>A custom KB field (name, type, choices): the team tracker's custom field (049) under the KB's name.</summary>
Public Class cCustomField
    Inherits PeldeNor.TeamIssueTrackerHelper.cCustomField
End Class
