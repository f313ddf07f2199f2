''' <summary>
''' Settings in the registry (HKCU\Software\PeldeNor\PKB[\section]) and small value helpers of the
''' personal knowledge base; the plain file, Outlook and HTTP helpers are joined from 005.
''' </summary>
Public Module mCommonCodes

    Public Const vbChar As VariantType = VariantType.Char
    Private Const PKB_REGISTRY_ROOT As String = "Software\PeldeNor\PKB"

    Public Function ReadSettingFromRegistry(ByVal strSection As String, ByVal strFieldName As String, Optional ByVal byDefaultVal As String = "") As String
        On Error Resume Next

        Dim strTmp As String
        Dim strFolder As String

        If strSection = "" Then
            strFolder = PKB_REGISTRY_ROOT
        Else
            strFolder = PKB_REGISTRY_ROOT & "\" & strSection
        End If

        strTmp = ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strFolder, strFieldName, "")
        ' A missing value and a stored empty string both return byDefaultVal.
        If strTmp = "" Then strTmp = byDefaultVal

        ReadSettingFromRegistry = strTmp
        Err.Clear()
    End Function

    Public Sub WriteSettingToRegistry(ByVal strSection As String, ByVal strFieldName As String, ByVal strValue As String)
        On Error Resume Next

        Dim strFolder As String

        If strSection = "" Then
            strFolder = PKB_REGISTRY_ROOT
        Else
            strFolder = PKB_REGISTRY_ROOT & "\" & strSection
        End If

        WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strFolder, strFieldName, strValue)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' DBNull/Nothing to "", 0 or False by type; Char is handled like String.
    ''' </summary>
    Public Function fnz(ByVal varValue As Object, Optional ByVal intDataType As VariantType = VariantType.Char) As Object
        On Error GoTo L0
        Select Case intDataType
            Case VariantType.String, VariantType.Char
                If IsDBNull(varValue) Or varValue Is Nothing Then Return ""
                Return CStr(varValue)
            Case VariantType.Short, VariantType.Integer, VariantType.Double, VariantType.Currency, VariantType.Decimal, VariantType.Byte, VariantType.Long, VariantType.Single
                If IsDBNull(varValue) Or varValue Is Nothing Then Return 0
                If Not IsNumeric(varValue) Then Return 0
                Return varValue
            Case VariantType.Boolean
                If IsDBNull(varValue) Or varValue Is Nothing Then Return False
                On Error Resume Next
                fnz = CBool(varValue)
                If Err.Number <> 0 Then Err.Clear() : fnz = False
                Exit Function
            Case VariantType.Date
                If IsDBNull(varValue) Or varValue Is Nothing Then Return Nothing
                If IsDate(varValue) Then Return CDate(varValue)
                Return Nothing
            Case Else
                If IsDBNull(varValue) Then Return Nothing
                Return varValue
        End Select
        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "Global.fnz", "")
    End Function

    ''' <summary>
    ''' A KB folder is keyed by its path.
    ''' </summary>
    Public Function GetKeyFromConfiguredListObject(ByVal objConfiguredList As cConfiguredList) As String
        If objConfiguredList Is Nothing Then Return ""
        Return objConfiguredList.FolderPath
    End Function

    ''' <summary>
    ''' The placeholder a template uses for a custom field: "Due Date" gives KB_DUE_DATE.
    ''' </summary>
    Public Function GetCustomField_PlaceHolderName(ByVal strName As String) As String
        Return "KB_" & UCase(Replace(Trim(strName), " ", "_"))
    End Function

    ''' <summary>
    ''' True when the subject already carries the KB number as a whole word ("KB 42", "[42]",
    ''' "#42"), so that an ID is not added twice.
    ''' </summary>
    Public Function ContainsID(ByVal strSubject As String, ByVal intID As Integer) As Boolean
        If intID <= 0 Then Return False
        Return System.Text.RegularExpressions.Regex.IsMatch(strSubject & "", "(?<![0-9])" & intID & "(?![0-9])")
    End Function

    Public Function GenerateGUID() As String
        Return Guid.NewGuid().ToString
    End Function

    ''' <summary>
    ''' Outlook's bitness from its registry value, as the add-in records it (intOutlookBitness).
    ''' </summary>
    Public Function IsOutlook64Bit() As Boolean
        Return ReadSettingFromRegistry("", "intOutlookBitness", IIf(Environment.Is64BitProcess, "64", "32")) = "64"
    End Function

    ''' <summary>
    ''' Windows 7 (6.1) or earlier: the KB picker then uses its plain tree style.
    ''' </summary>
    Public Function IsWindows7OrEarlierOS() As Boolean
        Dim v As Version = Environment.OSVersion.Version
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return False
        Return v.Major < 6 OrElse (v.Major = 6 AndAlso v.Minor <= 1)
    End Function

End Module
