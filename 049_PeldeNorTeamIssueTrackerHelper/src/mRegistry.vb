' Wraps the .NET registry API for one hive and key path at a time: writing a value, reading a
' value back as a string, testing whether a key exists and deleting a key. Each function maps a
' RegistryHive value to its root key with its own Select Case, then opens the subkey by a path
' relative to that root. Only the write and read functions send errors to subGlobalErrorHandler;
' KeyExists and DeleteKey let exceptions reach the caller.
Imports Microsoft.Win32

Public Module mRegistry
    ''' <summary>
    ''' Opens the subkey for writing so SetValue is allowed, and creates it when OpenSubKey returns
    ''' Nothing. Any error before the value is set jumps to the handler, which logs it and leaves
    ''' the Boolean result at its default of False.
    ''' </summary>
    Public Function WriteToRegistry(ByVal ParentKeyHive As RegistryHive, ByVal SubKeyName As String, ByVal ValueName As String, ByVal Value As Object) As Boolean
        '----------------------------------------------------------------------
        'Purpose: This code writes the value to the designated key, creating
        '         the key if it does not exist yet.
        'Inputs:  The hive, the key and value names, and the value to write.
        'Returns: A Boolean.  TRUE indicates the value was written, FALSE
        '         indicates the value could not be written for some reason.
        '-------------------------------------------------
        Dim MyKey As RegistryKey
        Dim ParentKey As RegistryKey = Nothing

        On Error GoTo ErrorHandler

        ' Open parent key for writing
        Select Case ParentKeyHive
            ' A hive outside these seven cases leaves ParentKey as Nothing, so the write block
            ' below is skipped.
            Case RegistryHive.ClassesRoot
                ParentKey = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                ParentKey = Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                ParentKey = Registry.CurrentUser
            Case RegistryHive.DynData
                ParentKey = Registry.DynData
            Case RegistryHive.LocalMachine
                ParentKey = Registry.LocalMachine
            Case RegistryHive.PerformanceData
                ParentKey = Registry.PerformanceData
            Case RegistryHive.Users
                ParentKey = Registry.Users
        End Select

        ' Exit if the registry access failed.
        If ParentKey IsNot Nothing Then
            MyKey = ParentKey.OpenSubKey(SubKeyName, True)
            If MyKey Is Nothing Then
                ' CreateSubKey also creates any missing intermediate keys in the path and returns
                ' the new key already open for writing.
                MyKey = ParentKey.CreateSubKey(SubKeyName)
            End If

            ' From here errors are ignored, so a failing SetValue is cleared by Err.Clear and
            ' never reaches the handler.
            On Error Resume Next
            ' A database null is written as an empty string value.
            If IsDBNull(Value) Then
                Value = ""
            End If
            MyKey.SetValue(ValueName, Value)
            Err.Clear()
        End If

        Return True

ErrorHandler:
        subGlobalErrorHandler(Err, Erl(), "WriteToRegistry", "")
    End Function

    ''' <summary>
    ''' Opens the key read-only and returns the named value as a String, or an empty string when the
    ''' key cannot be opened. ErrInfo is ByRef so the caller can get a message back when an error
    ''' occurs, and after an error the function returns its default, Nothing.
    ''' </summary>
    Public Function ReadFromRegistry(ByVal Hive As RegistryHive, ByVal Key As String, ByVal ValueName As String, Optional ByRef ErrInfo As String = "") As String
        On Error GoTo ErrorHandler

        Dim hiveroot As RegistryKey = Nothing
        Dim hkey As RegistryKey = Nothing
        Dim strreturn As String = ""

        Select Case Hive
            Case RegistryHive.ClassesRoot
                hiveroot = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                hiveroot = Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                hiveroot = Registry.CurrentUser
            Case RegistryHive.DynData
                hiveroot = Registry.DynData
            Case RegistryHive.LocalMachine
                hiveroot = Registry.LocalMachine
            Case RegistryHive.PerformanceData
                hiveroot = Registry.PerformanceData
            Case RegistryHive.Users
                hiveroot = Registry.Users
        End Select

        ' If Hive matched no case, hiveroot is Nothing and this call raises an error that goes to
        ' the handler.
        hkey = hiveroot.OpenSubKey(Key)

        If hkey IsNot Nothing Then
            ' GetValue returns Object, which is converted implicitly to String here; for example,
            ' a DWORD of 5 becomes "5".
            strreturn = hkey.GetValue(ValueName)
        End If

        Return strreturn

ErrorHandler:
        ' The message is set only when the caller passed no text of its own and nothing was read.
        ' The error is then logged.
        If ErrInfo = "" And strreturn = "" Then
            ErrInfo = "No value found for requested registry key"
        End If

        subGlobalErrorHandler(Err, Erl(), "ReadFromRegistry", "")
    End Function

    ''' <summary>
    ''' Reports whether the key path can be opened read-only under the chosen hive. There is no
    ''' error handler, so an unknown hive (hiveroot Nothing) or a denied open throws to the caller.
    ''' </summary>
    Public Function KeyExists(ByVal Hive As RegistryHive, ByVal Key As String) As Boolean
        Dim hiveroot As RegistryKey = Nothing
        Dim hkey As RegistryKey = Nothing

        Select Case Hive
            Case RegistryHive.ClassesRoot
                hiveroot = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                hiveroot = Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                hiveroot = Registry.CurrentUser
            Case RegistryHive.DynData
                hiveroot = Registry.DynData
            Case RegistryHive.LocalMachine
                hiveroot = Registry.LocalMachine
            Case RegistryHive.PerformanceData
                hiveroot = Registry.PerformanceData
            Case RegistryHive.Users
                hiveroot = Registry.Users
        End Select

        hkey = hiveroot.OpenSubKey(Key)

        If hkey IsNot Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Deletes a key only if it can first be opened, then opens it again to confirm it is gone. A
    ''' key that did not exist leaves the result at its default of False.
    ''' </summary>
    Public Function DeleteKey(ByVal Hive As RegistryHive, ByVal Key As String) As Boolean
        Dim hiveroot As RegistryKey = Nothing
        Dim hkey As RegistryKey = Nothing

        Select Case Hive
            Case RegistryHive.ClassesRoot
                hiveroot = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                hiveroot = Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                hiveroot = Registry.CurrentUser
            Case RegistryHive.DynData
                hiveroot = Registry.DynData
            Case RegistryHive.LocalMachine
                hiveroot = Registry.LocalMachine
            Case RegistryHive.PerformanceData
                hiveroot = Registry.PerformanceData
            Case RegistryHive.Users
                hiveroot = Registry.Users
        End Select

        hkey = hiveroot.OpenSubKey(Key)

        If hkey IsNot Nothing Then
            ' DeleteSubKey throws if the key still has subkeys, and with no error handler here
            ' that exception reaches the caller.
            hiveroot.DeleteSubKey(Key)

            'Check to see whether key still exists:
            hkey = hiveroot.OpenSubKey(Key)
            ' Opening the key again after the delete is the success test: if the key is still
            ' found, it was not removed.
            If hkey IsNot Nothing Then
                'key found - delete failed
                DeleteKey = False
            Else
                'key not found - delete succeeded
                DeleteKey = True
            End If
        End If

    End Function

End Module
