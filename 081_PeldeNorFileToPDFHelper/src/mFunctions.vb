Imports Microsoft.Win32

''' <summary>
''' Registry settings under HKCU\Software\PeldeNor\FPW (the converter's code, as 002 names it),
''' Office's PDF/A switch, and small helpers the converter's modules call.
''' </summary>
Public Module mFunctions

    Public Const APP_REGISTRY_ROOT As String = "Software\PeldeNor\FPW"

    Public Sub WriteSettingToRegistry(strSection As String, ByVal strFieldName As String, strValue As String)
10:     On Error GoTo L0
20:     Dim strSectionLocal As String = APP_REGISTRY_ROOT
30:     If strSection <> "" Then strSectionLocal = APP_REGISTRY_ROOT & "\" & strSection
40:     mRegistry.WriteToRegistry(RegistryHive.CurrentUser, strSectionLocal, strFieldName, strValue)
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "WriteSettingToRegistry")
    End Sub

    ''' <summary>
    ''' A stored value is returned as text. A missing or empty one gives byDefaultVal; with no
    ''' default ("") it gives Nothing, which is the empty value of whatever the caller assigns it to
    ''' (0 for the Integer settings, False, or an empty string).
    ''' </summary>
    Public Function ReadSettingFromRegistry(ByVal strSection As String, strFieldName As String, Optional ByVal byDefaultVal As Object = "") As Object
10:     Dim strSectionLocal As String = APP_REGISTRY_ROOT
20:     Dim strValue As String = ""
30:     If strSection <> "" Then strSectionLocal = APP_REGISTRY_ROOT & "\" & strSection
40:     On Error Resume Next
50:     strValue = fNZ(mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, strSectionLocal, strFieldName, ""), VariantType.Char)
60:     Err.Clear()
70:     If strValue <> "" Then Return strValue
80:     If TypeOf byDefaultVal Is String AndAlso CStr(byDefaultVal) = "" Then Return Nothing
90:     Return byDefaultVal
    End Function

    ''' <summary>Office's "PDF/A" switch of the given major version (HKCU ...\Common\FixedFormat).</summary>
    Public Function GetLastISO19005Setting(intOfficeVersion As Integer) As Integer
10:     On Error GoTo L0
20:     Dim strReg As String = "Software\Microsoft\Office\" & intOfficeVersion & ".0\Common\FixedFormat"
30:     Return CInt(Val(fNZ(mRegistry.ReadFromRegistry(RegistryHive.CurrentUser, strReg, "LastISO19005-1", ""), VariantType.Char)))
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetLastISO19005Setting")
    End Function

    Public Sub SetLastISO19005Setting(intOfficeVersion As Integer, intValue As Integer)
10:     On Error GoTo L0
20:     Dim strReg As String = "Software\Microsoft\Office\" & intOfficeVersion & ".0\Common\FixedFormat"
30:     mRegistry.WriteToRegistry(RegistryHive.CurrentUser, strReg, "LastISO19005-1", intValue)
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SetLastISO19005Setting")
    End Sub

    Public Function GetRandom(ByVal Lowerbound As Long, ByVal Upperbound As Long) As Long
        Randomize()
        Return Int((Upperbound - Lowerbound) * Rnd() + Lowerbound)
    End Function

    Public Function fncAppVersion() As String
        Return String.Format("{0}", My.Application.Info.Version.ToString)
    End Function

    ''' <summary>
    ''' DBNull or Nothing gives the empty value of intDataType ("", 0 or False); other values are
    ''' returned unchanged.
    ''' </summary>
    Public Function fNZ(ByVal varValue As Object, Optional ByVal intDataType As VariantType = VariantType.Char) As Object
        If varValue Is Nothing OrElse IsDBNull(varValue) Then
            Select Case intDataType
                Case VariantType.Char, VariantType.String : Return ""
                Case VariantType.Boolean : Return False
                Case Else : Return 0
            End Select
        End If
        Return varValue
    End Function

    ''' <summary>The version as one number (1.2.3.4 gives 1234), as the update check compares it.</summary>
    Public Function fileVersionLong() As Long
        Return CLng(Replace(fncAppVersion(), ".", ""))
    End Function

End Module
