' The statistics viewer's folders under My Documents (as in the Issue Tracker statistics, 046):
' saved report views and the grid/chart settings files.
Module modGlobal

    ' the rows the cube is built over (tReportedAppointments or tReportedTasks)
    Public Mytable As DataTable
    Public Const STRPRODUCTFOLDER As String = "Team TimeSheet Statistics"
    ' task cube over TotalWork (else ActualWork): what the predefined time reports add up
    Public blnUseTotalTask As Boolean = True

    Public Function GetViewsFolder() As String
        Return GetProductSubFolder("Views")
    End Function

    Public Function GetSettingsFolder() As String
        Return GetProductSubFolder("Settings")
    End Function

    ''' <summary>My Documents\Team TimeSheet Statistics\name\, made when missing; ends with "\".</summary>
    Private Function GetProductSubFolder(ByVal strName As String) As String
10:     On Error GoTo L0
20:     Dim strFolder As String = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.MyDocuments) & "\" & STRPRODUCTFOLDER & "\" & strName & "\"
30:     If Not My.Computer.FileSystem.DirectoryExists(strFolder) Then My.Computer.FileSystem.CreateDirectory(strFolder)
40:     Return strFolder
L0:
50:     subGlobalErrorHandler(Err, Erl, "modGlobal.GetProductSubFolder", "")
60:     Return ""
    End Function

End Module
