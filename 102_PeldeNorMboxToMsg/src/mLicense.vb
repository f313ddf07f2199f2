' Tracks the application's license and trial state in module-wide fields and stores it as a small
' XML document through objGlobalSettings. WriteLicenseXML and ReadLicenseXML share one layout, a
' Data element whose children are license, key, user and dateactivated in that order, so the
' reader finds each value by its position. The trial is checked by building a registration text
' from the installation folder's creation date and an optional activation date.
' fncGetTrialDaysRemaining rebuilds that text for each of the last 30 days and compares each one
' with the stored text. subGetLicense turns the resulting count into blnRegistered and blnEval,
' which IsValidCall and IsTrialOver read later.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Public Module mLicense
    ''' <summary>
    ''' Set True by subGetLicense only when the stored text equals the undated registration text,
    ''' which fncGetTrialDaysRemaining reports as -1.
    ''' </summary>
    Public blnRegistered As Boolean

    ''' <summary>
    ''' Filled from the key element by ReadLicenseXML and written back by WriteLicenseXML. Its last
    ''' two or three characters decide the enterprise flags.
    ''' </summary>
    Public strLicensedKey As String

    Public strRegisteredEmail As String

    ''' <summary>
    ''' Holds yyyy-MM-dd text. SaveLicenseToSettingsFile sets it to today before anything is
    ''' written.
    ''' </summary>
    Public strDateActivated As String


    Private LNGUNREG As String = "Unregistered version!"
    Private LNGTRIALENDED As String = "The trial period is over! You need to register to use this application further!"

    Const CONST_REQUIRE_LICENSE As String = "Professional Feature - Require a License"
    Const CONST_PREMIUM_FEATURE As String = "Professional Feature active for "


    ' Number of days for a trial license.
    Public Const intTotalTrialDays As Integer = 30

    ''' <summary>
    ''' True during an active trial and also when registered. subGetLicense may replace it with the
    ''' outcome of the registration dialog.
    ''' </summary>
    Public blnEval As Boolean


    ''' <summary>
    ''' Holds the result of fncGetTrialDaysRemaining: -1 when registered, 0 when expired or
    ''' unmatched, and otherwise the number of days left, up to 30.
    ''' </summary>
    Public intRemainingdays As Integer
    Public IsEnterpriseLicense As Boolean
    Public IsLimitedTeamLicense As Boolean
    Public IsEnterpriseSetup As Boolean

    ''' <summary>
    ''' Both flags False means neither registered nor in a trial. Before subGetLicense first runs,
    ''' both flags still hold their default False, so this returns True.
    ''' </summary>
    Public Function IsTrialOver() As Boolean
        ' Indicates if user is running an unregistered version.
        If blnRegistered = False And blnEval = False Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds yyyy-MM-dd text from the date parts and drops the time of day. fncTwoDigits pads
    ''' month and day, so month 3 becomes 03 and texts built on different calls compare equal
    ''' character by character.
    ''' </summary>
    Public Function fncISODate(ByVal dteDate As Date) As String
        Dim strDate As String

        strDate = VB.Year(dteDate)
        strDate = strDate & "-" & fncTwoDigits(CStr(DatePart("m", dteDate)))
        strDate = strDate & "-" & fncTwoDigits(CStr(DatePart("d", dteDate)))

        Return strDate
    End Function
    Public Function fncTwoDigits(ByVal strNumber As String) As String
        Dim strReturn As String = ""

        ' Only a single character gets a leading zero, so "7" becomes "07". Empty or longer input
        ' comes back unchanged.
        If Len(strNumber) = 1 Then
            strReturn = "0" & strNumber
        Else
            strReturn = strNumber

        End If

        Return strReturn

    End Function

    ''' <summary>
    ''' Parses the stored license XML, copies key, user and activation date into the module fields,
    ''' and returns the text of the license element. fncGetTrialDaysRemaining compares that returned
    ''' text with the registration texts it builds. Returns Nothing when the settings object is
    ''' missing or when loading raises error number 5.
    ''' </summary>
    Public Function ReadLicenseXML() As String
        On Error GoTo ReadLicense_Error

        Dim strLicenseReg As String = ""
        Dim licenseNode As System.Xml.XmlNode
        Dim licenseNodes As System.Xml.XmlNodeList

        If objGlobalSettings Is Nothing Then
            Return Nothing
        End If

        Dim strLicenseSettingsValue As String = objGlobalSettings.strLicenseXML

        ' Load XML Document String.
        Dim licenseXml As System.Xml.XmlDocument = New Xml.XmlDocument
        ' From here on, errors no longer jump to ReadLicense_Error. Execution continues, so Err
        ' must be inspected right after the load.
        On Error Resume Next
        licenseXml.LoadXml(strLicenseSettingsValue)


        If Err.Number = 5 Then
            Return Nothing
        End If

        ' Values are read by position from the first Data element: child 0 is license, 1 is key, 2
        ' is user and 3 is dateactivated, matching the order in which WriteLicenseXML appends
        ' them. ChildNodes(0) of each element is its text node.
        licenseNodes = licenseXml.GetElementsByTagName("Data")

        If Not licenseNodes Is Nothing Then
            If licenseNodes.Count > 0 Then

                ' TAG 1
                licenseNode = licenseNodes.Item(0).ChildNodes.Item(0).ChildNodes(0)

                If Not licenseNode Is Nothing Then
                    strLicenseReg = licenseNode.InnerText
                End If


                licenseNode = licenseNodes.Item(0).ChildNodes.Item(1).ChildNodes(0)

                If Not licenseNode Is Nothing Then
                    strLicensedKey = licenseNode.InnerText

                    ' Check if Enterprise License.
                    If Right(strLicensedKey, 2) = "EL" Or Right(strLicensedKey, 3) = "ELG" Then
                        ' A key ending in EL or ELG marks an enterprise license, and one ending in
                        ' LE marks a limited team license that also counts as enterprise. Nothing
                        ' in this method sets IsLimitedTeamLicense back to False; WriteLicenseXML
                        ' resets both flags.
                        IsEnterpriseLicense = True
                    ElseIf Right(strLicensedKey, 2) = "LE" Then
                        ' Limited Enterprise Users.
                        IsLimitedTeamLicense = True
                        IsEnterpriseLicense = True
                    Else
                        IsEnterpriseLicense = False
                    End If
                End If

                licenseNode = licenseNodes.Item(0).ChildNodes.Item(2).ChildNodes(0)

                If Not licenseNode Is Nothing Then
                    strRegisteredEmail = licenseNode.InnerText
                End If

                On Error Resume Next
                licenseNode = licenseNodes.Item(0).ChildNodes.Item(3).ChildNodes(0)

                If Not licenseNode Is Nothing Then
                    strDateActivated = licenseNode.InnerText
                End If
            End If
        End If


        licenseXml = Nothing
        licenseNodes = Nothing
        licenseNode = Nothing

        Return strLicenseReg

        Exit Function
ReadLicense_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.ReadLicenseXML")
    End Function


    ''' <summary>
    ''' Writes Settings to Xml.
    ''' </summary>
    ''' <param name="strTrialReg">Trial Reg Information</param>
    ''' <returns>Boolean value indicating the success of the operation.</returns>
    ''' <remarks></remarks>
    Public Function WriteLicenseXML(ByVal strTrialReg As String) As Boolean
        ' Builds tblReg/Data with four children taken from the argument and the module fields,
        ' recomputes the enterprise flags from strLicensedKey, and passes the serialized XML to
        ' objGlobalSettings.WriteRegLicense. Callers must set strLicensedKey, strRegisteredEmail
        ' and strDateActivated before calling.
        On Error GoTo WriteLicense_Error

        ' Both flags are cleared first, so an empty key or one without an enterprise suffix leaves
        ' them False.
        IsEnterpriseLicense = False
        IsLimitedTeamLicense = False

        Dim licenseXml As System.Xml.XmlDocument = New Xml.XmlDocument
        Dim licenseNode As System.Xml.XmlElement = licenseXml.CreateElement("tblReg")

        ' Add Data Node.
        Dim licenseChildNode1 As System.Xml.XmlNode = licenseNode.AppendChild(licenseXml.CreateElement("Data"))

        ' Create Child Node's
        Dim licenseChildNode2 As System.Xml.XmlNode

        ' TAG 1
        licenseChildNode2 = licenseChildNode1.AppendChild(licenseXml.CreateElement("license"))
        licenseChildNode2.InnerText = strTrialReg

        ' TAG 2
        licenseChildNode2 = licenseChildNode1.AppendChild(licenseXml.CreateElement("key"))
        licenseChildNode2.InnerText = strLicensedKey

        If strLicensedKey <> "" Then
            ' Check if Enterprise License.
            If Right(strLicensedKey, 2) = "EL" Or Right(strLicensedKey, 3) = "ELG" Then
                IsEnterpriseLicense = True
            ElseIf Right(strLicensedKey, 2) = "LE" Then
                ' Limited Enterprise Users.
                IsLimitedTeamLicense = True
                IsEnterpriseLicense = True
            Else
                IsEnterpriseLicense = False
            End If
        End If

        ' TAG 3
        licenseChildNode2 = licenseChildNode1.AppendChild(licenseXml.CreateElement("user"))
        licenseChildNode2.InnerText = strRegisteredEmail

        ' TAG 4
        licenseChildNode2 = licenseChildNode1.AppendChild(licenseXml.CreateElement("dateactivated"))
        licenseChildNode2.InnerText = strDateActivated


        licenseXml.AppendChild(licenseNode)

        ' The document is built even when the settings object is missing, but in that case nothing
        ' is stored.
        If objGlobalSettings Is Nothing Then
            Return Nothing
        End If

        objGlobalSettings.WriteRegLicense(licenseXml.InnerXml)

        licenseXml = Nothing
        licenseNode = Nothing
        licenseChildNode1 = Nothing
        licenseChildNode2 = Nothing

        Exit Function
WriteLicense_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.WriteLicenseXML")
    End Function

    ' Mark Item Offline
    Public Sub subMarkItem(Optional ByVal blnExtendedTrialKey As Boolean = False)

        On Error GoTo SaveReg_Error


        Dim strFileCode As String

        ' A normal key dates the registration text from the installation folder's creation date,
        ' while an extended trial key dates it from today, which restarts the 30-day count in
        ' fncGetTrialDaysRemaining. The ISO text passes through GetCuluturedDate before
        ' fncBuildRegText formats the date again.
        If blnExtendedTrialKey = False Then
            strFileCode = fncBuildRegText(fncGetUniqueString(), GetCuluturedDate(fncISODate(GetInstallationFolderCreationDate())))
        Else
            strFileCode = fncBuildRegText(fncGetUniqueString(), GetCuluturedDate(fncISODate(Now)))
        End If


        WriteLicenseXML(strFileCode)
        Exit Sub

SaveReg_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.TagItem")
    End Sub

    ''' <summary>
    ''' Joins the application name, a version tag, the unique string and, when dteDate's year is
    ''' after 1950, its ISO date. The default #12:00:00 AM# has year 1, so leaving out dteDate gives
    ''' the undated form that fncGetTrialDaysRemaining treats as registered.
    ''' </summary>
    Function fncBuildRegText(ByVal strUniqueString As String, Optional ByVal dteDate As Date = #12:00:00 AM#) As String
        On Error Resume Next
        Dim strReturn As String

        ' Version of the Generate Key and Unique String
        strReturn = "MBOXTM.v1.0.128;" & strUniqueString & ";"


        ' Add Date if Available
        If VB.Year(dteDate) > 1950 Then
            strReturn = strReturn & fncISODate(dteDate)
        End If

        ' Add Application Name
        strReturn = "MBOX to MSG Converter" & strReturn

        ' Return Created String
        Return strReturn
        Err.Clear()

        Exit Function
InitializeError:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.Initialize")
    End Function

    ''' <summary>
    ''' The unique string is the installation folder's creation date in ISO form. A folder created
    ''' on a different day therefore produces different registration texts.
    ''' </summary>
    Public Function fncGetUniqueString() As String

        Return fncISODate(GetInstallationFolderCreationDate())

    End Function


    Public Function GetInstallationFolderCreationDate() As DateTime


        ' If an error occurs or the directory is Nothing, the function ends without a Return and
        ' yields the default DateTime.
        On Error Resume Next

        Dim dir As System.IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(GetAppFolderPath())
        If Not dir Is Nothing Then
            Return dir.CreationTime
        End If
        Err.Clear()
    End Function

    Public Function SaveLicenseToSettingsFile(Optional ByVal blnExtendedTrialKey As Boolean = False) As Boolean
        ' Stamps strDateActivated with today. It then stores either the undated registration text,
        ' which later reads as registered, or, for an extended trial, hands off to subMarkItem,
        ' which stores a text dated today.
        On Error GoTo SaveReg_Error


        strDateActivated = fncISODate(Now())

        If blnExtendedTrialKey = False Then
            Dim strFileCode As String
            ' Return New Welcome Code.
            strFileCode = fncBuildRegText(fncGetUniqueString())

            ' Save Code in the settings
            Return WriteLicenseXML(strFileCode)

        Else
            subMarkItem(blnExtendedTrialKey)
        End If


        Exit Function
SaveReg_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.SaveLicenseToSettings")
    End Function

    ''' <summary>
    ''' Gets remaining trial days.
    ''' </summary>
    ''' <returns>Integer value representing remaining days or -1 if already registered.</returns>
    ''' <remarks></remarks>
    Public Function fncGetTrialDaysRemaining() As Integer
        ' This function will provide remaining trial days every time the function is called.
        ' So everyday by reducing the current day number from 30, you get remaining days available.

        Dim j As Integer
        Dim original_code As String
        Dim loop_code As String

        Dim i As Integer
        Dim strCode As String

        Dim strReg As String = ""

        On Error GoTo LoadCode_Error

        ' First get a code from the Local Computer.
        strReg = ReadLicenseXML()

        ' Final calculate how many trial days
        Dim intDays As Integer
        ' On this last loop if not found its mean that its more than the totalTrialDays.
        ' However if it's the same day as the base app time then no days were used so far.

        intDays = intTotalTrialDays
        ' Worked example: a stored text dated 5 days ago fails the undated comparison, matches at
        ' j = 5, and returns 30 - 5 = 25. A text dated today returns 30.
        original_code = fncGetUniqueString()

        strCode = fncBuildRegText(original_code)

        ' Equality with the undated text means a full registration, which is reported as -1.
        If Trim(strCode) <> Trim(strReg) Then
            ' Tries each day from today back to 30 days ago. ISO formatting drops the time of day,
            ' so any time on the stored day matches.
            For j = 0 To intDays
                ' Build Code based when computer is first used.
                loop_code = fncBuildRegText(original_code, DateAdd("d", -j, Now))

                ' Compare Code for Routine and get remaining days.
                If loop_code = strReg Then
                    Exit For
                End If
            Next j

            ' A loop that finishes without a match leaves j at intDays + 1 (31), meaning no day in
            ' the trial window matched, so 0 is returned. A match at j = 30 also gives 0.
            If j = intDays + 1 Then
                i = 0
            Else
                i = intDays - j
            End If
        Else
            i = -1
        End If


        Return i


        Exit Function
LoadCode_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.Apply")
    End Function


    ''' <summary>
    ''' Gets remaining trial days.
    ''' </summary>
    ''' <returns>Boolean value representing whether trial if active.</returns>
    ''' <remarks></remarks>
    Public Function subGetLicense() As Boolean
        On Error GoTo LoadCode_Error

        ' Both flags are reset so that every call works them out again from the stored settings.
        blnRegistered = False
        blnEval = False

        Dim IsShown As Boolean = False
        Dim CustomMessageBox As String


        ' Get Reamaining Days.
        intRemainingdays = fncGetTrialDaysRemaining()

        CustomMessageBox = LNGUNREG & " MBOX to MSG Converter!"

        ' -1 sets both flags and returns True. 0 adds the expiry text to the message and marks the
        ' result for the failure check below. Positive values keep the trial running. Any other
        ' negative value matches no case and leaves both flags False.
        Select Case intRemainingdays
            Case -1
                blnRegistered = True
                subGetLicense = True
                blnEval = True

            Case 0

                CustomMessageBox = CustomMessageBox & vbNewLine & LNGTRIALENDED
                IsShown = True
                blnEval = False

            Case Is > 0
                blnEval = True
                subGetLicense = True
        End Select

        ' if unregistered
        If blnRegistered = False Then
            ' and not on eval or eval expired
            If blnEval = False Then
                ' When the copy is neither registered nor in a trial, the registration dialog is
                ' shown and its outcome replaces blnEval.
                blnEval = fncRegisterNow()

                ' False is returned explicitly only when the dialog fails after an expired trial.
                ' In every other path the result is whatever a Case set, or the default False.
                If blnEval = False And IsShown = True Then
                    subGetLicense = False
                End If

            End If
        End If


        Exit Function
LoadCode_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.LoadLicense")
    End Function

    Function fncRegisterNow() As Boolean
        On Error GoTo LoadCodeNow_Error

        Dim appLicense As fLicense = New fLicense
        ' Startup mode is set before the modal dialog opens. The result is then taken from the
        ' module flags after the dialog closes, not from the dialog's return value.
        appLicense.blnStartupMode = True

        'launch registration form!
        appLicense.ShowDialog()

        fncRegisterNow = blnRegistered Or blnEval


        Exit Function
LoadCodeNow_Error:
        ' Errors are cleared without reporting, so a failure returns the default False.
        Err.Clear()
    End Function


    Public Function IsValidCall() As Boolean
        On Error GoTo LoadLicense_Error


        Dim blnResult As Boolean
        blnResult = True

        ' Settings are read again only while both flags are False. Once a trial or a registration
        ' is in place, later calls return True without reading settings.
        If blnRegistered = False And blnEval = False Then
            blnResult = subGetLicense()
        Else
            blnResult = True
        End If

        Return blnResult
        Exit Function

LoadLicense_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Main.IsValidCall")

    End Function

    Public Sub subCheckSupportSubscription()
        On Error GoTo Show_Error

        Dim strSupportLink As String = "https://www.vendor.example/help/AppSupportSubscription.php?App=MBOXTP"

        ' Email and key are appended only for a registered copy that has both values.
        ' Uri.EscapeDataString keeps characters such as @ or + intact in the query string.
        ' Otherwise the page opens with only the application parameter.
        If blnRegistered = True Then
            If strRegisteredEmail <> "" And strLicensedKey <> "" Then
                Dim strApplicationName As String = "MBOXTP"

                strSupportLink = "https://www.vendor.example/help/AppSupportSubscription.php?App=" & strApplicationName & "&Email=" & Uri.EscapeDataString(strRegisteredEmail) & "&Key=" & Uri.EscapeDataString(strLicensedKey)

            End If
        End If


        mFileHandling.ExecuteShell(strSupportLink)


        Exit Sub

Show_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.ShowSupportSubscription")

    End Sub
    ''' <summary>
    ''' Works like the parameterless overload, but takes email and key from the caller and does not
    ''' check blnRegistered.
    ''' </summary>
    Public Sub subCheckSupportSubscription(ByVal strEmail As String, ByVal strKey As String)
        On Error GoTo Show_Error

        Dim strSupportLink As String = "https://www.vendor.example/help/AppSupportSubscription.php?App=MBOXTP"


        If strEmail <> "" And strKey <> "" Then
            Dim strApplicationName As String = "MBOXTP"

            strSupportLink = "https://www.vendor.example/help/AppSupportSubscription.php?App=" & strApplicationName & "&Email=" & Uri.EscapeDataString(strEmail) & "&Key=" & Uri.EscapeDataString(strKey)
        End If


        mFileHandling.ExecuteShell(strSupportLink)


        Exit Sub

Show_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.ShowSupportSubscription2")

    End Sub


End Module
