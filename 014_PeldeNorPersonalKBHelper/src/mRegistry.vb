''' <summary>
''' Wraps Microsoft.Win32 registry access: writing a value, reading a value as text, testing whether
''' a key exists, and deleting a key. Each function first maps the RegistryHive argument to the
''' matching predefined root key with the same Select Case, then opens the named subkey under it.
''' Only WriteToRegistry and ReadFromRegistry send errors to subGlobalErrorHandler; KeyExists and
''' DeleteKey have no handler, so their exceptions reach the caller.
''' </summary>
Public Module mRegistry

    ''' <summary>
    ''' Returns True once the key is opened or created, even if SetValue then fails, because that
    ''' step runs under Resume Next. A hive outside the six cases leaves RegSubKey as Nothing, so
    ''' nothing is written and True is still returned. An error while opening or creating the key
    ''' jumps to L1, and the function ends with the Boolean default False.
    ''' </summary>
    Public Function WriteToRegistry(ByVal ParentKeyHive As Microsoft.Win32.RegistryHive, ByVal SubKeyName As String, ByVal ValueName As String, ByVal Value As Object) As Boolean

        On Error GoTo L1

        Dim RegBaseKey As Microsoft.Win32.RegistryKey
        Dim RegSubKey As Microsoft.Win32.RegistryKey = Nothing

        Select Case ParentKeyHive
            Case Microsoft.Win32.RegistryHive.ClassesRoot
                RegSubKey = Microsoft.Win32.Registry.ClassesRoot
            Case Microsoft.Win32.RegistryHive.CurrentConfig
                RegSubKey = Microsoft.Win32.Registry.CurrentConfig
            Case Microsoft.Win32.RegistryHive.CurrentUser
                RegSubKey = Microsoft.Win32.Registry.CurrentUser
            Case Microsoft.Win32.RegistryHive.LocalMachine
                RegSubKey = Microsoft.Win32.Registry.LocalMachine
            Case Microsoft.Win32.RegistryHive.PerformanceData
                RegSubKey = Microsoft.Win32.Registry.PerformanceData
            Case Microsoft.Win32.RegistryHive.Users
                RegSubKey = Microsoft.Win32.Registry.Users
        End Select

        If Not RegSubKey Is Nothing Then
            ' The key is opened writable so SetValue can store into it; when the path is missing,
            ' CreateSubKey builds it and returns a writable key.
            RegBaseKey = RegSubKey.OpenSubKey(SubKeyName, True)
            If RegBaseKey Is Nothing Then
                RegBaseKey = RegSubKey.CreateSubKey(SubKeyName)
            End If
            On Error Resume Next
            ' A DBNull value is stored as an empty string rather than passed to SetValue.
            If IsDBNull(Value) Then
                Value = ""
            End If
            RegBaseKey.SetValue(ValueName, Value)
            Err.Clear()
        End If

        Return True

    L1:
        subGlobalErrorHandler(Err, Erl, "WriteToRegistry", "")

    End Function

    ''' <summary>
    ''' Returns the value as text, or an empty string when the key does not exist. An unmatched hive
    ''' leaves RegBaseKey as Nothing, so OpenSubKey fails and control goes to L0. L0 fills ErrInfo
    ''' only if the caller passed it empty and nothing was read, then logs the error and returns
    ''' Nothing.
    ''' </summary>
    Public Function ReadFromRegistry(ByVal Hive As Microsoft.Win32.RegistryHive, ByVal Key As String, ByVal ValueName As String, Optional ByRef ErrInfo As String = "") As String

        On Error GoTo L0

        Dim RegBaseKey As Microsoft.Win32.RegistryKey = Nothing
        Dim RegOpenKey As Microsoft.Win32.RegistryKey = Nothing
        Dim RegValue As String = ""

        Select Case Hive
            Case Microsoft.Win32.RegistryHive.ClassesRoot
                RegBaseKey = Microsoft.Win32.Registry.ClassesRoot
            Case Microsoft.Win32.RegistryHive.CurrentConfig
                RegBaseKey = Microsoft.Win32.Registry.CurrentConfig
            Case Microsoft.Win32.RegistryHive.CurrentUser
                RegBaseKey = Microsoft.Win32.Registry.CurrentUser
            Case Microsoft.Win32.RegistryHive.LocalMachine
                RegBaseKey = Microsoft.Win32.Registry.LocalMachine
            Case Microsoft.Win32.RegistryHive.PerformanceData
                RegBaseKey = Microsoft.Win32.Registry.PerformanceData
            Case Microsoft.Win32.RegistryHive.Users
                RegBaseKey = Microsoft.Win32.Registry.Users
        End Select

        RegOpenKey = RegBaseKey.OpenSubKey(Key)

        If Not RegOpenKey Is Nothing Then
            ' GetValue returns Object, which is converted to String implicitly; a missing value
            ' name gives Nothing, and VB compares Nothing as equal to "".
            RegValue = RegOpenKey.GetValue(ValueName)
        End If

        Return RegValue

    L0:
        If ErrInfo = "" And RegValue = "" Then
            ErrInfo = "No value found for requested registry key"
        End If
        subGlobalErrorHandler(Err, Erl, "ReadFromRegistry", "")

    End Function

    ''' <summary>
    ''' Opens the subkey read-only just to test for it. An unmatched hive or denied access raises an
    ''' exception to the caller rather than returning False.
    ''' </summary>
    Public Function KeyExists(ByVal Hive As Microsoft.Win32.RegistryHive, ByVal Key As String) As Boolean

        Dim RegBaseKey As Microsoft.Win32.RegistryKey = Nothing
        Dim RegOpenKey As Microsoft.Win32.RegistryKey = Nothing

        Select Case Hive
            Case Microsoft.Win32.RegistryHive.ClassesRoot
                RegBaseKey = Microsoft.Win32.Registry.ClassesRoot
            Case Microsoft.Win32.RegistryHive.CurrentConfig
                RegBaseKey = Microsoft.Win32.Registry.CurrentConfig
            Case Microsoft.Win32.RegistryHive.CurrentUser
                RegBaseKey = Microsoft.Win32.Registry.CurrentUser
            Case Microsoft.Win32.RegistryHive.LocalMachine
                RegBaseKey = Microsoft.Win32.Registry.LocalMachine
            Case Microsoft.Win32.RegistryHive.PerformanceData
                RegBaseKey = Microsoft.Win32.Registry.PerformanceData
            Case Microsoft.Win32.RegistryHive.Users
                RegBaseKey = Microsoft.Win32.Registry.Users
        End Select

        RegOpenKey = RegBaseKey.OpenSubKey(Key)

        If Not RegOpenKey Is Nothing Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Deletes the subkey only if it opens, then opens it again to confirm that it is gone. When
    ''' the key is absent the result is never assigned, so False comes back. DeleteSubKey raises an
    ''' error if the key still has child keys.
    ''' </summary>
    Public Function DeleteKey(ByVal Hive As Microsoft.Win32.RegistryHive, ByVal Key As String) As Boolean

        Dim RegBaseKey As Microsoft.Win32.RegistryKey = Nothing
        Dim RegOpenKey As Microsoft.Win32.RegistryKey = Nothing

        Select Case Hive
            Case Microsoft.Win32.RegistryHive.ClassesRoot
                RegBaseKey = Microsoft.Win32.Registry.ClassesRoot
            Case Microsoft.Win32.RegistryHive.CurrentConfig
                RegBaseKey = Microsoft.Win32.Registry.CurrentConfig
            Case Microsoft.Win32.RegistryHive.CurrentUser
                RegBaseKey = Microsoft.Win32.Registry.CurrentUser
            Case Microsoft.Win32.RegistryHive.LocalMachine
                RegBaseKey = Microsoft.Win32.Registry.LocalMachine
            Case Microsoft.Win32.RegistryHive.PerformanceData
                RegBaseKey = Microsoft.Win32.Registry.PerformanceData
            Case Microsoft.Win32.RegistryHive.Users
                RegBaseKey = Microsoft.Win32.Registry.Users
        End Select

        RegOpenKey = RegBaseKey.OpenSubKey(Key)

        If Not RegOpenKey Is Nothing Then
            RegBaseKey.DeleteSubKey(Key)
            RegOpenKey = RegBaseKey.OpenSubKey(Key)
            If Not RegOpenKey Is Nothing Then
                DeleteKey = False
            Else
                DeleteKey = True
            End If
        End If

    End Function
End Module
