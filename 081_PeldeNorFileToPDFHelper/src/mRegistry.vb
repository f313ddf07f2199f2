' Wraps Microsoft.Win32 registry access behind a RegistryHive value and a subkey path. Each
' function maps the enum to a base Registry key and then opens the subkey. WriteToRegistry opens
' the subkey for writing or creates it, ReadFromRegistry returns a value as a string, KeyExists
' tests for a subkey, and DeleteKey removes one. Only the read and write functions route errors to
' subGlobalErrorHandler; KeyExists and DeleteKey let exceptions reach the caller.
Imports Microsoft.Win32

Public Module mRegistry

    ''' <summary>
    ''' Every path that reaches the end returns True, including a hive with no matching Case, where
    ''' nothing is written. Errors before step 240 return False after reporting. A failure inside
    ''' SetValue is cleared and does not change the result.
    ''' </summary>
    Public Function WriteToRegistry(ByVal ParentKeyHive As RegistryHive, ByVal SubKeyName As String, ByVal ValueName As String, ByVal Value As Object) As Boolean
        ' Return values instead of writing them with syntax sensitive language

        Dim objParent As RegistryKey
        Dim objSubkey As RegistryKey
        Dim ErrMessage As String
20:     ErrMessage = ""
        Dim tReturn As Boolean

30:     Dim objRegistryHive As RegistryKey = Nothing

        ' Truning off error handling and using Error.Clear to see if error fails
50:     On Error GoTo Die

60:     Select Case ParentKeyHive
            ' A hive with no Case here, such as DynData, leaves objRegistryHive Nothing and skips
            ' the write.
            Case RegistryHive.ClassesRoot : objRegistryHive = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig : objRegistryHive = Registry.CurrentConfig
            Case RegistryHive.CurrentUser : objRegistryHive = Registry.CurrentUser
            Case RegistryHive.LocalMachine : objRegistryHive = Registry.LocalMachine
            Case RegistryHive.PerformanceData : objRegistryHive = Registry.PerformanceData
            Case RegistryHive.Users : objRegistryHive = Registry.Users
        End Select

190:    If Not (objRegistryHive Is Nothing) Then
            ' OpenSubKey with True asks for write access. When the subkey is absent, CreateSubKey
            ' builds the whole path. DBNull values are stored as "". None of the opened keys are
            ' closed here.
            objParent = objRegistryHive
200:        objSubkey = objParent.OpenSubKey(SubKeyName, True)
210:        If objSubkey Is Nothing Then
220:            objSubkey = objParent.CreateSubKey(SubKeyName)
            End If

240:        On Error Resume Next
250:        If IsDBNull(Value) Then Value = ""
260:        objSubkey.SetValue(ValueName, Value)
270:        Err.Clear()

280:        tReturn = True
        End If

300:    Return True
310:    Exit Function
' Reports the error; the function then returns False, the Boolean default.
Die:
320:    tReturn = False
330:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "WriteToRegistry")
    End Function

    ''' <summary>
    ''' A missing subkey returns "". A missing value makes GetValue return Nothing, which is
    ''' returned as Nothing. Non-string data such as a DWORD is converted to text implicitly. A type
    ''' that cannot convert raises into the handler.
    ''' </summary>
    Public Function ReadFromRegistry(ByVal Hive As RegistryHive, ByVal Key As String, ByVal ValueName As String, Optional ByRef ErrInfo As String = "") As String
        ' Returns string instead of using statement with syntax sensitive language
        ' Added test for "No value found"
10:     On Error GoTo errHandler

20:     Dim objParent As RegistryKey = Nothing
30:     Dim objSubkey As RegistryKey = Nothing
40:     Dim tReturn As String = ""

50:     Select Case Hive
            ' A hive with no Case leaves objParent Nothing, so the OpenSubKey call below raises
            ' and goes to the handler.
            Case RegistryHive.ClassesRoot : objParent = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig : objParent = Registry.CurrentConfig
            Case RegistryHive.CurrentUser : objParent = Registry.CurrentUser
            Case RegistryHive.LocalMachine : objParent = Registry.LocalMachine
            Case RegistryHive.PerformanceData : objParent = Registry.PerformanceData
            Case RegistryHive.Users : objParent = Registry.Users
        End Select
180:    objSubkey = objParent.OpenSubKey(Key)
190:    If Not (objSubkey Is Nothing) Then
200:        tReturn = objSubkey.GetValue(ValueName)
        End If

220:    Return tReturn

' ErrInfo is filled only when the caller passed none and nothing was read. The function then
' returns Nothing.
errHandler:
240:    If ErrInfo = "" And tReturn = "" Then
250:        ErrInfo = "No value found for requested registry key"
        End If
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ReadFromRegistry")
    End Function

    ''' <summary>
    ''' Opens the key read-only only to test for it. There is no error handler, so a hive with no
    ''' Case (RegFolder Nothing) or an access failure throws to the caller.
    ''' </summary>
    Public Function KeyExists(Hive As RegistryHive, Key As String) As Boolean
        Dim RegFolder As RegistryKey = Nothing
        Dim RegSubFolder As RegistryKey = Nothing
        Dim tReturn As String = ""

        Select Case Hive
            Case RegistryHive.ClassesRoot : RegFolder = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig : RegFolder = Registry.CurrentConfig
            Case RegistryHive.CurrentUser : RegFolder = Registry.CurrentUser
            Case RegistryHive.LocalMachine : RegFolder = Registry.LocalMachine
            Case RegistryHive.PerformanceData : RegFolder = Registry.PerformanceData
            Case RegistryHive.Users : RegFolder = Registry.Users
        End Select
        RegSubFolder = RegFolder.OpenSubKey(Key)
        If Not (RegSubFolder Is Nothing) Then
            KeyExists = True
        Else
            KeyExists = False
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the key existed and cannot be reopened after DeleteSubKey. A key that
    ''' never existed returns False. DeleteSubKey throws if the key still has child keys, and that
    ''' exception reaches the caller.
    ''' </summary>
    Public Function DeleteKey(Hive As RegistryHive, Key As String) As Boolean
        Dim RegFolder As RegistryKey = Nothing
        Dim RegSubFolder As RegistryKey = Nothing
        Dim tReturn As String = ""

        Select Case Hive
            Case RegistryHive.ClassesRoot : RegFolder = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig : RegFolder = Registry.CurrentConfig
            Case RegistryHive.CurrentUser : RegFolder = Registry.CurrentUser
            Case RegistryHive.LocalMachine : RegFolder = Registry.LocalMachine
            Case RegistryHive.PerformanceData : RegFolder = Registry.PerformanceData
            Case RegistryHive.Users : RegFolder = Registry.Users
        End Select
        RegSubFolder = RegFolder.OpenSubKey(Key)
        If Not (RegSubFolder Is Nothing) Then
            RegFolder.DeleteSubKey(Key)
            ' Reopening the key after the delete confirms that it is really gone.
            RegSubFolder = RegFolder.OpenSubKey(Key)
            If Not (RegSubFolder Is Nothing) Then
                DeleteKey = False
            Else
                DeleteKey = True
            End If
        End If
    End Function
End Module
