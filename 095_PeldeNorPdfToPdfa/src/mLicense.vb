Imports System.Xml


''' <summary>
''' Tracks license and trial state in module-level flags and stores it as a small XML record inside
''' the global settings object. WriteLicenseXML and ReadLicenseXML handle that record with its
''' children in a fixed order. fncBuildRegText makes the comparison text: the undated form marks an
''' install as registered, and a dated form starts a trial. fncGetTrialDaysRemaining rebuilds
''' candidate texts to count the days left, and subGetLicense turns the result into blnRegistered
''' and blnEval, opening the registration dialog if needed. The settings object must exist first,
''' otherwise the read returns Nothing and the write stores nothing.
''' </summary>
Public Module mLicense
    ''' <summary>
    ''' subGetLicense sets this only when the stored license equals the undated registration text.
    ''' </summary>
    Public blnRegistered As Boolean
    ''' <summary>
    ''' True while a trial runs or after registration. subGetLicense recomputes it from scratch on
    ''' each call, and the registration dialog result can replace it.
    ''' </summary>
    Public blnEval As Boolean
    Public strLicensedKey As String
    Public strRegisteredEmail As String
    Public strDateActivated As String
    Public intRemainingdays As Integer
    ''' <summary>
    ''' Follows the stored key: True when the key ends in DX.
    ''' </summary>
    Public IsExtendedTrial As Boolean
    Public blnEnterpriseLicense As Boolean = False
    Public IsEnterpriseLicense As Boolean

    ''' <summary>
    ''' Trial length used when the registered email is one of two fixed addresses. Any other email
    ''' gets intTotalTrialDays.
    ''' </summary>
    Public Const intExtendedTrialDays = 15
    Public Const intTotalTrialDays = 30

    Public Const LANG_FREE_EDITION = "TRIAL EDITION"
    Public Const LANG_REGISTERED_EDITION = "REGISTERED EDITION"

    ''' <summary>
    ''' Reads the license again through subGetLicense with its default prompt, so the registration
    ''' dialog can open here before the flags are tested.
    ''' </summary>
    Public Function IsTrialOver() As Boolean

        Dim blnTrialOver As Boolean = False
        subGetLicense()
        If (blnRegistered = False And blnEval = False) Then
            blnTrialOver = True
        Else
            blnTrialOver = False
        End If
        Return blnTrialOver
    End Function

    ''' <summary>
    ''' Builds year-month-day, padding only the month and day to two digits. For example, month 3
    ''' and day 5 give -03-05 after the year. The year is not padded, so the default Date gives
    ''' 1-01-01.
    ''' </summary>
    Public Function fncISODate(ByVal dteDate As Date) As String
        Dim strISODate As String
        strISODate = Year(dteDate)
        strISODate = strISODate & "-" & fncTwoDigits(CStr(DatePart("m", dteDate)))
        strISODate = strISODate & "-" & fncTwoDigits(CStr(DatePart("d", dteDate)))
        Return strISODate
    End Function

    ''' <summary>
    ''' Pads only input that is one character long; empty or longer strings come back unchanged.
    ''' </summary>
    Public Function fncTwoDigits(ByVal strNumber As String) As String
        If Len(strNumber) = 1 Then
            Return "0" & strNumber
        Else
            Return strNumber
        End If
    End Function


    ''' <summary>
    ''' Returns the license text. As a side effect it refreshes the key, email, activation date and
    ''' IsExtendedTrial from the stored record.
    ''' </summary>
    Public Function ReadLicenseXML() As String
10:     On Error GoTo L0

20:     If (mGlobal.objGlobalSettings Is Nothing) Then Exit Function
30:     Dim License As String = mGlobal.objGlobalSettings.strLicenseXML
40:     Dim xmlDoc As XmlDocument = New XmlDocument
        ' Reused for each child read of the first Data element. Children are read by position: 0
        ' license, 1 key, 2 user, 3 dateactivated, which is the order WriteLicenseXML appends
        ' them. Nothing is matched by name.
        Dim nDetails As XmlNode
        Dim strLicense As String = ""

        ' From here on, errors are skipped instead of going to L0. The early exit fires only when
        ' Err.Number is 5; any other load failure carries on, finds no Data element and returns
        ' Nothing.
        On Error Resume Next
50:     xmlDoc.LoadXml(License)
        If (Err.Number = 5) Then Exit Function

60:     Dim nlist As XmlNodeList = xmlDoc.GetElementsByTagName("Data")
70:     If (Not nlist Is Nothing) Then
80:         If (nlist.Count > 0) Then
90:             nDetails = nlist.Item(0).ChildNodes.Item(0).ChildNodes.Item(0)
100:            If (Not nDetails Is Nothing) Then
                    ' Only the license text is returned; the other three children are written
                    ' straight into module fields.
                    strLicense = nDetails.InnerText
                End If
110:            ReadLicenseXML = strLicense

120:            nDetails = nlist.Item(0).ChildNodes.Item(1).ChildNodes.Item(0)
130:            If (Not nDetails Is Nothing) Then
140:                strLicensedKey = nDetails.InnerText

                    'Stop auto-reg start
150:                If Right(strLicensedKey, 2) = "DX" Then
170:                    IsExtendedTrial = True
                        ' Used for File Format Replacement 
                        ' PDF Converter Free, PDF Protector Free
240:                Else
250:                    IsExtendedTrial = False
270:                End If
                    ' Stop auto-reg over
280:            End If

290:            nDetails = nlist.Item(0).ChildNodes.Item(2).ChildNodes.Item(0)
300:            If (Not nDetails Is Nothing) Then
                    ' Just above, IsExtendedTrial is set to True exactly when the key ends in DX,
                    ' and to False for any other key.
                    strRegisteredEmail = nDetails.InnerText
                End If

310:            On Error Resume Next
320:            nDetails = nlist.Item(0).ChildNodes.Item(3).ChildNodes.Item(0)
330:            If (Not nDetails Is Nothing) Then
                    strDateActivated = nDetails.InnerText
                End If
340:        End If
350:    End If

370:    xmlDoc = Nothing
380:    nlist = Nothing
390:    nDetails = Nothing

400:    Exit Function
' Reached only for errors raised before Resume Next takes over.
L0:
410:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.ReadLicenseXML")
    End Function

    ''' <summary>
    ''' Puts the license text and the current key, email and activation date into a tblReg root
    ''' holding one Data element, then hands the XML string to the settings object. Returns True on
    ''' success. Returns False when there is no settings object or an error occurs.
    ''' </summary>
    Public Function WriteLicenseXML(ByVal strTrialReg As String) As Boolean
