''' <summary>
''' SharePoint values of the publisher: what a publish does to the SharePoint item.
''' </summary>
Public Module mSharePoint

    Public Enum SharePointActionMode
        Add = 0
        Update = 1
        Delete = 2
    End Enum

End Module
