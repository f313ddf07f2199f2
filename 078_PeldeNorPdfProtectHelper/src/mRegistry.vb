Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Public Module mRegistry
    ''' <summary>
    ''' Opens or creates the key, then writes the value.
    ''' </summary>
    Public Function WriteToRegistry(ByVal ParentKeyHive As RegistryHive, ByVal SubKeyName As String, ByVal ValueName As String, ByVal Value As Object) As Boolean
        ' ***************************************************
        '    Name: WriteToRegistry
        ' Purpose: Sets, or creates and sets, any key at runtime
        '          Uses: Microsoft.Win32 Namespace
        '
        ' In:      ParentKeyHive = The special key under which a specified
        '                          key or value is added.
        '
        '            SubKeyName = Specifies a subkey (which is created if it
        '                         doesn't exist) under the ParentKeyHive
        '             ValueName = Name of the value being written to the
        '                         registry
        '                 Value = Value of ValueName (can be string, byte, etc.)
        '
        ' Out:     Returns True if successful, false if not
        '
        ' Notes:   To write a value of the DWORD type, call the SetValue
        '          method and specify a value for the valueKind argument of
        '          type RegistryValueKind.DWord. To write a value of the
        '          DOUBLE type, call the SetValue method and specify a value
        '          for the valueKind argument of type RegistryValueKind.String.
        ' ***************************************************

        On Error GoTo L1

        Dim Key As RegistryKey
        Dim SpecialKey As RegistryKey = Nothing
        Dim ErrorInfo As String = ""

        ' Hive values not listed here, such as DynData, leave SpecialKey as Nothing.
        Select Case ParentKeyHive
            Case Is = RegistryHive.ClassesRoot
                SpecialKey = Registry.ClassesRoot
            Case Is = RegistryHive.CurrentConfig
                SpecialKey = Registry.CurrentConfig
            Case Is = RegistryHive.CurrentUser
                SpecialKey = Registry.CurrentUser
            Case Is = RegistryHive.LocalMachine
                SpecialKey = Registry.LocalMachine
            Case Is = RegistryHive.PerformanceData
                SpecialKey = Registry.PerformanceData
            Case Is = RegistryHive.Users
                SpecialKey = Registry.Users
        End Select

        If SpecialKey IsNot Nothing Then
            ' Opened for writing, because SetValue on a read-only key raises
            ' UnauthorizedAccessException.
            Key = SpecialKey.OpenSubKey(SubKeyName, True)
            If Key Is Nothing Then
                ' CreateSubKey also creates any missing parent keys in the path and returns the
                ' key open for writing.
                Key = SpecialKey.CreateSubKey(SubKeyName)
            End If

            On Error Resume Next

            ' A DBNull value is stored as an empty string.
            If IsDBNull(Value) Then Value = ""
            ' With no RegistryValueKind, the kind follows the value's type: Integer becomes DWord,
            ' String stays String, String() becomes MultiString, Byte() becomes Binary, and any
            ' other type is stored as its string form.
            Key.SetValue(ValueName, Value)
            Err.Clear()

            Return True
        End If

        Return True

        Exit Function

' Reached when opening or creating the key fails, for example for lack of permission.
L1:
        WriteToRegistry = False
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "WriteToRegistry")
    End Function

    ' ***************************************************
    '    Name: ReadFromRegistry
    ' Purpose: Reads the value of a key anywhere in the
    '          registry
    '          Uses Microsoft.Win32 Namespace
    '
    ' In:      Hive = The special key under which a specified
    '                  key or value is added.
    '
    '           Key = Complete path to key (without hive)
    '
    ' Out:     Returns the value of the key if success or
    '          an empty string if failure. ErrInfo returns
    '          a desription of the error if any
    '
    ' ***************************************************
    Public Function ReadFromRegistry(ByVal Hive As RegistryHive, _
                                     ByVal Key As String, _
                                     ByVal ValueName As String, _
                                     Optional ByRef ErrInfo As String = "") As String
        On Error GoTo L0

        Dim SpecialKey As RegistryKey = Nothing
        Dim RegKey As RegistryKey = Nothing
        Dim strValue As String = ""

        Select Case Hive
            Case Is = RegistryHive.ClassesRoot
                SpecialKey = Registry.ClassesRoot
            Case Is = RegistryHive.CurrentConfig
                SpecialKey = Registry.CurrentConfig
            Case Is = RegistryHive.CurrentUser
                SpecialKey = Registry.CurrentUser
            Case Is = RegistryHive.LocalMachine
                SpecialKey = Registry.LocalMachine
            Case Is = RegistryHive.PerformanceData
                SpecialKey = Registry.PerformanceData
            Case Is = RegistryHive.Users
                SpecialKey = Registry.Users
        End Select

        ' An unlisted hive leaves SpecialKey as Nothing, so this raises and jumps to L0. The key
        ' is opened read-only.
        RegKey = SpecialKey.OpenSubKey(Key)

        If RegKey IsNot Nothing Then
            ' A missing value gives an empty string and a DWord comes back as decimal text.
            ' MultiString or Binary data cannot pass CStr and jumps to L0.
            strValue = CStr(RegKey.GetValue(ValueName))
        End If

        Return strValue

        Exit Function

L0:
        ' ErrInfo is filled only on this error path and only if the caller passed it empty. The
        ' function result is not assigned here, so the caller gets Nothing.
        If (ErrInfo = "" And strValue = "") Then
            ErrInfo = "No value found for requested registry key"
        End If
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ReadFromRegistry")
    End Function


    ''' <summary>
    ''' Has no error handler, so an unlisted hive or denied access raises to the caller.
    ''' </summary>
    Public Function KeyExists(ByVal Hive As Microsoft.Win32.RegistryHive, ByVal Key As String) As Boolean

        Dim SpecialKey As RegistryKey = Nothing
        Dim RegKey As RegistryKey = Nothing
        Dim ErrorInfo As String = ""

        Select Case Hive
            Case Is = RegistryHive.ClassesRoot
                SpecialKey = Registry.ClassesRoot
            Case Is = RegistryHive.CurrentConfig
                SpecialKey = Registry.CurrentConfig
            Case Is = RegistryHive.CurrentUser
                SpecialKey = Registry.CurrentUser
            Case Is = RegistryHive.LocalMachine
                SpecialKey = Registry.LocalMachine
            Case Is = RegistryHive.PerformanceData
                SpecialKey = Registry.PerformanceData
            Case Is = RegistryHive.Users
                SpecialKey = Registry.Users
        End Select

        RegKey = SpecialKey.OpenSubKey(Key)

        If RegKey IsNot Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns False when the key is absent, or when it is still present after the delete.
    ''' </summary>
    Public Function DeleteKey(ByVal Hive As Microsoft.Win32.RegistryHive, ByVal Key As String) As Boolean

        Dim SpecialKey As RegistryKey = Nothing
        Dim RegKey As RegistryKey = Nothing
        Dim ErrorInfo As String = ""

        Select Case Hive
            Case Is = RegistryHive.ClassesRoot
                SpecialKey = Registry.ClassesRoot
            Case Is = RegistryHive.CurrentConfig
                SpecialKey = Registry.CurrentConfig
            Case Is = RegistryHive.CurrentUser
                SpecialKey = Registry.CurrentUser
            Case Is = RegistryHive.LocalMachine
                SpecialKey = Registry.LocalMachine
            Case Is = RegistryHive.PerformanceData
                SpecialKey = Registry.PerformanceData
            Case Is = RegistryHive.Users
                SpecialKey = Registry.Users
        End Select

        RegKey = SpecialKey.OpenSubKey(Key)

        If RegKey IsNot Nothing Then

            ' DeleteSubKey raises when the key has subkeys, and with no handler that error reaches
            ' the caller.
            SpecialKey.DeleteSubKey(Key)

            ' Reopening the key confirms it is gone before True is reported.
            RegKey = SpecialKey.OpenSubKey(Key)

            If RegKey IsNot Nothing Then
                DeleteKey = False
            Else
                DeleteKey = True
            End If
        End If
    End Function

End Module