10:     On Error GoTo L0
40:     IsExtendedTrial = False

50:     Dim xmlDoc As XmlDocument = New XmlDocument
60:     Dim rootElement As XmlElement = xmlDoc.CreateElement("tblReg")
70:     Dim detailsNode As XmlNode = rootElement.AppendChild(xmlDoc.CreateElement("Data"))
        ' Children are appended as license, key, user, dateactivated, and ReadLicenseXML depends
        ' on this order. IsExtendedTrial is reset to False first and set again only for a
        ' non-empty key that ends in DX.
        Dim childNode As XmlNode
80:     childNode = detailsNode.AppendChild(xmlDoc.CreateElement("license"))
90:     childNode.InnerText = strTrialReg

100:    childNode = detailsNode.AppendChild(xmlDoc.CreateElement("key"))
110:    childNode.InnerText = strLicensedKey
120:    If strLicensedKey <> "" Then
            'Stop auto-reg start
130:        If Right(strLicensedKey, 2) = "DX" Then
150:            IsExtendedTrial = True
                ' Used for File Format Replacement 
                ' PDF Converter Free, PDF Protector Free
220:        Else
230:            IsExtendedTrial = False
250:        End If
            ' Stop auto-reg over
260:    End If

270:    childNode = detailsNode.AppendChild(xmlDoc.CreateElement("user"))
280:    childNode.InnerText = strRegisteredEmail

290:    childNode = detailsNode.AppendChild(xmlDoc.CreateElement("dateactivated"))
300:    childNode.InnerText = strDateActivated

310:    xmlDoc.AppendChild(rootElement)
        ' Without a settings object nothing is stored and the result stays False.
        If (mGlobal.objGlobalSettings Is Nothing) Then Exit Function
320:    mGlobal.objGlobalSettings.WriteRegLicense(xmlDoc.InnerXml)

330:    xmlDoc = Nothing
340:    rootElement = Nothing
350:    detailsNode = Nothing
360:    childNode = Nothing

        Return True
' An error here is reported, and the function returns the default False.
L0:
380:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.WriteLicenseXML")
    End Function

    ''' <summary>
    ''' Writes a dated trial record so that trial days count from that date. Normally the date is
    ''' the install folder's creation date; with an extended-trial key it is today. The ISO string
    ''' passes through GetCuluturedDate before it reaches fncBuildRegText.
    ''' </summary>
    Public Function subMarkItem(Optional blnExtendedTrialKey As Boolean = False) As Boolean
10:     On Error GoTo L0

20:     Dim strTrialReg As String

30:     If blnExtendedTrialKey = False Then
40:         strTrialReg = fncBuildRegText(fncGetUniqueString, mFileHandling.GetCuluturedDate(fncISODate(GetInstallationFolderCreationDate)))
50:     Else
60:         strTrialReg = fncBuildRegText(fncGetUniqueString, mFileHandling.GetCuluturedDate(fncISODate(Now)))
70:     End If

80:     Return WriteLicenseXML(strTrialReg)
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.TagItem")
    End Function

    ''' <summary>
    ''' Concatenates the version caption, the product code, a semicolon, the unique string, a
    ''' semicolon and an optional ISO date. There is no separator between the caption and the code.
    ''' The date is added only for years after 1950, so the default Nothing date (year 1) gives the
    ''' undated form that marks a registered install. Example: unique string U and no date give
    ''' caption, then code, then ;U;.
    ''' </summary>
    Public Function fncBuildRegText(ByVal strUniqueString As String, Optional dteDate As Date = Nothing) As String
