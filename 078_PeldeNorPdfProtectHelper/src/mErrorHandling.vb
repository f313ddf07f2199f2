''' <summary>
''' Builds a text report from an error's details and shows it in a modal error-report dialog, hiding
''' any failure that happens along the way. The report joins the caller's description, number, line
''' and routine name with the version from fncAppVersion and the OS version and platform.
''' </summary>
Public Module mErrorHandling
    ''' <summary>
    ''' One report form is created with the module and reused, so each call overwrites its labels
    ''' and text before showing it.
    ''' </summary>
    Private fErrorReport As New frmErrorReport
    Public strErrorMessage As String

    ''' <summary>
    ''' Callers pass in their own line number and routine name, because this handler cannot read
    ''' them from the caller.
    ''' </summary>
    Public Sub subGlobalErrorHandler(ByVal strErrorDescription As String, ByVal intErrorNumber As Long, intErrorLine As Integer, ByVal strSubRoutine As String)
10:     'Handle errors raised by code
20:     On Error GoTo L1
30:     Err.Clear()
40:     Dim strAllErrorDescription As String = "PDF Protect: " & fncAppVersion() & vbCrLf
50:     strAllErrorDescription &= "At Line: " & intErrorLine & vbCrLf
60:     strAllErrorDescription &= "In Function: " & strSubRoutine & vbCrLf
70:     strAllErrorDescription &= "Source: " & Err.Source & vbCrLf
80:     strAllErrorDescription &= "Exception Number: " & intErrorNumber & vbCrLf
90:     strAllErrorDescription &= "Exception Description: " & strErrorDescription & vbCrLf
100:    strAllErrorDescription &= "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbCrLf
110:    strAllErrorDescription &= "Module Version: " & fncAppVersion() & vbNewLine & vbNewLine
120:    With fErrorReport
130:        .lblBuild.Text = "Build " & fncAppVersion()
140:        .lblTitle.Text = "PDF Protect"
150:        .txtReport.Text = strAllErrorDescription
160:        .ShowDialog()
170:    End With
L0:
180:    Exit Sub
' Clearing the error and resuming at L0 ends the sub without passing anything back to the caller.
L1:     'If fails to show error window, do not show any error message to user.
190:    Err.Clear()
200:    Resume L0
    End Sub

    Public Sub subOpenEmail(ByVal strToSend As String)
10:     On Error GoTo L0
350:    Exit Sub
' Erl reports the numbered label, such as 10 or 350, of the line that failed.
L0:
360:    MsgBox("Failed to send error email!" & vbCrLf & "Error Number:" & Err.Number & vbCrLf & "Line:" & Erl() & vbCrLf & "Description=" & Err.Description, MsgBoxStyle.Critical, "PDF Protect")
    End Sub
End Module
