''' <summary>
''' Settings of PST to MBOX Converter kept in HKCU\Software\PeldeNor\PTMBOXC (after the suite's
''' MBOX exporters' cSettings): whether and how a folder's MBOX is split (by size, by count, by
''' sender, by year) and the licence text.
''' </summary>
Public Class cSettings
    ''' <summary>0 one MBOX per folder; otherwise split as intMboxCopies says.</summary>
    Public intCreateMultipleMboxFiles As Integer = 0
    ''' <summary>0 by size (intSize), 1 by count (intEmailsCount), 2 by sender, 3 by year.</summary>
    Public intMboxCopies As Integer = 0
    ''' <summary>0 = 50 MB ... 10 = 1 GB (mMain.GetMboxSizeLimit).</summary>
    Public intSize As Integer = 0
    Public intEmailsCount As Integer = 1000
    Public strLicenseXML As String = ""

    Public Sub ReadSettings()
10:     On Error GoTo L0
20:     intCreateMultipleMboxFiles = CInt(fNZ(ReadSettingFromRegistry("", "intCreateMultipleMboxFiles", "0"), VariantType.Integer))
30:     intMboxCopies = CInt(fNZ(ReadSettingFromRegistry("", "intMboxCopies", "0"), VariantType.Integer))
40:     intSize = CInt(fNZ(ReadSettingFromRegistry("", "intSize", "0"), VariantType.Integer))
50:     intEmailsCount = CInt(fNZ(ReadSettingFromRegistry("", "intEmailsCount", "1000"), VariantType.Integer))
60:     If intEmailsCount < 1 Then intEmailsCount = 1000
70:     strLicenseXML = ReadSettingFromRegistry("Settings", "License", "")
80:     Exit Sub
L0:
90:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.ReadSettings")
    End Sub

    Public Sub WriteSettings()
10:     On Error GoTo L0
20:     WriteSettingToRegistry("", "intCreateMultipleMboxFiles", CStr(intCreateMultipleMboxFiles))
30:     WriteSettingToRegistry("", "intMboxCopies", CStr(intMboxCopies))
40:     WriteSettingToRegistry("", "intSize", CStr(intSize))
50:     WriteSettingToRegistry("", "intEmailsCount", CStr(intEmailsCount))
60:     Exit Sub
L0:
70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.WriteSettings")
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
