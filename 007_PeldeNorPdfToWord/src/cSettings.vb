''' <summary>
''' Holds license XML and persists it encrypted in registry value "linfo": WriteRegLicense saves it,
''' while ReadSettings restores and decrypts it, or calls subMarkItem(False) when nothing is stored.
''' </summary>
Public Class cSettings
    Public strLicenseXML As String

    Public Sub WriteRegLicense(strXML As String)
10:     On Error GoTo L0
20:     strLicenseXML = strXML
        ' The field keeps the plain XML, and only the registry copy is encrypted.
        WriteSettingToRegistry("", "linfo", CStr(fncEncrypt(strXML)))
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.WriteRegLicense")
    End Sub
    Public Sub ReadSettings()
10:     On Error GoTo L0
140:    strLicenseXML = ReadSettingFromRegistry("", "linfo", "")
150:    If strLicenseXML = "" Then
160:        subMarkItem(False)
170:    Else
180:        strLicenseXML = fncDecrypt(strLicenseXML)
190:    End If
200:    Exit Sub
L0:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.ReadSettings")
    End Sub
End Class
