''' <summary>
''' Settings of the EML to MBOX Converter kept in the registry: the licence text (stored encrypted
''' in value "linfo"). Adapted from the Gmail to MBOX product's settings class.
''' </summary>
Public Class cSettings
    Public strLicenseXML As String = ""

    ''' <summary>
    ''' Only the fncEncrypt output goes to "linfo", while the field keeps the plain XML.
    ''' ReadSettings runs fncDecrypt on that value, so the two must stay paired.
    ''' </summary>
    Public Sub WriteRegLicense(strXML As String)
10:     On Error Resume Next
20:     strLicenseXML = strXML
        Call WriteSettingToRegistry("", "linfo", CStr(fncEncrypt(strXML)))
40:     Err.Clear()
50:     Exit Sub

Err:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.WriteRegLicense")

    End Sub
    ''' <summary>
    ''' An empty "linfo" skips decryption and leaves "".
    ''' </summary>
    Public Sub ReadSettings()
10:     On Error GoTo Err
90:     strLicenseXML = ReadSettingFromRegistry("", "linfo", "")
100:    If strLicenseXML <> "" Then
110:        strLicenseXML = fncDecrypt(strLicenseXML)
120:    End If

130:    Exit Sub
Err:
140:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.ReadSettings")

    End Sub

End Class
