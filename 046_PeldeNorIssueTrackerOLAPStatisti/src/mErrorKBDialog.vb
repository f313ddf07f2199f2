''' <summary>
''' Shows an error dialog that pairs a plain-text error summary with a knowledge-base page. The
''' caller passes the page address and the error details. The routine formats these into five
''' labelled lines, fills frmErrorKBDialog and shows it modally. Any error along the way is cleared
''' and the routine simply returns.
''' </summary>
Public Module mErrorKBDialog
    'shows help desk statistics app kb
    Public Const KB_400 As String = "https://kb.example/kb/the-microsoft-ace-oledb-12-0-provider-is-not-registered-on-the-local-machine-3/"


    'Generic for future use, when we have the App interan Kb with answers to different error numbers.
    Public Sub ShowErrorPeldeNorKBSite(ByVal strKBURL As String, ByVal strErrorDescription As String, ByVal intErrorNumber As Long, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)
        ' A failure at any step jumps to L1, which clears Err and resumes at L0, so the caller
        ' gets neither an exception nor an error report.
        On Error GoTo L1

        Dim strErrorSummary As String
        strErrorSummary = "App version: " & fncAppVersion() & vbNewLine
        strErrorSummary = strErrorSummary & "Exception Number: " & intErrorNumber & vbNewLine
        strErrorSummary = strErrorSummary & "Exception Description: " & strErrorDescription & vbNewLine
        strErrorSummary = strErrorSummary & "Line: " & intErrorLine & vbNewLine
        strErrorSummary = strErrorSummary & "Function: " & strSubRoutine

        Dim frm As frmErrorKBDialog = New frmErrorKBDialog()
        With frm
            .lblApplication.Text = "OLAP Statistics - Issue Tracker "
            .lblBuild.Text = "Build " & fncAppVersion()
            .txtSuggestion.Text = strErrorSummary
            .KB_URL = strKBURL
            .HTMLFromString(strKBURL)
            ' ShowDialog blocks, so the routine returns only after the user closes the dialog.
            .ShowDialog()
        End With
L0:
        Exit Sub
L1:
        Err.Clear()
        Resume L0
 
    End Sub
End Module
