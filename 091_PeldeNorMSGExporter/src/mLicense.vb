''' <summary>
''' Tracks the license and trial state in shared public flags and stores it as a small XML record
''' kept by objGlobalSettings. WriteLicenseXML builds a tblReg/Data record with license, key, user
''' and dateactivated children, and ReadLicenseXML reads those children back by position while
''' refreshing the key and email globals. The license text is built by fncBuildRegText from the
''' install folder's creation date, with or without an activation date. fncGetTrialDaysRemaining
''' compares the stored text against rebuilt candidates to count the days left. subGetLicense runs
''' that check and sets blnRegistered and blnEval, and it opens the fLicense dialog when neither
''' ends up set.
''' </summary>
Module mLicense

#Region " Control variables "
    Public blnRegistered As Boolean
    Public blnEval As Boolean
    Public strLicensedKey As String
    Public strRegisteredEmail As String
    Public strDateActivated As String
    ''' <summary>
    ''' Holds the last result of fncGetTrialDaysRemaining: -1 when registered, 0 when the trial has
    ''' run out, otherwise the number of days left.
    ''' </summary>
    Public intRemainingdays As Integer
    Public Const intTotalTrialDays As Integer = 30
    Public Const intExtendedTrialDays As Integer = 15
    ''' <summary>
    ''' Set when the stored key ends in "EL" or "DX", or by the team-settings shortcut in
    ''' subGetLicense.
    ''' </summary>
    Public IsEnterpriseLicense As Boolean
    Public IsExtendedTrial As Boolean
    Public IsEnterpriseSetup As Boolean

#End Region

#Region " Public Properties "

#End Region

#Region " Internal functions "

#End Region

#Region " exported properties and methods "
    ''' <summary>
    ''' The trial counts as over only when both flags are False, which is what subGetLicense leaves
    ''' after a lapsed trial and a failed registration dialog.
    ''' </summary>
    Public Function IsTrialOver() As Boolean
        If Not blnRegistered And Not blnEval Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function fncISODate(ByVal dteDate As Date) As String
        ' Builds a year-month-day string, padding month and day, so month 3 becomes "03". The year
        ' is not padded.
        Dim ISODate As String = Year(dteDate)
        ISODate = ISODate & "-" & fncTwoDigits(DatePart("m", dteDate))
        ISODate = ISODate & "-" & fncTwoDigits(DatePart("d", dteDate))
        Return ISODate
    End Function

    Public Function fncTwoDigits(ByVal strNumber As String) As String
        ' Only a one-character value gets a leading zero, so "7" becomes "07" and "12" is returned
        ' as it is.
        If Len(strNumber) = 1 Then
            Return "0" & strNumber
        Else
            Return strNumber
        End If
    End Function
    Public Function ReadLicenseXML() As String

        Dim lxLicenseReg As System.Xml.XmlDocument
        Dim strSetting As String
        Dim xeDataNode As System.Xml.XmlNode
        Dim objDataNList As System.Xml.XmlNodeList
        Dim strLicense As String = ""
        ' If objGlobalSettings is missing, the function returns Nothing before it parses anything.
        On Error GoTo L1
        If objGlobalSettings Is Nothing Then
            Return Nothing
        End If
        strSetting = objGlobalSettings.strLicenseXML

        lxLicenseReg = New System.Xml.XmlDocument


        ' From here on, errors resume at the next line instead of jumping to L1, so a malformed
        ' record gives partial or empty results rather than the handler.
        On Error Resume Next
        lxLicenseReg.LoadXml(strSetting)
        ' If LoadXml fails with error 5, the function exits at once and returns no license text.
        If Err.Number = 5 Then Exit Function
        objDataNList = lxLicenseReg.GetElementsByTagName("Data")
        If Not objDataNList Is Nothing Then
            If objDataNList.Count > 0 Then
                ' Children are read by index in the order WriteLicenseXML appends them: 0 license,
                ' 1 key, 2 user, 3 dateactivated. ChildNodes(0) of each is its text node.
                xeDataNode = objDataNList.Item(0).ChildNodes.Item(0).ChildNodes(0)
                If Not xeDataNode Is Nothing Then
                    strLicense = xeDataNode.InnerText
                End If
                xeDataNode = objDataNList.Item(0).ChildNodes.Item(1).ChildNodes(0)
                If Not xeDataNode Is Nothing Then
                    strLicensedKey = xeDataNode.InnerText

                    ' A key ending in "DX" sets both flags, a key ending in "EL" sets only the
                    ' enterprise flag, and any other key clears both.
                    If Right(strLicensedKey, 2) = "EL" Or Right(strLicensedKey, 2) = "DX" Then
                        If Right(strLicensedKey, 2) = "DX" Then
                            IsExtendedTrial = True
                        End If
                        IsEnterpriseLicense = True
                    Else
                        IsExtendedTrial = False
                        IsEnterpriseLicense = False
                    End If
                End If

                xeDataNode = objDataNList.Item(0).ChildNodes.Item(2).ChildNodes(0)
                If Not xeDataNode Is Nothing Then
                    strRegisteredEmail = xeDataNode.InnerText
                End If

                On Error Resume Next
                xeDataNode = objDataNList.Item(0).ChildNodes.Item(3).ChildNodes(0)
                If Not xeDataNode Is Nothing Then
                    strDateActivated = xeDataNode.InnerText
                End If
            End If
        End If
        lxLicenseReg = Nothing
        objDataNList = Nothing
        xeDataNode = Nothing
        ' Returns the license text, which fncGetTrialDaysRemaining compares against the strings
        ' built by fncBuildRegText.
        Return strLicense
