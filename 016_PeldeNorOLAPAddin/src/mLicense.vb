Imports PeldeNor.OLAP.Helper

''' <summary>
''' The add-in's licence state. A licence is what a successful activation stored (registry value
''' "linfo", encrypted); without one the add-in runs as a 30-day trial counted from its first start
''' (value "tinfo"). Folders in other stores than the default one (shared mailboxes, public
''' folders) need an Enterprise licence (a key ending in "EL").
''' </summary>
Public Module mLicense

    Public blnRegistered As Boolean
    Public blnEval As Boolean
    Public intRemainingdays As Integer
    Public strLicensedKey As String = ""
    Public strRegisteredEmail As String = ""

    Public Const TRIAL_DAYS As Integer = 30
    Public Const LICENSE_SERVER_URL As String = "https://www.vendor.example/dbscripts/RegisterProduct.php?App=OSO"

    ''' <summary>Days left of the trial (0 when it has ended); the first call starts the trial.</summary>
    Public Function fncGetTrialDaysRemaining() As Integer
10:     On Error GoTo L0
        Dim dtStart As Date
20:     Dim strStart As String = ReadSettingFromRegistry("", "tinfo", "")
30:     If strStart = "" Then
40:         dtStart = Today
50:         WriteSettingToRegistry("", "tinfo", fncEncrypt(dtStart.ToString("yyyy-MM-dd")))
        Else
60:         dtStart = Date.ParseExact(fncDecrypt(strStart), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        End If
70:     Return Math.Max(0, TRIAL_DAYS - CInt(DateDiff(DateInterval.Day, dtStart, Today)))
L0:
        ' An unreadable trial start counts as an ended trial.
80:     Return 0
    End Function

    ''' <summary>
    ''' Reads the licence: True when registered or within the trial. When neither, the licence
    ''' dialog is shown and the result is what it leaves.
    ''' </summary>
    Public Function subGetLicense(Optional ByVal blnSkipDialogPrompt As Boolean = False) As Boolean
10:     On Error GoTo L0
20:     blnRegistered = False
30:     strRegisteredEmail = "" : strLicensedKey = ""
40:     Dim strInfo As String = ReadSettingFromRegistry("", "linfo", "")
50:     If strInfo <> "" Then
60:         Dim arrInfo As Object = Split(fncDecrypt(strInfo), "|")
70:         If UBound(arrInfo) >= 1 Then
80:             strRegisteredEmail = Trim(arrInfo(0))
90:             strLicensedKey = Trim(arrInfo(1))
100:            blnRegistered = (strRegisteredEmail <> "" And strLicensedKey <> "")
            End If
        End If
110:    intRemainingdays = If(blnRegistered, -1, fncGetTrialDaysRemaining())
120:    blnEval = Not blnRegistered And intRemainingdays > 0
130:    If Not blnRegistered And Not blnEval And Not blnSkipDialogPrompt Then
140:        Dim frm As New fLicense
150:        frm.ShowDialog()
160:        Return blnRegistered
        End If
170:    Return blnRegistered Or blnEval
L0:
180:    subGlobalErrorHandler(Err, Erl, "mLicense.subGetLicense", "")
190:    Return False
    End Function

    ''' <summary>True for a folder outside the default store when the licence is not Enterprise.</summary>
    Public Function RequiresEnterpriseLicense(ByVal oufFolder As Object) As Boolean
10:     On Error GoTo L0
20:     If blnRegistered And UCase(Right(Trim(strLicensedKey), 2)) = "EL" Then Return False
30:     Dim strDefaultStoreID As String = oufFolder.Session.DefaultStore.StoreID
40:     Return oufFolder.StoreID <> strDefaultStoreID
L0:
50:     Err.Clear()
60:     Return False
    End Function

    ''' <summary>Tells the user that shared and public folders need the Enterprise licence.</summary>
    Public Sub EnterpriseLicenseRequired()
10:     On Error GoTo L0
20:     If MsgBox("Statistics on shared mailboxes and public folders need the Enterprise licence." & vbCrLf & "Would you like to see the purchase options?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "OLAP Statistics for Outlook") = MsgBoxResult.Yes Then
30:         mUrl.PurchaseUrl()
        End If
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl, "mLicense.EnterpriseLicenseRequired", "")
    End Sub

    ''' <summary>
    ''' Asks the licence server to activate an e-mail and key; only its "OK" answer stores the
    ''' licence. Returns the server's answer, or the reason it could not be reached.
    ''' </summary>
    Public Function fncActivateLicense(ByVal strEmail As String, ByVal strKey As String, ByRef strAnswer As String) As Boolean
10:     On Error GoTo L0
20:     Dim strUrl As String = ReadSettingFromRegistry("Settings", "LicenseServer", LICENSE_SERVER_URL) & "&Email=" & Uri.EscapeDataString(strEmail) & "&Key=" & Uri.EscapeDataString(strKey)
30:     Dim req As Net.HttpWebRequest = CType(Net.WebRequest.Create(strUrl), Net.HttpWebRequest)
40:     req.Timeout = 15000
50:     Using resp As Net.WebResponse = req.GetResponse(), sr As New IO.StreamReader(resp.GetResponseStream())
60:         strAnswer = Trim(sr.ReadToEnd())
        End Using
70:     If strAnswer = "OK" Then
80:         WriteSettingToRegistry("", "linfo", fncEncrypt(strEmail & "|" & strKey))
90:         subGetLicense(True)
100:        Return True
        End If
110:    Return False
L0:
120:    strAnswer = "The licence server could not be reached: " & Err.Description
130:    Err.Clear()
140:    Return False
    End Function

End Module
