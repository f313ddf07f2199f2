Imports SelectPdf

Public Module mSettings
    ''' <summary>
    ''' Values are fixed explicitly, so reordering members does not change their numbers.
    ''' </summary>
    Public Enum enActionType
        ConvertToPDF = 0
        AppendToPDF = 1
        EmailPDF = 2
        QuickPDF = 3
        CombinePDF = 4
        SettingsPDF = 5
        ' 069's InitDirectoryFile gives AutoPDF the quick converter's output (a PDF beside each source).
        AutoPDF = 3
        LicenseMode = 7
        AboutMode = 8
        ' The names 069 uses for the same command-line actions, and the modes its InitDirectoryFile
        ' tells apart: AutoSharepoint (the watched-folder rule's output folder) is action 6,
        ' ProcessFiles (a temporary folder, merged afterwards) the combiner, Sharepoint (a
        ' temporary folder) the appender, Email the e-mail action.
        ShellConverter = 0 : ShellAppender = 1 : ShellEmail = 2 : ShellQuickConverter = 3 : ShellMerger = 4
        ShellSettings = 5 : ShellAutoConverter = 6 : ShellLicense = 7 : ShellAboutBox = 8
        Email = 2 : Merger = 4 : ProcessFiles = 4 : Sharepoint = 1 : AutoSharepoint = 6
        CombineFiles = 9 : MergeFiles = 10 : BookMark = 11
    End Enum

    Public ActionType As enActionType

    ''' <summary>
    ''' Matches the font name case-insensitively against three exact names. Any other name,
    ''' including "Times New Roman", gets plain Helvetica, and the bold and italic flags are
    ''' ignored.
    ''' </summary>
    Public Function GetFontObject(fontname As String, blnBold As Boolean, blnItalics As Boolean) As PdfStandardFont
10:     On Error GoTo errHandler

20:     Dim objFont As PdfStandardFont = PdfStandardFont.Helvetica

40:     Select Case UCase(fontname)
            Case "COURIER"
50:             If blnBold And blnItalics Then
                    objFont = PdfStandardFont.CourierBoldOblique
                ElseIf blnBold Then
                    objFont = PdfStandardFont.CourierBold
                ElseIf blnItalics Then
                    objFont = PdfStandardFont.CourierOblique
                Else
                    objFont = PdfStandardFont.Courier
                End If
            Case "HELVETICA"
150:            If blnBold And blnItalics Then
                    objFont = PdfStandardFont.HelveticaBoldOblique
                ElseIf blnBold Then
                    objFont = PdfStandardFont.HelveticaBold
                ElseIf blnItalics Then
                    objFont = PdfStandardFont.HelveticaOblique
                Else
                    objFont = PdfStandardFont.Helvetica
                End If
            ' Needs the single space: "times roman" matches, "TimesRoman" does not.
            Case "TIMES ROMAN"
250:            If blnBold And blnItalics Then
                    objFont = PdfStandardFont.TimesBoldItalic
                ElseIf blnBold Then
                    objFont = PdfStandardFont.TimesBold
                ElseIf blnItalics Then
                    objFont = PdfStandardFont.TimesItalic
                Else
                    objFont = PdfStandardFont.TimesRoman
                End If
        End Select

380:    Return objFont

errHandler:
400:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.GetFontObject")
    End Function

    ''' <summary>
    ''' Implicit values run 0 to 5 in declaration order. LoadTemplateBates assigns the PLACEMENT
    ''' number directly, so reordering members changes what saved templates mean.
    ''' </summary>
    Public Enum enBatesPlacement
        TopLeft
        TopCenter
        TopRight
        BottomLeft
        BottomCenter
        BottomRight
        ' The names 069's Bates dialog uses for the centre places.
        TopMiddle = TopCenter
        BottomMiddle = BottomCenter
    End Enum

    Public Enum enWatermarkType
        None
        Image
        Text
        ' The names 069 uses.
        ImageWatermark = Image
        TextWatermark = Text
    End Enum

    ''' <summary>
    ''' intFontColor keeps the index read from a template; batesFontColor is the PdfColor built from
    ''' that index.
    ''' </summary>
    Public Structure sPDFBates
        Dim BatesTemplateName As String

        ' digits
        Dim batesDigits As Integer

        ' starting counter
        Dim batesStartAt As Integer

        ' bates prefix
        Dim batesPrefix As String

        ' bates suffix
        Dim batesSuffix As String

        ' bates font size
        Dim batesFontSize As Single

        ' bates font color
        Dim batesFontColor As PdfColor

        ' bates placement
        Dim batesPlacement As enBatesPlacement

        Dim FontName As String

        Dim intFontColor As Integer

    End Structure

    Public Structure sPDFWatermark
        ' watermark type
        Dim WatermarkType As enWatermarkType

        Dim watermarkText As String()

        'Watermark Font
        Dim Font As PdfStandardFont

        ' watermark font size
        Dim watermarkFontSize As Single

        ' watermark font color
        Dim watermarkFontColor As PdfColor

        ' watermark font opacity
        Dim watermarkFontOpacity As Single

        Dim WatermarkImagePath As String
        Dim FontName As String
        Dim blnBold As Boolean
        Dim blnItalics As Boolean
        Dim intFontColor As Integer
    End Structure

    Public Structure sPDFSecurity
        ' password protection
        Dim blnOpenPassword As Boolean
        Dim strOpenPassword As String

        Dim blnPermissionsPassword As Boolean
        Dim strPermissionsPassword As String

        Dim blnAllowPrinting As Boolean

        Dim blnAllowChanges As Boolean
        Dim blnAllowCopy As Boolean
        Dim blnAllowAnnotation As Boolean
        Dim blnAllowAssembly As Boolean
        Dim blnAllowAccessibility As Boolean
        Dim blnAllowFormFilling As Boolean

    End Structure
End Module
