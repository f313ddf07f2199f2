Imports System.Xml.Linq

''' <summary>
''' The team's licence. The licence text is kept (encrypted) in the team settings option titLinfo;
''' without a registered licence the product runs as a 30-day trial counted from the day the
''' team's settings list was made. A key counts only when the licence server confirms it.
''' </summary>
Public Module mLicense

    Public strLicenseXML As String = ""
    Public blnRegistered As Boolean = False
    Public blnEval As Boolean = False
    Public intRemainingdays As Integer = 0
    Public strLicensedKey As String = ""
    Public strRegisteredEmail As String = ""

    Public Const intTotalTrialDays As Integer = 30
    Public Const intExtendedTrialDays As Integer = 15
    Public Const SUPPORT_SUBSCRIPTION_URL As String = "https://www.vendor.example/support-subscription?App=TIT"

    ''' <summary>
    ''' The trial licence text: the trial starts on the day the settings list was made; an extended
    ''' trial adds intExtendedTrialDays to it (counted from the same day, so it cannot be renewed).
    ''' </summary>
    Public Function subMarkItem(Optional ByVal blnExtendedTrialKey As Boolean = False) As String
10:     On Error GoTo L0
20:     Dim dtStart As Date = Today
30:     If Not objTeamSettings Is Nothing Then
40:         If Year(objTeamSettings.dtSettingsListCreatedDate) > 1950 Then dtStart = objTeamSettings.dtSettingsListCreatedDate.Date
50:     End If
60:     Dim xLicense As New XElement("License", New XElement("Type", "Trial"),
            New XElement("Start", Format(dtStart, "yyyy-MM-dd")),
            New XElement("Days", IIf(blnExtendedTrialKey, intTotalTrialDays + intExtendedTrialDays, intTotalTrialDays)))
70:     Return xLicense.ToString(SaveOptions.DisableFormatting)
L0:
80:     Call subGlobalErrorHandler(Err, Erl(), "License.subMarkItem")
        Return ""
    End Function

    ''' <summary>
    ''' Asks the licence server whether the key is valid for the e-mail address. No licence server
    ''' can be reached from here, so no key is confirmed.
    ''' </summary>
    Public Function fncVerifyLicenseKeyWithServer(ByVal strKey As String, ByVal strEmail As String) As Boolean
        Return False
    End Function

    ''' <summary>Days of trial left: 0 when over or unreadable; -1 for a confirmed registered licence.</summary>
    Public Function fncGetTrialDaysRemaining() As Integer
10:     On Error GoTo L0
20:     If Trim(strLicenseXML & "") = "" Then Return 0
30:     Dim xLicense As XElement = XElement.Parse(strLicenseXML)
40:     If CStr(xLicense.Element("Type")) = "Registered" Then
50:         strLicensedKey = CStr(xLicense.Element("Key"))
60:         strRegisteredEmail = CStr(xLicense.Element("Email"))
70:         If fncVerifyLicenseKeyWithServer(strLicensedKey, strRegisteredEmail) Then Return -1
80:         Return 0
90:     End If
100:    Dim dtStart As Date = Date.ParseExact(CStr(xLicense.Element("Start")), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
110:    Dim intDays As Integer = CInt(Val(CStr(xLicense.Element("Days"))))
120:    Dim intLeft As Integer = intDays - CInt(DateDiff(DateInterval.Day, dtStart, Today))
130:    If intLeft < 0 Or intLeft > intDays Then intLeft = 0
140:    Return intLeft
L0:
150:    Call subGlobalErrorHandler(Err, Erl(), "License.fncGetTrialDaysRemaining")
        Return 0
    End Function

    ''' <summary>
    ''' True for a confirmed licence or a running trial. When the trial is over, False; unless
    ''' blnSkipLicensingCheck the user is told so.
    ''' </summary>
    Public Function subGetLicense(Optional ByVal blnSkipLicensingCheck As Boolean = False) As Boolean
10:     On Error GoTo L0
20:     blnRegistered = False
30:     blnEval = False
40:     intRemainingdays = fncGetTrialDaysRemaining()
50:     Select Case intRemainingdays
            Case -1
60:             blnRegistered = True
70:             Return True
80:         Case Is > 0
90:             blnEval = True
100:            Return True
        End Select
110:    If Not blnSkipLicensingCheck Then
120:        subSendMessage("The trial of the Team Issue Tracker is over. To use the application further, you need a valid license." & vbNewLine & "Contact your Administrator")
130:    End If
140:    Return False
L0:
150:    Call subGlobalErrorHandler(Err, Erl(), "License.subGetLicense")
        Return False
    End Function

    ''' <summary>
    ''' Writes the activated licence (key and e-mail) to the team settings (titLinfo, encrypted)
    ''' and saves them to SharePoint. Returns "" when saved, else the reason.
    ''' </summary>
    Public Function SaveLicenseToSettingsFile(ByVal blnExtendedTrialKey As Boolean) As String
10:     On Error GoTo L0
20:     If blnExtendedTrialKey Then
30:         strLicenseXML = subMarkItem(True)
40:     Else
50:         strLicenseXML = New XElement("License", New XElement("Type", "Registered"), New XElement("Key", strLicensedKey), New XElement("Email", strRegisteredEmail)).ToString(SaveOptions.DisableFormatting)
60:     End If
70:     objTeamSettings.objGeneralSettings.SetValue("titLinfo", fncEncrypt(strLicenseXML))
80:     If objTeamSettings.SaveOtherSettingsToSharePointItem() Then Return ""
90:     Return "The licence could not be saved to the team settings."
L0:
100:    Call subGlobalErrorHandler(Err, Erl(), "License.SaveLicenseToSettingsFile")
        Return Err.Description
    End Function

    ''' <summary>Opens the support-subscription page of the vendor in the web browser.</summary>
    Public Sub ShowSupportSubscription()
10:     On Error GoTo L0
20:     Process.Start(SUPPORT_SUBSCRIPTION_URL)
        Exit Sub
L0:
30:     Call subGlobalErrorHandler(Err, Erl(), "License.ShowSupportSubscription", SUPPORT_SUBSCRIPTION_URL)
    End Sub

End Module
