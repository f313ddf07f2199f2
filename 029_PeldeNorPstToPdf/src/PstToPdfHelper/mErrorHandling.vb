''' <summary>
''' The program's error report: the routine, line and error, shown in a message box and kept in
''' strLastErrorReport.
''' </summary>
Namespace Global.PeldeNor.PstToPdfHelper

Public Module mErrorHandling
    ''' <summary>The last report, for whoever started the work.</summary>
    Public strLastErrorReport As String = ""

    Public Sub subGlobalErrorHandler(ByVal strErrorDescription As String, ByVal intErrorNumber As Long, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)
10:     Dim strReport As String
20:     On Error GoTo Global_Error
30:     strReport = "PST to PDF Converter: " & fncAppVersion() & vbCrLf
40:     strReport = strReport & "At Line: " & intErrorLine & vbCrLf
50:     strReport = strReport & "In Function: " & strSubRoutine & vbCrLf
60:     strReport = strReport & "Exception Number: " & intErrorNumber & vbCrLf
70:     strReport = strReport & "Exception Description: " & strErrorDescription & vbCrLf
80:     strLastErrorReport = strReport
90:     MsgBox(strReport, vbCritical, "PST to PDF Converter - Error")
Exit_Here:
140:    Exit Sub
Global_Error:
150:    Err.Clear()
160:    Resume Exit_Here
    End Sub

End Module
End Namespace
