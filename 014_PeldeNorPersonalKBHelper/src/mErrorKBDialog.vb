''' <summary>
''' Shows a modal dialog that pairs a knowledge base page with the technical details of a failure.
''' The routine builds a text block from the app version, exception number, description, line and
''' routine name, and puts it in the suggestion box. It passes the KB address both to KB_URL and to
''' HTMLFromString, then blocks on ShowDialog. Any error inside is cleared, and the routine simply
''' returns.
''' </summary>
Public Module mErrorKBDialog
    Public Sub ShowErrorPeldeNorKBSite(strKBURL As String, strErrorDescription As String, intErrorNumber As Long, intErrorLine As Integer, strSubRoutine As String)

        On Error GoTo ErrorHandler

        Dim strErrorText As String

        strErrorText = "App version: " & fncAppVersion() & vbCrLf
        strErrorText = strErrorText & "Exception Number: " & intErrorNumber & vbCrLf
        strErrorText = strErrorText & "Exception Description: " & strErrorDescription & vbCrLf
        strErrorText = strErrorText & "Line: " & intErrorLine & vbCrLf
        strErrorText = strErrorText & "Function: " & strSubRoutine


        Dim fErrorMsgForm As New frmErrorKBDialog

        With fErrorMsgForm
            .lblApplication.Text = "TimeSheet OLAP Statistics"
            .lblBuild.Text = "Build " & fncAppVersion()
            .txtSuggestion.Text = strErrorText
            .KB_URL = strKBURL

            .HTMLFromString(strKBURL)

            .ShowDialog()
        End With

ExitHandler:
        Exit Sub
ErrorHandler:
        Err.Clear()
        Resume ExitHandler
    End Sub

End Module
