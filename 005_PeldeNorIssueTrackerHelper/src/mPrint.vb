''' <summary>
''' Asks the shell to print a file with the "print" verb of its associated program, and passes any
''' failure to a shared error handler.
''' </summary>
Public Module mPrint
    ''' <summary>
    ''' This function prints a file
    ''' </summary>

    Public Sub PrintPage(ByVal strFile As String)
        ' The numeric labels on the statements below let Erl report which step failed.
        On Error GoTo L0

1:      Dim pInfo As New System.Diagnostics.ProcessStartInfo

2:      pInfo.FileName = strFile
3:      pInfo.Verb = "print"
4:      System.Diagnostics.Process.Start(pInfo)
12:     Exit Sub

L0:
14:     subGlobalErrorHandler(Err, Erl, "Print.PrintPage", "")
    End Sub

End Module
