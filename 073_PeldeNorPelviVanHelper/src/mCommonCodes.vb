Imports System.IO
Imports System.IO.Pipes
Imports Microsoft.Win32

''' <summary>
''' Registry, null-safe value, path, date and messaging helpers the library uses by name. Settings
''' live under HKCU\Software\PeldeNor\TKB (APP_CODE).
''' </summary>
Public Module mCommonCodes
    Public Const REG_ROOT As String = "Software\PeldeNor\" & APP_CODE

    Public Function ReadFromRegistry(ByVal hive As RegistryHive, ByVal strKeyPath As String, ByVal strValueName As String, Optional ByVal strDefault As String = "") As String
        On Error Resume Next
        Dim strRes As String = strDefault
        Using rkBase As RegistryKey = RegistryKey.OpenBaseKey(hive, RegistryView.Default)
            Using rk As RegistryKey = rkBase.OpenSubKey(strKeyPath, False)
                If Not rk Is Nothing Then
                    Dim objVal As Object = rk.GetValue(strValueName, strDefault)
                    If Not objVal Is Nothing Then strRes = CStr(objVal)
                End If
            End Using
        End Using
        Err.Clear()
        Return strRes
    End Function

    Public Sub WriteToRegistry(ByVal hive As RegistryHive, ByVal strKeyPath As String, ByVal strValueName As String, ByVal strValue As String)
        On Error GoTo L0
        Using rkBase As RegistryKey = RegistryKey.OpenBaseKey(hive, RegistryView.Default)
            Using rk As RegistryKey = rkBase.CreateSubKey(strKeyPath)
                rk.SetValue(strValueName, If(strValue, ""))
            End Using
        End Using
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "WriteToRegistry", strKeyPath & "\" & strValueName)
    End Sub

    Public Sub WriteSettingToRegistry(ByVal strSection As String, ByVal strFieldName As String, ByVal strValue As String)
        On Error Resume Next
        Dim strRegPath As String = REG_ROOT
        If strSection <> "" Then strRegPath = REG_ROOT & "\" & strSection
        WriteToRegistry(RegistryHive.CurrentUser, strRegPath, strFieldName, strValue)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The result is trimmed. Missing, empty or whitespace-only values give byDefaultVal.
    ''' </summary>
    Public Function ReadSettingFromRegistry(ByVal strSection As String, ByVal strFieldName As String, Optional ByVal byDefaultVal As String = "") As String
        On Error GoTo L0
        Dim strRes As String, strRegPath As String = REG_ROOT
        If strSection <> "" Then strRegPath = REG_ROOT & "\" & strSection
        strRes = Trim(ReadFromRegistry(RegistryHive.CurrentUser, strRegPath, strFieldName, ""))
        If strRes = "" Then strRes = byDefaultVal
        Return strRes
L0:
        Call subGlobalErrorHandler(Err, Erl, "ReadSettingFromRegistry", "")
    End Function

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
    ''' Removes one trailing "/" or "\" only.
    ''' </summary>
    Public Function fncClearEndSlash(ByVal strPath As String) As String
        On Error Resume Next
        If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
            fncClearEndSlash = Left(strPath, Len(strPath) - 1)
        Else
            fncClearEndSlash = strPath
        End If
        Err.Clear()
    End Function

    ''' <summary>
    ''' Sends one line, ended with "|", to the add-in over the local pipe "PeldeNor.TKB"; with no
    ''' listener within 2 s the message is dropped.
    ''' </summary>
    Public Sub subSendMessage(ByVal strMessage As String)
        Using pipeStream As NamedPipeClientStream = New NamedPipeClientStream(".", "PeldeNor." & APP_CODE, PipeDirection.Out, PipeOptions.Asynchronous)
            Try
                pipeStream.Connect(2000)
            Catch ex As Exception
                Exit Sub
            End Try
            Using sw As StreamWriter = New StreamWriter(pipeStream)
                sw.WriteLine(strMessage & "|")
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A KB folder is keyed by its path.
    ''' </summary>
    Public Function GetKeyFromConfiguredListObject(ByVal objConfiguredList As cConfiguredList) As String
        If objConfiguredList Is Nothing Then Return ""
        Return objConfiguredList.FolderPath
    End Function

    ''' <summary>
    ''' Year-month-day without padding: 2024-3-7.
    ''' </summary>
    Public Function ToTeamTimeSheetDateFormat(ByVal dtDate As Date) As String
        On Error GoTo L0
        Return Year(dtDate) & "-" & Month(dtDate) & "-" & Microsoft.VisualBasic.Day(dtDate)
L0:
        Call subGlobalErrorHandler(Err, Erl, "Global.ToTeamTimeSheetDateFormat", "")
    End Function

    ''' <summary>
    ''' Reads the ToTeamTimeSheetDateFormat form back; fewer than three parts give the default Date.
    ''' </summary>
    Public Function GetDateFromString(ByVal strDate As String) As Date
        On Error GoTo L0
        If Trim(strDate) <> "" Then
            Dim arrDate() As String = Split(strDate, "-")
            If UBound(arrDate) > 1 Then Return DateSerial(CInt(arrDate(0)), CInt(arrDate(1)), CInt(Left(Trim(arrDate(2)), 2)))
        End If
        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "Global.GetDateFromString", "")
    End Function

    Public Function OnlyDateToString(ByVal dt As Date) As String
        Return ToTeamTimeSheetDateFormat(dt)
    End Function

    Public Function StringToOnlyDate(ByVal strDate As String) As Date
        Return GetDateFromString(strDate)
    End Function


    ''' <summary>
    ''' Shows a fresh progress form (an open one is closed first) and lets it paint.
    ''' </summary>
    Public Sub showProgressDialog()
        On Error Resume Next
        If Not fProgressDialog Is Nothing Then fProgressDialog.Close()
        fProgressDialog = New frmProgressDialog
        fProgressDialog.Show()
        Application.DoEvents()
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Does nothing when no progress form is open.
    ''' </summary>
    Public Sub EndProgressDialog()
        On Error Resume Next
        If Not fProgressDialog Is Nothing Then
            fProgressDialog.Close()
            fProgressDialog = Nothing
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Ends a program run: closes the progress form and the database connection and drops the
    ''' settings and the Redemption session. Each step runs even when an earlier one fails.
    ''' </summary>
    Public Sub subEnd()
        On Error Resume Next
        EndProgressDialog()
        subCloseConnection()
        objTeamSettings = Nothing
        objRdoSession = Nothing
        oua = Nothing
        Err.Clear()
    End Sub

    ''' <summary>
    ''' True only when the admin program PeldeNor.PelviVanAdmin.exe stands in the program's folder.
    ''' </summary>
    Public Function AdminMode() As Boolean
        On Error GoTo L0
        Return My.Computer.FileSystem.FileExists(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PeldeNor.PelviVanAdmin.exe"))
L0:
        Call subGlobalErrorHandler(Err, Erl, "Addin.AdminMode", "")
    End Function

    ''' <summary>
    ''' The placeholder a template uses for a custom field: "Due Date" gives KB_DUE_DATE, like the
    ''' template's own KB_ID, KB_SUBJECT....
    ''' </summary>
    Public Function GetCustomField_PlaceHolderName(ByVal strName As String) As String
        Return "KB_" & UCase(Replace(Trim(strName), " ", "_"))
    End Function

End Module
