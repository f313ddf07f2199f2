Public Module modErrorHandling

    ''' <summary>
    ''' The file the errors are written to: PeldeNor.SharePointPublisher.log in the temporary
    ''' folder.
    ''' </summary>
    Public ReadOnly Property ErrorLogFile As String
        Get
            Return System.IO.Path.Combine(System.IO.Path.GetTempPath(), "PeldeNor.SharePointPublisher.log")
        End Get
    End Property

    ''' <summary>
    ''' Records an error: routine, line, number, text and any extra information go to the log file
    ''' and the trace listeners. In the add-in mode a message is also sent to the add-in.
    ''' </summary>
    Public Sub subGlobalErrorHandler(ByVal ErrObject As ErrObject, ByVal intErrorLine As Integer, ByVal strSubRoutine As String, Optional ByVal AdditionalInfo As String = "")
        On Error Resume Next
        Dim strLine As String = Format(Now, "yyyy-MM-dd HH:mm:ss") & vbTab & strSubRoutine & vbTab & "line " & intErrorLine & vbTab & ErrObject.Number & vbTab & Replace(Replace(ErrObject.Description & "", vbCr, " "), vbLf, " ")
        If AdditionalInfo <> "" Then strLine = strLine & vbTab & AdditionalInfo
        Trace.WriteLine(strLine)
        System.IO.File.AppendAllText(ErrorLogFile, strLine & vbNewLine)
    End Sub

End Module
