' Keeps the application's license state in module-level fields and decides at startup whether it
' runs registered, in trial, or expired. subGetLicense asks fncGetTrialDaysRemaining for a day
' count. That function parses strLicenseXML through ReadLicenseXML, which also fills the email,
' key and edition fields, and compares the result with registration strings that fncBuildRegText
' builds from the install date in objGlobalSettings. WriteLicenseXML encrypts license text into
' the general settings and is reached through SaveLicenseToSettingsFile or subMarkItem.
' strLicenseXML must be set before the check runs, because ReadLicenseXML reads nothing else.
Option Explicit On

Public Module mLicense

    ''' <summary>
    ''' Colon-separated license text: registration string, then optionally email, key and edition,
    ''' in the layout WriteLicenseXML produces.
    ''' </summary>
    Public strLicenseXML As String

    Public blnLimitedEdition As Boolean = False

    Public Const intTotalTrialDays As Integer = 30
    Public Const intExtendedTrialDays As Integer = 15
    ''' <summary>
    ''' Set by subGetLicense, which clears both flags before each check; IsTrialOver reads them.
    ''' </summary>
    Public blnRegistered As Boolean
    Public blnEval As Boolean

    ''' <summary>
    ''' True only when subGetLicense left both flags False.
    ''' </summary>
    Public Function IsTrialOver() As Boolean
        If Not blnRegistered And Not blnEval Then
            Return True
        Else
            Return False
        End If
    End Function

    Public strLicensedKey As String
    Public strRegisteredEmail As String
    ''' <summary>
    ''' Set by SaveLicenseToSettingsFile to today's date as yyyy-mm-dd.
    ''' </summary>
    Public strDateActivated As String
    ''' <summary>
    ''' Holds the last fncGetTrialDaysRemaining result: -1 means the stored text matched an undated
    ''' registration string, 0 means expired, and any other value is the days left.
    ''' </summary>
    Public intRemainingdays As Integer

    ''' <summary>
    ''' Joins the year with the month and day, each padded to two digits, so 5 March 2024 gives
    ''' "2024-03-05"; the week arguments have no effect on month or day parts.
    ''' </summary>
    Public Function fncISODate(dteDate As Date) As String

        Dim strDate As String

        strDate = Year(dteDate)

        strDate = strDate & "-" & fncTwoDigits(CStr(DatePart("m", dteDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))

        strDate = strDate & "-" & fncTwoDigits(CStr(DatePart("d", dteDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))

        Return strDate

    End Function

    ''' <summary>
    ''' Only the day part comes from the date one day later; year and month still come from dteDate,
    ''' so 10 June 2024 gives "2024-06-11".
    ''' </summary>
    Public Function fncISODatePlus1(dteDate As Date) As String

        Dim strDate As String

        strDate = Year(dteDate)

        strDate = strDate & "-" & fncTwoDigits(CStr(DatePart("m", dteDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))

        strDate = strDate & "-" & fncTwoDigits(CStr(DatePart("d", DateAdd(DateInterval.Day, 1, dteDate), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))

        Return strDate

    End Function

    ''' <summary>
    ''' Mirrors fncISODatePlus1 with the day taken from one day earlier, so 10 June 2024 gives
    ''' "2024-06-09".
    ''' </summary>
    Public Function fncISODateMinus1(dteDate As Date) As String

        Dim strDate As String

        strDate = Year(dteDate)

        strDate = strDate & "-" & fncTwoDigits(CStr(DatePart("m", dteDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))

        strDate = strDate & "-" & fncTwoDigits(CStr(DatePart("d", DateAdd(DateInterval.Day, -1, dteDate), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))

        Return strDate

    End Function

    ''' <summary>
    ''' Pads only one-character input, so "7" becomes "07", while "12" and an empty string come back
    ''' unchanged.
    ''' </summary>
    Public Function fncTwoDigits(strNumber As String) As String

        If Len(strNumber) = 1 Then
            Return "0" & strNumber
        Else
            Return strNumber
        End If

    End Function

    ''' <summary>
    ''' Dates the registration string with the install date, or with today when blnExtendedTrialKey
    ''' is set, then stores it through WriteLicenseXML and returns the stored text; after an error
    ''' it returns Nothing.
    ''' </summary>
    Public Function subMarkItem(Optional blnExtendedTrialKey As Boolean = False) As String

10:     On Error GoTo L0

        Dim strSerial As String

        If blnExtendedTrialKey = False Then