10:     Dim strRegText As String = ""
20:     On Error Resume Next
30:     Dim strProduct As String
40:     Dim strVersion As String

50:     strProduct = "PTPA.v24110"
60:     strVersion = "PDF to PDF/A for Windows"
70:     strRegText = strProduct & ";" & strUniqueString & ";"
80:     If (Year(dteDate) > 1950) Then
90:         strRegText = strRegText & fncISODate(dteDate)
100:    End If
110:    strRegText = strVersion & strRegText

120:    Return strRegText
130:    Err.Clear()

140:    Exit Function
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.Initialize")
    End Function

    ''' <summary>
    ''' The install folder's creation date serves as the machine-specific part of every registration
    ''' text, so a recreated folder changes every expected string.
    ''' </summary>
    Public Function fncGetUniqueString() As String
        Return fncISODate(GetInstallationFolderCreationDate)
    End Function


    ''' <summary>
    ''' If an error occurs or no directory info comes back, the result is the default Date, whose
    ''' year is 1.
    ''' </summary>
    Public Function GetInstallationFolderCreationDate() As Date
10:     On Error Resume Next
20:     Dim di As System.IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(GetAppFolderPath())
30:     If Not di Is Nothing Then
40:         GetInstallationFolderCreationDate = di.CreationTime
50:     End If
60:     Err.Clear()
    End Function

    ''' <summary>
    ''' Stamps today as the activation date. It then writes either the undated registered record or,
    ''' for an extended-trial key, a trial record dated today through subMarkItem. In that second
    ''' branch the return value is left at False.
    ''' </summary>
    Public Function SaveLicenseToSettingsFile(Optional blnExtendedTrialKey As Boolean = False) As Boolean
10:     On Error GoTo L0

20:     strDateActivated = fncISODate(Now)

30:     If blnExtendedTrialKey = False Then
            Dim strTrialReg As String
40:         strTrialReg = fncBuildRegText(fncGetUniqueString())
50:         SaveLicenseToSettingsFile = WriteLicenseXML(strTrialReg)
60:     Else
70:         Call subMarkItem(blnExtendedTrialKey)
80:     End If

90:     Exit Function
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.SaveLicenseToSettings")
    End Function


    ''' <summary>
    ''' Returns -1 when the stored text equals the undated registration text. Otherwise it returns
    ''' the days left in the trial, or 0 when no dated text within the allowed window matches.
    ''' </summary>
    Public Function fncGetTrialDaysRemaining() As Integer
10:     On Error GoTo L0

        ' Set to 15 for the two fixed trial addresses and 30 otherwise. The email is tested before
        ' ReadLicenseXML runs below, so the value checked is the one left by an earlier read.
        Dim intAllowedDays As Integer
        ' Ends up as the age in days of the matching dated text. If nothing matches, the For loop
        ' leaves it at intAllowedDays + 1, which maps to 0 days left.
        Dim intTemp As Integer
        Dim strLicense As String
        Dim strUniqueString As String
        Dim strTestText As String
        Dim strRegText As String
        ' Worked example: with 30 allowed days, a trial dated 4 days ago matches at intTemp 4 and
        ' gives 26. A match at intTemp 30 gives 0, the same as no match. Dates in the future or
        ' older than the window never match.
        Dim intAvailableTrialDays As Integer

        intAvailableTrialDays = 0

20:     If LCase(strRegisteredEmail) = "demo@vendor.example" Or LCase(strRegisteredEmail) = "extendedtrial@vendor.example" Then
30:         intAllowedDays = intExtendedTrialDays
40:     Else
50:         intAllowedDays = intTotalTrialDays
60:     End If

90:     strLicense = ReadLicenseXML()
70:     strUniqueString = fncGetUniqueString()
80:     strTestText = fncBuildRegText(strUniqueString)
100:    If Trim(strTestText) <> Trim(strLicense) Then
            ' Subscription will auto-reg for file format when DX key is applied whereas for trial days, it will not auto-reg.
110:        For intTemp = 0 To intAllowedDays
120:            strRegText = fncBuildRegText(strUniqueString, DateAdd(DateInterval.Day, -intTemp, Now))
130:            If strRegText = strLicense Then
140:                Exit For
                End If
160:        Next
170:        If intTemp = intAllowedDays + 1 Then
180:            intAvailableTrialDays = 0
190:        Else
200:            intAvailableTrialDays = intAllowedDays - intTemp
210:        End If
220:    Else
230:        intAvailableTrialDays = -1
240:    End If

        ' -1 is a marker that subGetLicense reads as registered, not as a day count.
        Return intAvailableTrialDays
L0:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.Apply")
    End Function

    ''' <summary>
    ''' Clears the flags and maps the days left onto them: -1 means registered and evaluating, 0
    ''' means the trial is over, and above 0 means evaluating. When neither flag is set and
    ''' prompting is allowed, it opens the registration dialog. Any other negative value leaves
    ''' every flag False. The result comes from blnValid, which only the Select sets to True.
    ''' </summary>
    Public Function subGetLicense(Optional ByVal blnPromptToRegister As Boolean = True) As Boolean

        'Does the work of reading licensing stuff intially

10:     On Error GoTo L0

        Dim strMsg As String
        Dim blnTrialOver As Boolean = False
        Dim blnValid As Boolean = False

30:     blnRegistered = False
40:     blnEval = False

50:     blnTrialOver = False

80:     intRemainingdays = fncGetTrialDaysRemaining()
90:     strMsg = LNGUNREG & " PeldeNor PDF to PDF/A!"

100:    Select Case intRemainingdays
            ' Reached only on an exact, trimmed match with the undated text.
            Case -1
110:            blnRegistered = True
120:            blnValid = True
130:            blnEval = True
140:        Case 0
150:            strMsg = strMsg & vbCrLf & LNGTRIALENDED
160:            blnTrialOver = True
170:            blnEval = False
180:        Case Is > 0
190:            blnEval = True
200:            blnValid = True
210:    End Select

220:    If blnRegistered = False Then
230:        If blnEval = False Then
240:            If blnPromptToRegister = True Then
                    ' The dialog's result replaces blnEval, so later calls to IsTrialOver and
                    ' IsValidCall see the outcome of registration.
                    blnEval = fncRegisterNow()
                End If
250:            If blnEval = False And blnTrialOver = True Then
260:                blnValid = False
270:            End If
280:        End If
290:    End If

        Return blnValid
L0:
310:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.LoadLicense")
    End Function

    ''' <summary>
    ''' Shows the license dialog modally, then reads the module flags, so the result reflects
    ''' whatever the dialog left in blnEval or blnRegistered. Errors are cleared and give False.
    ''' </summary>
    Public Function fncRegisterNow() As Boolean
10:     On Error GoTo L0

20:     Dim dlg As New fLicense
        dlg.ShowDialog()

30:     Return (blnEval Or blnRegistered)
L0:
70:     Err.Clear()
    End Function

    Public Sub PopupMessage(ByVal strMsg As String)
10:     On Error GoTo L0
        MsgBox(strMsg, vbInformation, "PeldeNor PDF to PDF/A")

150:    Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.PopupMessage")
    End Sub


    ''' <summary>
    ''' Chooses an app code from the key's suffix: PRO gives FPWPRO, SU gives FPW, and anything else
    ''' gives FPWEL. The email and key are added, escaped, only when both are non-empty, and the
    ''' page is opened through ExecuteShell.
    ''' </summary>
    Public Sub subCheckSupportSubscription(ByVal strEmail As String, ByVal strKey As String)
