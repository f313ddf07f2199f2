''' <summary>
''' Pairs one Outlook field name with one SharePoint field name.
''' </summary>
Public Class cMapping
    Public OutlookField As String
    Public SharePointField As String
End Class
