''' <summary>
''' The Team Issue Tracker's error log: every handled error is written with its routine, line,
''' number and text to PeldeNor.TeamIssueTracker.log in the temporary folder and to the trace.
''' </summary>
Public Module modErrorHandling

    Public ReadOnly Property ErrorLogFile As String
        Get
            Return System.IO.Path.Combine(System.IO.Path.GetTempPath(), "PeldeNor.TeamIssueTracker.log")
        End Get
    End Property

    Public Sub subGlobalErrorHandler(ByVal ErrObject As ErrObject, ByVal intErrorLine As Integer, ByVal strSubRoutine As String, Optional ByVal AdditionalInfo As String = "")
        On Error Resume Next
        Dim strLine As String = Format(Now, "yyyy-MM-dd HH:mm:ss") & vbTab & strSubRoutine & vbTab & "line " & intErrorLine & vbTab & ErrObject.Number & vbTab & Replace(Replace(ErrObject.Description & "", vbCr, " "), vbLf, " ")
        If AdditionalInfo <> "" Then strLine = strLine & vbTab & AdditionalInfo
        Trace.WriteLine(strLine)
        System.IO.File.AppendAllText(ErrorLogFile, strLine & vbNewLine)
    End Sub

End Module
