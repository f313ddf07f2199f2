''' <summary>
''' Settings of PST Viewer kept in HKCU\Software\PeldeNor\APV\Settings: list behaviour (column
''' sorting, emails per page in the folder view) and the licence text.
''' </summary>
Public Class cSettings
    ''' <summary>1 lets a click on a column header sort the message list.</summary>
    Public intAllowColumnSorting As Integer = 1
    ''' <summary>1 lists the newest emails of a folder first (the list's sort by ReceivedTime).</summary>
    Public intEmailsListingInFolderView As Integer = 1
    ''' <summary>Emails listed per page (mMain.GetEmailsPerPage): 0 = 100, 1 = 250, 2 = 500, 3 = 1000.</summary>
    Public intEmailsPerPage As Integer = 0
    ''' <summary>1 lets the messages of the list be reordered by drag and drop.</summary>
    Public intAllowReorderingDragDrop As Integer = 0
    Public strLicenseXML As String = ""

    Public Sub ReadSettings()
10:     On Error GoTo L0
20:     intAllowColumnSorting = CInt(fNZ(ReadSettingFromRegistry("Settings", "intAllowColumnSorting", "1"), VariantType.Integer))
30:     intEmailsListingInFolderView = CInt(fNZ(ReadSettingFromRegistry("Settings", "intEmailsListingInFolderView", "1"), VariantType.Integer))
33:     intEmailsPerPage = CInt(fNZ(ReadSettingFromRegistry("Settings", "intEmailsPerPage", "0"), VariantType.Integer))
35:     intAllowReorderingDragDrop = CInt(fNZ(ReadSettingFromRegistry("Settings", "intAllowReorderingDragDrop", "0"), VariantType.Integer))
40:     strLicenseXML = ReadSettingFromRegistry("Settings", "License", "")
50:     Exit Sub
L0:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.ReadSettings")
    End Sub

    Public Sub WriteSettings()
10:     On Error GoTo L0
20:     WriteSettingToRegistry("Settings", "intAllowColumnSorting", CStr(intAllowColumnSorting))
30:     WriteSettingToRegistry("Settings", "intEmailsListingInFolderView", CStr(intEmailsListingInFolderView))
33:     WriteSettingToRegistry("Settings", "intEmailsPerPage", CStr(intEmailsPerPage))
35:     WriteSettingToRegistry("Settings", "intAllowReorderingDragDrop", CStr(intAllowReorderingDragDrop))
40:     Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.WriteSettings")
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