40:         strSerial = fncBuildRegText(fncGetUniqueString, GetCuluturedDate(fncISODate(GetDBCreatedDate)))
        Else
35:         strSerial = fncBuildRegText(fncGetUniqueString, GetCuluturedDate(fncISODate(Now)))
        End If

80:     Return WriteLicenseXML(strSerial)

L0:
100:    subGlobalErrorHandler(Err, Erl, "License.TagItem", "")

    End Function

    ''' <summary>
    ''' With objGlobalSettings Nothing this returns the default Date, year 1, which fncISODate
    ''' formats as "1-01-01".
    ''' </summary>
    Public Function GetDBCreatedDate() As Date

        If objGlobalSettings IsNot Nothing Then

            GetDBCreatedDate = objGlobalSettings.InstallDate

        End If

    End Function

    ''' <summary>
    ''' A date is appended after the unique string only when its year exceeds 1950; the default
    ''' midnight argument has year 1, so undated strings end with the unique string and a semicolon.
    ''' </summary>
    Public Function fncBuildRegText(strUniqueString As String, Optional dteDate As Date = #12:00:00 AM#) As String

10:     Dim strSerial As String

20:     On Error Resume Next

30:     strSerial = "TTO" & ".v2O" & "20032007" & ";" & strUniqueString & ";"

40:     If Year(dteDate) > 1950 Then
50:         strSerial = strSerial & fncISODate(dteDate)
60:     End If

70:     strSerial = "TeamTimeSheet" & strSerial

90:     Err.Clear()

80:     Return strSerial

    End Function


    ''' <summary>
    ''' ReadLicenseXML keeps this edition only on an exact match and replaces any other stored
    ''' edition with CONST_ENTERPRISE_EDITION.
    ''' </summary>
    Public Const CONST_LIMITED_EDITION As String = "Limited (10 Seats)"
    Public Const CONST_ENTERPRISE_EDITION As String = "Enterprise (Unlimited Seats)"

    ''' <summary>
    ''' Set True by WriteLicenseXML and ReadLicenseXML whenever the licensed key ends in "DX".
    ''' </summary>
    Public IsExtendedTrial As Boolean

    ''' <summary>
    ''' Stamps strDateActivated with today. The normal path stores an undated registration string,
    ''' which fncGetTrialDaysRemaining later reports as -1. The extended path delegates to
    ''' subMarkItem, which dates the string with today, so the trial scan counts from now.
    ''' </summary>
    Public Function SaveLicenseToSettingsFile(Optional blnExtendedTrialKey As Boolean = False) As String

10:     Dim strSerial As String

20:     On Error GoTo L0

30:     strDateActivated = fncISODate(Now)

40:     If blnExtendedTrialKey = False Then
50:         strSerial = fncBuildRegText(fncGetUniqueString)
60:         SaveLicenseToSettingsFile = WriteLicenseXML(strSerial)
70:     Else
80:         SaveLicenseToSettingsFile = subMarkItem(blnExtendedTrialKey)
90:     End If

100:    Exit Function
L0:
110:    subGlobalErrorHandler(Err, Erl, "License.SaveLicenseToSettings", "")

    End Function


    ''' <summary>
    ''' Only in admin mode is the license dialog shown, and the result is blnRegistered read after
    ''' the dialog closes. Other users get a message and False, the function default, which is also
    ''' returned after any error.
    ''' </summary>
    Public Function fncRegisterNow() As Boolean
10:     On Error GoTo L0
20:
30:     If IsAdminMode Then
40:         Dim objLicense As New fLicense
50:         objLicense.ShowDialog()
60:         fncRegisterNow = blnRegistered
70:     Else
80:         subSendMessage("The trial of this product is over. To use the application further, you need a valid license." & vbNewLine & "Contact your Administrator", False)
90:     End If
100:    Exit Function
L0:

120:    Return False

    End Function

    ''' <summary>
    ''' Turns the day count into flags. The value -1 marks the license as registered and evaluation,
    ''' 0 marks it expired, and a positive count means evaluation. When neither flag is set it
    ''' offers registration, and it returns False only if the trial expired and registration still
    ''' failed. An error reaches the handler with the result still True.
    ''' </summary>
    Public Function subGetLicense() As Boolean

10:     Dim strLeadingText As String

        ' Set only by Case 0, so a declined registration fails the check only when the trial has
        ' fully lapsed.
        Dim blnExpired As Boolean

20:     subGetLicense = True

30:     On Error GoTo L0

50:     blnRegistered = False

60:     blnEval = False

80:     intRemainingdays = fncGetTrialDaysRemaining()

90:     strLeadingText = "Unregistered version! Team TimeSheet Common Library!"

100:    Select Case intRemainingdays

            ' A match found 30 days back in a 30-day trial also yields 0 and lands in Case 0, not
            ' in the positive branch.
            Case -1

110:            blnRegistered = True

120:            subGetLicense = True

130:            blnEval = True

140:        Case 0

150:            strLeadingText = strLeadingText & vbNewLine & "The trial period has lapsed! You need to register to use this application further!"

160:            blnExpired = True

170:            blnEval = False

180:        Case Is > 0

190:            blnEval = True

200:            subGetLicense = True

210:    End Select


220:    If blnRegistered = False Then

230:        If blnEval = False Then

240:            blnEval = fncRegisterNow()

250:            If blnEval = False And blnExpired = True Then
260:                subGetLicense = False
270:            End If
280:        End If

290:    End If

300:    Exit Function

L0:
310:    subGlobalErrorHandler(Err, Erl, "License.LoadLicense", "")


    End Function


    ''' <summary>
    ''' First compares the stored text with undated strings built from the install date, then from
    ''' that date with the day shifted by one forward and back; any match returns -1. Otherwise it
    ''' scans dates from today back intTriaLDAys days. A match N days ago returns intTriaLDAys - N,
    ''' so a 30-day trial dated 4 days ago gives 26, and no match gives 0. The email test runs
    ''' before ReadLicenseXML, so it sees the email left by an earlier read.
    ''' </summary>
    Public Function fncGetTrialDaysRemaining() As Integer

10:     Dim strLicensedContents As String
20:     Dim intDaycounter As Integer

30:     Dim strRegText, strThisDatesRegText As String

40:     Dim strUniqueString As String

50:     Dim blnFile As Boolean

60:     Dim intTriaLDAys As Integer

        ' Return value on the error path, where the license then counts as expired.
        fncGetTrialDaysRemaining = 0

70:     On Error GoTo L0

90:     If LCase(strRegisteredEmail) = "demo@vendor.example" Then

100:        intTriaLDAys = intExtendedTrialDays

110:    Else

120:        intTriaLDAys = intTotalTrialDays

130:    End If

80:     strLicensedContents = ReadLicenseXML()

140:    strUniqueString = fncGetUniqueString()

150:    strRegText = fncBuildRegText(strUniqueString)

160:    blnFile = False

170:    If Trim(strRegText) <> Trim(strLicensedContents) Then

180:        strUniqueString = fncGetUniqueStringPlus1()

190:        strRegText = fncBuildRegText(strUniqueString)

200:        If Trim(strRegText) <> Trim(strLicensedContents) Then

210:            strUniqueString = fncGetUniqueStringMinus1()

220:            strRegText = fncBuildRegText(strUniqueString)

230:            If Trim(strRegText) <> Trim(strLicensedContents) Then
240:                blnFile = True
250:                strUniqueString = fncGetUniqueString()
260:            End If

270:        End If

280:    End If

290:    If blnFile = True Then
300:        For intDaycounter = 0 To intTriaLDAys
310:            Application.DoEvents()
320:            strThisDatesRegText = fncBuildRegText(strUniqueString, DateAdd(DateInterval.Day, -intDaycounter, Now))

330:            If Trim(strThisDatesRegText) = Trim(strLicensedContents) Then

340:                Exit For

350:            End If
360:        Next
370:        If intDaycounter = intTriaLDAys + 1 Then
380:            fncGetTrialDaysRemaining = 0
390:        Else
400:            fncGetTrialDaysRemaining = intTriaLDAys - intDaycounter
410:        End If
420:    Else
430:        fncGetTrialDaysRemaining = -1
440:    End If

450:    Exit Function
L0:
460:    subGlobalErrorHandler(Err, Erl, "License.Apply", "")

    End Function


    ''' <summary>
    ''' With an email present, stores text, email, key and edition joined by colons, the order
    ''' ReadLicenseXML splits; a colon inside any value would shift the fields. The stored copy is
    ''' encrypted and the general section saved, but the return value is the unencrypted text.
    ''' strLicenseXML is not updated here.
    ''' </summary>
    Public Function WriteLicenseXML(strTrialReg As String) As String

10:     On Error GoTo L0

20:     Dim strTempString As String

30:     If strRegisteredEmail <> "" Then
40:         strTempString = strTrialReg & ":" & strRegisteredEmail & ":" & strLicensedKey & ":" & strRegisteredEdition
50:     Else
60:         strTempString = strTrialReg
70:     End If

80:     If Not strLicensedKey = "" Then

90:         If Strings.Right(strLicensedKey, 2) = "DX" Then

100:            IsExtendedTrial = True

110:        End If

120:    Else

130:        IsExtendedTrial = False

140:    End If

150:    objGlobalSettings.GeneralSettings.SetValue("tpoLinfo", mEncrypt.fncEncrypt(strTempString))

160:    objGlobalSettings.SaveGlobalSettings(eAdminSections.GeneralSettings)

170:    WriteLicenseXML = strTempString

180:    Exit Function
L0:
190:    subGlobalErrorHandler(Err, Erl, "License.WriteLicenseXML", "")

    End Function


    ''' <summary>
    ''' Returns field 0 of strLicenseXML and copies fields 1 to 3 into the email, key and edition.
    ''' Resume Next skips missing fields, so they keep earlier values. On blank input it exits with
    ''' Nothing and changes nothing. blnLimitedEdition is only ever set True here, never cleared.
    ''' </summary>
    Public Function ReadLicenseXML() As String
10:     Dim strTempString As String

        Dim arrLicenseDetails As Object

20:     On Error GoTo L1

40:     If Trim(strLicenseXML) = "" Then Exit Function

50:     arrLicenseDetails = Split(strLicenseXML, ":")

60:     On Error Resume Next

70:     strTempString = arrLicenseDetails(0)

80:     strRegisteredEmail = arrLicenseDetails(1)

90:     strLicensedKey = arrLicenseDetails(2)

100:    On Error Resume Next

110:    strRegisteredEdition = arrLicenseDetails(3)

120:    If strRegisteredEdition = CONST_LIMITED_EDITION Then

130:        blnLimitedEdition = True

140:    Else

150:        strRegisteredEdition = CONST_ENTERPRISE_EDITION

160:    End If

180:    Err.Clear()

190:    If Strings.Right(strLicensedKey, 2) = "DX" Then

200:        IsExtendedTrial = True

210:    Else

220:        IsExtendedTrial = False

230:    End If

170:    Return strTempString

L1:

250:    subGlobalErrorHandler(Err, Erl, "License.ReadLicenseXML", "")

    End Function

    ''' <summary>
    ''' The install date as yyyy-mm-dd; fncGetUniqueStringPlus1 and fncGetUniqueStringMinus1 give
    ''' the same date with the day component shifted by one.
    ''' </summary>
    Public Function fncGetUniqueString() As String
        fncGetUniqueString = fncISODate(GetDBCreatedDate)
    End Function

    Public Function fncGetUniqueStringPlus1() As String

        fncGetUniqueStringPlus1 = fncISODatePlus1(GetDBCreatedDate)

    End Function

    Public Function fncGetUniqueStringMinus1() As String

        fncGetUniqueStringMinus1 = fncISODateMinus1(GetDBCreatedDate)

    End Function


    Public CONST_CURRENT_LICENSE_INFO As String

    Public IsEnterpriseSetup As Boolean

    ''' <summary>
    ''' Filled from the fourth stored field by ReadLicenseXML and written back as that field by
    ''' WriteLicenseXML.
    ''' </summary>
    Public strRegisteredEdition As String


    ''' <summary>
    ''' Opens the support page through ExecuteShell; when registered with both email and key, it
    ''' appends them as query values escaped with Uri.EscapeDataString.
    ''' </summary>
    Public Sub ShowSupportSubscription()

10:     On Error GoTo L0

        Dim strLink As String

20:     strLink = "https://www.vendor.example/help/AppSupportSubscription.php?App=TTO"

30:     If blnRegistered Then

40:         If Not strRegisteredEmail = "" And Not strLicensedKey = "" Then

50:             Dim strApp As String = "TTO"

110:            strLink = "https://www.vendor.example/help/AppSupportSubscription.php?App=" & strApp & "&Email=" & Uri.EscapeDataString(strRegisteredEmail) & "&Key=" & Uri.EscapeDataString(strLicensedKey)

120:        End If

130:    End If

140:    ExecuteShell(strLink)

150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err, Erl, "License.ShowSupportSubscription", "")
    End Sub

End Module
