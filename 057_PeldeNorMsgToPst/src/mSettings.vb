''' <summary>
''' Holds shared column and row separator constants, flags recording whether PDF watermark, Bates
''' and security settings have been initialized, and enumerations for watermark kind and Bates
''' position.
''' </summary>
Public Module mSettings

    Public Const COLUMN_SEPARATOR As String = "|"
    Public Const ROW_SEPARATOR As String = ">"

    Public blnInitializedPDFWatermark As Boolean
    Public Enum enWatermarkType
        None
        Image
        Text
    End Enum

    Public blnInitializedPDFBates As Boolean
    Public Enum enBatesPlacement
        TopLeft
        TopCenter
        TopRight
        BottomLeft
        BottomCenter
        BottomRight
    End Enum

    Public blnInitializePDFSecurity As Boolean

End Module
