''' <summary>
''' Settings of the Gmail to EML Converter (as of the IMAP to EML Converter), kept in the registry under the program's key: the saved
''' accounts, the file-name parts of exported e-mails (up to five fields of the message joined by
''' up to four separators, see mDeriveNameFromOutlookItem), the date format used in names, and the
''' licence text. ReadSettings reloads every field that the save methods write.
''' </summary>
Public Class cSettings
    Public strDefaultNameMail1 As String = "Subject"
    Public strDefaultNameMail2 As String = ""
    Public strDefaultNameMail3 As String = ""
    Public strDefaultNameMail4 As String = ""
    Public strDefaultNameMail5 As String = ""
    Public strDefaultNameSeparatorMail As String = ""
    Public strDefaultNameSeparatorMail2 As String = ""
    Public strDefaultNameSeparatorMail3 As String = ""
    Public strDefaultNameSeparatorMail4 As String = ""
    Public DateFormatToUse As String = ""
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
    ''' ReadSettings runs fncDecrypt on that value, so the two must stay paired.
    ''' </summary>
    Public Sub WriteRegLicense(strXML As String)
10:     On Error Resume Next
20:     strLicenseXML = strXML
30:     Call WriteSettingToRegistry("", "linfo", CStr(fncEncrypt(strXML)))
40:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Accounts and licence data are not written here; SaveAccounts and WriteRegLicense store them.
    ''' </summary>
    Public Sub WriteSettings()
10:     On Error GoTo Err
20:     Call WriteSettingToRegistry("Naming", "strDefaultNameMail1", strDefaultNameMail1)
30:     Call WriteSettingToRegistry("Naming", "strDefaultNameMail2", strDefaultNameMail2)
40:     Call WriteSettingToRegistry("Naming", "strDefaultNameMail3", strDefaultNameMail3)
50:     Call WriteSettingToRegistry("Naming", "strDefaultNameMail4", strDefaultNameMail4)
60:     Call WriteSettingToRegistry("Naming", "strDefaultNameMail5", strDefaultNameMail5)
70:     Call WriteSettingToRegistry("Naming", "strDefaultNameSeparatorMail", strDefaultNameSeparatorMail)
80:     Call WriteSettingToRegistry("Naming", "strDefaultNameSeparatorMail2", strDefaultNameSeparatorMail2)
90:     Call WriteSettingToRegistry("Naming", "strDefaultNameSeparatorMail3", strDefaultNameSeparatorMail3)
100:    Call WriteSettingToRegistry("Naming", "strDefaultNameSeparatorMail4", strDefaultNameSeparatorMail4)
110:    Call WriteSettingToRegistry("Naming", "DateFormatToUse", DateFormatToUse)
120:    Exit Sub
Err:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.WriteSettings")
    End Sub

    ''' <summary>
    ''' Accounts is replaced first so stored entries are not merged into ones already held. A
    ''' missing first name part reads as "Subject". An empty "linfo" skips decryption and leaves "".
    ''' </summary>
    Public Sub ReadSettings()
10:     On Error GoTo Err
20:     Accounts = New cAccounts
30:     Accounts.FromText(ReadSettingFromRegistry("Account", "Accounts", ""))
40:     RecentAccount = ReadSettingFromRegistry("Account", "RecentAccount", "")
50:     strDefaultNameMail1 = ReadSettingFromRegistry("Naming", "strDefaultNameMail1", "Subject")
60:     strDefaultNameMail2 = ReadSettingFromRegistry("Naming", "strDefaultNameMail2", "")
70:     strDefaultNameMail3 = ReadSettingFromRegistry("Naming", "strDefaultNameMail3", "")
80:     strDefaultNameMail4 = ReadSettingFromRegistry("Naming", "strDefaultNameMail4", "")
90:     strDefaultNameMail5 = ReadSettingFromRegistry("Naming", "strDefaultNameMail5", "")
100:    strDefaultNameSeparatorMail = ReadSettingFromRegistry("Naming", "strDefaultNameSeparatorMail", "")
110:    strDefaultNameSeparatorMail2 = ReadSettingFromRegistry("Naming", "strDefaultNameSeparatorMail2", "")
120:    strDefaultNameSeparatorMail3 = ReadSettingFromRegistry("Naming", "strDefaultNameSeparatorMail3", "")
130:    strDefaultNameSeparatorMail4 = ReadSettingFromRegistry("Naming", "strDefaultNameSeparatorMail4", "")
140:    DateFormatToUse = ReadSettingFromRegistry("Naming", "DateFormatToUse", "")
150:    strLicenseXML = ReadSettingFromRegistry("", "linfo", "")
160:    If strLicenseXML <> "" Then
170:        strLicenseXML = fncDecrypt(strLicenseXML)
180:    End If
190:    Exit Sub
Err:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.ReadSettings")
    End Sub

End Class
