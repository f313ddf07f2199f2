Imports Microsoft.Win32
''' <summary>Reads and writes string values under a registry hive (HKCU for the add-in's settings).</summary>
Public Module mRegistry
    Public Function ReadFromRegistry(ByVal hive As RegistryHive, ByVal strPath As String, ByVal strName As String, Optional ByVal strDefault As String = "") As String
10:     On Error GoTo L0
20:     Using objKey As RegistryKey = RegistryKey.OpenBaseKey(hive, RegistryView.Default).OpenSubKey(strPath)
30:         If objKey Is Nothing Then Return strDefault
40:         Return CStr(objKey.GetValue(strName, strDefault))
50:     End Using
L0:
60:     Err.Clear()
70:     Return strDefault
    End Function

    Public Sub WriteToRegistry(ByVal hive As RegistryHive, ByVal strPath As String, ByVal strName As String, ByVal strValue As String)
        Using objKey As RegistryKey = RegistryKey.OpenBaseKey(hive, RegistryView.Default).CreateSubKey(strPath)
            objKey.SetValue(strName, If(strValue, ""))
        End Using
    End Sub

    ''' <summary>Removes one value of the add-in's settings (HKCU\Software\PeldeNor\MEO[\section]).</summary>
    Public Sub DeleteSettingFromRegistry(ByVal strSection As String, ByVal strFieldName As String)
10:     On Error Resume Next
20:     Using objKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\PeldeNor\MEO" & IIf(strSection = "", "", "\" & strSection), True)
30:         If objKey IsNot Nothing Then objKey.DeleteValue(strFieldName, False)
40:     End Using
50:     Err.Clear()
    End Sub
End Module
