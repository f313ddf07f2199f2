''' <summary>
''' Plain data holder for one configured folder: identifiers, path, site details and names, with
''' Enabled starting False and the rest at type defaults.
''' </summary>
Public Class cConfiguredFolder

    Public Property EntryID() As String
    Public Property StoreID() As String
    Public Property FolderPath() As String
    Public Property SiteID() As String
    Public Property SiteURL() As String
    Public Property Available() As Boolean
    Public Property FriendlyName() As String
    Public Property KeyName() As String
    Public Property Enabled As Boolean = False

End Class
