Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Runtime.InteropServices


Public Module mFunctions
    Public Function IsValidDate(dtDate As Date) As Boolean
        '===============================================================================
        'IsValidDate
        'Purpose: Test if the date provided is valid

        'Inputs: dtDate = Date to test.
        'Outputs: mReturn boolean (true/false)
        '===============================================================================
10:     On Error GoTo L0

20:     Dim mReturn As Boolean = True

30:     Select Case Year(dtDate)
            ' A Date left at its default has year 1, so an unset date fails here. Any date in
            ' years 0, 1899 or 4501 also fails, whatever its month and day.
            Case 0, 1, 1899, 4501
40:             mReturn = False
50:     End Select

60:     Return mReturn

' After the handler runs the function ends without a Return, so it yields False.
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileHandling.IsValidDate")
    End Function

    ''' <summary>
    ''' Writes settings to the Windows Registry
    ''' </summary>
    ''' <param name="strSection">Section to write setting for, e.g. formName</param>
    ''' <param name="strFieldName">FieldName to save</param>
    ''' <param name="strValue">Value of the setting</param>
    ''' <remarks></remarks>
    Public Sub WriteSettingToRegistry(ByVal strSection As String, ByVal strFieldName As String, ByVal strValue As String)
        '===============================================================================
        'WriteSettingToRegistry
        'Purpose: Write settings to the Windows Registry

        'Inputs: strSection = e.g. form name
        '        strFieldName = e.g. width
        '        strValue = values to be written, e.g. 100
        'Outputs: None
        '===============================================================================
10:     On Error Resume Next

20:     Dim strPath As String

30:     If strSection = "" Then
40:         strPath = "Software\PeldeNor\" & APP_CODE
50:     Else
60:         strPath = "Software\PeldeNor\" & APP_CODE & "\" & strSection
70:     End If

80:     WriteToRegistry(RegistryHive.CurrentUser, strPath, strFieldName, strValue)
90:     Err.Clear()
100:    Exit Sub

110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "WriteSettingToRegistry")
    End Sub 'WriteSettingToRegistry

    ''' <summary>
    ''' Reads settings from the Windows Registry
    ''' </summary>
    ''' <param name="strSection">Section to read setting for, e.g. formName</param>
    ''' <param name="strFieldName">FieldName to save</param>
    ''' <param name="byDefaultVal">Default value of the setting</param>
    ''' <returns>Value of the setting</returns>
    ''' <remarks></remarks>
    Public Function ReadSettingFromRegistry(ByVal strSection As String, ByVal strFieldName As String, Optional byDefaultVal As String = "") As String
        '===============================================================================
        'ReadSettingFromRegistry
        'Purpose: Read settings from the Windows Registry

        'Inputs: strSection = e.g. form name
        '        strFieldName = e.g. width
        'Outputs: strValue = value being read, e.g. 100
        '===============================================================================
10:     Dim mreturn As String

20:     Dim strPath As String

30:     If strSection = "" Then
40:         strPath = "Software\PeldeNor\" & APP_CODE
50:     Else
60:         strPath = "Software\PeldeNor\" & APP_CODE & "\" & strSection
70:     End If

80:     On Error Resume Next
90:     mreturn = ReadFromRegistry(RegistryHive.CurrentUser, strPath, strFieldName, "")
100:    If mreturn = "" Then mreturn = byDefaultVal
120:    Err.Clear()
110:    Return mreturn
130:    Exit Function

140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ReadSettingFromRegistry")
    End Function

    ''' <summary>
    ''' The key path follows intOutlookVersion: 16 reads
    ''' Software\Microsoft\Office\16.0\Common\FixedFormat. Empty or non-numeric stored text becomes
    ''' 0 through fNZ.
    ''' </summary>
    Public Function GetLastISO19005Setting() As Integer
        '===============================================================================
        'GetLastISO19005Setting
        'Purpose: Retrieve setting from the Windows Registry
        '
        'Inputs: 
        'Outputs: mReturn integer 
        '===============================================================================
10:     On Error GoTo L0

20:     Dim mReturn As Integer

30:     Dim strRegPath As String, strOfficeVersion As String = CStr(intOutlookVersion) & ".0"

40:     strRegPath = "Software\Microsoft\Office\" & strOfficeVersion & "\Common\FixedFormat"

50:     mReturn = fNZ(ReadFromRegistry(RegistryHive.CurrentUser, strRegPath, "LastISO19005-1", ""), VariantType.Integer)

60:     Return mReturn

' Once the handler returns, the function ends with the Integer default 0.
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetLastISO19005Setting")
        Exit Function
    End Function

    ''' <summary>
    ''' Writes the value GetLastISO19005Setting reads, so both need intOutlookVersion set first.
    ''' Left at 0, the path uses "0.0".
    ''' </summary>
    Public Sub SetLastISO19005Setting(ByVal intValue As Integer)
        '===============================================================================
        'SetLastISO19005Setting
        'Purpose: Save setting to the Windows Registry
        '
        'Inputs: intValue = value to save
        '===============================================================================
10:     On Error GoTo L0

20:     Dim strRegPath As String
30:     Dim strOfficeVersion As String = CStr(intOutlookVersion) & ".0"

40:     strRegPath = "Software\Microsoft\Office\" & strOfficeVersion & "\Common\FixedFormat"

50:     WriteToRegistry(RegistryHive.CurrentUser, strRegPath, "LastISO19005-1", intValue)

