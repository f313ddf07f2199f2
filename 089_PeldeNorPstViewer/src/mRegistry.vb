Imports Microsoft.Win32

Public Module mRegistry

    ''' <summary>
    ''' Opens the subkey for writing and creates it if missing. A hive not listed below leaves the
    ''' result False without raising an error.
    ''' </summary>
    Public Function WriteToRegistry(ByVal ParentKeyHive As RegistryHive, ByVal SubKeyName As String, ByVal ValueName As String, ByVal Value As Object) As Boolean
10:     Dim key As RegistryKey
20:     Dim strErrInfo As String = ""
30:     Dim hiveKey As RegistryKey = Nothing
40:
50:     On Error GoTo L1

60:     Select Case ParentKeyHive
            Case RegistryHive.ClassesRoot
70:             hiveKey = Registry.ClassesRoot
80:
            Case RegistryHive.CurrentConfig
90:             hiveKey = Registry.CurrentConfig
100:
            Case RegistryHive.CurrentUser
110:            hiveKey = Registry.CurrentUser
120:
            Case RegistryHive.LocalMachine
130:            hiveKey = Registry.LocalMachine
140:
            Case RegistryHive.PerformanceData
150:            hiveKey = Registry.PerformanceData
160:
            Case RegistryHive.Users
170:            hiveKey = Registry.Users
180:
        End Select

190:    If Not hiveKey Is Nothing Then
200:        key = hiveKey.OpenSubKey(SubKeyName, True)

210:        If key Is Nothing Then
220:            key = hiveKey.CreateSubKey(SubKeyName)
230:
            End If

240:        On Error Resume Next
250:        If IsDBNull(Value) Then
                Value = "" 'because registry doesn't like writing DBNull values, take care of this here
            End If
260:        key.SetValue(ValueName, Value)
270:        Err.Clear()

280:        WriteToRegistry = True
290:
        End If

300:    Exit Function
310:

' Erl() reports the numeric label of the failing statement, which is why the statements here carry
' number labels.
L1:
320:    WriteToRegistry = False
330:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "WriteToRegistry")
        Exit Function

    End Function

    ''' <summary>
    ''' Returns "" when the key or the value is absent.
    ''' </summary>
    Public Function ReadFromRegistry(ByVal Hive As RegistryHive, ByVal Key As String, ByVal ValueName As String, Optional ByRef ErrInfo As String = "") As String
10:     On Error GoTo L0

20:     Dim hiveKey As RegistryKey = Nothing
30:     Dim rk As RegistryKey = Nothing
40:     Dim strRegistryValue As String = ""

50:     Select Case Hive
            Case RegistryHive.ClassesRoot
60:             hiveKey = Registry.ClassesRoot
70:
            Case RegistryHive.CurrentConfig
80:             hiveKey = Registry.CurrentConfig
90:
            Case RegistryHive.CurrentUser
100:            hiveKey = Registry.CurrentUser
110:
            Case RegistryHive.LocalMachine
120:            hiveKey = Registry.LocalMachine
130:
            Case RegistryHive.PerformanceData
140:            hiveKey = Registry.PerformanceData
150:
            Case RegistryHive.Users
160:            hiveKey = Registry.Users
170:
        End Select

180:    rk = hiveKey.OpenSubKey(Key)

190:    If Not rk Is Nothing Then
200:        strRegistryValue = rk.GetValue(ValueName)
210:
        End If

220:    Return strRegistryValue

' Reached only on an error, since the normal path returns first. Here the function returns
' Nothing, and ErrInfo is filled only if the caller passed it empty.
L0:
240:    If ErrInfo = "" And strRegistryValue = "" Then
250:        ErrInfo = "No value found for requested registry key"
260:
        End If
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ReadFromRegistry")
    End Function

End Module
