''' <summary>
''' The error report of the Microsoft 365 e-mail converters.
''' </summary>
Public Module mErrorHandling

    ''' <summary>
    ''' Builds a report from the details plus version and OS lines and writes it to standard error;
    ''' with a window of the program open it is also shown in a message box. Errors inside the
    ''' handler are cleared, never raised.
    ''' </summary>
    Public Sub subGlobalErrorHandler(ByVal strErrorDescription As String, ByVal intErrorNumber As Long, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)
10:     On Error GoTo HandleError
        Dim strError As String
20:     strError = "M365 Email Converter: " & fncAppVersion() & vbCrLf
30:     strError = strError & "At Line: " & intErrorLine & vbCrLf
40:     strError = strError & "In Function: " & strSubRoutine & vbCrLf
50:     strError = strError & "Exception Number: " & intErrorNumber & vbCrLf
60:     strError = strError & "Exception Description: " & strErrorDescription & vbCrLf
70:     strError = strError & "OS:" & Environment.OSVersion.ToString & vbCrLf
80:     Console.Error.WriteLine(strError)
90:     If Application.OpenForms.Count > 0 Then MsgBox(strError, MsgBoxStyle.Critical, "M365 Email Converter")
ExitHere:
100:    Exit Sub
HandleError:
110:    Err.Clear()
120:    Resume ExitHere
    End Sub

End Module
