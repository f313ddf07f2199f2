''' <summary>
''' Settings in the registry (HKCU\Software\COMPANY_NAME\APP_CODE), value conversion and small UI
''' helpers of the Gmail to PDF Converter.
''' </summary>
Public Module mFunctions

    ''' <summary>
    ''' An empty section writes straight under HKCU\Software\COMPANY_NAME\APP_CODE. Errors are
    ''' cleared, so a failed write is never reported to the caller.
    ''' </summary>
    Public Sub WriteSettingToRegistry(strSection As String, strFieldName As String, strValue As String)
10:     On Error Resume Next
        Const cstrThisFxSyntaxHardCoded = "WriteSettingToRegistry"

20:     Dim strFXToUse As String

30:     If strSection = "" Then
40:         strFXToUse = "Software\" & COMPANY_NAME & "\" & APP_CODE

50:     Else
60:         strFXToUse = "Software\" & COMPANY_NAME & "\" & APP_CODE & "\" & strSection
70:     End If

80:     WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strFXToUse, strFieldName, strValue)
90:     Err.Clear()

PROC_EXIT:
100:    Exit Sub

PROC_ERR:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), cstrThisFxSyntaxHardCoded)
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' A missing value, a stored empty string and a failed read all give byDefaultVal.
    ''' </summary>
    Public Function ReadSettingFromRegistry(strSection As String, strFieldName As String, Optional byDefaultVal As String = "") As String
10:     Dim strRtn As String
20:     Dim strFXToUse As String

30:     If strSection = "" Then
40:         strFXToUse = "Software\" & COMPANY_NAME & "\" & APP_CODE

50:     Else
60:         strFXToUse = "Software\" & COMPANY_NAME & "\" & APP_CODE & "\" & strSection
70:     End If


80:     On Error Resume Next
90:     strRtn = ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strFXToUse, strFieldName, "")
100:    If strRtn = "" Then
            ' A stored empty string cannot be told apart from no value at all.
            strRtn = byDefaultVal
        End If
120:    Err.Clear()
110:    Return strRtn

PROC_EXIT:
130:    Exit Function

PROC_ERR:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ReadSettingFromRegistry")
        Resume PROC_EXIT

    End Function

    ''' <summary>
    ''' DBNull becomes "", 0, an unset Date or False, depending on the type. A non-numeric value
    ''' becomes 0; a numeric value is returned unconverted, so "12" stays a String. Types not listed
    ''' return Nothing.
    ''' </summary>
    Public Function fNZ(varValue As Object, Optional intDataType As VariantType = VariantType.Char) As Object
10:     On Error GoTo PROC_ERR

        Dim varRtn As Object

20:     Select Case intDataType
            Case vbString, VariantType.Char
30:             If IsDBNull(varValue) Then
40:                 varRtn = ""
50:             Else
60:                 varRtn = CStr(varValue)
70:             End If

80:         Case vbInteger, vbLong, VariantType.Long, vbDouble, vbCurrency, vbDecimal, vbByte
90:             If IsDBNull(varValue) Then
100:                varRtn = 0
110:            Else
120:                If Not IsNumeric(varValue) Then
130:                    varValue = 0
140:                End If
150:                varRtn = varValue
160:            End If

170:        Case vbDate
180:            Dim dtmVal As Date
190:            If IsDBNull(varValue) Then
200:                varRtn = dtmVal
210:            Else
220:                If IsDate(varValue) Then
230:                    varRtn = CDate(varValue)
240:                Else
                        ' Reached only when IsDate rejects the value.
                        varRtn = GetCuluturedDate(varValue)
250:
260:                End If
270:            End If

280:        Case vbBoolean
290:            If IsDBNull(varValue) Then
300:                varRtn = False
310:            Else
320:                On Error Resume Next
330:                varRtn = CBool(varValue)
340:                If Err.Number <> 0 Then
350:                    Err.Clear()
360:                    varRtn = False
370:                End If
380:            End If
390:    End Select

' On an error, whatever varRtn held so far is returned, possibly Nothing.
PROC_EXIT:
400:    Return varRtn

