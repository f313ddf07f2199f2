''' <summary>
''' The error report of the Gmail to PDF Converter.
''' </summary>
Public Module mErrorHandling

    ''' <summary>
    ''' Builds a report from the details plus version and OS lines and shows it in a message box.
    ''' With no window of the program open (a run without its screens) the report goes to standard
    ''' error instead. Errors inside the handler are cleared, never raised.
    ''' </summary>
    Public Sub subGlobalErrorHandler(ByVal strErrorDescription As String, ByVal intErrorNumber As Long, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)
20:     On Error GoTo HandleError

        Dim strError As String

40:     strError = APP_TITLE & ": " & Application.ProductVersion & vbCrLf
50:     strError = strError & "At Line: " & intErrorLine & vbCrLf
60:     strError = strError & "In Function: " & strSubRoutine & vbCrLf
80:     strError = strError & "Exception Number: " & intErrorNumber & vbCrLf
90:     strError = strError & "Exception Description: " & strErrorDescription & vbCrLf
100:    strError = strError & "OS:" & Environment.OSVersion.ToString & vbCrLf

110:    Console.Error.WriteLine(strError)
120:    If Application.OpenForms.Count > 0 Then
130:        MsgBox(strError, MsgBoxStyle.Critical, APP_TITLE)
140:    End If

ExitHere:
180:    Exit Sub

HandleError:
190:    Err.Clear()
200:    Resume ExitHere
    End Sub

End Module
