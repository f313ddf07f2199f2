Namespace Global.PeldeNor.PstToPdfHelper

''' <summary>
''' Module-level licence state shared by the whole application. subGetLicense sets blnRegistered,
''' blnEval and intRemainingdays. ReadLicenseXML and WriteLicenseXML set the key and the licence
''' tier flags.
''' </summary>
Public Module mLicense
    Private LNGUNREG As String = "Unregistered version!"
    Private LNGTRIALENDED As String = "The trial period is over! You need to register to use this application further!"

    Public blnRegistered As Boolean
    Public strLicensedKey As String
    Public strRegisteredEmail As String
    Public strDateActivated As String
    Public IsEnterpriseLicense As Boolean
    Public IsLimitedTeamLicense As Boolean
    Public Const intTotalTrialDays As Integer = 30

    Public blnEval As Boolean
    Public intRemainingdays As Integer

    ''' <summary>
    ''' This reflects the flags from the last subGetLicense run; it does not re-read the stored
    ''' licence.
    ''' </summary>
    Public Function IsTrialOver() As Boolean
        If (blnRegistered = False And blnEval = False) Then
            IsTrialOver = True
        Else
            IsTrialOver = False
        End If
    End Function

    ''' <summary>
    ''' Returns False only for a registered key that is not Enterprise. Trial users and Enterprise
    ''' or limited-team keys get True. With blnSilent the upgrade prompt is skipped.
    ''' </summary>
    Public Function IsProfessionalFunctionalityAllowed(Optional ByVal blnSilent As Boolean = False) As Boolean
        On Error Resume Next

        IsProfessionalFunctionalityAllowed = True
        If IsEnterpriseLicense = False And blnRegistered = True Then
            If blnSilent = False Then
                Dim intRet As MsgBoxResult
                intRet = MsgBox("This feature is part of the Enterprise License!" &
                                        vbNewLine & "Do you want to upgrade to one of this license?",
                                        MsgBoxStyle.YesNo + MsgBoxStyle.Question, "PST to PDF Converter")
                If (intRet = MsgBoxResult.Yes) Then PurchaseUrl()
            End If
            IsProfessionalFunctionalityAllowed = False
            Exit Function
        Else
            Err.Clear()
        End If
    End Function

    ''' <summary>
    ''' Builds year-month-day by hand, with the month and day padded so month 3 and day 5 become
    ''' "03" and "05".
    ''' </summary>
    Public Function fncISODate(dteDate As Date) As String
        Dim strISODate As String

        strISODate = Year(dteDate)
        strISODate = strISODate + "-" + fncTwoDigits(DatePart("m", dteDate))
        strISODate = strISODate + "-" + fncTwoDigits(DatePart("d", dteDate))

        fncISODate = strISODate
    End Function

    ''' <summary>
    ''' Pads only a one-character value; longer values pass through unchanged and an empty string
    ''' stays empty.
    ''' </summary>
    Public Function fncTwoDigits(strNumber As String) As String
        Dim strTemp As String = ""

        If Len(strNumber) = 1 Then
            strTemp = "0" & strNumber
        Else
            strTemp = strNumber
        End If

        fncTwoDigits = strTemp
    End Function

    ''' <summary>
    ''' Returns the first child of Data, which is the trial or registration text. The second to
    ''' fourth children fill the key, user and activation date by position, so the element order
    ''' written by WriteLicenseXML must not change. Returns Nothing when settings are not loaded or
    ''' loading raises error 5.
    ''' </summary>
    Public Function ReadLicenseXML() As String
        On Error GoTo L1

        'check if already loaded
        Dim strXML As String = ""
        If (objGlobalSettings Is Nothing) Then Exit Function

        'read the data
        strXML = objGlobalSettings.strLicenseXML

        'Load the XML Document with the source Data
        Dim xmlDoc As XmlDocument = New XmlDocument()
        On Error Resume Next
        xmlDoc.LoadXml(strXML)
        If Err.Number = 5 Then
            Exit Function
        End If

        Dim xmlNodes As XmlNodeList
        xmlNodes = xmlDoc.GetElementsByTagName("Data")

        Dim xmlElmn As XmlNode
        If xmlNodes IsNot Nothing Then
            If xmlNodes.Count > 0 Then
                xmlElmn = xmlNodes.Item(0).ChildNodes.Item(0).ChildNodes(0)

                If Not xmlElmn Is Nothing Then
                    ReadLicenseXML = xmlElmn.InnerText
                End If

                xmlElmn = xmlNodes.Item(0).ChildNodes.Item(1).ChildNodes(0)
                If Not xmlElmn Is Nothing Then

                    strLicensedKey = xmlElmn.InnerText
                    ' The key suffix decides the tier: "EL" or "ELG" means Enterprise, and "LE"
                    ' means limited team, which also counts as Enterprise. WriteLicenseXML applies
                    ' the same rule, so keep both in step.
                    If Right(strLicensedKey, 2) = "EL" Or Right(strLicensedKey, 3) = "ELG" Then
                        IsEnterpriseLicense = True
                    Else
                        If Right(strLicensedKey, 2) = "LE" Then
                            IsLimitedTeamLicense = True
                            IsEnterpriseLicense = True
                        Else
                            IsEnterpriseLicense = False
                        End If
                    End If
                End If

                xmlElmn = xmlNodes.Item(0).ChildNodes.Item(2).ChildNodes(0)
                If Not xmlElmn Is Nothing Then
                    strRegisteredEmail = xmlElmn.InnerText
                End If

                On Error Resume Next
                xmlElmn = xmlNodes.Item(0).ChildNodes.Item(3).ChildNodes(0)
                If Not xmlElmn Is Nothing Then
                    strDateActivated = xmlElmn.InnerText
                End If
            End If
        End If

        xmlDoc = Nothing
        xmlNodes = Nothing
        xmlElmn = Nothing

        Exit Function

L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.ReadLicenseXML")
    End Function

    ''' <summary>
    ''' Writes tblReg/Data with the children license, key, user and dateactivated in that order. The
    ''' tier flags are reset first, so an empty key leaves both of them False.
    ''' </summary>
    Public Function WriteLicenseXML(strTrialReg As String) As Boolean
        On Error GoTo L0
        Dim xmlDoc As XmlDocument, xmlReg As XmlElement, xmlNode As XmlNode, xmlElmn As XmlNode

        IsEnterpriseLicense = False
        IsLimitedTeamLicense = False

        xmlDoc = New XmlDocument()

        xmlReg = xmlDoc.CreateElement("tblReg")
        xmlElmn = xmlReg.AppendChild(xmlDoc.CreateElement("Data"))

        xmlNode = xmlElmn.AppendChild(xmlDoc.CreateElement("license"))
        xmlNode.InnerText = strTrialReg

        xmlNode = xmlElmn.AppendChild(xmlDoc.CreateElement("key"))
        xmlNode.InnerText = strLicensedKey

        If strLicensedKey <> "" Then
            If Right(strLicensedKey, 2) = "EL" Or Right(strLicensedKey, 3) = "ELG" Then
                IsEnterpriseLicense = True
            Else
                If Right(strLicensedKey, 2) = "LE" Then
                    IsLimitedTeamLicense = True
                    IsEnterpriseLicense = True
                Else
                    IsEnterpriseLicense = False
                End If
            End If
        End If

        xmlNode = xmlElmn.AppendChild(xmlDoc.CreateElement("user"))
        xmlNode.InnerText = strRegisteredEmail

        xmlNode = xmlElmn.AppendChild(xmlDoc.CreateElement("dateactivated"))
        xmlNode.InnerText = strDateActivated

        xmlDoc.AppendChild(xmlReg)
        ' Nothing is stored while settings are not loaded.
        If (objGlobalSettings Is Nothing) Then Exit Function

        objGlobalSettings.WriteRegLicense(xmlDoc.InnerXml)

        xmlDoc = Nothing
        xmlReg = Nothing
        xmlElmn = Nothing
        xmlNode = Nothing

        Exit Function

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.WriteLicenseXML")
    End Function

    ''' <summary>
    ''' Writes a trial marker. By default it is dated from the installation folder's creation date,
    ''' so the trial count runs from installation. With blnExtendedTrialKey it is dated today, which
    ''' restarts the count.
    ''' </summary>
    Public Sub subMarkItem(Optional blnExtendedTrialKey As Boolean = False)
        On Error GoTo L0

        Dim strLocalPath As String, strIsoDate As String

        If blnExtendedTrialKey = False Then
            strIsoDate = fncISODate(GetInstallationFolderCreationDate())
            strLocalPath = fncBuildRegText(fncGetUniqueString, GetCuluturedDate(strIsoDate))
        Else
            strIsoDate = fncISODate(Now())
            strLocalPath = fncBuildRegText(fncGetUniqueString, GetCuluturedDate(strIsoDate))
        End If

        Call WriteLicenseXML(strLocalPath)

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.TagItem")
    End Sub

    ''' <summary>
    ''' The text is the fixed product prefix, "PTPDF.v1.0.0;", the unique string, ";" and an
    ''' optional ISO date. A date in 1950 or earlier, including the Nothing default of year 1, adds
    ''' no date part. That dateless form is what fncGetTrialDaysRemaining treats as registered.
    ''' </summary>
    Public Function fncBuildRegText(strUniqueString As String, Optional ByVal dteDate As Date = Nothing) As String
        On Error Resume Next

        Dim strRegText As String
        strRegText = "PTPDF.v1.0.0;" & strUniqueString & ";"

        If (Year(dteDate) > 1950) Then
            strRegText = strRegText & fncISODate(dteDate)
        End If

        strRegText = "PST to PDF Converter" & strRegText
        fncBuildRegText = strRegText

        Exit Function

        Err.Clear()

        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.Initialize")
    End Function

    ''' <summary>
    ''' Every stored marker embeds this value, so a different folder creation date makes every
    ''' marker stop matching.
    ''' </summary>
    Public Function fncGetUniqueString() As String
        fncGetUniqueString = fncISODate(GetInstallationFolderCreationDate())
    End Function

    ''' <summary>
    ''' On any error the default Date value is returned, because errors are suppressed.
    ''' </summary>
    Public Function GetInstallationFolderCreationDate() As DateTime
        On Error Resume Next
        Dim objDirectory As IO.DirectoryInfo
        objDirectory = My.Computer.FileSystem.GetDirectoryInfo(GetAppFolderPath)

        If Not objDirectory Is Nothing Then
            GetInstallationFolderCreationDate = objDirectory.CreationTime
        Else
            Err.Clear()
        End If

    End Function

    ''' <summary>
    ''' Stamps today as the activation date, then writes the dateless marker that counts as
    ''' registered. With blnExtendedTrialKey it writes a trial marker dated today instead.
    ''' </summary>
    Public Function SaveLicenseToSettingsFile(Optional blnExtendedTrialKey As Boolean = False) As Boolean
        On Error GoTo L0

        strDateActivated = fncISODate(Now())

        If blnExtendedTrialKey = False Then
            Dim strData As String = fncBuildRegText(fncGetUniqueString(),)
            SaveLicenseToSettingsFile = WriteLicenseXML(strData)
        Else
            subMarkItem(blnExtendedTrialKey)
        End If

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.SaveLicenseToSettings")
    End Function

    ''' <summary>
    ''' Returns -1 when the stored text equals the dateless marker. Otherwise it tries dates from
    ''' today back to 30 days ago. A marker dated 12 days ago stops at i = 12 and gives 30 - 12 =
    ''' 18. No match ends at i = 31 and gives 0, and a match exactly 30 days back also gives 0.
    ''' </summary>
    Public Function fncGetTrialDaysRemaining() As Integer
        On Error GoTo L0

        Dim strLocalPath As String

        strLocalPath = ReadLicenseXML()

        Dim strRegText As String, strOldRegText As String, strUniqueString As String
        Dim i As Integer, j As Integer

        j = intTotalTrialDays

        strUniqueString = fncGetUniqueString()
        strRegText = fncBuildRegText(strUniqueString)

        If Trim(strRegText) <> Trim(strLocalPath) Then
            For i = 0 To j
                strOldRegText = fncBuildRegText(strUniqueString, DateAdd("d", (i * -1), Now()))
                If strOldRegText = strLocalPath Then Exit For
            Next i

            If i = j + 1 Then
                fncGetTrialDaysRemaining = 0
            Else
                fncGetTrialDaysRemaining = j - i
            End If
        Else
            fncGetTrialDaysRemaining = -1
        End If

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.Apply")
    End Function

    ''' <summary>
    ''' Only a trial that has ended, with the registration dialog closed unregistered, explicitly
    ''' sets False. Values below -1 match no case, which leaves both flags False and opens the
    ''' registration dialog.
    ''' </summary>
    Public Function subGetLicense() As Boolean
        On Error GoTo L0

        Dim strlicense As String
        Dim blnIsTrialOver As Boolean = False

        blnRegistered = False
        blnEval = False
        intRemainingdays = fncGetTrialDaysRemaining()
        strlicense = LNGUNREG & " PST to PDF Converter!"

        Select Case intRemainingdays
            Case -1
                blnRegistered = True
                subGetLicense = True
                blnEval = True
            Case 0
                strlicense = strlicense & vbNewLine & LNGTRIALENDED
                blnIsTrialOver = True
                blnEval = False
            Case Is > 0
                blnEval = True
                subGetLicense = True
        End Select

        If blnRegistered = False Then
            If blnEval = False Then
                blnEval = fncRegisterNow()
                If blnEval = False And blnIsTrialOver = True Then
                    subGetLicense = False
                End If
            End If
        End If

        Exit Function

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.LoadLicense")
    End Function

    ''' <summary>
    ''' Without both a registered email and key, this opens the page with only the application id.
    ''' Otherwise both values are URL-escaped into the query.
    ''' </summary>
    Public Sub subCheckSupportSubscription()
        On Error GoTo L0

        Dim strUrl As String, strApp As String

        strUrl = "https://www.peldenor.example/help/AppSupportSubscription.php?App=PTPDFC"
        If blnRegistered = True Then
            If strRegisteredEmail <> "" And strLicensedKey <> "" Then
                strApp = "PTPDFC"
                strUrl = "https://www.peldenor.example/help/AppSupportSubscription.php?App=" & strApp &
                    "&Email=" & Uri.EscapeDataString(strRegisteredEmail) & "&Key=" & Uri.EscapeDataString(strLicensedKey)
            End If
        End If
        Call ExecuteShell(strUrl)
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.ShowSupportSubscription")
    End Sub

    ''' <summary>
    ''' Does the same lookup, using the given email and key instead of the stored ones.
    ''' </summary>
    Public Sub subCheckSupportSubscription(ByVal strEmail As String, ByVal strKey As String)
        On Error GoTo L0

        Dim strUrl As String, strApp As String

        strUrl = "https://www.peldenor.example/help/AppSupportSubscription.php?App=PTPDFC"
        If strEmail <> "" And strKey <> "" Then
            strApp = "PTPDFC"
            strUrl = "https://www.peldenor.example/help/AppSupportSubscription.php?App=" & strApp &
                "&Email=" & Uri.EscapeDataString(strEmail) & "&Key=" & Uri.EscapeDataString(strKey)
        End If
        Call ExecuteShell(strUrl)

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.ShowSupportSubscription2")
    End Sub

    ''' <summary>
    ''' Reruns the full licence check, which can show the registration dialog, only when neither
    ''' flag is set.
    ''' </summary>
    Public Function IsValidCall() As Boolean
        On Error GoTo L0

        IsValidCall = True

        If (blnRegistered = False And blnEval = False) Then
            IsValidCall = subGetLicense()
        Else
            IsValidCall = True
        End If

        Exit Function

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Main.IsValidCall")
    End Function

    ''' <summary>
    ''' The dialog changes the module flags, and the result is read from them after it closes. Any
    ''' error returns False.
    ''' </summary>
    Public Function fncRegisterNow() As Boolean
        On Error GoTo L0

        Dim frmLicense As fLicense
        frmLicense = New fLicense
        frmLicense.blnStartupMode = True
        frmLicense.ShowDialog()
        fncRegisterNow = blnRegistered Or blnEval

        Exit Function

L0:
        Err.Clear()
    End Function
End Module

End Namespace
