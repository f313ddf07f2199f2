''' <summary>
''' Settings of the personal KB on SharePoint in the registry (HKCU\Software\PeldeNor\PKS[\section])
''' and the small value helpers its settings classes use.
''' </summary>
Public Module mCommonCodes

    Private Const PKS_REGISTRY_ROOT As String = "Software\PeldeNor\PKS"

    Public Function ReadSettingFromRegistry(ByVal strSection As String, ByVal strFieldName As String, Optional ByVal byDefaultVal As String = "") As String
        On Error Resume Next

        Dim strTmp As String
        Dim strFolder As String

        If strSection = "" Then
            strFolder = PKS_REGISTRY_ROOT
        Else
            strFolder = PKS_REGISTRY_ROOT & "\" & strSection
        End If

        strTmp = ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strFolder, strFieldName, "")
        If strTmp = "" Then strTmp = byDefaultVal

        ReadSettingFromRegistry = strTmp
        Err.Clear()
    End Function

    Public Sub WriteSettingToRegistry(ByVal strSection As String, ByVal strFieldName As String, ByVal strValue As String)
        On Error Resume Next

        Dim strFolder As String

        If strSection = "" Then
            strFolder = PKS_REGISTRY_ROOT
        Else
            strFolder = PKS_REGISTRY_ROOT & "\" & strSection
        End If

        WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strFolder, strFieldName, strValue)
        Err.Clear()
    End Sub

    Public Function fnz(ByVal varValue As Object, Optional ByVal intDataType As VariantType = VariantType.Char) As Object
        Return PeldeNor.PersonalKBHelper.mCommonCodes.fnz(varValue, intDataType)
    End Function

    ''' <summary>
    ''' Key of a configured list: its site and list name, in lower case.
    ''' </summary>
    Public Function GetKeyName(ByVal SiteURL As String, ByVal Listname As String) As String
        Return LCase(fncClearEndSlash(Trim(SiteURL & "")) & "-" & Trim(Listname & ""))
    End Function

    Public Function GetKeyFromConfiguredListObject(ByVal objConfiguredList As cConfiguredList) As String
        If objConfiguredList Is Nothing Then Return ""
        Return GetKeyName(objConfiguredList.ListSiteURL, objConfiguredList.ListName)
    End Function

End Module
