' Prints a file by starting it through the shell with the "print" verb, so the application
' registered for its file type does the printing.
Option Strict Off
Option Explicit On

Public Module mPrint
    Public Sub PrintPage(ByVal strFile As String)
        On Error GoTo PROC_ERR

1:
        Dim printStartInfo As ProcessStartInfo = New ProcessStartInfo()
2:
        printStartInfo.FileName = strFile
3:
        printStartInfo.Verb = "print"
4:
        Process.Start(printStartInfo)

PROC_EXIT:
12:
        Exit Sub

PROC_ERR:
14:
        Call subGlobalErrorHandler(Err, Erl, "Print.PrintPage", "")

    End Sub
End Module
