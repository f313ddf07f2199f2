''' <summary>The file helper the EML to PST Converter's utilities call: opening a file or page.</summary>
Public Module mFileHandling

    ''' <summary>Opens a file or web address with the program the system associates with it.</summary>
    Public Sub ExecuteShell(ByVal strFileorURL As String)
10:     On Error GoTo L0
20:     Process.Start(New ProcessStartInfo(strFileorURL) With {.UseShellExecute = True})
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.ExecuteShell")
    End Sub
End Module
