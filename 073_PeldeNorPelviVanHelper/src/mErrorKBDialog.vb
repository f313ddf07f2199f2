''' <summary>
''' Builds a plain-text error report with the app version, exception number, description, line and
''' routine name, and shows it in a modal dialog. The dialog also gets the given knowledge-base URL,
''' which it stores in KB_URL and passes to HTMLFromString. Any failure while building or showing
''' the dialog is cleared and the routine simply returns.
''' </summary>
Public Module mErrorKBDialog
    Public Const KB_327 As String = "https://www.support.example/kb/the-microsoft-ace-oledb-12-0-provider-is-not-registered-on-the-local-machine-3/"


    Public Sub ShowErrorPeldeNorKBSite(strKBURL As String, strErrorDescription As String, intErrorNumber As Long, intErrorLine As Integer, strSubRoutine As String)
10:
        Dim strErrReport As String
20:
        On Error GoTo PROC_ERR
30:
        strErrReport = "App version: " & fncAppVersion() & vbCrLf
40:
        strErrReport = strErrReport & "Exception Number: " & intErrorNumber & vbCrLf
50:
        strErrReport = strErrReport & "Exception Description: " & strErrorDescription & vbCrLf
60:
        strErrReport = strErrReport & "Line: " & intErrorLine & vbCrLf
70:
        strErrReport = strErrReport & "Function: " & strSubRoutine
150:
        Dim fErrorKBDialog As New frmErrorKBDialog
160:
        With fErrorKBDialog
170:
            .lblApplication.Text = "TimeSheet OLAP Statistics"
180:
            .lblBuild.Text = "Build " & fncAppVersion()
190:
            .txtSuggestion.Text = strErrReport
            .KB_URL = strKBURL
200:
            .HTMLFromString(strKBURL)
210:
            ' ShowDialog blocks the caller until the user closes the form.
            .ShowDialog()
220:
        End With
PROC_EXIT:
230:
        Exit Sub
PROC_ERR:
240:
        Err.Clear()
250:
        Resume PROC_EXIT
    End Sub


End Module
