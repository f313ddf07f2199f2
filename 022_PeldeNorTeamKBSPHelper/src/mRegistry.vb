' Reads, writes, tests for and deletes registry keys and values through Microsoft.Win32. Each
' function first maps a RegistryHive value to its root key with the same six-case Select Case. A
' hive outside those cases leaves the root key Nothing, so WriteToRegistry writes nothing while
' the other three functions fail on the null root. WriteToRegistry and ReadFromRegistry pass
' errors to subGlobalErrorHandler with Erl taken from the line numbers; KeyExists and DeleteKey
' let exceptions reach the caller.
Imports System.Runtime.InteropServices
Imports System.Text.Encoding
Imports System.IO.Path
Imports System.IO.File
Imports System.Reflection
Imports System.Math

Public Module mRegistry
  
  
  #Region "  Write Value In Registry       "

    ''' <summary>
    ''' Opens the subkey for writing and creates it when it is absent, so a new path needs no
    ''' KeyExists call first. A DBNull value is stored as an empty string. SetValue runs under
    ''' Resume Next and its error is cleared, so the function reports True even when the value was
    ''' not written. Only a failure before that step, such as in CreateSubKey, reaches PROC_ERR.
    ''' </summary>
    Public Function WriteToRegistry(ByVal ParentKeyHive As Microsoft.Win32.RegistryHive, _
                                     ByVal SubKeyName As String, _
                                     ByVal ValueName As String, _
                                     ByVal Value As Object) As Boolean

20:   Dim objHienSubKey As Microsoft.Win32.RegistryKey
30:   Dim objHienRootKey As Microsoft.Win32.RegistryKey = Nothing

50:   On Error GoTo PROC_ERR

60:   Select Case ParentKeyHive

        Case Microsoft.Win32.RegistryHive.ClassesRoot
70:       objHienRootKey = Microsoft.Win32.Registry.ClassesRoot

        Case Microsoft.Win32.RegistryHive.CurrentConfig
90:       objHienRootKey = Microsoft.Win32.Registry.CurrentConfig

        Case Microsoft.Win32.RegistryHive.CurrentUser
110:      objHienRootKey = Microsoft.Win32.Registry.CurrentUser

        Case Microsoft.Win32.RegistryHive.LocalMachine
130:      objHienRootKey = Microsoft.Win32.Registry.LocalMachine

        Case Microsoft.Win32.RegistryHive.PerformanceData
150:      objHienRootKey = Microsoft.Win32.Registry.PerformanceData

        Case Microsoft.Win32.RegistryHive.Users
170:      objHienRootKey = Microsoft.Win32.Registry.Users

      End Select

190:  If objHienRootKey IsNot Nothing Then
200:    objHienSubKey = objHienRootKey.OpenSubKey(SubKeyName, True)
210:    If objHienSubKey Is Nothing Then
220:      objHienSubKey = objHienRootKey.CreateSubKey(SubKeyName)
        End If
240:    On Error Resume Next
250:    If IsDBNull(Value) Then Value = ""
260:    objHienSubKey.SetValue(ValueName, Value)
270:    Err.Clear()
      End If

300:  Return True

