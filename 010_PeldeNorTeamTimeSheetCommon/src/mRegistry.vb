' Wraps Microsoft.Win32 registry access for writing, reading, testing and deleting keys under a
' hive chosen by a RegistryHive value. Each function maps the enum to its root key with the same
' Select Case, then opens the subkey path relative to that root. Hives outside the six listed
' cases leave the root as Nothing. Except in KeyExists, errors go to subGlobalErrorHandler with
' the routine name, after which the function returns whatever result it had set. No state is kept
' between calls.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Public Module mRegistry

#Region "Registry"
    ''' <summary>
    ''' Opens the subkey for writing, or creates it, then stores the value. The result is False when
    ''' an error occurs or when the hive is not one of the six listed cases.
    ''' </summary>
    Public Function WriteToRegistry(ByVal ParentKeyHive As RegistryHive, ByVal SubKeyName As String, ByVal ValueName As String, ByVal Value As Object) As Boolean
        'Registry key access codes
        Const strKey_AllAccess As Integer = &HF003F
        'Stadard szError handler bitte nicht vergessen!
        Const ThisRoutine As String = "WriteToRegistry"

        On Error GoTo L1

        Dim strError As String = ""
        Dim MYKEY As RegistryKey = Nothing

        ' Select Case 
        Select Case ParentKeyHive
            Case RegistryHive.ClassesRoot
                MYKEY = Registry.ClassesRoot

            Case RegistryHive.CurrentConfig
                MYKEY = Registry.CurrentConfig

            Case RegistryHive.CurrentUser
                MYKEY = Registry.CurrentUser

            Case RegistryHive.LocalMachine
                MYKEY = Registry.LocalMachine

            Case RegistryHive.PerformanceData
                MYKEY = Registry.PerformanceData

            Case RegistryHive.Users
                MYKEY = Registry.Users
        End Select

        ' An unmatched hive skips the write and leaves the Boolean result at its default, False.
        If MYKEY Is Nothing = False Then
            'Open or create the SubKey
            Dim SubKey As RegistryKey = MYKEY.OpenSubKey(SubKeyName, True)
            ' OpenSubKey returns Nothing for a missing path, and CreateSubKey then builds it,
            ' including any missing parent keys.
            If SubKey Is Nothing Then
                SubKey = MYKEY.CreateSubKey(SubKeyName)
            End If

            'Save the value in the SubKey
            On Error Resume Next
            ' A database null becomes an empty string value, so the key holds an empty string.
            If IsDBNull(Value) Then Value = ""
            ' SetValue picks the registry kind from the runtime type of Value, for example String
            ' as REG_SZ or Integer as DWORD.
            SubKey.SetValue(ValueName, Value)
            Err.Clear()

            WriteToRegistry = True
        End If

        Exit Function
