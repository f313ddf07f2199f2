''' <summary>
''' Holds the state the modules share: the popup and tray forms, the constants, and the running
''' watchers.
''' </summary>
Module mVariables

    Public fPopupMessage As frmPopupMessage
    Public frmSilent As New frmSilentClient

    ' The settings are the converter's shared ones: mGlobal.objGlobalSettings (081).
    Public Const TOOLBARNAME As String = "PDF Converter Automation Service"
    Public Const APP_CODE As String = "FPW"
    Public Const SERVICE_APP As String = "PeldeNor.FileToPDFAutomation"
    Public Const HELPCHM As String = "PDFConverterManual.pdf"

    ''' <summary>
    ''' Keyed by source folder; subShutdown sets it to Nothing.
    ''' </summary>
    Public dicAutoFoldersList As New Dictionary(Of String, FileProcessor)

End Module