60:     Exit Sub

L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SetLastISO19005Setting")
    End Sub
    Public Function GetRandom(Lowerbound As Integer, Upperbound As Integer)
        '===============================================================================
        'GetRandom
        'Purpose: Generate a random number
        '
        'Inputs: Lowerbound
        '        Upperbound
        '===============================================================================

        Randomize()
        ' Rnd is at least 0 and below 1, so the result runs from Lowerbound to Upperbound - 1.
        ' GetRandom(1, 6) gives 1 to 5, never 6.
        Return Int((Upperbound - Lowerbound) * Rnd() + Lowerbound)
    End Function


    Public Function fileVersionLong() As Long
        '===============================================================================
        'fileVersionLong
        'Purpose: generate returns the version as a long (for validation)
        '
        'Inputs: None
        'Outputs: long number
        '===============================================================================
        Dim strVersion As String

        strVersion = Replace(fncAppVersion, ".", "", 1, -1)
        Return CLng(strVersion)
    End Function

    ''' <summary>
    ''' Returns all four parts of the assembly version, Major.Minor.Build.Revision, such as 1.0.0.0.
    ''' </summary>
    Public Function fncAppVersion() As String
        '===============================================================================
        'fncAppVersion
        'Purpose: brings back the product version

        'Inputs: 
        'Outputs: strVersion string (ProductVersion)
        '===============================================================================

        Dim strVersion As String
        strVersion = String.Format("{0}", My.Application.Info.Version.ToString)

        fncAppVersion = strVersion
    End Function

    Public Function fileVersion() As String
        '===============================================================================
        'fileVersion
        'Purpose: generate version details (for splash screen etc)
        '
        'Inputs: None
        'Outputs: string text
        '===============================================================================
        Dim strVersion As String

        strVersion = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Return strVersion
    End Function

    ''' <summary>
    ''' The default type Char is handled as String. DBNull gives "", 0, the default Date (year 1) or
    ''' False. Numeric input is returned as passed, not converted, so "12" stays a string, while
    ''' non-numeric input becomes 0. A type matching no case, or an error, returns Nothing.
    ''' </summary>
    Public Function fNZ(varValue As Object, Optional intDataType As VariantType = VariantType.Char) As Object
        '===============================================================================
        'fNZ
        'Purpose: Replace DBNull with valid data or ""
        '
        'Inputs: value to test
        '        intDataType - Default= string
        'Outputs: returns either a string (blank) or a valid value
        '================================================================================
        '====================================================================
        'Set an error handler
        '====================================================================
        'best done at the top of every procedure
10:     On Error GoTo L0

        '====================================================================
        'Check the value passed and return data of the type dictated by the intDataType
        '====================================================================
20:     Select Case intDataType

            Case VariantType.String, VariantType.Char

30:             If IsDBNull(varValue) Then
40:                 fNZ = ""
50:             Else
60:                 fNZ = CStr(varValue)
70:             End If

80:         Case VariantType.Decimal, VariantType.Double, VariantType.Integer, VariantType.Currency, VariantType.Short, VariantType.Long, VariantType.Byte
90:             If IsDBNull(varValue) Then
100:                fNZ = 0
110:            Else
120:                If Not IsNumeric(varValue) Then
130:                    varValue = 0
140:                End If
150:                fNZ = varValue
160:            End If

170:        Case VariantType.Date
180:            Dim dtDate As Date
190:            If IsDBNull(varValue) Then
200:                fNZ = dtDate
210:            Else
220:                If IsDate(varValue) Then
230:                    fNZ = CDate(varValue)
240:                Else
                        ' Text that IsDate rejects goes to mFileHandling.GetCuluturedDate instead
                        ' of failing.
                        fNZ = mFileHandling.GetCuluturedDate(varValue)
250:
260:                End If
270:            End If

280:        Case VariantType.Boolean
290:            If IsDBNull(varValue) Then
300:                fNZ = False
310:            Else
320:                On Error Resume Next
330:                fNZ = CBool(varValue)
340:                If Err.Number <> 0 Then
350:                    Err.Clear()
360:                    fNZ = False
370:                End If
380:            End If
390:    End Select

400:    Exit Function

        '====================================================================
        'Error Handler
        '====================================================================
L0:
410:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DB.NullSafeValue")
        ' After the handler the function returns Nothing.
        Exit Function

    End Function

    Public Sub ShowPopUpMenuButton(ByVal mnu As System.Windows.Forms.ContextMenuStrip, ByVal btn As System.Windows.Forms.Button)
        On Error GoTo L0
        ' The point is the button's bottom-left corner in screen coordinates, so the menu opens
        ' directly below the button.
        mnu.Show(btn.PointToScreen(New Point(0, btn.Height)))

110:    Exit Sub

L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mGenericFunctions.ShowPopUpMenuButton")
    End Sub

    Public Sub ShowPopUpMenuButton2(ByVal mnu As System.Windows.Forms.ContextMenuStrip, ByVal ts As System.Windows.Forms.ToolStrip, ByVal btn As System.Windows.Forms.ToolStripButton)
        On Error GoTo L0
        ' Bounds is relative to the ToolStrip, so converting through ts places the menu at the
        ' button's top-left corner, over the button.
        mnu.Show(ts.PointToScreen(btn.Bounds.Location))

110:    Exit Sub

L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mGenericFunctions.ShowPopUpMenuButton")
    End Sub

End Module
