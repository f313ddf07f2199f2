Public Module mSettings

    Public Const COLUMN_SEPARATOR As String = "|"
    Public Const ROW_SEPARATOR As String = ">"

    Public blnInitializedPDFWatermark As Boolean
    Public blnInitializedPDFBates As Boolean
    Public blnInitializePDFSecurity As Boolean

    ''' <summary>
    ''' None is 0, so a field of this type that is never assigned means no watermark.
    ''' </summary>
    Public Enum enWatermarkType As Integer
        None = 0
        Image = 1
        Text = 2
    End Enum

    ''' <summary>
    ''' TopLeft is 0, so a placement field that is never assigned means top left.
    ''' </summary>
    Public Enum enBatesPlacement As Integer
        TopLeft = 0
        TopCenter = 1
        TopRight = 2
        BottomLeft = 3
        BottomCenter = 4
        BottomRight = 5
    End Enum


End Module