10:     On Error GoTo L0
20:     Dim strAppCode As String
        Dim strUrl As String

        strAppCode = ""
40:     If Right(strKey, 3) = "PRO" Then
50:         strAppCode = "FPWPRO"
60:     ElseIf Right(strKey, 2) = "SU" Then
70:         strAppCode = "FPW"
80:     Else
90:         strAppCode = "FPWEL"
100:    End If

240:    strUrl = "https://www.vendor.example/help/AppSupportSubscription.php?App=" & strAppCode
250:    If strEmail <> "" And strKey <> "" Then
260:        strUrl = "https://www.vendor.example/help/AppSupportSubscription.php?App=" & strAppCode & "&Email=" & Uri.EscapeDataString(strEmail) & "&Key=" & Uri.EscapeDataString(strKey)
270:    End If

280:    mFileHandling.ExecuteShell(strUrl, "")

290:    Exit Sub
L0:
300:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.ShowSupportSubscription2")
    End Sub

    ''' <summary>
    ''' Relies on the cached flags when either one is already True. Only when both are False does it
    ''' run subGetLicense again, which may open the registration dialog.
    ''' </summary>
    Public Function IsValidCall() As Boolean
10:     On Error GoTo L0
20:     Dim blnValid As Boolean = True

30:     If blnRegistered = False And blnEval = False Then
            blnValid = subGetLicense()
50:     Else
40:         blnValid = True
70:     End If
80:     Return blnValid
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Main.IsValidCall")
    End Function
End Module
