''' <summary>
''' Stores and retrieves string settings in the current user's registry hive under one fixed key,
''' with a non-empty section appended as a subkey. Both methods build the key path the same way and
''' hand the actual registry access to WriteToRegistry and ReadFromRegistry.
''' </summary>
Module mFunctions

    ''' <summary>
    ''' Settings go under HKEY_CURRENT_USER\Software\PeldeNor\MEO; a non-empty section becomes a
    ''' subkey, while an empty one writes to the root key. Errors are swallowed, so callers see
    ''' none.
    ''' </summary>
    Public Sub WriteSettingToRegistry(ByVal strSection As String, ByVal strFieldName As String, ByVal strValue As String)
1:      On Error Resume Next
2:      Dim strPath As String

3:      If strSection = "" Then
4:          strPath = "Software\PeldeNor\MEO"
5:      Else
6:          strPath = "Software\PeldeNor\MEO\" & strSection
7:      End If

8:      Call WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strPath, strFieldName, strValue)
9:      Err.Clear()
10:     Exit Sub
Err_:
11:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "WriteSettingToRegistry")
    End Sub

    ''' <summary>
    ''' Builds the same key path as WriteSettingToRegistry, so a value written with a given section
    ''' and field name is read back from the same place.
    ''' </summary>
    Public Function ReadSettingFromRegistry(ByVal strSection As String, ByVal strFieldName As String, Optional ByVal byDefaultVal As String = "") As String

1:      Dim strPath As String
2:      Dim strSettingValue As String
        Dim strReply As String

3:      If strSection = "" Then
4:          strPath = "Software\PeldeNor\MEO"
5:      Else
6:          strPath = "Software\PeldeNor\MEO\" & strSection
7:      End If

8:      On Error Resume Next
9:      strSettingValue = ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strPath, strFieldName, "")

10:     If strSettingValue = "" Then
            ' An empty read result is replaced by byDefaultVal, so a setting stored as an empty
            ' string cannot be told apart from one that is absent; for example, if the read gives
            ' "" and the default is "5", the result is "5".
            strSettingValue = byDefaultVal
        End If

11:     strReply = strSettingValue
12:     Err.Clear()
13:     ReadSettingFromRegistry = strReply
        Exit Function
Err_:
14:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ReadSettingFromRegistry")
    End Function

End Module
