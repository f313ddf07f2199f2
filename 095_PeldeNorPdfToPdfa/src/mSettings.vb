''' <summary>
''' Holds the row and column separator constants and the shared UI settings object. subEnd drops the
''' form references, clears the file collection and then drops it and the global settings, releases
''' the Outlook objects, and ignores every error.
''' </summary>
Module mSettings

    Public Const COLUMN_SEPARATOR As String = "|"
    Public Const ROW_SEPARATOR As String = ">"

    Public objUISettings As New cUISettings

    'exit sub after error on mandatory program variable
    Public Sub subEnd()

10:     On Error Resume Next

20:     fPdfToWord = Nothing

        'outlook
30:     frmOutlookAlert = Nothing

40:     objFilesCollection.Clear()

50:     objFilesCollection = Nothing

60:     objGlobalSettings = Nothing

        'outlook
70:     subKillOutlookObjects()

80:     Err.Clear()
90:     Exit Sub

PROC_ERR:
100:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFCommon.FreeUpResources")

    End Sub

End Module
