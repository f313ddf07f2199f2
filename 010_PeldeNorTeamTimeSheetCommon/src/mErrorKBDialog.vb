Public Module mErrorKBDialog

    Public Const KB_327 As String = "https://support.example/kb/the-microsoft-ace-oledb-12-0-provider-is-not-registered-on-the-local-machine-2/"
    Public Const KB_439 As String = "https://support.example/kb/how-to-fix-the-error-one-or-more-items-in-the-folder-you-synchronized-do-not-match/"

    ''' <summary>
    ''' Shows the error details and the support page in a modal dialog. Any error raised while
    ''' building or showing it is cleared and the sub just exits, so reporting an error never
    ''' raises a new one.
    ''' </summary>
    Public Sub ShowErrorPeldeNorKBSite(ByVal strKBURL As String,
                                           ByVal strErrorDescription As String,
                                           ByVal intErrorNumber As Long, ByVal intErrorLine As Integer,
                                           ByVal strSubRoutine As String)
10:
20:
        On Error GoTo ErrorHandler
30:
        ' Both the report text and the build label use fncAppVersion, so the version the user
        ' copies matches the one shown.
        Dim strBugInfo As String = "App version: " & fncAppVersion() & vbNewLine
40:
        strBugInfo = strBugInfo & "Exception Number: " & intErrorNumber & vbNewLine
50:
        strBugInfo = strBugInfo & "Exception Description: " & strErrorDescription & vbNewLine
60:
        strBugInfo = strBugInfo & "Line: " & intErrorLine & vbNewLine
70:
        strBugInfo = strBugInfo & "Function: " & strSubRoutine

150:
        Dim f As New frmErrorKBDialog()
160:
        With f
170:
            .lblApplication.Text = "TimeSheet OLAP Statistics"
180:
            .lblBuild.Text = "Build " & fncAppVersion()
190:
            .txtSuggestion.Text = strBugInfo
            .KB_URL = strKBURL
200:
            .HTMLFromString(strKBURL)
210:
            .ShowDialog()
220:
        End With
ExitHandler:
230:
        Exit Sub
ErrorHandler:
240:
        ' The failure is dropped without any message, because this dialog is itself the error
        ' display.
        Err.Clear()
250:
        Resume ExitHandler
    End Sub

End Module
