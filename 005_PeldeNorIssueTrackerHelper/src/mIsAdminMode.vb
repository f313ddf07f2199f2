Public Module mIsAdminMode

    ''' <summary>
    ''' The admin's install: the admin program (037) sits beside the add-in, as in the family's
    ''' other admin-mode checks. Only the admin gets the admin menus and the breach-check timer.
    ''' </summary>
    Public Function AdminMode() As Boolean
10:     On Error GoTo L0

20:     Return System.IO.File.Exists(System.IO.Path.Combine(GetAppFolderPath(), "PeldeNor.IssueTrackerAdmin.exe"))

L0:
100:    Call subGlobalErrorHandler(Err, Erl, "Addin.AdminMode", "")
    End Function

End Module
