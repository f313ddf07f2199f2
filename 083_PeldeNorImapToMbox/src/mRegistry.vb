''' <summary>
''' Registry access of the IMAP connector's settings (HKCU): write a value, creating its key, and
''' read one back.
''' </summary>
Public Module mRegistry

    ''' <summary>
    ''' The subkey is opened writable, or created if it is missing, before the value is set. This
    ''' lets a single call both make the key and fill it.
    ''' </summary>
    Public Function WriteToRegistry( _
                ByVal ParentKeyHive As Microsoft.Win32.RegistryHive, _
                ByVal SubKeyName As String, _
                ByVal ValueName As String, _
                ByVal Value As Object) As Boolean
        '*******************************************************************
        '       FUNCTION:
        '
        '       PURPOSE: Writes a value to a Hive\Key\Valuename.
        '               No need to provide a value name if you just want to set the
        '               "default" value of the SubKeyName. If the Key doesn't exist
        '               it will be created. Note that the
        '               strings "HKEY_LOCAL_MACHINE", "HKEY_CURRENT_USER", etc. are
        '               Microsoft's constructs and are not intended to be accessed
        '               directly.
        '
        '       VALUES:
        '               ParentKeyHive -  The hive in which to create the key
        '               SubKeyName - The key to write to in the registry,
        '                                 not case-sensitive.
        '               ValueName -   The value's name, not case-sensitive.
        '                                 Enter "" for the default value.
        '               Value -       The value to write.
        '
        '       RETURNS: True if successful, false otherwise
        '
        '*******************************************************************
10:     Dim rkSubkey As Microsoft.Win32.RegistryKey
20:     Dim strOrigSubKey As String = ""
30:     Dim rkParent As Microsoft.Win32.RegistryKey = Nothing
40:     Dim blnResult As Boolean

50:     On Error GoTo L1

        ' get a reference to proper parent key
60:     Select Case ParentKeyHive
            ' A hive that matches none of these cases leaves rkParent Nothing, and then nothing is
            ' opened or written.
            Case RegistryHive.ClassesRoot
70:             rkParent = Microsoft.Win32.Registry.ClassesRoot
80:         Case RegistryHive.CurrentConfig
90:             rkParent = Microsoft.Win32.Registry.CurrentConfig
100:        Case RegistryHive.CurrentUser
110:            rkParent = Microsoft.Win32.Registry.CurrentUser
120:        Case RegistryHive.LocalMachine
130:            rkParent = Microsoft.Win32.Registry.LocalMachine
140:        Case RegistryHive.PerformanceData
150:            rkParent = Microsoft.Win32.Registry.PerformanceData
160:        Case RegistryHive.Users
170:            rkParent = Microsoft.Win32.Registry.Users
180:    End Select

190:    If Not rkParent Is Nothing Then
            ' open the subkey.
200:        rkSubkey = rkParent.OpenSubKey(SubKeyName, _
                                           True)
210:        If rkSubkey Is Nothing Then
220:            rkSubkey = rkParent.CreateSubKey(SubKeyName)
230:        End If

240:        On Error Resume Next
250:        If IsDBNull(Value) Then Value = ""
260:        rkSubkey.SetValue(ValueName, Value)
270:        Err.Clear()
280:        blnResult = True
290:    End If

300:    Return True
310:    Exit Function

' Errors raised before label 240 land here and are logged with Erl, the nearest numbered label.
' The function then ends without Return, so it yields False.
L1:
320:    blnResult = False
330:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "WriteToRegistry")

    End Function 'WriteToRegistry

    ''' <summary>
    ''' The key is opened read-only. If the key is missing, nothing is read and the empty default of
    ''' rtnValue is returned.
    ''' </summary>
    Public Function ReadFromRegistry(ByVal Hive As Microsoft.Win32.RegistryHive, _
                                      ByVal Key As String, _
                                      ByVal ValueName As String, _
                                      Optional ByRef ErrInfo As String = "") As String
        '*******************************************************************
        '       FUNCTION:
        '
        '       PURPOSE: Retrieves a value from a Hive\Key\Valuename. Enter "" for
        '               ValueName if you want to retrieve the default
        '               value of the Key. Note that the
        '               strings "HKEY_LOCAL_MACHINE", "HKEY_CURRENT_USER", etc. are
        '               Microsoft's constructs and are not intended to be accessed
        '               directly.
        '       VALUES:
        '               Hive -   The hive in which the key is located
        '               Key -         The key to read in the registry, not
        '                                 case-sensitive, For example "Software"
        '               ValueName - The value to read, not case-sensitive. For
        '                                  example, if you're trying to read
        '                                  from the Windows registry value
        '                                  HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\ProgramFilesDir
        '                                  enter "ProgramFilesDir" for ValueName
        '       RETURNS:
        '       Success - The value
        '       Failure - ""
        '
        '*******************************************************************
10:     On Error GoTo L0

20:     Dim rkParent As Microsoft.Win32.RegistryKey = Nothing
30:     Dim rkSubkey As Microsoft.Win32.RegistryKey = Nothing
40:     Dim rtnValue As String = ""

        ' get a reference to proper parent key
50:     Select Case Hive
            ' A hive outside these cases leaves rkParent Nothing. The OpenSubKey call below then
            ' raises, and control goes to L0.
            Case RegistryHive.ClassesRoot
60:             rkParent = Microsoft.Win32.Registry.ClassesRoot
70:         Case RegistryHive.CurrentConfig
80:             rkParent = Microsoft.Win32.Registry.CurrentConfig
90:         Case RegistryHive.CurrentUser
100:            rkParent = Microsoft.Win32.Registry.CurrentUser
110:        Case RegistryHive.LocalMachine
120:            rkParent = Microsoft.Win32.Registry.LocalMachine
130:        Case RegistryHive.PerformanceData
140:            rkParent = Microsoft.Win32.Registry.PerformanceData
150:        Case RegistryHive.Users
160:            rkParent = Microsoft.Win32.Registry.Users
170:    End Select

180:    rkSubkey = rkParent.OpenSubKey(Key)

        ' if the key is invalid, don't bother reading value
190:    If Not rkSubkey Is Nothing Then
200:        rtnValue = rkSubkey.GetValue(ValueName)
210:    End If
220:    Return rtnValue

' Any error jumps here, and the function then ends without Return, so the caller gets Nothing.
' ErrInfo is filled only when the caller passed no text of its own.
L0:
240:    If ErrInfo = "" And rtnValue = "" Then
250:        ErrInfo = "No value found for requested registry key"
260:    End If
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ReadFromRegistry")

    End Function 'ReadFromRegistry

End Module
