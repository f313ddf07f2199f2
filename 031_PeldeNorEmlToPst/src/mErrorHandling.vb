''' <summary>
''' The error report of the EML to PST Converter's utilities: the routine, line and error, shown in a
''' message box and kept in strLastErrorReport.
''' </summary>
Public Module mErrorHandling
    ''' <summary>The last report, for whoever started the work.</summary>
    Public strLastErrorReport As String = ""

    Public Sub subGlobalErrorHandler(ByVal strErrorDescription As String, ByVal intErrorNumber As Long, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)
10:     On Error GoTo Global_Error
20:     strLastErrorReport = "EML to PST Converter" & vbCrLf & "At Line: " & intErrorLine & vbCrLf & "In Function: " & strSubRoutine & vbCrLf &
                             "Exception Number: " & intErrorNumber & vbCrLf & "Exception Description: " & strErrorDescription & vbCrLf
30:     MsgBox(strLastErrorReport, vbCritical, "EML to PST Converter - Error")
40:     Exit Sub
Global_Error:
50:     Err.Clear()
    End Sub
End Module