L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.ReadLicenseXML")
    End Function

    Public Function WriteLicenseXML(ByVal strTrialReg As String) As Boolean
        On Error GoTo L0
        Dim xeRootNode As System.Xml.XmlElement
        Dim xeTempNode As System.Xml.XmlNode
        Dim xeDataNode As System.Xml.XmlNode
        Dim objRereg As System.Xml.XmlDocument
        ' Both flags are reset before the key is examined, so an empty key leaves them False.
        IsEnterpriseLicense = False
        IsExtendedTrial = False
        objRereg = New System.Xml.XmlDocument
        xeRootNode = objRereg.CreateElement("tblReg")
        xeDataNode = xeRootNode.AppendChild(objRereg.CreateElement("Data"))

        xeTempNode = xeDataNode.AppendChild(objRereg.CreateElement("license"))
        xeTempNode.InnerText = strTrialReg

        xeTempNode = xeDataNode.AppendChild(objRereg.CreateElement("key"))
        ' The key, user and dateactivated elements come from the module globals, so those must be
        ' set before this is called.
        xeTempNode.InnerText = strLicensedKey
        If (strLicensedKey) <> "" Then
            If Right(strLicensedKey, 2) = "EL" Or Right(strLicensedKey, 2) = "DX" Then
                If Right(strLicensedKey, 2) = "DX" Then
                    IsExtendedTrial = True
                End If
                IsEnterpriseLicense = True

            Else
                IsExtendedTrial = False
                IsEnterpriseLicense = False

            End If
        End If

        xeTempNode = xeDataNode.AppendChild(objRereg.CreateElement("user"))
        xeTempNode.InnerText = strRegisteredEmail

        xeTempNode = xeDataNode.AppendChild(objRereg.CreateElement("dateactivated"))
        xeTempNode.InnerText = strDateActivated

        objRereg.AppendChild(xeRootNode)
        ' The whole record, with tblReg as its root, is handed to the settings object as one XML
        ' string.
        objGlobalSettings.WriteRegLicense(objRereg.InnerXml)
        objRereg = Nothing
        xeRootNode = Nothing
        xeTempNode = Nothing
        xeDataNode = Nothing
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.WriteLicenseXML")
    End Function

    Public Sub subMarkItem(Optional ByVal blnExtendedTrialKey As Boolean = False)
        On Error GoTo L0
        'Writes a key in the registry for validation on the next run
        'to verify that the application was not uninstalled and reinstalled
        'eg a folder date

        Dim strTrialReg As String
        ' The normal trial dates the record from the install folder's creation date, so
        ' reinstalling into the same folder does not restart the count. An extended trial key
        ' dates it from now, so its count starts today.
        If Not blnExtendedTrialKey Then
            strTrialReg = fncBuildRegText(fncGetUniqueString(), GetCuluturedDate(fncISODate(GetInstallationFolderCreationDate())))
        Else
            strTrialReg = fncBuildRegText(fncGetUniqueString(), GetCuluturedDate(fncISODate(Now)))
        End If

        WriteLicenseXML(strTrialReg)

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.TagItem")
    End Sub

    Public Function fncBuildRegText(ByVal strUniqueString As String, Optional ByVal dteDate As Date = Nothing) As String
        On Error Resume Next
        Dim txt As String = "MEO.v31932;" & strUniqueString & ";"
        ' A date of 1950 or earlier, including the default Nothing date, leaves out the date part.
        ' The resulting undated text is what marks a registered install.
        If Year(dteDate) > 1950 Then
            txt = txt & fncISODate(dteDate)
        End If
        ' The product name is put before the version tag and the unique string. The date, when
        ' present, comes last.
        txt = "PeldeNor Message Exporter for Outlook" & txt
        Return txt
    End Function
    Public Function fncGetUniqueString() As String
        Return fncISODate(GetInstallationFolderCreationDate())
    End Function
    ''' <summary>
    ''' If the folder cannot be read, errors are swallowed and the default Date value is returned.
    ''' </summary>
    Public Function GetInstallationFolderCreationDate() As Date
        On Error Resume Next
        Dim di As System.IO.DirectoryInfo
        di = My.Computer.FileSystem.GetDirectoryInfo(GetAppFolderPath())
        If Not (di Is Nothing) Then
            GetInstallationFolderCreationDate = di.CreationTime
        End If
        Err.Clear()
    End Function
    ''' <summary>
    ''' This function saves the license info into the database, checks for tampering with the
    ''' plugin folder and marks the item in the registry.
    ''' Return value : If saved successfully or not
    ''' Generally, used in getlicense()
    ''' </summary>
    Public Function SaveLicenseToSettingsFile(Optional ByVal blnExtendedTrialKey As Boolean = False) As Boolean
        On Error GoTo L0
        ' The activation date is set first because WriteLicenseXML and subMarkItem write
        ' strDateActivated into the record.
        strDateActivated = fncISODate(Now)
        If Not blnExtendedTrialKey Then
            Dim strTrialReg As String
            ' No date is passed here, so the stored text matches the undated string, and
            ' fncGetTrialDaysRemaining then reports the install as registered (-1).
            strTrialReg = fncBuildRegText(fncGetUniqueString())
            SaveLicenseToSettingsFile = WriteLicenseXML(strTrialReg)

        Else
            subMarkItem(blnExtendedTrialKey)
        End If

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.SaveLicenseToSettings")
    End Function

    Public Function fncGetTrialDaysRemaining() As Integer
        'Calcuates number of days remaining based on the file/folder creation date
        'Returns value 0 if checking is successful but error up the sleeve
        'Return value N is -1 for "Application is registered"
        'Return value N is N for "unregistered version"
        'Returns 0 if "NO minor crime allowed"
        On Error GoTo L0
        Dim strTrialReg As String
        strTrialReg = ReadLicenseXML()

        Dim strSaveTrial As String
        Dim strToCompare As String
        Dim i As Integer
        Dim intTotaldays As Integer
        ' Two fixed registered addresses select the shorter extended trial length, and all others
        ' get the full trial length.
        If LCase(strRegisteredEmail) = "demo@vendor.example" Or LCase(strRegisteredEmail) = "extendedtrial@vendor.example" Then
            intTotaldays = intExtendedTrialDays
        Else
            intTotaldays = intTotalTrialDays
        End If

        Dim unique As String = fncGetUniqueString()
        strSaveTrial = fncBuildRegText(unique)
        ' If the stored text equals the undated string, the install is registered. Otherwise each
        ' day back from today is tried until a dated string matches.
        If Trim(strSaveTrial) <> Trim(strTrialReg) Then
            For i = 0 To intTotaldays
                strToCompare = fncBuildRegText(unique, DateAdd("d", -i, Now))
                If strToCompare = strTrialReg Then Exit For
            Next i

            ' If nothing matched, the loop ends with i one past the limit. For example, with a
            ' 30-day trial and a record dated 10 days ago, the match is found at i = 10 and 20
            ' days remain. With no match, i is 31 and 0 is returned.
            If i = intTotaldays + 1 Then
                fncGetTrialDaysRemaining = 0

            Else
                fncGetTrialDaysRemaining = intTotaldays - i
            End If

        Else
            fncGetTrialDaysRemaining = -1 'Application is registered
        End If

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.Apply")


    End Function
    Public Function subGetLicense() As Boolean

        On Error GoTo L0
        blnRegistered = False
        blnEval = False
        Dim blnEventReportLogAllowed As Boolean
        Dim strLicenseStatusReport As String
        Dim blnTrialEndedError As Boolean = False

        IsEnterpriseLicense = False
        ' With a team settings path set and license XML ending in "EL", the trial check is skipped
        ' and the install is treated as a registered enterprise license.
        If Trim(objGlobalSettings.TeamSettingsPath) <> "" Then
            If Right(UCase(objGlobalSettings.strLicenseXML), 2) = "EL" Then
                IsEnterpriseLicense = True
                blnEval = True
                blnRegistered = True
                Return True
            End If
        End If

        intRemainingdays = fncGetTrialDaysRemaining
        strLicenseStatusReport = "Unregistered version! PeldeNor MSG Exporter for Outlook!"
        ' Any other negative value matches no case and leaves both flags False, so it also leads
        ' to the registration dialog.
        Select Case intRemainingdays
            Case -1 '   Registered
                blnRegistered = True
                subGetLicense = True
                blnEval = True
            Case 0
                'There was an error, check for minor crime
                strLicenseStatusReport = strLicenseStatusReport & vbCrLf & "The trial period of SupportCalls has lapsed! You need to register to use this application further!"
                blnTrialEndedError = True
                blnEval = False

            Case Is > 0
                'PRODUCT ACTIVATION STARTS HERE====
                blnEval = True
                subGetLicense = True
        End Select


        'Application logic -
        'Get Registered (check the registry for an entry)
        'If entry matches, then registration is OK, else check next registry entry
        If Not blnRegistered Then
            'Evaluation phase starts here, check for minor crime - INITIALIZE
            'First check whether the registration has expired

            If Not blnEval Then
                'Registration is not found and a trial period is still to run
                'Check user registration some
                blnEval = fncRegisterNow()
                ' The result is True even when the dialog fails, unless the trial had already
                ' lapsed.
                subGetLicense = True

                If Not blnEval And blnTrialEndedError Then
                    subGetLicense = False
                End If
            End If

        End If
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "License.LoadLicense")
    End Function

#Region "   Windows GUI   "

    Public Function fncRegisterNow() As Boolean
        On Error GoTo L0
        Dim objReg As fLicense
        objReg = New fLicense
        ' ShowDialog is modal, so the globals are read only after the dialog closes.
        objReg.blnStartupMode = True
        objReg.ShowDialog()
        ' The result comes from the module flags, so it depends on fLicense setting blnRegistered
        ' or blnEval.
        fncRegisterNow = blnRegistered Or blnEval
        Exit Function
L0:
        ' Errors are cleared and the function returns its default value, False.
        Err.Clear()
    End Function

#End Region
#End Region
End Module
