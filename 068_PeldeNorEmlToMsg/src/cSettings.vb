''' <summary>
''' Program settings kept in HKCU\Software\PeldeNor\ETMSGC\Settings: the licence XML that mLicense
''' reads and writes.
''' </summary>
Public Class cSettings
    Public strLicenseXML As String = ""

    Public Sub ReadSettings()
10:     On Error GoTo L0
20:     strLicenseXML = ReadSettingFromRegistry("Settings", "License", "")
30:     Exit Sub
L0:
40:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.ReadSettings")
    End Sub

    Public Sub WriteRegLicense(strXML As String)
10:     On Error GoTo L0
20:     strLicenseXML = strXML
30:     WriteSettingToRegistry("Settings", "License", strXML)
40:     Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.WriteRegLicense")
    End Sub
End Class
