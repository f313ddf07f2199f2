Option Strict Off
Imports Microsoft.Win32

Namespace Global.PeldeNor.PstToPdfHelper

Public Module mFunctions

#Region "DATE FUNCTIONS"
    ''' <summary>
    ''' If an error is raised, the handler runs and the function returns False.
    ''' </summary>
    Public Function IsValidDate(dtDate As Date) As Boolean
10:     On Error GoTo ErrorHandling
20:     Dim bValid As Boolean
        bValid = True
30:     Select Case Year(dtDate)
            ' Year 1 and below covers the default Date value. Any date in year 1899 or 4501 is
            ' rejected as well.
            Case Is <= 1, 1899, 4501
40:             bValid = False
50:     End Select
60:     Return bValid

ErrorHandling:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileHandling.IsValidDate")
    End Function

    ''' <summary>
    ''' Values go under HKCU\Software\PeldeNor\PTPDFC, with a non-empty section as a subkey. Write
    ''' failures are ignored and cleared, so callers never see an error.
    ''' </summary>
    Public Sub WriteSettingToRegistry(strSection As String, strFieldName As String, strValue As String)

10:     On Error Resume Next

20:     Dim strRootRegistry As String

30:     If (strSection = "") Then
40:         strRootRegistry = "Software\PeldeNor\PTPDFC"
50:     Else
60:         strRootRegistry = "Software\PeldeNor\PTPDFC\" & strSection
70:     End If

80:     WriteToRegistry(RegistryHive.CurrentUser, strRootRegistry, strFieldName, strValue)

90:     Err.Clear()

100:    Exit Sub

ErrorHandling:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "WriteSettingToRegistry")
    End Sub

    ''' <summary>
    ''' A missing value and a stored empty string both return byDefaultVal, so the two cannot be
    ''' told apart. Read errors are ignored.
    ''' </summary>
    Public Function ReadSettingFromRegistry(strSection As String, strFieldName As String, Optional byDefaultVal As String = "") As String

10:     Dim strSettingValue As String
20:     Dim strRootRegistry As String

30:     If (strSection = "") Then
40:         strRootRegistry = "Software\PeldeNor\PTPDFC"
50:     Else
60:         strRootRegistry = "Software\PeldeNor\PTPDFC\" & strSection
70:     End If

80:     On Error Resume Next

90:     strSettingValue = ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strRootRegistry, strFieldName, "")

100:    If strSettingValue = "" Then
            strSettingValue = byDefaultVal
        End If

110:    ReadSettingFromRegistry = strSettingValue
120:    Err.Clear()

130:    Exit Function

ErrorHandling:
140:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ReadSettingFromRegistry")
    End Function

#End Region


    ''' <summary>
    ''' Rnd is in [0, 1), so the result runs from Lowerbound to Upperbound - 1; (1, 10) gives 1 to
    ''' 9.
    ''' </summary>
    Public Function GetRandom(Lowerbound As Integer, Upperbound As Integer)
        Randomize()
        Return Int((Upperbound - Lowerbound) * Rnd() + Lowerbound)
    End Function


    Public Function fncAppVersion() As String
        Return String.Format("{0}", My.Application.Info.Version.ToString)
        'Look at Project properties for assembly or file version
    End Function


    ''' <summary>
    ''' DBNull maps to "", 0, the default Date or False, by type. The default, Char, is handled as
    ''' String. Numeric input is returned unconverted, so "5" stays a string, and non-numeric input
    ''' becomes 0. Types not listed return Nothing.
    ''' </summary>
    Public Function fNZ(varValue As Object, Optional intDataType As VariantType = VariantType.Char) As Object
10:     On Error GoTo ErrorHandling

20:     Select Case intDataType
            Case VariantType.String, VariantType.Char
30:             If IsDBNull(varValue) Then
40:                 fNZ = ""
50:             Else
60:                 fNZ = CStr(varValue)
70:             End If
80:         Case VariantType.Short, VariantType.Integer, VariantType.Double, VariantType.Currency, VariantType.Decimal, VariantType.Byte, VariantType.Long
90:             If IsDBNull(varValue) Then
100:                fNZ = 0
110:            Else
120:                If Not IsNumeric(varValue) Then
130:                    varValue = 0
140:                End If
150:                fNZ = varValue
160:            End If
170:        Case VariantType.Date
180:            Dim d As Date
190:            If IsDBNull(varValue) Then
200:                fNZ = d
210:            Else
220:                If IsDate(varValue) Then
230:                    fNZ = CDate(varValue)
240:                Else
                        fNZ = GetCuluturedDate(CStr(varValue))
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

ErrorHandling:
410:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DB.NullSafeValue")

    End Function

#Region "REGISTRY ENTRIES"

#End Region

End Module
End Namespace
