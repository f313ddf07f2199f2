' Reads, writes and checks keys in the Windows registry. Each function turns a RegistryHive value
' into the matching base key and then works on a subkey path below it. Writing reports failure as
' False, and reading returns an empty result with the reason in ErrInfo. KeyExists lets any
' exception reach the caller.
Imports Microsoft.Win32

Module mRegistry
    Public Function WriteToRegistry(ByVal ParentKeyHive As RegistryHive, ByVal SubKeyName As String, ByVal ValueName As String, ByVal Value As Object) As Boolean
        Dim WithVal As RegistryKey
        Dim strAllUsersPath As String
        Dim rgkSetting As RegistryKey
        Dim Success As Boolean
10:
20:     strAllUsersPath = ""
30:     rgkSetting = Nothing
40:
50:
        ' A hive with no Case here, such as DynData, leaves rgkSetting Nothing, so nothing is
        ' written and the function returns False.
        Try
60:         Select Case ParentKeyHive
                Case RegistryHive.ClassesRoot
70:                 rgkSetting = Registry.ClassesRoot
80:
                Case RegistryHive.CurrentConfig
90:                 rgkSetting = Registry.CurrentConfig
100:
                Case RegistryHive.CurrentUser
110:                rgkSetting = Registry.CurrentUser
120:
                Case RegistryHive.LocalMachine
130:                rgkSetting = Registry.LocalMachine
140:
                Case RegistryHive.PerformanceData
150:                rgkSetting = Registry.PerformanceData
160:
                Case RegistryHive.Users
170:                rgkSetting = Registry.Users
180:
            End Select
190:        If Not rgkSetting Is Nothing Then
200:            WithVal = rgkSetting.OpenSubKey(SubKeyName, True)
210:            If (WithVal Is Nothing) Then
220:                WithVal = rgkSetting.CreateSubKey(SubKeyName)
230:
                End If
240:            WithVal.SetValue(ValueName, Value)
250:            Success = True
260:
            End If
270:
        Catch ex As Exception
280:        Success = False
290:
        End Try
300:    Return Success
End Function

Public Function ReadFromRegistry(ByVal Hive As Microsoft.Win32.RegistryHive, ByVal Key As String, ByVal ValueName As String, Optional ByRef ErrInfo As String = "") As String
    Dim KeyHive As RegistryKey
    Dim objKey As RegistryKey
    Dim Result As String
10:     KeyHive = Nothing
20:     objKey = Nothing
30:     Result = ""
40:     Select Case Hive
        Case RegistryHive.ClassesRoot
50:         KeyHive = Registry.ClassesRoot
60:
        Case RegistryHive.CurrentConfig
70:         KeyHive = Registry.CurrentConfig
80:
        Case RegistryHive.CurrentUser
90:         KeyHive = Registry.CurrentUser
100:
        Case RegistryHive.LocalMachine
110:         KeyHive = Registry.LocalMachine
120:
        Case RegistryHive.PerformanceData
130:         KeyHive = Registry.PerformanceData
140:
        Case RegistryHive.Users
150:         KeyHive = Registry.Users
160:
    End Select
170:
    ' An unmatched hive leaves KeyHive Nothing, so the OpenSubKey call throws inside this Try and
    ' its message goes to ErrInfo.
    Try
180:         objKey = KeyHive.OpenSubKey(Key)
190:         If Not objKey Is Nothing Then
200:             Result = objKey.GetValue(ValueName)
210:
             End If
220:
    Catch ex As Exception
230:         ErrInfo = ex.Message
240:
    Finally
250:         If ErrInfo = "" And Result = "" Then
260:             ErrInfo = "No value found for requested registry key"
270:
             End If
280:
    End Try
290:     Return Result
End Function

Public Function KeyExists(ByVal Hive As Microsoft.Win32.RegistryHive, ByVal Key As String) As Boolean
    Dim KeyHive As RegistryKey = Nothing
    Dim objKey As RegistryKey = Nothing
    Dim keyPath As String = ""
    Select Case Hive
        Case RegistryHive.ClassesRoot
            KeyHive = Registry.ClassesRoot
        Case RegistryHive.CurrentConfig
            KeyHive = Registry.CurrentConfig
        Case RegistryHive.CurrentUser
            KeyHive = Registry.CurrentUser
        Case RegistryHive.LocalMachine
            KeyHive = Registry.LocalMachine
        Case RegistryHive.PerformanceData
            KeyHive = Registry.PerformanceData
        Case RegistryHive.Users
            KeyHive = Registry.Users
    End Select
    ' There is no Try here, so an unmatched hive (KeyHive Nothing) or a denied open throws to the
    ' caller. The key is opened read-only.
    objKey = KeyHive.OpenSubKey(Key)
    If Not objKey Is Nothing Then
        Return True
    Else
        Return False
    End If
End Function

End Module
