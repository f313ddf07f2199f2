''' <summary>
''' Holds shared UI settings and separator characters; subEnd drops the global settings and shuts
''' down Outlook, Word, PowerPoint and Excel automation.
''' </summary>
Public Module mSettings
    Public objUISettings As New cUISettings
    Public Const COLUMN_SEPARATOR = "|"
    Public Const ROW_SEPARATOR = ">"

    Sub subEnd()
        ' Resume Next lets every shutdown step run even if an earlier one fails.
        On Error Resume Next

        objGlobalSettings = Nothing
        'Close add in code
        mOutlookCode.subKillOutlookObjects()

        'Close Word
        mWordAutomation.ShutdownWord()

        ShutdownPowerPoint()
        ShutdownExcel()


        Err.Clear()

        Exit Sub
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFCommon.FreeUpResources")
    End Sub
End Module
