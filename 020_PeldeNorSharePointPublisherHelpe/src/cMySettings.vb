''' <summary>
''' The user's own connection settings: the address of the site holding the settings list, the
''' list's GUID and the settings item's ID, kept in the registry.
''' </summary>
Public Class cMySettings
    Public SharePointSettingsSiteURL As String = ""
    Public SettingsListGUID As String = ""
    Public SettingsItemID As Integer = 0

    Public Sub ReadSettings()
10:     On Error GoTo L0
20:     SharePointSettingsSiteURL = ReadSettingFromRegistry("", "SharePointSettingsSiteURL", "")
30:     SettingsListGUID = ReadSettingFromRegistry("", "SettingsListGUID", "")
40:     SettingsItemID = fNZ(ReadSettingFromRegistry("", "SettingsItemID", "0"), VariantType.Integer)
        Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err, Erl(), "MySettings.ReadSettings")
    End Sub

    Public Sub SaveSettings()
10:     On Error GoTo L0
20:     WriteSettingToRegistry("", "SharePointSettingsSiteURL", SharePointSettingsSiteURL)
30:     WriteSettingToRegistry("", "SettingsListGUID", SettingsListGUID)
40:     WriteSettingToRegistry("", "SettingsItemID", SettingsItemID)
        Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err, Erl(), "MySettings.SaveSettings")
    End Sub
End Class

''' <summary>
''' Window settings of the user (kept for the forms that read them).
''' </summary>
Public Class cUISettings
    Public Sub New()
    End Sub
End Class