' Reached only from failures before the Resume Next step. The handler runs and the function then
' ends with its Boolean result unset, which is False.
PROC_ERR:
330:  subGlobalErrorHandler(Err, Erl, "WriteToRegistry", "")

    End Function

  #Region "fncReadFromRegistry        "
  ''' <summary>
  ''' Opens the key read-only and returns the value as a string. A missing subkey gives an empty
  ''' result without raising an error. ErrInfo is ByRef, so the caller can read the message set in
  ''' PROC_ERR.
  ''' </summary>
  Public Function ReadFromRegistry(Hive As Microsoft.Win32.RegistryHive, _
                                    Key As String, _
                                    ValueName As String, _
                                    Optional ByRef ErrInfo As String = "") As String

10: On Error GoTo PROC_ERR

20: Dim objHienRootKey As Microsoft.Win32.RegistryKey = Nothing
30: Dim objHienSubKey As Microsoft.Win32.RegistryKey = Nothing
40: Dim strValue As String = ""

50: Select Case Hive

      Case Microsoft.Win32.RegistryHive.ClassesRoot
60:     objHienRootKey = Microsoft.Win32.Registry.ClassesRoot

      Case Microsoft.Win32.RegistryHive.CurrentConfig
80:     objHienRootKey = Microsoft.Win32.Registry.CurrentConfig

      Case Microsoft.Win32.RegistryHive.CurrentUser
100:    objHienRootKey = Microsoft.Win32.Registry.CurrentUser

      Case Microsoft.Win32.RegistryHive.LocalMachine
120:    objHienRootKey = Microsoft.Win32.Registry.LocalMachine

      Case Microsoft.Win32.RegistryHive.PerformanceData
140:    objHienRootKey = Microsoft.Win32.Registry.PerformanceData

      Case Microsoft.Win32.RegistryHive.Users
160:    objHienRootKey = Microsoft.Win32.Registry.Users

    End Select

180: objHienSubKey = objHienRootKey.OpenSubKey(Key)
190: If Not objHienSubKey Is Nothing Then
200:   strValue = objHienSubKey.GetValue(ValueName)
    End If

220: ReadFromRegistry = strValue
    ' Keeps the normal path from falling into the error block.
    Exit Function

' strValue is still empty here when the failure came from opening the key or converting the value.
' In that case ErrInfo gets the message, unless the caller already supplied text.
PROC_ERR:
240: If ErrInfo = "" And strValue = "" Then 
250:    ErrInfo = "No value found for requested registry key"
    End If
270: subGlobalErrorHandler(Err, Erl, "ReadFromRegistry", "")

  End Function
  #End Region

  #Region "fncKeyExists               "
  ''' <summary>
  ''' Returns True when OpenSubKey finds the path. For example, a missing subkey gives Nothing, so
  ''' the result is False.
  ''' </summary>
  Public Function KeyExists(Hive As Microsoft.Win32.RegistryHive, Key As String) As Boolean
    Dim objHienRootKey As Microsoft.Win32.RegistryKey = Nothing
    Dim objHienSubKey As Microsoft.Win32.RegistryKey = Nothing


    Select Case Hive

      Case Microsoft.Win32.RegistryHive.ClassesRoot
        objHienRootKey = Microsoft.Win32.Registry.ClassesRoot

      Case Microsoft.Win32.RegistryHive.CurrentConfig
        objHienRootKey = Microsoft.Win32.Registry.CurrentConfig

      Case Microsoft.Win32.RegistryHive.CurrentUser
        objHienRootKey = Microsoft.Win32.Registry.CurrentUser

      Case Microsoft.Win32.RegistryHive.LocalMachine
        objHienRootKey = Microsoft.Win32.Registry.LocalMachine

      Case Microsoft.Win32.RegistryHive.PerformanceData
        objHienRootKey = Microsoft.Win32.Registry.PerformanceData

      Case Microsoft.Win32.RegistryHive.Users
        objHienRootKey = Microsoft.Win32.Registry.Users

    End Select

    objHienSubKey = objHienRootKey.OpenSubKey(Key)
    If Not objHienSubKey Is Nothing Then
      KeyExists = True
    Else
      KeyExists = False
    End If

  End Function
  #End Region

  #Region "fncDeleteKey               "
  ''' <summary>
  ''' Deletes the subkey only when it opens, then opens it again to confirm it is gone, and returns
  ''' True only in that case. When the key does not exist, neither branch sets the result, so False
  ''' is returned. DeleteSubKey throws when the key has child keys, and that exception reaches the
  ''' caller.
  ''' </summary>
  Public Function DeleteKey(Hive As Microsoft.Win32.RegistryHive, Key As String) As Boolean
    Dim objHienRootKey As Microsoft.Win32.RegistryKey = Nothing
    Dim objHienSubKey As Microsoft.Win32.RegistryKey = Nothing


    Select Case Hive

      Case Microsoft.Win32.RegistryHive.ClassesRoot
        objHienRootKey = Microsoft.Win32.Registry.ClassesRoot

      Case Microsoft.Win32.RegistryHive.CurrentConfig
        objHienRootKey = Microsoft.Win32.Registry.CurrentConfig

      Case Microsoft.Win32.RegistryHive.CurrentUser
        objHienRootKey = Microsoft.Win32.Registry.CurrentUser

      Case Microsoft.Win32.RegistryHive.LocalMachine
        objHienRootKey = Microsoft.Win32.Registry.LocalMachine

      Case Microsoft.Win32.RegistryHive.PerformanceData
        objHienRootKey = Microsoft.Win32.Registry.PerformanceData

      Case Microsoft.Win32.RegistryHive.Users
        objHienRootKey = Microsoft.Win32.Registry.Users

    End Select

    objHienSubKey = objHienRootKey.OpenSubKey(Key)
    If Not objHienSubKey Is Nothing Then
      objHienRootKey.DeleteSubKey(Key)
      objHienSubKey = objHienRootKey.OpenSubKey(Key)
      If Not objHienSubKey Is Nothing Then
        DeleteKey = False
      Else
        DeleteKey = True
      End If
    End If

  End Function
  #End Region


  #End Region

End Module
