''' <summary>
''' Shared constants and path helpers for the program. They include the column and row separators,
''' product and settings-file names, and functions that trim a path, take its file name or strip its
''' extension. GetViewsFolder and GetSettingsFolder build folders under My Documents, creating each
''' level in turn, and return the path with a trailing backslash. On error, those two pass the error
''' object, Erl() and their own name to subGlobalErrorHandler. Erl() reports the last numeric line
''' label reached, so the labels 1:, 2:, … inside those functions act as position markers. They also
''' return Nothing on error because the result was never assigned.
''' </summary>
Module modGlobal
    Public Const COLUMN_SEPARATOR As String = ";"
    Public Const ROW_SEPARATOR As String = ControlChars.CrLf
    Public strProductCode As String
    Public Const CONST_SCO As String = "TIT"
    Public Const CONST_SCOSU As String = "PIT"
    Public Const CONST_SCO_DLL_NAME As String = "PeldeNor.IssueTrackerAddin.dll"
    Public Const STRPRODUCTNAME As String = "Helpdesk Statistics"
    Public Const STRPRODUCTFOLDER As String = "Helpdesk Reports"
    Public Const CONT_GRID_UI_SETTINGS_FILE As String = "GridUISettings.uinterface"
    Public Const CONT_CHART_UI_SETTINGS_FILE As String = "ChartUISettings.uinterface"
    Public Function fncClearEndSlash(ByVal strPath As String) As String
        1:

        On Error Resume Next
        2:
        ' Only one trailing slash is removed, so "C:\Docs\\" becomes "C:\Docs\". An empty string
        ' gives "".
        If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
            3:
            fncClearEndSlash = Left(strPath, Len(strPath) - 1)
            4:
        Else
            5:
            fncClearEndSlash = strPath
            6:
        End If
        7:
        Err.Clear()
    End Function
    Public Function fncGetFileName(ByVal strLocation As String) As String
        1:

        On Error Resume Next
        2:
        3:
        ' The scan runs backward, so the last "\" or "/" wins: "C:\a\b.txt" gives "b.txt". A path
        ' ending in a separator gives "". With no separator, the result is never assigned and
        ' stays Nothing.
        For I As Integer = Len(strLocation) To 1 Step -1
            4:
            If Mid(strLocation, I, 1) = "\" Or Mid(strLocation, I, 1) = "/" Then
                5:
                fncGetFileName = Mid(strLocation, I + 1)
                6:
                Exit For
                7:
            End If
            8:
        Next
        9:
        Err.Clear()
    End Function
    Public Function fncGetFileNameWithoutExtension(ByVal strLocation As String) As String
        1:

        On Error Resume Next
        2:
        3:
        4:
        5:
        ' InStrRev finds the last dot, so only the final extension is removed: "b.tar.gz" gives
        ' "b.tar". With no dot, the input comes back unchanged.
        Dim Index = InStrRev(strLocation, ".")
        6:
        If Index > 0 Then
            7:
            Dim strTemp As String = Left(strLocation, Index - 1)
            8:
            fncGetFileNameWithoutExtension = strTemp
            9:
        Else
            10:
            fncGetFileNameWithoutExtension = strLocation
            11:
        End If
        12:
        ' The key is opened writable because SetValue needs write access. CreateSubKey runs only
        ' when the path does not exist yet, and it builds any missing levels.
        Err.Clear()
    End Function
    Public Function GetViewsFolder() As String
        1:
        Dim strFolder As String = ""
        2:
        On Error GoTo L0
        3:
        ' MyDocuments is trimmed first so that joining with "\" does not double the separator. The
        ' parent folder is ensured before "Views\" is added.
        strFolder = fncClearEndSlash((My.Computer.FileSystem.SpecialDirectories.MyDocuments)) & "\" & STRPRODUCTFOLDER & "\"
        4:
        If Not My.Computer.FileSystem.DirectoryExists(strFolder) Then
            5:
            My.Computer.FileSystem.CreateDirectory(strFolder)
            6:
        End If
        7:
        strFolder &= "Views\"
        8:
        If Not My.Computer.FileSystem.DirectoryExists(strFolder) Then
            9:
            My.Computer.FileSystem.CreateDirectory(strFolder)
            10:
        End If
        11:
        GetViewsFolder = strFolder
        12:
        Exit Function
L0:
        13:
        subGlobalErrorHandler(Err, Erl(), "mGlobal.GetViewsFolder", "")
    End Function

    ''' <summary>
    ''' Turns a path into a flat lower-case token. "C:\Data\X" becomes "C:_Data_X" after the
    ''' backslash swap, then "C__Data_X" after the colon swap, then "c__data_x".
    ''' </summary>
    Public Function EncodeFolderPath(ByVal strPath As String) As String
        Dim s As String = Replace(strPath, "\", "_")
        s = Replace(s, ":", "_")
        EncodeFolderPath = LCase(s)
    End Function

    Public Function GetSettingsFolder() As String
        1:
        Dim strFolder As String = ""
        2:
        On Error GoTo L0
        3:
        strFolder = fncClearEndSlash((My.Computer.FileSystem.SpecialDirectories.MyDocuments)) & "\" & STRPRODUCTFOLDER & "\"
        4:
        If Not My.Computer.FileSystem.DirectoryExists(strFolder) Then
            5:
            My.Computer.FileSystem.CreateDirectory(strFolder)
            6:
        End If
        7:
        ' Same steps as GetViewsFolder, but for the "Settings\" subfolder under the shared product
        ' folder.
        strFolder &= "Settings\"
        8:
        If Not My.Computer.FileSystem.DirectoryExists(strFolder) Then
            9:
            My.Computer.FileSystem.CreateDirectory(strFolder)
            10:
        End If
        11:
        GetSettingsFolder = strFolder
        12:
        Exit Function
L0:
        13:
        subGlobalErrorHandler(Err, Erl(), "mGlobal.GetSettingsFolder", "")
    End Function
End Module
