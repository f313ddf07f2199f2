' Prints a file by starting it with the "print" verb registered for its file type, and passes any
' error to the shared handler.
Imports System.Drawing.Printing

Module mPrint

    Sub PrintPage(ByVal strFile As String)
        On Error GoTo Err_Handler

001:


        Dim objProcessInfo As New System.Diagnostics.ProcessStartInfo
002:

        objProcessInfo.FileName = strFile

003:


        objProcessInfo.Verb = "print"

004:

        System.Diagnostics.Process.Start(objProcessInfo)


012:
        Exit Sub
Err_Handler:
014:

        ' Erl gives the last numeric label passed, so the handler learns which step failed.
        Call subGlobalErrorHandler(Err, Erl, "Print.PrintPage", "")

    End Sub

End Module