PROC_ERR:
410:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DB.NullSafeValue")
        Resume PROC_EXIT

    End Function

    ''' <summary>
    ''' The menu's top-left corner goes to the button's bottom-left corner on screen.
    ''' </summary>
    Public Sub ShowPopUpMenuButton(ByVal mnu As ContextMenuStrip, ByVal btn As Button)
        On Error GoTo PROC_ERR
        Const cstrThisFxSyntaxHardCoded = "mGenericFunctions.ShowPopUpMenuButton"

        'Show the popup menu at the bottom of the button
        mnu.Show(btn.PointToScreen(New Point(0, btn.Height)))

PROC_EXIT:
110:    Exit Sub

PROC_ERR:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), cstrThisFxSyntaxHardCoded)
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' The subkey is opened writable, or created if it is missing, before the value is set. This
    ''' lets a single call both make the key and fill it.
    ''' </summary>
    Public Function WriteToRegistry( _
                ByVal ParentKeyHive As Microsoft.Win32.RegistryHive, _
                ByVal SubKeyName As String, _
                ByVal ValueName As String, _
                ByVal Value As Object) As Boolean
        '*******************************************************************
        '       FUNCTION:
        '
        '       PURPOSE: Writes a value to a Hive\Key\Valuename.
        '               No need to provide a value name if you just want to set the
        '               "default" value of the SubKeyName. If the Key doesn't exist
        '               it will be created. Note that the
        '               strings "HKEY_LOCAL_MACHINE", "HKEY_CURRENT_USER", etc. are
        '               Microsoft's constructs and are not intended to be accessed
        '               directly.
        '
        '       VALUES:
        '               ParentKeyHive -  The hive in which to create the key
        '               SubKeyName - The key to write to in the registry,
        '                                 not case-sensitive.
        '               ValueName -   The value's name, not case-sensitive.
        '                                 Enter "" for the default value.
        '               Value -       The value to write.
        '
        '       RETURNS: True if successful, false otherwise
        '
        '*******************************************************************
10:     Dim rkSubkey As Microsoft.Win32.RegistryKey
20:     Dim strOrigSubKey As String = ""
30:     Dim rkParent As Microsoft.Win32.RegistryKey = Nothing
40:     Dim blnResult As Boolean

50:     On Error GoTo L1

        ' get a reference to proper parent key
60:     Select Case ParentKeyHive
            ' A hive that matches none of these cases leaves rkParent Nothing, and then nothing is
            ' opened or written.
            Case RegistryHive.ClassesRoot
70:             rkParent = Microsoft.Win32.Registry.ClassesRoot
80:         Case RegistryHive.CurrentConfig
90:             rkParent = Microsoft.Win32.Registry.CurrentConfig
100:        Case RegistryHive.CurrentUser
110:            rkParent = Microsoft.Win32.Registry.CurrentUser
120:        Case RegistryHive.LocalMachine
130:            rkParent = Microsoft.Win32.Registry.LocalMachine
140:        Case RegistryHive.PerformanceData
150:            rkParent = Microsoft.Win32.Registry.PerformanceData
160:        Case RegistryHive.Users
170:            rkParent = Microsoft.Win32.Registry.Users
180:    End Select

190:    If Not rkParent Is Nothing Then
            ' open the subkey.
200:        rkSubkey = rkParent.OpenSubKey(SubKeyName, _
                                           True)
210:        If rkSubkey Is Nothing Then
220:            rkSubkey = rkParent.CreateSubKey(SubKeyName)
230:        End If

240:        On Error Resume Next
250:        If IsDBNull(Value) Then Value = ""
260:        rkSubkey.SetValue(ValueName, Value)
270:        Err.Clear()
280:        blnResult = True
290:    End If

300:    Return True
310:    Exit Function

' Errors raised before label 240 land here and are logged with Erl, the nearest numbered label.
' The function then ends without Return, so it yields False.
L1:
320:    blnResult = False
330:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "WriteToRegistry")

    End Function 'WriteToRegistry

    ''' <summary>
    ''' The key is opened read-only. If the key is missing, nothing is read and the empty default of
    ''' rtnValue is returned.
    ''' </summary>
    Public Function ReadFromRegistry(ByVal Hive As Microsoft.Win32.RegistryHive, _
                                      ByVal Key As String, _
                                      ByVal ValueName As String, _
                                      Optional ByRef ErrInfo As String = "") As String
        '*******************************************************************
        '       FUNCTION:
        '
        '       PURPOSE: Retrieves a value from a Hive\Key\Valuename. Enter "" for
        '               ValueName if you want to retrieve the default
        '               value of the Key. Note that the
        '               strings "HKEY_LOCAL_MACHINE", "HKEY_CURRENT_USER", etc. are
        '               Microsoft's constructs and are not intended to be accessed
        '               directly.
        '       VALUES:
        '               Hive -   The hive in which the key is located
        '               Key -         The key to read in the registry, not
        '                                 case-sensitive, For example "Software"
        '               ValueName - The value to read, not case-sensitive. For
        '                                  example, if you're trying to read
        '                                  from the Windows registry value
        '                                  HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\ProgramFilesDir
        '                                  enter "ProgramFilesDir" for ValueName
        '       RETURNS:
        '       Success - The value
        '       Failure - ""
        '
        '*******************************************************************
10:     On Error GoTo L0

20:     Dim rkParent As Microsoft.Win32.RegistryKey = Nothing
30:     Dim rkSubkey As Microsoft.Win32.RegistryKey = Nothing
40:     Dim rtnValue As String = ""

        ' get a reference to proper parent key
50:     Select Case Hive
            ' A hive outside these cases leaves rkParent Nothing. The OpenSubKey call below then
            ' raises, and control goes to L0.
            Case RegistryHive.ClassesRoot
60:             rkParent = Microsoft.Win32.Registry.ClassesRoot
70:         Case RegistryHive.CurrentConfig
80:             rkParent = Microsoft.Win32.Registry.CurrentConfig
90:         Case RegistryHive.CurrentUser
100:            rkParent = Microsoft.Win32.Registry.CurrentUser
110:        Case RegistryHive.LocalMachine
120:            rkParent = Microsoft.Win32.Registry.LocalMachine
130:        Case RegistryHive.PerformanceData
140:            rkParent = Microsoft.Win32.Registry.PerformanceData
150:        Case RegistryHive.Users
160:            rkParent = Microsoft.Win32.Registry.Users
170:    End Select

180:    rkSubkey = rkParent.OpenSubKey(Key)

        ' if the key is invalid, don't bother reading value
190:    If Not rkSubkey Is Nothing Then
200:        rtnValue = rkSubkey.GetValue(ValueName)
210:    End If
220:    Return rtnValue

' Any error jumps here, and the function then ends without Return, so the caller gets Nothing.
' ErrInfo is filled only when the caller passed no text of its own.
L0:
240:    If ErrInfo = "" And rtnValue = "" Then
250:        ErrInfo = "No value found for requested registry key"
260:    End If
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ReadFromRegistry")

    End Function 'ReadFromRegistry


    Public Function GetCuluturedDate(strDateString As String) As DateTime
        'Purpose:
        'This function is used to get the date in culture format. Its very important as the replication may be happening between
        'two systems with different date formats i.e. let's say US (M/d/yyyy) and Dutch (d-M-yyyy)
        On Error GoTo L1

        Dim dtSpecified As Date

        ' An empty string returns the default Date value without reporting an error.
        If strDateString = "" Then
            Exit Function
        End If
        On Error Resume Next
        ' CDate parses with the current culture first; only when that fails are the explicit
        ' patterns below tried.
        dtSpecified = CDate(strDateString)

        If Err.Number <> 0 Then
            'Is not in calendar type format
            Err.Clear()

            ' Errors are routed back to the handler here so a failure in reading the culture
            ' patterns is reported and not skipped.
            On Error GoTo L1

            ''Get the current date format
            Dim strCurrentDateFormat As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
            ''If its blank use a default format
            If strCurrentDateFormat = vbNullString Then
                strCurrentDateFormat = "M/d/yyyy"
            End If

            Dim strCurrentDateTimeFormat As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.LongTimePattern

            If strCurrentDateTimeFormat = vbNullString Then
                strCurrentDateTimeFormat = "h:mm:ss tt"
            End If

            Dim strFullDateTimeFormat As String = strCurrentDateFormat & " " & strCurrentDateTimeFormat

            On Error Resume Next
            ' The pattern comes from the current culture but is parsed with the invariant info, so
            ' "/" and ":" in the pattern match those literal characters. For Dutch "d-M-yyyy" plus
            ' "HH:mm:ss" the full pattern is "d-M-yyyy HH:mm:ss".
            dtSpecified = Date.ParseExact(strDateString, strFullDateTimeFormat, System.Globalization.DateTimeFormatInfo.InvariantInfo)
            If Err.Number <> 0 Then
                'Is not in culture specified format
                Err.Clear()
                On Error GoTo L1
                ' Last try is the date pattern alone; if that also fails, control goes to L1 and
                ' the function returns the default Date value.
                dtSpecified = Date.ParseExact(strDateString, strCurrentDateFormat, System.Globalization.DateTimeFormatInfo.InvariantInfo)
            End If

        End If

        GetCuluturedDate = dtSpecified
        Exit Function
L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetCuluturedDate")
    End Function


    ''' <summary>
    ''' Randomize reseeds from the system timer on every call. Because Rnd is below 1, the result
    ''' runs from Lowerbound to Upperbound - 1, so 1 and 10 give 1 to 9.
    ''' </summary>
    Public Function GetRandom(ByVal Lowerbound As Long, ByVal Upperbound As Long)
        Randomize()
        GetRandom = Int((Upperbound - Lowerbound) * Rnd() + Lowerbound)
    End Function

    Public Function fncAppVersion() As String
        Return String.Format("{0}", My.Application.Info.Version.ToString())
    End Function

    ''' <summary>False for dates that are not set (year 1 and below) or the MAPI "none" dates (1899, 4501).</summary>
    Public Function IsValidDate(dtDate As Date) As Boolean
        Select Case Year(dtDate)
            Case Is <= 1, 1899, 4501
                Return False
        End Select
        Return True
    End Function

End Module
