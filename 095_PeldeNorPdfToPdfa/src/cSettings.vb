''' <summary>
''' The options of PDF to PDF/A, kept in the registry under Software\PeldeNor\PTPA: the licence
''' (encrypted), the PDF/A level (frmPdfA), image resolution and signature options (frmSettings).
''' </summary>
Public Class cSettings
    ''' <summary>Plain licence XML; only the registry copy under "linfo" is encrypted.</summary>
    Public strLicenseXML As String
    ''' <summary>frmPdfA's order: 0..7 = 1a, 2a, 3a, 1b, 2b, 3b, 2u, 3u.</summary>
    Public intPdfConformanceLevel As Integer
    Public intEnableImageDpi As Integer
    ''' <summary>0..3 = 96, 150, 220, 330 dpi.</summary>
    Public intImageDPI As Integer
    Public intAddSignature As Integer
    Public strSignaturePath As String
    Public strSignaturePassword As String
    Public strSignatureImagePath As String
    Public SignatureReason As String
    Public SignatureLocation As String
    Public ImprintDateToSign As Integer

    Public Sub WriteRegLicense(strXML As String)
10:     On Error GoTo L0
20:     strLicenseXML = strXML
30:     WriteSettingToRegistry("", "linfo", CStr(fncEncrypt(strXML)))
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.WriteRegLicense")
    End Sub

    Public Sub ReadSettings()
10:     On Error GoTo L0
20:     intPdfConformanceLevel = CInt(ReadSettingFromRegistry("", "intPdfConformanceLevel", "4"))
30:     intEnableImageDpi = CInt(ReadSettingFromRegistry("", "intEnableImageDpi", "0"))
40:     intImageDPI = CInt(ReadSettingFromRegistry("", "intImageDPI", "1"))
50:     intAddSignature = CInt(ReadSettingFromRegistry("", "intAddSignature", "0"))
60:     strSignaturePath = ReadSettingFromRegistry("", "strSignaturePath", "")
70:     strSignaturePassword = ReadSettingFromRegistry("", "strSignaturePassword", "")
80:     If strSignaturePassword <> "" Then strSignaturePassword = CStr(fncDecrypt(strSignaturePassword))
90:     strSignatureImagePath = ReadSettingFromRegistry("", "strSignatureImagePath", "")
100:    SignatureReason = ReadSettingFromRegistry("", "SignatureReason", "")
110:    SignatureLocation = ReadSettingFromRegistry("", "SignatureLocation", "")
120:    ImprintDateToSign = CInt(ReadSettingFromRegistry("", "ImprintDateToSign", "0"))

130:    strLicenseXML = ReadSettingFromRegistry("", "linfo", "")
140:    If strLicenseXML = "" Then
150:        subMarkItem(False)
160:    Else
170:        strLicenseXML = CStr(fncDecrypt(strLicenseXML))
180:    End If
190:    Exit Sub
L0:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.ReadSettings")
    End Sub

    Public Sub WriteSettings()
10:     On Error GoTo L0
20:     WriteSettingToRegistry("", "intPdfConformanceLevel", CStr(intPdfConformanceLevel))
30:     WriteSettingToRegistry("", "intEnableImageDpi", CStr(intEnableImageDpi))
40:     WriteSettingToRegistry("", "intImageDPI", CStr(intImageDPI))
50:     WriteSettingToRegistry("", "intAddSignature", CStr(intAddSignature))
60:     WriteSettingToRegistry("", "strSignaturePath", strSignaturePath & "")
70:     WriteSettingToRegistry("", "strSignaturePassword", If(strSignaturePassword & "" = "", "", CStr(fncEncrypt(strSignaturePassword))))
80:     WriteSettingToRegistry("", "strSignatureImagePath", strSignatureImagePath & "")
90:     WriteSettingToRegistry("", "SignatureReason", SignatureReason & "")
100:    WriteSettingToRegistry("", "SignatureLocation", SignatureLocation & "")
110:    WriteSettingToRegistry("", "ImprintDateToSign", CStr(ImprintDateToSign))
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.WriteSettings")
    End Sub
End Class
