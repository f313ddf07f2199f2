Imports PeldeNor.OLAP.Helper

Public Module mCommonFunctions

    ''' <summary>
    ''' Opens the help file (mDBCodes.HELPCHM) that is installed beside the program; tells the user
    ''' when it is missing.
    ''' </summary>
    Public Sub SHowHelp()
10:     On Error GoTo L0
20:     Dim strHelpFile As String = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, mDBCodes.HELPCHM)
30:     If My.Computer.FileSystem.FileExists(strHelpFile) Then
40:         mFileHandling.ExecuteShell(strHelpFile)
        Else
50:         MsgBox("The help file '" & strHelpFile & "' was not found.", vbExclamation, "OLAP Statistics for Outlook")
        End If
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "mCommonFunctions.SHowHelp", "")
    End Sub

End Module
