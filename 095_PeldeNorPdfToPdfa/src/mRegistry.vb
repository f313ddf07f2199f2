' Wraps Microsoft.Win32 registry access: writing a value, reading one as a string, testing whether
' a key exists and deleting a key. Each function first maps the RegistryHive enum to the matching
' root key on Registry; a hive outside the six listed leaves that root as Nothing. The first three
' trap errors with On Error, report them through subGlobalErrorHandler and then return their
' type's default. DeleteKey has no handler, so its errors reach the caller.
Imports PeldeNor.PdfToPdfa.mErrorHandling

Module mRegistry


    ''' <summary>
    ''' Opens SubKeyName under the chosen root for writing, creates it when it is missing, then
    ''' stores Value under ValueName; DBNull is written as an empty string. Once the key is open,
    ''' errors from SetValue are suppressed. The function returns True whenever it reaches the end,
    ''' including when the hive matched no case and nothing was written; False comes only from the
    ''' error path.
    ''' </summary>
    Public Function WriteToRegistry(ByVal ParentKeyHive As Microsoft.Win32.RegistryHive, _
                           ByVal SubKeyName As String, _
                           ByVal ValueName As String, _
                           ByVal Value As Object) _
                           As Boolean
10:     'Description: This function writes a registry key
        '
        'Parameters:
        '   ParentKeyHive (Microsoft.Win32.RegistryHive) - - HKCR, HKLM, HKU...
        '   SubKeyName (String) - the subkey location to write the value
        '   ValueName (String) - name of the registry value to write
        '   Value (Object) - value to write
        'Returns:
        '   Returns true if successful, otherwise false
20:     Dim intProgress As String = ""
        Dim Key As Microsoft.Win32.RegistryKey
        Dim blnSuccess As Boolean
30:     Dim SubKey As Microsoft.Win32.RegistryKey = Nothing
40:
50:     On Error GoTo PROC_ERR
60:     Select Case ParentKeyHive
            Case Microsoft.Win32.RegistryHive.ClassesRoot
70:             SubKey = Microsoft.Win32.Registry.ClassesRoot
80:
            Case Microsoft.Win32.RegistryHive.CurrentConfig
90:             SubKey = Microsoft.Win32.Registry.CurrentConfig
100:
            Case Microsoft.Win32.RegistryHive.CurrentUser
110:            SubKey = Microsoft.Win32.Registry.CurrentUser
120:
            Case Microsoft.Win32.RegistryHive.LocalMachine
130:            SubKey = Microsoft.Win32.Registry.LocalMachine
140:
            Case Microsoft.Win32.RegistryHive.PerformanceData
150:            SubKey = Microsoft.Win32.Registry.PerformanceData
160:
            Case Microsoft.Win32.RegistryHive.Users
170:            SubKey = Microsoft.Win32.Registry.Users
180:
        End Select
190:    If Not SubKey Is Nothing Then
200:        Key = SubKey.OpenSubKey(SubKeyName, True)
210:        If Key Is Nothing Then
220:            Key = SubKey.CreateSubKey(SubKeyName)
230:        End If
240:        On Error Resume Next
250:        If IsDBNull(Value) Then Value = ""
260:        Key.SetValue(ValueName, Value)
270:        Err.Clear()
280:        blnSuccess = True 'successful
290:    End If
        '----------------------------------------------------------------------
300:    Return True
310:    Exit Function
' Reached for errors while opening or creating the key, for example when access is refused; after
' logging, the function returns False.
PROC_ERR:
320:    blnSuccess = False
330:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "WriteToRegistry")
    End Function
    ''' <summary>
    ''' Opens Key read-only and returns ValueName's data converted to String. A missing key gives
    ''' "". A missing value gives Nothing, because GetValue returns null for an absent name. An
    ''' unlisted hive leaves hiveUsing as Nothing, so OpenSubKey fails and control goes to PROC_ERR.
    ''' </summary>
    Public Function ReadFromRegistry(ByVal Hive As Microsoft.Win32.RegistryHive, _
                            ByVal Key As String, _
                            ByVal ValueName As String, _
                            Optional ByRef ErrInfo As String = "" _
                            ) As String
10:     On Error GoTo PROC_ERR
        'Description: This function returns a registry key
        '
        'Parameters:
        '   Hive (Microsoft.Win32.RegistryHive) - registry key root hive
        '   Key (String) - name of the registry key to read
        '   ValueName (String) - name of the value
        'Returns:
        '   String - registry value or empty string
20:     Dim hiveUsing As Microsoft.Win32.RegistryKey = Nothing
30:     Dim ThisKey As Microsoft.Win32.RegistryKey = Nothing
40:     Dim result As String = ""
50:     Select Case Hive
            Case Microsoft.Win32.RegistryHive.ClassesRoot
60:             hiveUsing = Microsoft.Win32.Registry.ClassesRoot
70:
            Case Microsoft.Win32.RegistryHive.CurrentConfig
80:             hiveUsing = Microsoft.Win32.Registry.CurrentConfig
90:
            Case Microsoft.Win32.RegistryHive.CurrentUser
