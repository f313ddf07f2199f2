' Holds application settings and persists them through WriteSettingToRegistry and
' ReadSettingFromRegistry, one value per key. ReadSettings loads every field, rebuilds Securitys
' from its stored text and decrypts the license text. WriteSettings writes the fields back, while
' SaveSecurityTemplates and WriteRegLicense each persist a single part. Of these methods, only
' SaveSecurityTemplates writes the Security section that ReadSettings loads templates from.
Option Explicit On
Option Infer Off

Public Class cSettings

    Public strLicenseXML As String
    Public intEnableImageDpi As Integer
    Public intImageDPI As Integer
    Public intOverwritePageSetup As Integer
    Public intPaperSize As Integer
    Public intPaperOrientation As Integer
    ''' <summary>
    ''' Created with the object and then replaced by ReadSettings, so any reference taken earlier
    ''' keeps pointing at the old, unloaded set.
    ''' </summary>
    Public Securitys As New cSecuritys
    Public DefaultTemplateSecurity As String

    ' PDF Encryption Advanced Configuration Settings
    Public intApplyAdvancedEncryptionSettings As Integer       ' apply the settings at all, or use defaults (0-no, 1-yes)
    Public intEncryptionAlgorithm As Integer                   ' encryption algorithm choice
    Public intEncryptAll As Integer                            ' encrypt everything (0-no, 1-yes)
    Public intEncryptContent As Integer                        ' encrypt all content (0-no, 1-yes)
    Public intEncryptMetadata As Integer                       ' encrypt all metadata (0-no, 1-yes)
    Public intEncryptEmbeddedFiles As Integer                  ' encrypt embedded files (0-no, 1-yes)

    'thumbnail stuff
    Public intThumbnailChoice As Integer

    ''' <summary>
    ''' Keeps the plain XML in memory but stores only the fncEncrypt result under key 'linfo', which
    ''' ReadSettings passes through fncDecrypt.
    ''' </summary>
    Public Sub WriteRegLicense(strXML As String)

10:         On Error GoTo Error_Handler

20:         strLicenseXML = strXML


        WriteSettingToRegistry("", "linfo", fncEncrypt(strXML))

50:         Exit Sub

Error_Handler:

60:         subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.WriteRegLicense")

    End Sub

    ''' <summary>
    ''' Writes the template string under section Security, the section ReadSettings loads templates
    ''' from.
    ''' </summary>
    Public Sub SaveSecurityTemplates()

        On Error GoTo Error_Handler

        WriteSettingToRegistry("Security", "Securitys", Securitys.ToText)

50:         Exit Sub

Error_Handler:

60:         subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.SaveSecurityTemplates")

    End Sub


    ''' <summary>
    ''' Writes every field except the license to the root section. The template text lands under key
    ''' Securitys there, so template changes reach ReadSettings only through SaveSecurityTemplates.
    ''' </summary>
    Public Sub WriteSettings()

10:         On Error GoTo Error_Handler


20:         WriteSettingToRegistry("", "intImageDPI", intImageDPI)
30:         WriteSettingToRegistry("", "intEnableImageDpi", intEnableImageDpi)
60:         WriteSettingToRegistry("", "intOverwritePageSetup", intOverwritePageSetup)
70:         WriteSettingToRegistry("", "intPaperSize", intPaperSize)
80:         WriteSettingToRegistry("", "intPaperOrientation", intPaperOrientation)
90:         WriteSettingToRegistry("", "Securitys", Securitys.ToText)
100:        WriteSettingToRegistry("", "DefaultTemplateSecurity", DefaultTemplateSecurity)

110:        WriteSettingToRegistry("", "intApplyAdvancedEncryptionSettings", intApplyAdvancedEncryptionSettings)
120:        WriteSettingToRegistry("", "intEncryptionAlgorithm", intEncryptionAlgorithm)
130:        WriteSettingToRegistry("", "intEncryptAll", intEncryptAll)
140:        WriteSettingToRegistry("", "intEncryptContent", intEncryptContent)
150:        WriteSettingToRegistry("", "intEncryptMetadata", intEncryptMetadata)
160:        WriteSettingToRegistry("", "intEncryptEmbeddedFiles", intEncryptEmbeddedFiles)
        WriteSettingToRegistry("", "intThumbnailChoice", intThumbnailChoice)

170:        Exit Sub

Error_Handler:

180:        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.WriteSettings")

    End Sub

    ''' <summary>
    ''' Loads the fields in order. The Securitys fallback is one template in ToText's 13-field
    ''' format. An empty license value calls subMarkItem(False) instead of fncDecrypt. On an error,
    ''' the fields not yet read keep their previous values, because the handler only reports.
    ''' </summary>
    Public Sub ReadSettings()

10:         On Error GoTo Error_Handler


20:         intImageDPI = ReadSettingFromRegistry("", "intImageDPI", "1")
30:         intEnableImageDpi = ReadSettingFromRegistry("", "intEnableImageDpi", "1")
        intOverwritePageSetup = ReadSettingFromRegistry("", "intOverwritePageSetup", "0")
60:         intPaperSize = ReadSettingFromRegistry("", "intPaperSize", "0")
70:         intPaperOrientation = ReadSettingFromRegistry("", "intPaperOrientation", "0")

80:         Securitys = New cSecuritys
90:         Securitys.FromText(ReadSettingFromRegistry("Security", "Securitys", "Sample|-1|123|0||-1|-1|-1|-1|-1|-1|-1|-1"))
100:        DefaultTemplateSecurity = ReadSettingFromRegistry("", "DefaultTemplateSecurity", "")


110:        intApplyAdvancedEncryptionSettings = ReadSettingFromRegistry("", "intApplyAdvancedEncryptionSettings", "0")
120:        intEncryptionAlgorithm = ReadSettingFromRegistry("", "intEncryptionAlgorithm", "2")
130:        intEncryptAll = ReadSettingFromRegistry("", "intEncryptAll", "1")
140:        intEncryptContent = ReadSettingFromRegistry("", "intEncryptContent", "0")
150:        intEncryptMetadata = ReadSettingFromRegistry("", "intEncryptMetadata", "0")
160:        intEncryptEmbeddedFiles = ReadSettingFromRegistry("", "intEncryptEmbeddedFiles", "0")
        intThumbnailChoice = ReadSettingFromRegistry("", "intThumbnailChoice", "0")

170:        strLicenseXML = ReadSettingFromRegistry("", "linfo", "")

180:        If strLicenseXML = "" Then
190:            subMarkItem(False)
200:        Else
210:            strLicenseXML = fncDecrypt(strLicenseXML)
220:        End If

230:        Exit Sub

' Unlabelled lines report the label before them, so a failure in the intOverwritePageSetup read
' reports 30 and one in the thumbnail read reports 160.
Error_Handler:

240:        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.ReadSettings")

    End Sub

End Class
