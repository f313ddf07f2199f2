''' <summary>
''' Trial and licence state of the personal knowledge base on SharePoint, after the PelviVan helper's (073)
''' licence module: the licence line is kept encrypted in the registry value "linfo"
''' (cTeamSettings.WriteRegLicense / ReadSettingsFromRegistry), the trial counts from InstallDate.
''' </summary>
Public Module mLicense
    '    [Description]             : to handle the license issues


    Public blnRegistered As Boolean
    Public blnEval As Boolean

    Public strLicensedKey As String
    Public strRegisteredEmail As String
    Public strDateActivated As String

    Public intRemainingdays As Integer

    Public IsExtendedTrial As Boolean

    Public Const intTotalTrialDays As Integer = 30
    Public Const intExtendedTrialDays As Integer = 15

    Public Function fncISODate(ByVal dteDate As Date) As String
        On Error GoTo L1
10:
        On Error Resume Next
20:
30:
        Dim strReturn As String = Year(dteDate)
40:
        strReturn &= "-" & fncTwoDigits(DatePart("m", dteDate))
50:
        strReturn &= "-" & fncTwoDigits(DatePart("d", dteDate))
60:
        Return strReturn
90:
        Exit Function
L1:
100:
        Call subGlobalErrorHandler(Err(), Erl(), "License.fncISODate", "")
    End Function

    Public Function fncISODatePlus1(ByVal dteDate As Date) As String
        On Error GoTo L0
10:
20:
        Dim strReturn As String = Year(dteDate)
30:
        strReturn &= "-" & fncTwoDigits(DatePart("m", dteDate))
40:
        strReturn &= "-" & fncTwoDigits(DatePart("d", DateAdd(DateInterval.Day, 1, dteDate)))
50:
        Return strReturn
L0:
100:
        Call subGlobalErrorHandler(Err(), Erl(), "License.fncISODatePlus1", "")
    End Function

    Public Function fncISODateMinus1(ByVal dteDate As Date) As String
        On Error GoTo L0
10:
20:
        Dim strReturn As String = Year(dteDate)
30:
        strReturn &= "-" & fncTwoDigits(DatePart("m", dteDate))
40:
        strReturn &= "-" & fncTwoDigits(DatePart("d", DateAdd(DateInterval.Day, -1, dteDate)))
50:
        Return strReturn
L0:
100:
        Call subGlobalErrorHandler(Err(), Erl(), "License.fncISODateMinus1", "")
    End Function

    Public Function fncTwoDigits(ByVal strNumber As String) As String
10:
        On Error Resume Next
        'Generates a True Display two digit month + date
20:
        If Len(strNumber) = 1 Then
30:
            fncTwoDigits = "0" & strNumber
40:
        Else
50:
            fncTwoDigits = strNumber
60:
        End If
    End Function

    Public Function subMarkItem(Optional ByVal blnExtendedTrialKey As Boolean = False) As String
10:
20:
        On Error GoTo L0
30:
        Dim strTrialreg As String
        If blnExtendedTrialKey = False Then
40:
            strTrialreg = fncBuildRegText(fncGetUniqueString(), mFileHandling.GetCuluturedDate(fncISODate(GetDBCreatedDate())))
50:
        Else
60:
            strTrialreg = fncBuildRegText(fncGetUniqueString(), mFileHandling.GetCuluturedDate(fncISODate(Now)))
70:
        End If
80:
        Return WriteLicenseXML(strTrialreg)
L0:
100:
        Call subGlobalErrorHandler(Err(), Erl(), "License.TagItem", "")
    End Function

    Public Function fncBuildRegText(ByVal strUniqueString As String, Optional ByVal dteDate As Date = Nothing) As String
10:
        Dim TempRegText As String
20:
        On Error Resume Next
30:
        TempRegText = "TKB.v29102011;" & strUniqueString & ";"
40:
        If Year(dteDate) > 1950 Then
50:
            TempRegText &= fncISODate(dteDate)
60:
        End If
70:
        TempRegText = "PelviVan" & TempRegText
80:
        Return TempRegText

90:
        Err.Clear()
100:
        Exit Function
110:
        Call subGlobalErrorHandler(Err(), Erl(), "License.Initialize", "")

    End Function

    Public Function SaveLicenseToSettingsFile(Optional ByVal blnExtendedTrialKey As Boolean = False) As String
10:
20:
        On Error GoTo L0
30:
        Dim strRegText As String
        strDateActivated = fncISODate(Now())
40:
        If blnExtendedTrialKey = False Then
50:
            strRegText = fncBuildRegText(fncGetUniqueString())
60:
            SaveLicenseToSettingsFile = WriteLicenseXML(strRegText)
70:
        Else
80:
            SaveLicenseToSettingsFile = subMarkItem(blnExtendedTrialKey)
90:
        End If
100:
        Exit Function

L0:
110:
        Call subGlobalErrorHandler(Err(), Erl(), "License.SaveLicenseToSettings", "")
    End Function

    Public Function fncRegisterNow() As Boolean
10:
        On Error GoTo L0
20:
        Dim objLicense As New fLicense
30:
        objLicense.TopMost = True
40:
        objLicense.ShowDialog()
50:
        Return blnRegistered Or blnEval

L0:
80:
        Err.Clear()
    End Function

    Public Function subGetLicense(Optional blnSkipDialogPrompt As Boolean = False) As Boolean
10:
20:
        Dim strError As String
30:
        Dim blnLoadSession As Boolean
40:
        On Error GoTo L0
50:
        blnRegistered = False
60:
        blnEval = False
70:
        Dim blnTrialEnded As Boolean = False
80:
        intRemainingdays = fncGetTrialDaysRemaining()
90:
        strError = LNGUNREG & " Personal Knowledgebase SP Add-in!"
100:
        Select Case intRemainingdays
            Case -1
110:
                blnRegistered = True
120:
                blnLoadSession = True
130:
                blnEval = True
140:
            Case 0
150:
                strError = strError + vbCrLf + LNGTRIALENDED
160:
                blnTrialEnded = True
170:
                blnEval = False
180:
            Case Is > 0
190:
                blnEval = True
200:
                blnLoadSession = True
210:
        End Select

220:
        If Not blnRegistered Then
230:
            If Not blnEval And Not blnSkipDialogPrompt Then

240:
                blnEval = fncRegisterNow()
250:
                If Not blnEval And blnTrialEnded Then
260:
                    blnLoadSession = False
270:
                End If
280:
            End If
290:
        End If

300:

310:
        Return blnLoadSession

L0:
330:
        Call subGlobalErrorHandler(Err(), Erl(), "License.LoadLicense", "")
    End Function

    Public Function fncGetTrialDaysRemaining() As Integer
10:
        Dim varNewLicense As String
20:
        Dim strUniqueString As String
30:
        Dim intIterator As Integer
40:
        Dim strTryThis As String
50:
        Dim strCurrent As String
60:
        Dim intReturn As Integer
70:
        Dim intTrialDays As Integer
        On Error GoTo L0

80:
        varNewLicense = ReadLicenseXML()

90:
        If LCase(strRegisteredEmail) = "demo@peldenor.com" Or LCase(strRegisteredEmail) = "extendedtrial@peldenor.com" Then
100:
            intTrialDays = intExtendedTrialDays
110:
        Else
120:
            intTrialDays = intTotalTrialDays
130:
        End If

140:
        strUniqueString = fncGetUniqueString()
150:
        strCurrent = fncBuildRegText(strUniqueString)
160:
        If Trim(strCurrent) <> Trim(varNewLicense) Then

170:
            For intIterator = 0 To intTrialDays
180:
                System.Windows.Forms.Application.DoEvents()
190:
                strTryThis = fncBuildRegText(strUniqueString, (DateAdd(DateInterval.Day, -intIterator, Now())))
200:
                If (Trim(strTryThis) = Trim(varNewLicense)) Then
210:
                    Exit For
220:
                End If
230:
            Next

240:
            If (intIterator = intTrialDays + 1) Then
250:
                intReturn = 0
260:
            Else
270:
                intReturn = intTrialDays - intIterator
280:
            End If

290:
        Else
300:
            intReturn = -1
310:
        End If

        Return intReturn

L0:
330:
        Call subGlobalErrorHandler(Err(), Erl(), "License.Apply", "")
    End Function

    Public Function WriteLicenseXML(ByVal strTrialReg As String) As String
10:
        On Error GoTo L0
20:
30:
        Dim strProductLine As String
        If (Not strRegisteredEmail = "") Then
40:
            strProductLine = strTrialReg & ":" & strRegisteredEmail & ":" & strLicensedKey
50:
        Else
60:
            strProductLine = strTrialReg
70:
        End If

        'To populate IsExtendedTrial property
80:
        If (Not strLicensedKey = "") Then

90:
            If Right(strLicensedKey, 2) = "DX" Then
100:
                IsExtendedTrial = True
110:
            End If
120:
        Else
130:
            IsExtendedTrial = False
140:
        End If

150:
        objTeamSettings.WriteRegLicense(strProductLine)
170:
        Return strProductLine
L0:
190:
        Call subGlobalErrorHandler(Err(), Erl(), "License.WriteLicenseXML", "")
    End Function

    Public Function ReadLicenseXML() As String
10:
        Dim strLicenseSplit
20:
        On Error GoTo L1
30:
        Dim strTrialReg As String
40:
        If Trim(objTeamSettings.strLicenseXML) = "" Then Exit Function
50:
        strLicenseSplit = Split(objTeamSettings.strLicenseXML, ":")

60:
        On Error Resume Next        'incase of blank licensekey
70:
        strTrialReg = strLicenseSplit(0)
80:
        strRegisteredEmail = strLicenseSplit(1)
90:
        strLicensedKey = strLicenseSplit(2)
110:
        Err.Clear()

        'To populate IsExtendedTrial property
120:
        If Right(strLicensedKey, 2) = "DX" Then
130:
            IsExtendedTrial = True
140:
        Else
150:
            IsExtendedTrial = False
160:
        End If
        Return strTrialReg
170:
        Exit Function
L1:
180:
        Call subGlobalErrorHandler(Err(), Erl(), "License.ReadLicenseXML", "")
    End Function


    Public Function fncGetUniqueString() As String
        Return fncISODate(GetDBCreatedDate())
    End Function

    Public Function fncGetUniqueStringPlus1() As String
        Return fncISODatePlus1(GetDBCreatedDate())
    End Function

    Public Function fncGetUniqueStringMinus1() As String
        Return fncISODateMinus1(GetDBCreatedDate())
    End Function

    ''' <summary>
    ''' The day of the first run, kept in the registry value InstallDate (written on first read).
    ''' </summary>
    Public Function GetDBCreatedDate() As Date
        Dim strDate As String = ReadSettingFromRegistry("", "InstallDate", "")
        If Not IsDate(strDate) Then
            strDate = Format(Now, "yyyy-MM-dd")
            WriteSettingToRegistry("", "InstallDate", strDate)
        End If
        Return CDate(strDate)
    End Function
End Module
