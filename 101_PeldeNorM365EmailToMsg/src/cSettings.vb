''' <summary>
''' Export options (the MBOX split options of the M365 Email to MBOX Converter), stored accounts and
''' licence text, all kept in the registry under the program's key. ReadSettings reloads every field
''' that the save methods write.
''' </summary>
Public Class cSettings
    Public intMboxCopies As Integer = 0
    Public intSize As Integer = 0
    Public intEmailsCount As Integer
    Public intCreateMultipleMboxFiles As Integer = 0
    Public strLicenseXML As String = ""

    Public Accounts As New cAccounts
    Public RecentAccount As String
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
    ''' Accounts and license data are not written here; SaveAccounts and WriteRegLicense store them.
    ''' The key names must match those read in ReadSettings.
    ''' </summary>
    Public Sub WriteSettings()
10:     On Error GoTo Err
        Call WriteSettingToRegistry("", "intMboxCopies", CStr(intMboxCopies))
        Call WriteSettingToRegistry("", "intSize", CStr(intSize))
        Call WriteSettingToRegistry("", "intEmailsCount", CStr(intEmailsCount))
        Call WriteSettingToRegistry("", "intCreateMultipleMboxFiles", CStr(intCreateMultipleMboxFiles))

50:     Exit Sub
Err:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.WriteSettings")

    End Sub
    ''' <summary>
    ''' Accounts is replaced first so stored entries are not merged into ones already held. A
    ''' missing intEmailsCount reads as 1000, the other counts as 0. An empty "linfo" skips
    ''' decryption and leaves "".
    ''' </summary>
    Public Sub ReadSettings()
10:     On Error GoTo Err
20:     Accounts = New cAccounts
30:     Accounts.FromText(ReadSettingFromRegistry("Account", "Accounts", ""))
40:     RecentAccount = ReadSettingFromRegistry("Account", "RecentAccount", "")
50:     intMboxCopies = CInt(fNZ(ReadSettingFromRegistry("", "intMboxCopies", "0"), vbInteger))
60:     intSize = CInt(fNZ(ReadSettingFromRegistry("", "intSize", "0"), vbInteger))
70:     intEmailsCount = CInt(fNZ(ReadSettingFromRegistry("", "intEmailsCount", "1000"), vbInteger))
80:     intCreateMultipleMboxFiles = CInt(fNZ(ReadSettingFromRegistry("", "intCreateMultipleMboxFiles", "0"), vbInteger))

90:     strLicenseXML = ReadSettingFromRegistry("", "linfo", "")
100:    If strLicenseXML <> "" Then
110:        strLicenseXML = fncDecrypt(strLicenseXML)
120:    End If

130:    Exit Sub
Err:
140:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.ReadSettings")

    End Sub

End Class