L1:
        WriteToRegistry = False
        subGlobalErrorHandler(Err, Erl, ThisRoutine, "")
    End Function

    ''' <summary>
    ''' Returns the named value converted to String. ErrInfo is filled only when an error occurs.
    ''' </summary>
    Public Function ReadFromRegistry(ByVal Hive As RegistryHive, _
                                                ByVal Key As String, _
                                                ByVal ValueName As String, _
                                                Optional ByRef ErrInfo As String = "") As String
        'Stadard szError handler bitte nicht vergessen!
        Const ThisRoutine As String = "ReadFromRegistry"

        On Error GoTo L0
        Dim cHive As RegistryKey = Nothing
        Dim objKey As RegistryKey = Nothing
        Dim strReadFromRegistry As String = ""


        ' Select Case Hive
        Select Case Hive
            Case RegistryHive.ClassesRoot
                cHive = Registry.ClassesRoot

            Case RegistryHive.CurrentConfig
                cHive = Registry.CurrentConfig

            Case RegistryHive.CurrentUser
                cHive = Registry.CurrentUser

            Case RegistryHive.LocalMachine
                cHive = Registry.LocalMachine

            Case RegistryHive.PerformanceData
                cHive = Registry.PerformanceData

            Case RegistryHive.Users
                cHive = Registry.Users
        End Select

        ' The key is opened read-only, which is all GetValue needs.
        objKey = cHive.OpenSubKey(Key)


        If objKey Is Nothing = False Then
            ' With Option Strict Off the Object is converted implicitly, so a DWORD 5 comes back
            ' as "5". A missing value passes Nothing through.
            strReadFromRegistry = objKey.GetValue(ValueName) ' Return the value of the key
        End If

        Return strReadFromRegistry
' Reached only through an error, because the Return above leaves the function on success. ErrInfo
' is set only if the caller passed it empty and nothing was read.
L0:
        If ErrInfo = "" And strReadFromRegistry = "" Then
            ErrInfo = "No value found for requested registry key"
        End If

        subGlobalErrorHandler(Err, Erl, ThisRoutine, "")
        Exit Function
    End Function

    ''' <summary>
    ''' Tests only whether the key path opens. Without an error handler, any exception raised while
    ''' opening reaches the caller.
    ''' </summary>
    Public Function KeyExists(ByVal Hive As RegistryHive, ByVal Key As String) As Boolean

        Dim cHive As RegistryKey = Nothing
        Dim objKey As RegistryKey = Nothing
        Dim strOpenSubKeyForRead As String = ""


        ' Select Case Hive
        Select Case Hive
            Case RegistryHive.ClassesRoot
                cHive = Registry.ClassesRoot

            Case RegistryHive.CurrentConfig
                cHive = Registry.CurrentConfig

            Case RegistryHive.CurrentUser
                cHive = Registry.CurrentUser

            Case RegistryHive.LocalMachine
                cHive = Registry.LocalMachine

            Case RegistryHive.PerformanceData
                cHive = Registry.PerformanceData

            Case RegistryHive.Users
                cHive = Registry.Users
        End Select

        objKey = cHive.OpenSubKey(Key)


        If objKey Is Nothing = False Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' With KeyValue empty, removes the whole key tree. Otherwise removes just the named value from
    ''' the key.
    ''' </summary>
    Public Function DeleteKey(ByVal Hive As RegistryHive, ByVal Key As String, Optional ByVal KeyValue As String = "") As Boolean

        'Stadard szError handler bitte nicht vergessen!
        Const ThisRoutine As String = "DeleteKey"

        On Error GoTo L1

        Dim blnDeleteKey As Boolean = False
        Dim cHive As RegistryKey = Nothing
        Dim objKey As RegistryKey = Nothing

        'Select Case 

        Select Case Hive
            Case RegistryHive.ClassesRoot
                cHive = Registry.ClassesRoot

            Case RegistryHive.CurrentConfig
                cHive = Registry.CurrentConfig

            Case RegistryHive.CurrentUser
                cHive = Registry.CurrentUser

            Case RegistryHive.LocalMachine
                cHive = Registry.LocalMachine

            Case RegistryHive.PerformanceData
                cHive = Registry.PerformanceData

            Case RegistryHive.Users
                cHive = Registry.Users
        End Select

        ' From here every error is cleared and swallowed, so a failure simply leaves blnDeleteKey
        ' False.
        On Error Resume Next
        ' Opened writable because DeleteValue on objKey needs write access.
        objKey = cHive.OpenSubKey(Key, True)

        If objKey Is Nothing = False Then
            If KeyValue = "" Then
                cHive.DeleteSubKeyTree(Key)

                ' Re-opening confirms the deletion: True only when the path no longer opens.
                objKey = cHive.OpenSubKey(Key)
                If objKey Is Nothing = False Then
                    blnDeleteKey = False
                Else
                    'Registry key not found
                    blnDeleteKey = True
                End If
            Else
                ' This path leaves blnDeleteKey unchanged, so only the tree-deletion branch can
                ' return True.
                objKey.DeleteValue(KeyValue)
            End If
        End If
        Err.Clear()

        Return blnDeleteKey

        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, ThisRoutine, "")
    End Function
#End Region

End Module
