' Reads and writes string settings for the current user through mRegistry, mapping a section name
' to a subkey of a fixed application key under Software, or to that key itself when the section is
' empty. A read falls back to the caller's default whenever the stored text comes back empty. Two
' routines read and write the LastISO19005-1 value under a version-numbered Common\FixedFormat
' key. The rest derive version text and numbers from the assembly version, or return a random
' integer.
Imports System.Drawing.Imaging
Imports Microsoft.Win32

Public Module mFunctions
    'WRITE ENTRY ONTO THE REGISTRY
    Public Sub WriteSettingToRegistry(ByVal strSection As String, ByVal strFieldName As String, ByVal strValue As String)
10:     On Error Resume Next

20:     Dim strRegistrySection As String
30:     If strSection = "" Then
40:         strRegistrySection = "Software\PeldeNor\APOW"
50:     Else
60:         strRegistrySection = "Software\PeldeNor\APOW\" & strSection
70:     End If

80:     mRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strRegistrySection, strFieldName, strValue)
90:     Err.Clear()
100:    Exit Sub
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "WriteSettingToRegistry")
    End Sub

    'READ ENTRY FROM THE REGISTRY
    Public Function ReadSettingFromRegistry(ByVal strSection As String, ByVal strFieldName As String, Optional ByVal byDefaultVal As String = "") As String
10:     Dim strSetting As String
20:     Dim strRegistrySection As String
30:     If strSection = "" Then
40:         strRegistrySection = "Software\PeldeNor\APOW"
50:     Else
60:         strRegistrySection = "Software\PeldeNor\APOW\" & strSection
70:     End If
80:     On Error Resume Next
90:     strSetting = mRegistry.ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strRegistrySection, strFieldName, "")
100:    If strSetting = "" Then strSetting = byDefaultVal

110:    Err.Clear()
120:    ReadSettingFromRegistry = strSetting
130:    Exit Function
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ReadSettingFromRegistry")
    End Function

    ''' <summary>
    ''' Builds the key from the major version number, so 16 gives
    ''' Software\Microsoft\Office\16.0\Common\FixedFormat. It reads LastISO19005-1 there with an
    ''' empty-string default and hands the text to fNZ with the Integer variant type.
    ''' </summary>
    Public Function GetLastISO19005Setting(ByVal intOutlookVersion As Integer) As Integer
10:     On Error GoTo ErrorHandler
20:     Dim strRegSection As String
30:     strRegSection = intOutlookVersion & ".0"
        Dim strRegKey As String
40:     strRegKey = "Software\Microsoft\Office\" & strRegSection & "\Common\FixedFormat"
50:     GetLastISO19005Setting = fNZ(mRegistry.ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strRegKey, "LastISO19005-1", ""), Microsoft.VisualBasic.VariantType.Integer)
60:     Exit Function
' The return value is never assigned on this path, so after the handler runs the caller gets 0,
' the Integer default.
ErrorHandler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetLastISO19005Setting")
    End Function

    ''' <summary>
    ''' Writes the same key and value name that GetLastISO19005Setting reads, so the two paths must
    ''' be built identically.
    ''' </summary>
    Public Sub SetLastISO19005Setting(ByVal intOutlookVersion As Integer, ByVal intValue As Integer)
10:     On Error GoTo ErrorHandler
20:     Dim strRegSection As String
30:     strRegSection = intOutlookVersion & ".0"
        Dim strRegKey As String
40:     strRegKey = "Software\Microsoft\Office\" & strRegSection & "\Common\FixedFormat"
50:     mRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strRegKey, "LastISO19005-1", intValue)
60:     Exit Sub
ErrorHandler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SetLastISO19005Setting")
    End Sub

    ''' <summary>
    ''' Rnd is in [0,1), so with 5 and 10 the product spans [5,10) and Int floors it to 5 through 9;
    ''' Upperbound itself is never returned.
    ''' </summary>
    Public Function GetRandom(ByVal Lowerbound As Long, ByVal Upperbound As Long)
        Randomize()
        GetRandom = Int((Upperbound - Lowerbound) * Rnd() + Lowerbound)
    End Function

    Public Function fileVersionLong() As Long
        Dim strTemp As String
        strTemp = fncAppVersion()
        strTemp = Replace(strTemp, ".", "")
        fileVersionLong = CLng(strTemp)
    End Function

    Public Function fncAppVersion() As String
        ' Version.ToString gives all four parts, such as 1.2.3.4.
        Return String.Format("{0}", My.Application.Info.Version.ToString())
    End Function

    Public Function fileVersion() As String
        ' Same text as fncAppVersion with "Version " in front, for display.
        Return String.Format("Version {0}", My.Application.Info.Version.ToString())
    End Function

End Module
