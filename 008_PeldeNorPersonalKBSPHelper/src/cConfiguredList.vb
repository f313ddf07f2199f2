''' <summary>
''' A SharePoint list configured as a personal KB list: the team tracker's list record (049: site,
''' list, GUID, prefix code, fields, mappings) plus the list's kind, which the personal KB keeps as
''' the sixth field of its stored line.
''' </summary>
Public Class cConfiguredList
    Inherits PeldeNor.TeamIssueTrackerHelper.cConfiguredList

    Public ListType As String = ""
End Class
