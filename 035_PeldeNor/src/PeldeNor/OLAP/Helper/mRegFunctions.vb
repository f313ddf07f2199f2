' Stores per-user program settings in the registry on top of generic registry helpers.
' WriteSettingToRegistry and ReadSettingFromRegistry build the same path under the OSO settings
' key in HKEY_CURRENT_USER, adding a section subkey when one is given, and pass it to
' WriteToRegistry and ReadFromRegistry. Those helpers map a RegistryHive value onto its root key.
' Most errors are either cleared by On Error Resume Next or sent to subGlobalErrorHandler, so
' callers learn of failure mainly through return values.
Imports Microsoft.Win32

Namespace PeldeNor.OLAP.Helper
Public Module mRegFunctions
    ''' <summary>
    ''' Backslashes and colons both become underscores and the result is lower-cased, e.g.
    ''' "C:\Mail\Inbox" gives "c__mail_inbox".
    ''' </summary>
    Public Function EncodeFolderPath(ByVal strPath As String) As String
        Dim strDummy As String

        strDummy = Replace(strPath, "\", "_")
        strDummy = Replace(strDummy, ":", "_")
        EncodeFolderPath = LCase(strDummy)
    End Function
    ''' <summary>
    ''' Every underscore becomes a backslash, e.g. "c__mail_inbox" gives "c\\mail\inbox";
    ''' underscores that were in the original name also turn into backslashes.
    ''' </summary>
    Public Function DecodeFolderPath(ByVal strPath As String) As String
        Dim strDummy As String

        strDummy = Replace(strPath, "_", "\")
        DecodeFolderPath = LCase(strDummy)
    End Function
    Public Sub WriteSettingToRegistry(ByVal strSection As String, ByVal strFieldName As String, ByVal strValue As String)
        ' / write a setting to the registry
        On Error Resume Next
        Dim strPath As String

        ' An empty section writes into the root OSO key; otherwise the section becomes a subkey.
        ' ReadSettingFromRegistry builds the same path, so the two must change together.
        If strSection = "" Then
            strPath = "Software\PeldeNor\OSO"
        Else
            strPath = "Software\PeldeNor\OSO\" & strSection
        End If
        WriteToRegistry(RegistryHive.CurrentUser, strPath, strFieldName, strValue)
        Err.Clear()

        Exit Sub
        Call subGlobalErrorHandler(Err, Erl, "WriteSettingToRegistry", "")
    End Sub

    Public Function ReadSettingFromRegistry(ByVal strSection As String, ByVal strFieldName As String, Optional ByVal byDefaultVal As String = "") As String
        ' reads a setting from the registerbase.

        Dim strDummy As String
        Dim strPath As String
        On Error GoTo L0
        If strSection = "" Then
            strPath = "Software\PeldeNor\OSO"
        Else
            strPath = "Software\PeldeNor\OSO\" & strSection
        End If
        ' A missing key or value reaches here as Nothing or "", and Trim turns either into "",
        ' which lets the default apply below.
        strDummy = Trim(ReadFromRegistry(RegistryHive.CurrentUser, strPath, strFieldName))

        ' A value made only of spaces counts as unset, so byDefaultVal is returned.
        If Trim(strDummy) = "" Then
            strDummy = byDefaultVal
        End If
        ReadSettingFromRegistry = strDummy
        Exit Function
' After the handler runs, the result is left unset, so the caller gets Nothing rather than
' byDefaultVal.
L0:
        Call subGlobalErrorHandler(Err, Erl, "ReadSettingFromRegistry", "")
    End Function

    Public Function DeleteRootKey() As Boolean
        ' // deletes the complete root-key for CRO
        On Error GoTo L0
        Dim strPath As String

        strPath = "Software\PeldeNor\OSO"
        ' Removes the settings root together with every section subkey; if the key is absent,
        ' DeleteSubKeyTree raises an error and control goes to L0.
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree(strPath)

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "DeleteRootKey", "")
    End Function

    Public Function WriteToRegistry(ByVal ParentKeyHive As RegistryHive, ByVal SubKeyName As String, ByVal ValueName As String, ByVal Value As Object) As Boolean
        'Writes a value to the registry. Creates the key if it doesn't exist
        Dim ParentKey As RegistryKey
        Dim ErrInfo = ""
        Dim HKLM_REG As RegistryKey = Nothing
        Dim RK As RegistryKey
        On Error GoTo L1
        ' Any hive not listed leaves HKLM_REG as Nothing, and the function then returns False
        ' without writing.
        Select Case ParentKeyHive
            Case RegistryHive.ClassesRoot
                HKLM_REG = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                HKLM_REG = Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                HKLM_REG = Registry.CurrentUser
            Case RegistryHive.LocalMachine
                HKLM_REG = Registry.LocalMachine
            Case RegistryHive.PerformanceData
                HKLM_REG = Registry.PerformanceData
            Case RegistryHive.Users
                HKLM_REG = Registry.Users
        End Select

        If Not HKLM_REG Is Nothing Then
            'ParentKey is either HKEY_LOCAL_MACHINE, HKEY_CURRENT_USER etc.
            'Open the SubKeyName subkey here. The second parameter
            'makes sure that it is open with write permission
            RK = HKLM_REG.OpenSubKey(SubKeyName, True)

            If RK Is Nothing Then
                ' CreateSubKey also creates any missing parent keys in the path and opens the new
                ' key for writing.
                RK = HKLM_REG.CreateSubKey(SubKeyName)
            End If

            'Write it
            On Error Resume Next
            ' A DBNull value is stored as an empty string.
            If IsDBNull(Value) Then
                Value = ""
            End If

            ' Errors from SetValue are cleared, so True means only that the key was opened or
            ' created, not that the value was written.
            RK.SetValue(ValueName, Value)
            Err.Clear()

            Return True
        End If
        Return False
        Exit Function
L1:
        WriteToRegistry = False
        Call subGlobalErrorHandler(Err, Erl, "WriteToRegistry", "")
    End Function

    'Reads a value from the registry
    Public Function ReadFromRegistry(ByVal Hive As RegistryHive, ByVal Key As String, ByVal ValueName As String, Optional ByRef ErrInfo As String = "") As String
        'Returns the value ValueName stored in Key with root key "Hive"

        Dim HKLM_REG As RegistryKey = Nothing
        Dim HKLM As RegistryKey = Nothing
        Dim RK As RegistryKey

        Dim RetVal As String
        On Error GoTo L0
        RetVal = ""

        Select Case Hive
            Case RegistryHive.ClassesRoot
                HKLM_REG = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                HKLM_REG = Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                HKLM_REG = Registry.CurrentUser
            Case RegistryHive.LocalMachine
                HKLM_REG = Registry.LocalMachine
            Case RegistryHive.PerformanceData
                HKLM_REG = Registry.PerformanceData
            Case RegistryHive.Users
                HKLM_REG = Registry.Users
        End Select

        ' This function does not check the hive: an unmatched one leaves HKLM_REG as Nothing,
        ' OpenSubKey raises an error and control jumps to L0.
        RK = HKLM_REG.OpenSubKey(Key)

        If Not RK Is Nothing Then
            ' A missing value makes GetValue return Nothing; other values are converted to String,
            ' and one that cannot convert, such as binary data, raises an error and goes to L0.
            RetVal = RK.GetValue(ValueName)
        End If

        Return RetVal
        Exit Function
L0:
        ' ErrInfo is filled only when the caller passed none and nothing was read; the function
        ' then returns Nothing after the handler.
        If ErrInfo = "" And RetVal = "" Then
            ErrInfo = "No value found for requested registry key"
        End If

        Call subGlobalErrorHandler(Err, Erl, "ReadFromRegistry", "")
    End Function

    'Checks if a Key exists
    Public Function KeyExists(ByVal Hive As RegistryHive, ByVal Key As String) As Boolean
        Dim HKLM_REG As RegistryKey = Nothing
        Dim RK As RegistryKey = Nothing
        Dim ErrInfo = ""

        Select Case Hive
            Case RegistryHive.ClassesRoot
                HKLM_REG = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                HKLM_REG = Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                HKLM_REG = Registry.CurrentUser
            Case RegistryHive.LocalMachine
                HKLM_REG = Registry.LocalMachine
            Case RegistryHive.PerformanceData
                HKLM_REG = Registry.PerformanceData
            Case RegistryHive.Users
                HKLM_REG = Registry.Users
        End Select

        ' There is no error handler here, so an unmatched hive or a denied key raises an error to
        ' the caller.
        RK = HKLM_REG.OpenSubKey(Key)
        If Not RK Is Nothing Then
            Return True
        End If
        Return False
    End Function

    'Deletes a Key
    Private Function DeleteKey(ByVal Hive As RegistryHive, ByVal Key As String, Optional ByVal KeyValue As String = "") As Boolean
        'DANGER!!! You can easily mess your system if you don't use it well
        On Error GoTo L1
        Dim HKLM_REG As RegistryKey = Nothing
        Dim HKLM As RegistryKey = Nothing
        Dim RK As RegistryKey
        Dim RetVal As Boolean = False

        Select Case Hive
            Case RegistryHive.ClassesRoot
                HKLM_REG = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                HKLM_REG = Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                HKLM_REG = Registry.CurrentUser
            Case RegistryHive.LocalMachine
                HKLM_REG = Registry.LocalMachine
            Case RegistryHive.PerformanceData
                HKLM_REG = Registry.PerformanceData
            Case RegistryHive.Users
                HKLM_REG = Registry.Users
        End Select


        On Error Resume Next

        ' From the Resume Next above onward, failures are ignored; if OpenSubKey fails, RK stays
        ' Nothing and the result is False.
        RK = HKLM_REG.OpenSubKey(Key, True)
        If Not RK Is Nothing Then
            ' With no value name, the whole subtree is deleted and the key is reopened to confirm;
            ' the result is True only if the key is gone.
            If KeyValue = "" Then
                HKLM_REG.DeleteSubKeyTree(Key)

                RK = HKLM_REG.OpenSubKey(Key)
                If Not RK Is Nothing Then
                    RetVal = False
                Else
                    RetVal = True
                End If
            Else
                ' When a single value is deleted, RetVal stays False whatever happens.
                RK.DeleteValue(KeyValue)
            End If
        End If

        Err.Clear()
        Return RetVal
        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "DeleteKey", "")
    End Function

End Module
End Namespace
