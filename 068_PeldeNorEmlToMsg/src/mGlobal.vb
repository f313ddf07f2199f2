''' <summary>
''' Process-wide values of EML to MSG Converter: the output of a single save, the settings objects
''' and the temporary files of the run.
''' </summary>
Public Module mGlobal
    ''' <summary>Part of the registry path of the settings (HKCU\Software\PeldeNor\ETMSGC).</summary>
    Public Const APP_CODE As String = "ETMSGC"
    Public Const COMPANY_NAME As String = "PeldeNor"
    Public Const TOOLBARNAME As String = "EML to MSG Converter"

    ''' <summary>The .msg file a single save writes.</summary>
    Public strOutputEmailPdfFile As String = ""

    Public objGlobalSettings As cSettings
    Public objUISettings As cUISettings
End Module