100:            hiveUsing = Microsoft.Win32.Registry.CurrentUser
110:
            Case Microsoft.Win32.RegistryHive.LocalMachine
120:            hiveUsing = Microsoft.Win32.Registry.LocalMachine
130:
            Case Microsoft.Win32.RegistryHive.PerformanceData
140:            hiveUsing = Microsoft.Win32.Registry.PerformanceData
150:
            Case Microsoft.Win32.RegistryHive.Users
160:            hiveUsing = Microsoft.Win32.Registry.Users
170:
        End Select
180:    ThisKey = hiveUsing.OpenSubKey(Key)
190:    If Not ThisKey Is Nothing Then
200:        result = ThisKey.GetValue(ValueName)
210:    End If
220:    Return result
' ErrInfo is filled only if the caller passed no text and no value has been read yet; Nothing
' counts as equal to "" in this comparison. After logging, the function returns Nothing.
PROC_ERR:
240:    If ErrInfo = "" And result = "" Then
250:        ErrInfo = "No value found for requested registry key"
260:    End If
270:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ReadFromRegistry")
    End Function
    ''' <summary>
    ''' True when Key can be opened under the hive; only the key is checked, not any value. Errors,
    ''' including an unlisted hive, are logged and return False.
    ''' </summary>
    Public Function RegistryKeyExists(ByVal Hive As Microsoft.Win32.RegistryHive, ByVal Key As String) As Boolean
10:     On Error GoTo PROC_ERR
        'Description: This function determines of a registry key exists
        '
        'Parameters:
        '   Hive (Microsoft.Win32.RegistryHive) registry hive (top-level key)
        '   Key (String) - name of the key to check for
        'Returns:
        '   True or False for success
20:     Dim result As Boolean = False
30:     Dim hiveUsing As Microsoft.Win32.RegistryKey = Nothing
40:     Dim ThisKey As Microsoft.Win32.RegistryKey = Nothing
50:     Dim strValue As String = ""
60:     Select Case Hive
            Case Microsoft.Win32.RegistryHive.ClassesRoot
70:             hiveUsing = Microsoft.Win32.Registry.ClassesRoot
80:
            Case Microsoft.Win32.RegistryHive.CurrentConfig
90:             hiveUsing = Microsoft.Win32.Registry.CurrentConfig
100:
            Case Microsoft.Win32.RegistryHive.CurrentUser
110:            hiveUsing = Microsoft.Win32.Registry.CurrentUser
120:
            Case Microsoft.Win32.RegistryHive.LocalMachine
130:            hiveUsing = Microsoft.Win32.Registry.LocalMachine
140:
            Case Microsoft.Win32.RegistryHive.PerformanceData
150:            hiveUsing = Microsoft.Win32.Registry.PerformanceData
160:
            Case Microsoft.Win32.RegistryHive.Users
170:            hiveUsing = Microsoft.Win32.Registry.Users
180:
        End Select
190:    ThisKey = hiveUsing.OpenSubKey(Key)
200:    If Not ThisKey Is Nothing Then
210:        result = True
220:
        Else
230:        result = False
240:
        End If
250:    Return result
PROC_ERR:
270:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "RegistryKeyExists")
    End Function
    ''' <summary>
    ''' Deletes Key and confirms the deletion by reopening it: True if the key is gone, False if it
    ''' still opens. A missing key falls through to the default False, so False does not distinguish
    ''' "absent" from "not deleted". DeleteSubKey throws when the key still has subkeys or access is
    ''' denied; that exception, like the one from an unlisted hive, reaches the caller.
    ''' </summary>
    Public Function DeleteKey(ByVal Hive As Microsoft.Win32.RegistryHive, ByVal Key As String) As Boolean
        Dim hiveUsing As Microsoft.Win32.RegistryKey = Nothing
        Dim ThisKey As Microsoft.Win32.RegistryKey = Nothing
        Dim result As String = ""
        Select Case Hive
            Case Microsoft.Win32.RegistryHive.ClassesRoot
                hiveUsing = Microsoft.Win32.Registry.ClassesRoot

            Case Microsoft.Win32.RegistryHive.CurrentConfig
                hiveUsing = Microsoft.Win32.Registry.CurrentConfig

            Case Microsoft.Win32.RegistryHive.CurrentUser
                hiveUsing = Microsoft.Win32.Registry.CurrentUser

            Case Microsoft.Win32.RegistryHive.LocalMachine
                hiveUsing = Microsoft.Win32.Registry.LocalMachine

            Case Microsoft.Win32.RegistryHive.PerformanceData
                hiveUsing = Microsoft.Win32.Registry.PerformanceData

            Case Microsoft.Win32.RegistryHive.Users
                hiveUsing = Microsoft.Win32.Registry.Users
        End Select
        ThisKey = hiveUsing.OpenSubKey(Key)
        If Not ThisKey Is Nothing Then
            'delete key
            hiveUsing.DeleteSubKey(Key)

            'confirm deletion
            ThisKey = hiveUsing.OpenSubKey(Key)

            If Not ThisKey Is Nothing Then
                Return False
            Else
                Return True
            End If

        End If


    End Function
End Module
