Friend Module modErrorHandling

    ''' <summary>
    ''' Where the errors of this library are written: PeldeNor.SharePoint.DatabaseExporter.log in
    ''' the temporary folder, one line each.
    ''' </summary>
    Public ReadOnly Property ErrorLogFile As String
        Get
            Return System.IO.Path.Combine(System.IO.Path.GetTempPath(), "PeldeNor.SharePoint.DatabaseExporter.log")
        End Get
    End Property

    ''' <summary>
    ''' Records an error of the library (the library has no window of its own): the routine, the
    ''' line, the number and the text go to the log file and to the trace listeners.
    ''' </summary>
    Public Sub subGlobalErrorHandler(ByVal strErrorDescription As String, ByVal intErrorNumber As Long, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)
        On Error Resume Next
        Dim strLine As String = Format(Now, "yyyy-MM-dd HH:mm:ss") & vbTab & strSubRoutine & vbTab & "line " & intErrorLine & vbTab & intErrorNumber & vbTab & Replace(Replace(strErrorDescription & "", vbCr, " "), vbLf, " ")
        Trace.WriteLine(strLine)
        System.IO.File.AppendAllText(ErrorLogFile, strLine & vbNewLine)
    End Sub

    Public Sub subGlobalErrorHandler(ByVal ErrObject As ErrObject, ByVal intErrorLine As Integer, ByVal strSubRoutine As String, Optional ByVal AdditionalInfo As String = "")
        subGlobalErrorHandler(ErrObject.Description & IIf(AdditionalInfo <> "", " (" & AdditionalInfo & ")", ""), ErrObject.Number, intErrorLine, strSubRoutine)
    End Sub

End Module
