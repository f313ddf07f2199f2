Imports Microsoft.Win32

Public Module mFunctions
    'Description   : This function saves registry based classic application settings.
    'arguments     : string GroupArea,string Key,string Value
    'Return values : None

    Public Sub WriteSettingToRegistry(strSection As String, ByVal strFieldName As String, strValue As String)
10:     On Error Resume Next
20:     Dim strSectionLocal As String

        'if no section is passed then
30:     If strSection = "" Then
            'Default section
40:         strSectionLocal = "Software\PeldeNor\PTPA"
50:     Else
            'if coded section is accompanied along with the procedure call
60:         strSectionLocal = "Software\PeldeNor\PTPA\" & strSection
70:     End If

80:     Call mRegistry.WriteToRegistry(RegistryHive.CurrentUser, strSectionLocal, strFieldName, strValue)
90:     Err.Clear()
100:    Exit Sub
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "WriteSettingToRegistry")
    End Sub

    'Description   : This function reads registry based classic application settings.
    'arguments     : string GroupArea,string Key
    'Return values : The value of the key in the selected group

    Public Function ReadSettingFromRegistry(ByVal strSection As String, strFieldName As String, Optional ByVal byDefaultVal As String = "") As String
10:     Dim strSectionLocal As String
20:     Dim strValue As String

        'if no section is passed then
30:     If strSection = "" Then
            'Default section
40:         strSectionLocal = "Software\PeldeNor\PTPA"
50:     Else
            'if coded section is accompanied along with the procedure call
60:         strSectionLocal = "Software\PeldeNor\PTPA\" & strSection
70:     End If

80:     On Error Resume Next
90:     strValue = mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, strSectionLocal, strFieldName, "")

100:    If strValue = "" Then
            strValue = byDefaultVal
        End If

110:    Err.Clear()
120:    Return strValue

130:    Exit Function
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ReadSettingFromRegistry")
    End Function

    Public Function GetLastISO19005Setting(intOutlookVersion As Integer) As Integer

10:     On Error GoTo L0

20:     Dim intSetting As Integer
        Dim strReg As String
        Dim strVerNew As String

30:     strVerNew = intOutlookVersion & ".0"
40:     strReg = "Software\Microsoft\Office\" & strVerNew & "\Common\FixedFormat"
50:     intSetting = fNZ(mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, strReg, "LastISO19005-1", ""), vbInteger)

60:     Return intSetting
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetLastISO19005Setting")
    End Function


    Public Sub SetLastISO19005Setting(intOutlookVersion As Integer, intValue As Integer)
10:     On Error GoTo L0

20:     Dim strReg As String
        Dim strVerNew As String

30:     strVerNew = intOutlookVersion & ".0"
40:     strReg = "Software\Microsoft\Office\" & strVerNew & "\Common\FixedFormat"
50:     mRegistry.WriteToRegistry(RegistryHive.CurrentUser, strReg, "LastISO19005-1", intValue)

60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SetLastISO19005Setting")
    End Sub

    Public Function GetRandom(ByVal Lowerbound As Long, ByVal Upperbound As Long)

        Dim result
        Randomize()
        result = Int((Upperbound - Lowerbound) * Rnd() + Lowerbound)
        Return result
    End Function

    Public Function fileVersionLong() As Long

        Dim strTemp As String

        strTemp = Replace(fncAppVersion, ".", "")
        Return CLng(strTemp)
    End Function

    Public Function fncAppVersion() As String
        Return System.String.Format("{0}", My.Application.Info.Version.ToString())
    End Function

    Public Function fileVersion() As String

        Dim strVersion As String


        strVersion = My.Application.Info.Version.ToString()
        Return System.String.Format("Version {0}", strVersion)
    End Function

End Module
