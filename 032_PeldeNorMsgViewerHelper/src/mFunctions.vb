''' <summary>The MSG Viewer's version text, its settings in the registry (HKCU\Software\PeldeNor\MSGVW) and file helpers.</summary>
Public Module mFunctions
    Public Function fncAppVersion() As String
        On Error Resume Next
        With System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
            fncAppVersion = .Major & "." & .Minor & "." & .Build
        End With
        Err.Clear()
    End Function
    Public Const APP_CODE As String = "MSGVW"
    Public Const COMPANY_NAME As String = "PeldeNor"
    Public Const APP_TITLE As String = "PeldeNor MSG Viewer"
    Public objGlobalSettings As cSettings

    Public Sub WriteSettingToRegistry(strSection As String, strFieldName As String, strValue As String)
        On Error Resume Next
        Dim strKey As String = "Software\" & COMPANY_NAME & "\" & APP_CODE
        If strSection <> "" Then strKey = strKey & "\" & strSection
        WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strKey, strFieldName, strValue)
        Err.Clear()
    End Sub

    Public Function ReadSettingFromRegistry(strSection As String, strFieldName As String, Optional byDefaultVal As String = "") As String
        On Error Resume Next
        Dim strKey As String = "Software\" & COMPANY_NAME & "\" & APP_CODE
        If strSection <> "" Then strKey = strKey & "\" & strSection
        Dim strRtn As String = ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strKey, strFieldName, "")
        If strRtn = "" Then strRtn = byDefaultVal
        ReadSettingFromRegistry = strRtn
        Err.Clear()
    End Function

    ''' <summary>The folder of the program's assembly.</summary>
    Public Function GetAppFolderPath() As String
10:     On Error GoTo vbErrorHandler
20:     GetAppFolderPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
30:     Exit Function
vbErrorHandler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetAppFolderPath")
    End Function

    Public Sub ExecuteShell(ByVal strFileorURL As String)
        On Error Resume Next
        Process.Start(strFileorURL)
        Err.Clear()
    End Sub

    ''' <summary>A date text in the current culture, else the invariant one; an empty date when neither fits.</summary>
    Public Function GetCuluturedDate(ByVal strDateString As String) As Date
        Dim dtResult As Date
        If Trim(strDateString) = "" Then Return dtResult
        If Date.TryParse(strDateString, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.AllowWhiteSpaces, dtResult) Then Return dtResult
        If Date.TryParse(strDateString, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AllowWhiteSpaces, dtResult) Then Return dtResult
        Return New Date
    End Function
End Module
