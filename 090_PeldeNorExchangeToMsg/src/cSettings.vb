''' <summary>
''' Stored accounts and licence text of the Exchange converters, kept in the registry under the
''' program's key (GetRegistryAppKey).
''' </summary>
Public Class cSettings
    Public strLicenseXML As String = ""

    Public Accounts As New cAccounts
    Public RecentAccount As String = ""

    ''' <summary>
    ''' Overwrites RecentAccount on every call, so calling with no argument stores "" as the recent
    ''' account.
    ''' </summary>
    Public Sub SaveAccounts(Optional strRecentAccount As String = "")
10:     On Error GoTo Err
20:     RecentAccount = strRecentAccount
30:     Call WriteSettingToRegistry("Account", "RecentAccount", RecentAccount)
40:     Call WriteSettingToRegistry("Account", "Accounts", Accounts.ToText)
50:     Exit Sub
Err:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.SaveAccounts")
    End Sub

    ''' <summary>
    ''' Only the fncEncrypt output goes to "linfo", while the field keeps the plain XML.
    ''' </summary>
    Public Sub WriteRegLicense(strXML As String)
10:     On Error GoTo Err
20:     strLicenseXML = strXML
30:     Call WriteSettingToRegistry("", "linfo", CStr(fncEncrypt(strXML)))
40:     Exit Sub
Err:
50:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.WriteRegLicense")
    End Sub

    ''' <summary>
    ''' Accounts is replaced first so stored entries are not merged into ones already held. An empty
    ''' "linfo" skips decryption and leaves "".
    ''' </summary>
    Public Sub ReadSettings()
10:     On Error GoTo Err
20:     Accounts = New cAccounts
30:     Accounts.FromText(ReadSettingFromRegistry("Account", "Accounts", ""))
40:     RecentAccount = ReadSettingFromRegistry("Account", "RecentAccount", "")
50:     strLicenseXML = ReadSettingFromRegistry("", "linfo", "")
60:     If strLicenseXML <> "" Then strLicenseXML = fncDecrypt(strLicenseXML)
70:     Exit Sub
Err:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.ReadSettings")
    End Sub

End Class
