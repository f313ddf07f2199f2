''' <summary>
''' Shared helpers for a time-sheet add-in: registry-backed settings and per-site credentials, text,
''' number and date conversions, combo-box filling, keystroke filters, a named-pipe sender and
''' shutdown. Credentials take one path: ReadCredential and SaveCredential reduce a site URL to its
''' root with AddHTTPToSite and GetRootSiteURL, make it a single registry subkey name with
''' EncodeFolderPath, and then read or write encrypted values through ReadSettingFromRegistry and
''' WriteSettingToRegistry. The values live in shared variables (UserName, Password, Domain,
''' AuthenticationMode, STS, urn2, urn3), so ReadCredential must run before code that uses them, and
''' those variables must be set before SaveCredential runs. Most procedures either swallow errors
''' with On Error Resume Next or send them to subGlobalErrorHandler along with the failing line
''' number from Erl. subEnd releases the popup form, settings and session objects, and PopupMessage
''' does nothing once that form has been cleared.
''' </summary>
Public Module mCommonCodes
    ''' <summary>
    ''' Action keywords kept as plain strings, so any value compared against them must match this
    ''' exact spelling and case.
    ''' </summary>
    Public Const ACTION_PUBLISH As String = "PUBLISH"
    Public Const ACTION_WITHDRAW As String = "WITHDRAW"
    Public Const PRODUCT_TITLE As String = "Personal TimeSheet SP"
    ''' <summary>
    ''' File names for the local cached lists; both are plain names, so callers decide which folder
    ''' they go into.
    ''' </summary>
    Public Const LOCAL_ACTIVITIES_FILE As String = "ProjectsCached.txt"
    Public Const LOCAL_PROJECTS_FILE As String = "ActivitiesCached.txt"
    ''' <summary>
    ''' Also the default title that PopupMessage passes to the popup form.
    ''' </summary>
    Public Const TOOLBARNAME As String = "Personal TimeSheet Common Library"
    Public Const TEAMPROJECTSCLIENT As String = "PeldeNor.PersonalTimeSheetClientSP"
    Public Const TEAMPROJECTSTATISTICS As String = "PeldeNor.PersonalTimeSheetOLAPManager"
    Public Const TEAMPROJECTSADMIN As String = "PeldeNor.PersonalTimeSheetManagerSP"
    Public Const TEAMPROJECTS_ADMIN_PDF As String = "PersonalTimeSheetSP.pdf"
    ''' <summary>
    ''' IsCustomFieldList tests this prefix with a three-character Left, so a prefix of another
    ''' length would need that test changed as well.
    ''' </summary>
    Public Const CUSTOM_LIST_PREFIX As String = "CL_"
    ''' <summary>
    ''' GetCustomFieldDataType strips this prefix and IsCustomFieldOthers tests it with a
    ''' three-character Left, so its length is tied to both.
    ''' </summary>
    Public Const CUSTOM_FIELD_PREFIX As String = "CF_"

    ''' <summary>
    ''' Writes the embedded OLAP resource bytes to strDBPath, replacing any file already there, and
    ''' returns True. A failure such as a missing folder or a locked file leads to L0, which returns
    ''' False after the error is reported.
    ''' </summary>
    Function ExtractOLAP_MDB(ByVal strDBPath As String) As Boolean
        '10
        On Error GoTo L0

        '20
        IO.File.WriteAllBytes(strDBPath, My.Resources.CommonResource.OLAP)

        '310
        Return True
        Exit Function
L0:
        ' The result is set to False before the handler runs, so the caller gets False even when
        ' the handler returns normally.
        ExtractOLAP_MDB = False
        '320
        subGlobalErrorHandler(Err, Erl, "ExtractOLAP_MDB")
    End Function

    ''' <summary>
    ''' Returns the number of days in a month numbered 1 to 12. For February it tests the current
    ''' year from Now, not a year argument: in a year divisible by 4 it returns 29, otherwise 28.
    ''' Any number outside 1 to 12, such as 0 or 13, falls to Case Else and returns 30.
    ''' </summary>
    Public Function TotalDays(intMonth As Integer) As Integer
        '10
        On Error Resume Next
        '20
        Select Case intMonth
            ' These are the months that have 31 days.
            Case 1, 3, 5, 7, 8, 10, 12
                '30
                TotalDays = 31
                '40
            Case 2
                '50
                If Year(Now()) Mod 4 = 0 Then
                    '60
                    TotalDays = 29
                    '70
                Else
                    '80
                    TotalDays = 28
                    '90
                End If
                '100
            Case Else
                '110
                TotalDays = 30
                '120
        End Select
        '130
        Err.Clear()
    End Function

    ''' <summary>
    ''' Maps a prefixed field name to the VariantType of the matching custom field. The prefix is
    ''' removed wherever it appears and underscores become spaces, so "CF_Hourly_Rate" is looked up
    ''' as "Hourly Rate". Dictionary keys must therefore use spaces. The stored name is then
    ''' compared with the lookup name after trimming and lowering both. Type "Currency" gives
    ''' Currency, "Numeric" gives Long, "Date/Time" gives Date and "Yes/No" gives Boolean. Any other
    ''' type, a name not in the dictionary, or a Nothing entry gives String.
    ''' </summary>
    Public Function GetCustomFieldDataType(ByVal OutlookField As String) As VariantType
        '10
        On Error GoTo L0

        '20
        Dim strField As String = ""
        '30
        strField = Replace(OutlookField, CUSTOM_FIELD_PREFIX, "")
        '40
        strField = Replace(strField, "_", " ")
        '50
        If objMySettings.objCustomFields.dicList.ContainsKey(strField) Then
            '60
            '70
            '80
            On Error Resume Next
            '90
            Dim objCustomField As cCustomField = objMySettings.objCustomFields.dicList(strField)
            '100
            Call Err.Clear()
            '110
            If Not objCustomField Is Nothing Then
                '120
                If Trim(LCase(objCustomField.Name)) = Trim(LCase(strField)) Then
                    '130
                    If objCustomField.Type = "Currency" Then
                        '140
                        GetCustomFieldDataType = VariantType.Currency
                        '150
                    ElseIf objCustomField.Type = "Numeric" Then
                        '160
                        GetCustomFieldDataType = VariantType.Long
                        '170
                    ElseIf objCustomField.Type = "Date/Time" Then
                        '180
                        GetCustomFieldDataType = VariantType.Date
                        '190
                    ElseIf objCustomField.Type = "Yes/No" Then
                        '200
                        GetCustomFieldDataType = VariantType.Boolean
                        '210
                    Else
                        '220
                        GetCustomFieldDataType = VariantType.String
                        '230
                    End If
                    '240
                End If
                '250
            Else
                '260
                GetCustomFieldDataType = VariantType.String
                '270
            End If
            '280
        Else
            '290
            GetCustomFieldDataType = VariantType.String
            '300
        End If
        '310
        Exit Function
' Reached only when an error occurs before the lookup; the handler reports it and the function
' returns the enum's default value.
L0:
        '320
        subGlobalErrorHandler(Err, Erl, "CommonFunctions.GetCustomFieldDataType")
    End Function

    ''' <summary>
    ''' Returns True only when the first three characters equal the list prefix. A shorter string
    ''' makes Left return the whole string, which cannot match, so the result is False.
    ''' </summary>
    Function IsCustomFieldList(ByVal strOutlookField As String) As Boolean
        '10
        On Error Resume Next
        '20
        If Left(strOutlookField, 3) = CUSTOM_LIST_PREFIX Then
            '30
            IsCustomFieldList = True
            '40
        Else
            '50
            IsCustomFieldList = False
            '60
        End If
        '70
        Call Err.Clear()
    End Function

    ''' <summary>
    ''' Works the same way as IsCustomFieldList but tests the custom-field prefix instead of the
    ''' list prefix.
    ''' </summary>
    Function IsCustomFieldOthers(ByVal strOutlookField As String) As Boolean
        '10
        On Error Resume Next
        '20
        If Left(strOutlookField, 3) = CUSTOM_FIELD_PREFIX Then
            '30
            IsCustomFieldOthers = True
            '40
        Else
            '50
            IsCustomFieldOthers = False
            '60
        End If
        '70
        Call Err.Clear()
    End Function

    ''' <summary>
    ''' Tears down shared objects at shutdown: the progress dialog, the popup form, the settings,
    ''' the RDO session, the namespace and oua COM objects, and finally Redemption. Under Resume
    ''' Next a failing step does not stop the ones after it.
    ''' </summary>
    Public Sub subEnd()
        '10
        On Error Resume Next
        '20
        Call EndProgressDialog()
        '30
        If Not fPopupMessage Is Nothing Then
            ' The form is closed, then disposed, then its reference is cleared. Clearing it makes
            ' later PopupMessage calls skip the balloon instead of touching a disposed form.
            Call fPopupMessage.Close()
            Call fPopupMessage.Dispose()
            fPopupMessage = Nothing
        End If
        '40
        objMySettings = Nothing
        '50
        objMySettings = Nothing
        '60
        subShutdownRdoSession()
        '70
        ReleaseCOMObject(ounCurrNameSpace)
        '80
        ounCurrNameSpace = Nothing
        '90
        ReleaseCOMObject(oua)
        '100
        oua = Nothing
        '110
        RedemptionLoaded = Nothing
        '120
        subShutdownRedemption()
        '130
        Call Err.Clear()
    End Sub

#Region "Site URL"
    Private Function AddHTTPToSite(ByVal strRawURL As String) As String
        '10
        '20
        On Error Resume Next
        '30
        Dim strChecked As String = strRawURL
        '40
        If Right(strChecked, 1) <> "/" Then
            '50
            strChecked &= "/"
            '60
        End If
        '70
        strChecked = LCase(strChecked)
        '80
        If Len(strChecked) < 8 Then
            ' When the text is shorter than 8 characters after the slash is added, the function
            ' exits with its default Nothing. GetRootSiteURL passes that on, and the credential
            ' routines then see an empty key and skip the registry.
            Exit Function
        End If
        '90
        If Left(strChecked, 7) <> "http://" Then
            '100
            If Left(strChecked, 8) <> "https://" Then
                '110
                strChecked = "http://" & strChecked
                '120
            End If
            '130
        End If
        '140
        AddHTTPToSite = strChecked
        '150
        Call Err.Clear()
    End Function

    Private Function GetRootSiteURL(ByVal strRawSite As String) As String
        '10
        '20
        On Error Resume Next
        '30
        '40
        Dim strChecked As String = AddHTTPToSite(strRawSite)
        '50
        Dim intPos As Integer = InStr(9, strChecked, "/")
        '60
        If intPos > 0 Then
            '70
            strChecked = Left(strChecked, intPos)
            '80
        End If
        '90
        GetRootSiteURL = strChecked
        '100
        Call Err.Clear()
    End Function
#End Region

#Region "Credentials"
    ''' <summary>
    ''' Replaces each backslash with "*" so the whole root URL can be used as one registry subkey
    ''' name, since a backslash would start a nested key. Forward slashes are kept as they are.
    ''' </summary>
    Public Function EncodeFolderPath(ByVal strPath As String) As String
        Dim strTemp As String = Replace(strPath, "\", "*")
        EncodeFolderPath = strTemp
    End Function
    ''' <summary>
    ''' Loads the credentials saved for the root of strSiteAndListPath into the shared variables.
    ''' The seven value names must match the ones SaveCredential writes. AuMode is stored as plain
    ''' text and defaults to "0" when it is missing or empty. The other values are decrypted with
    ''' fncDecrypt. When the key is empty, nothing is read and the shared variables keep their
    ''' previous values.
    ''' </summary>
    Public Sub ReadCredential(ByVal strSiteAndListPath As String)
        '10
        Dim strRootPath As String = GetRootSiteURL(strSiteAndListPath)
        '20
        On Error GoTo L0
        '30
        strRootPath = Trim(EncodeFolderPath(strRootPath))
        '40
        If strRootPath <> "" Then
            '50
            UserName = fncDecrypt(Trim(ReadSettingFromRegistry(strRootPath, "UName")))
            '60
            Password = fncDecrypt(Trim(ReadSettingFromRegistry(strRootPath, "PWord")))
            '70
            Domain = fncDecrypt(Trim(ReadSettingFromRegistry(strRootPath, "Domain")))
            '80
            AuthenticationMode = Trim(ReadSettingFromRegistry(strRootPath, "AuMode", "0"))
            '90
            STS = fncDecrypt(Trim(ReadSettingFromRegistry(strRootPath, "ADFS")))
            '100
            urn2 = fncDecrypt(Trim(ReadSettingFromRegistry(strRootPath, "Urn2")))
            '110
            urn3 = fncDecrypt(Trim(ReadSettingFromRegistry(strRootPath, "Urn3")))
            '120
        End If
        '130
        Exit Sub

' Registry or decryption errors are reported here, and any values already assigned are kept.
L0:     '140
        subGlobalErrorHandler(Err, Erl, "ReadCredential")
    End Sub
    ''' <summary>
    ''' Stores the shared credential variables under the root of ListSiteURL, so every list on the
    ''' same host shares one entry. The user name, password and domain are trimmed before
    ''' encryption. AuMode is written unencrypted so that ReadCredential can read it directly.
    ''' </summary>
    Public Sub SaveCredential(ByVal ListSiteURL As String)
        '10
        On Error GoTo L0
        '20
        Dim strRootPath As String = GetRootSiteURL(ListSiteURL)
        '30
        strRootPath = Trim(EncodeFolderPath(strRootPath))
        '40
        If strRootPath <> "" Then
            '50
            WriteSettingToRegistry(strRootPath, "UName", fncEncrypt(Trim(UserName)))
            '60
            WriteSettingToRegistry(strRootPath, "PWord", fncEncrypt(Trim(Password)))
            '70
            WriteSettingToRegistry(strRootPath, "Domain", fncEncrypt(Trim(Domain)))
            '80
            WriteSettingToRegistry(strRootPath, "AuMode", AuthenticationMode)
            '90
            WriteSettingToRegistry(strRootPath, "ADFS", fncEncrypt(STS))
            '100
            WriteSettingToRegistry(strRootPath, "Urn2", fncEncrypt(urn2))
            '110
            WriteSettingToRegistry(strRootPath, "Urn3", fncEncrypt(urn3))
            '120
        End If
        '130
        Exit Sub
' Any write or encryption failure is reported here; values written before the failure stay in the
' registry.
L0:     '140
        subGlobalErrorHandler(Err, Erl, "SaveCredential")
    End Sub
#End Region

    ''' <summary>
    ''' Returns the embedded text resource for an identifier, ignoring case because of UCase. For
    ''' example, "print_template.txt" returns the PRINT_TEMPLATE text.
    ''' </summary>
    Function ExtractResourceTextContent(ByVal strRescID As String) As String
        '10
        Dim sContent As String = ""
        '20
        On Error GoTo L5
        '30
        Select Case UCase(strRescID)
            Case "NOTIFY_MANAGER_WHEN_MEMBER_REPORTS.TXT"
                '40
                sContent = My.Resources.CommonResource.NOTIFY_MANAGER_WHEN_MEMBER_REPORTS.ToString()
                '150
            Case "NOTIFY_MANAGER_WHEN_REPORT_DELETED.TXT"
                '160
                sContent = My.Resources.CommonResource.NOTIFY_MANAGER_WHEN_REPORT_DELETED.ToString()
                '290
            Case "NOTIFY_MANAGER_WHEN_MEMBER_UPDATES.TXT"
                '300
                sContent = My.Resources.CommonResource.NOTIFY_MANAGER_WHEN_MEMBER_UPDATES.ToString()
                '330
            Case "PRINT_TEMPLATE.TXT"
                '340
                sContent = My.Resources.CommonResource.PRINT_TEMPLATE.ToString()
            ' An unknown identifier shows a message box naming it and returns an empty string, so
            ' callers must handle "".
            Case Else
                MsgBox("ExtractResourceTextContent = " & strRescID)
                '350
        End Select
        '360
        Return sContent
' Error path: the handler reports the error and the function returns Nothing.
L5:     '370
        subGlobalErrorHandler(Err, Erl, "Global.ExtractResourceTextContent")
    End Function

#Region "Obsolete - Use DB.NullSafeValue Instead of NZ"
    ''' <summary>
    ''' Replaces database nulls and bad values with a type-appropriate default. Strings turn DBNull
    ''' into "". Numbers turn DBNull or any non-numeric value into 0; for example, fNZ("abc",
    ''' VariantType.Integer) gives 0, while numeric input is returned unchanged and not converted.
    ''' Dates turn non-dates and year-1 values (DateTime.MinValue) into GetNullObject(dbFormat), but
    ''' DBNull itself leaves the result as Nothing. Booleans turn DBNull or a failed CBool into
    ''' False. Any type not listed returns Nothing.
    ''' </summary>
    Function fNZ(ByVal varValue As Object, _
            Optional ByVal intDataType As VariantType = VariantType.Char, _
            Optional ByVal dbFormat As Boolean = False) As Object
        '10
        Const MODULE_NAME As String = "DB.NullSafeValue"
        '20
        On Error GoTo L0
        '30
        Select Case intDataType
            ' The default intDataType is Char, so a call without a type takes this string branch.
            Case VariantType.String, VariantType.Char
                '40
                If IsDBNull(varValue) Then
                    '50
                    fNZ = ""
                    '60
                Else
                    '70
                    fNZ = CStr(varValue)
                    '80
                End If
                '90
            Case VariantType.Short, VariantType.Integer, _
                    VariantType.Double, VariantType.Currency, _
                    VariantType.Decimal, VariantType.Byte, _
                    VariantType.Long
                '100
                If IsDBNull(varValue) Then
                    '110
                    fNZ = 0
                    '120
                Else
                    '130
                    If Not IsNumeric(varValue) Then
                        '140
                        varValue = 0
                        '150
                    End If
                    '160
                    fNZ = varValue
                    '170
                End If
                '180
            Case VariantType.Date
                '190
                '200
                If Not IsDBNull(varValue) Then
                    '210
                    If IsDate(varValue) Then
                        '220
                        If Year(CDate(varValue)) = 1 Then
                            '230
                            fNZ = GetNullObject(dbFormat)
                            '240
                        Else
                            '250
                            fNZ = varValue
                            '260
                        End If
                        '270
                    Else
                        '280
                        fNZ = GetNullObject(dbFormat)
                        '290
                    End If
                    '300
                End If
                '310
            Case VariantType.Boolean
                '320
                If IsDBNull(varValue) Then
                    '330
                    fNZ = False
                    '340
                Else
                    '350
                    On Error Resume Next
                    '360
                    fNZ = CBool(varValue)
                    '370
                    If Err.Number <> 0 Then
                        '380
                        Err.Clear()
                        '390
                        fNZ = False
                        '400
                    End If
                    '410
                End If
                '420
        End Select
        '430
        Exit Function
' The handler is reported under the name held in MODULE_NAME, not under fNZ.
L0:     '440
        subGlobalErrorHandler(Err, Erl, MODULE_NAME)
    End Function
#End Region

    ''' <summary>
    ''' DBNull.Value (if dbFormat is true) or null
    ''' </summary>
    Public Function GetNullObject(ByVal dbFormat As Boolean) As Object
        '1
        If dbFormat Then
            '2
            Return DBNull.Value
            '3
        Else
            '4
            Return Nothing
            '5
        End If
        '6
    End Function

#Region "Window Registry"
    ''' <summary>
    ''' All keys live under HKEY_CURRENT_USER\Software\PeldeNor\PTS. This root is repeated in
    ''' ReadSettingFromRegistry and DeleteRootKey, so all three must stay the same. Write errors are
    ''' ignored.
    ''' </summary>
    Public Sub WriteSettingToRegistry(ByVal strSection As String, ByVal strFieldName As String, ByVal strValue As String)
        '10
        On Error Resume Next
        '20
        Dim strFullSectionString As String
        '30
        If strSection = "" Then
            '40
            strFullSectionString = "Software\PeldeNor\PTS"
            '50
        Else
            '60
            strFullSectionString = "Software\PeldeNor\PTS\" & strSection
            '70
        End If
        '80
        WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strFullSectionString, strFieldName, strValue)
        '90
        Call Err.Clear()
        '100
        Exit Sub
        '110
        subGlobalErrorHandler(Err, Erl, "WriteSettingToRegistry")
    End Sub
    ''' <summary>
    ''' Reads one value under the shared root, or under a subsection of it. A missing value and a
    ''' stored empty string both become byDefaultVal, so callers cannot tell them apart. For
    ''' example, when AuMode is absent, ReadCredential gets "0".
    ''' </summary>
    Public Function ReadSettingFromRegistry(ByVal strSection As String, ByVal strFieldName As String, Optional ByVal byDefaultVal As String = "") As String
        '10
        Const MODULE_NAME As String = "ReadSettingFromRegistry"
        '20
        Dim strValue As String
        '30
        Dim strFullSectionString As String
        '40
        If strSection = "" Then
            '50
            strFullSectionString = "Software\PeldeNor\PTS"
            '60
        Else
            '70
            strFullSectionString = "Software\PeldeNor\PTS\" & strSection
            '80
        End If
        '90
        On Error Resume Next
        '100
        strValue = ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strFullSectionString, strFieldName, "")
        '110
        If strValue = "" Then strValue = byDefaultVal
        '120
        ReadSettingFromRegistry = strValue
        '130
        Call Err.Clear()
        '140
        Exit Function
        '150
        subGlobalErrorHandler(Err, Erl, MODULE_NAME)
    End Function
#End Region
    ''' <summary>
    ''' Removes a single trailing "/" or "\", so "C:\Docs\\" becomes "C:\Docs\". An empty string is
    ''' returned unchanged.
    ''' </summary>
    Function fncClearEndSlash(ByVal strPath As String) As String
        '10
        On Error Resume Next
        '20
        If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
            '30
            fncClearEndSlash = Left(strPath, Len(strPath) - 1)
            '40
        Else
            '50
            fncClearEndSlash = strPath
            '60
        End If
        '70
        Call Err.Clear()
    End Function
    ''' <summary>
    ''' Reseeds the generator from the timer on every call, then scales Rnd, which is in [0,1), and
    ''' takes Int. For bounds 1 and 10 this gives Int(9*r + 1), a whole number from 1 to 9.
    ''' </summary>
    Public Function GetRandom(ByVal Lowerbound As Long, _
            ByVal Upperbound As Long) As Object
        '10
        Randomize()
        '20
        GetRandom = Int((Upperbound - Lowerbound) * Rnd + Lowerbound)
    End Function

    ''' <summary>
    ''' Sets position and size through late binding, so it works with any object that has top, left,
    ''' width and height. A width or height of 0 means "leave unchanged", so this method cannot set
    ''' a size of zero.
    ''' </summary>
    Public Sub MoveControl(ByRef objControl As Object, _
            ByVal intLeft As Long, _
            ByVal intTop As Long, _
            Optional ByVal intWidth As Long = 0, _
            Optional ByVal intHeight As Long = 0)
        '10
        With objControl
            '20
            .top = intTop
            '30
            .left = intLeft
            '40
            If intWidth <> 0 Then .width = intWidth
            '50
            If intHeight <> 0 Then .height = intHeight
            '60
        End With
    End Sub

    ''' <summary>
    ''' Refills a combo or list with the dictionary's values while keeping the current selection. It
    ''' first tries SelectedValue; if reading that raises an error, it falls back to Text and
    ''' restores the selection through Text later. An optional item made of a single space is added
    ''' last. Errors in the restore step are ignored.
    ''' </summary>
    Public Sub subAddToComboOrList_Item(ByRef cmbCombo As Object, _
            ByVal dicList As Object, _
            Optional ByVal AddEmptyItem As Boolean = False)
        '10
        '20
        '30
        '40
        On Error Resume Next
        '50
        Dim objItem As Object
        '60
        Dim strCurrentSelection As String = cmbCombo.SelectedValue
        '70
        Dim blnIsText As Boolean
        '80
        If Err.Number <> 0 Then
            '90
            strCurrentSelection = cmbCombo.Text
            '100
            Call Err.Clear()
            '110
            blnIsText = True
            '120
        End If
        '130
        Call cmbCombo.Items.Clear()
        '140
        For Each objItem In dicList.Values
            '150
            Call cmbCombo.Items.Add(CStr(objItem))
            '160
        Next
        '170
        If AddEmptyItem Then
            '180
            Call cmbCombo.Items.Add(" ")
            '190
        End If
        '200
        If strCurrentSelection <> "" Then
            '210
            If blnIsText Then
                '220
                cmbCombo.Text = strCurrentSelection
                '230
            Else
                '240
                cmbCombo.SelectedValue = strCurrentSelection
                '250
            End If
            '260
        End If
        '270
        Call Err.Clear()
    End Sub
    ''' <summary>
    ''' Works like subAddToComboOrList_Item but fills the control from the dictionary's keys instead
    ''' of its values.
    ''' </summary>
    Public Sub subAddToComboOrList(ByRef cmbCombo As Object, _
            ByVal dicList As Object, _
            Optional ByVal AddEmptyItem As Boolean = False)
        '10
        '20
        '30
        '40
        On Error Resume Next
        '50
        Dim objItem As Object
        '60
        Dim strCurrentSelection As String = cmbCombo.SelectedValue
        '70
        Dim blnIsText As Boolean
        '80
        If Err.Number <> 0 Then
            '90
            strCurrentSelection = cmbCombo.Text
            '100
            Call Err.Clear()
            '110
            blnIsText = True
            '120
        End If
        '130
        Call cmbCombo.Items.Clear()
        '140
        For Each objItem In dicList.Keys
            '150
            Call cmbCombo.Items.Add(CStr(objItem))
            '160
        Next
        '170
        If AddEmptyItem Then
            '180
            Call cmbCombo.Items.Add(" ")
            '190
        End If
        '200
        If strCurrentSelection <> "" Then
            '210
            If blnIsText Then
                '220
                cmbCombo.Text = strCurrentSelection
                '230
            Else
                '240
                cmbCombo.SelectedValue = strCurrentSelection
                '250
            End If
            '260
        End If
        '270
        Call Err.Clear()
    End Sub
    ''' <summary>
    ''' Keystroke filter that keeps digits (codes 48 to 57) and backspace (8). Any other key is
    ''' replaced with the NUL character, which the caller sees through the ByRef argument.
    ''' </summary>
    Public Sub AllowOnlyNumericInTextBox(ByRef KeyChar As Char)
        '10
        On Error Resume Next
        '20
        Dim KeyAsc As Long
        ' Asc gives the character code, and that code is compared against the allowed ranges
        ' below.
        KeyAsc = Asc(KeyChar)
        '30
        If ((KeyAsc < 48 Or KeyAsc > 57) And KeyAsc <> 8) Then
            '40
            KeyChar = Chr(0)
            '50
        End If
        '60
        Call Err.Clear()
    End Sub
    ''' <summary>
    ''' Like AllowOnlyNumericInTextBox, but also keeps "-" (45). Each key is checked on its own, so
    ''' the minus sign's position in the text is not checked.
    ''' </summary>
    Public Sub AllowOnlyNumericAndMinusInTextBox(ByRef KeyChar As Char)
        '10
        On Error Resume Next
        '20
        Dim KeyAsc As Long
        ' Asc gives the character code, and that code is compared against the allowed ranges
        ' below.
        KeyAsc = Asc(KeyChar)
        '30
        If ((KeyAsc < 48 Or KeyAsc > 57) And KeyAsc <> 8 And KeyAsc <> 45) Then
            '40
            KeyChar = Chr(0)
            '50
        End If
        '60
        Call Err.Clear()
    End Sub
    ''' <summary>
    ''' Like AllowOnlyNumericInTextBox, but also keeps "." (46). Only the period is accepted,
    ''' whatever the culture's decimal separator is, and the filter does not limit how many periods
    ''' are typed.
    ''' </summary>
    Public Sub AllowOnlyDoubleInTextBox(ByRef KeyChar As Char)
        '10
        On Error Resume Next
        '20
        Dim KeyAsc As Long
        ' Asc gives the character code, and that code is compared against the allowed ranges
        ' below.
        KeyAsc = Asc(KeyChar)
        '30
        If ((KeyAsc < 48 Or KeyAsc > 57) _
                    And KeyAsc <> 8 And KeyAsc <> 46) Then
            '40
            KeyChar = Chr(0)
            '50
        End If
        '60
        Call Err.Clear()
    End Sub
    ''' <summary>
    ''' Returns the "Personal TimeSheet SP" folder under the user's Documents, with a trailing
    ''' backslash, and creates the folder if it is missing. Because of Resume Next, a failure to
    ''' read Documents returns "", and a failure to create the folder still returns the path.
    ''' </summary>
    Public Function getMyTimeSheetSPFolder() As String
        '10
        Dim strRepFolder As String = ""
        '20
        On Error GoTo L1
        '30
        On Error Resume Next
        '40
        strRepFolder = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.MyDocuments) & "\Personal TimeSheet SP\"
        '50
        If Err.Number = 0 Then
            '60
            If Not My.Computer.FileSystem.DirectoryExists(strRepFolder) Then
                ' Creation happens only after the path was built without error, so the code never
                ' tries to create a partial path.
                My.Computer.FileSystem.CreateDirectory(strRepFolder)
            End If
            '70
        End If
        '80
        Return strRepFolder
        '90
        Exit Function
L1:     '100
        subGlobalErrorHandler(Err, Erl, "mGlobal.getMyTimeSheetSPFolder")
    End Function

    ''' <summary>
    ''' Returns, and creates if needed, the Documents subfolder named by OLAP_STATISTICS_FOLDERNAME,
    ''' with a trailing backslash. It returns a folder path, not a database file; a caller would
    ''' combine it with a file name before calling ExtractOLAP_MDB.
    ''' </summary>
    Public Function getLocalOLAPDB() As String
        '10
        Dim strRepFolder As String = ""
        '20
        On Error GoTo L1
        ' This line replaces the GoTo handler above, so errors are handled inline through
        ' Err.Number.
        On Error Resume Next
        '30
        strRepFolder = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.MyDocuments) & "\" & OLAP_STATISTICS_FOLDERNAME & "\"
        ' The folder is created only when the path was built without error.
        If Err.Number = 0 Then
            '40
            If Not My.Computer.FileSystem.DirectoryExists(strRepFolder) Then
                My.Computer.FileSystem.CreateDirectory(strRepFolder)
            End If
        End If
        '50
        Return strRepFolder
        '60
        Exit Function
L1:     '70
        subGlobalErrorHandler(Err, Erl, "mGlobal.getLocalOLAPDB")
    End Function

    ''' <summary>
    ''' Returns the text after the first ".", so "12.75" gives "75". Input without a period, such as
    ''' "12", is returned whole. Only "." is recognised, not ",".
    ''' </summary>
    Public Function GetRightOfDecimal(ByVal strNumber As String) As String
        '10
        On Error GoTo L0
        '20
        '30
        Dim strTemp As String = strNumber
        '40
        Dim intPos As Integer = InStr(strTemp, ".")
        '50
        If intPos > 0 Then
            '60
            strTemp = Right(strTemp, Len(strTemp) - intPos)
            '70
        End If
        '80
        Return strTemp
        '90
        Exit Function
L0:     '100
        subGlobalErrorHandler(Err, Erl, "frmHours.GetRightOfDecimal")
    End Function
    ''' <summary>
    ''' Returns the text before the first ".", so "12.75" gives "12" and ".5" gives "". Input
    ''' without a period is returned whole.
    ''' </summary>
    Public Function GetLeftOfDecimal(ByVal strNumber As String) As String
        '10
        On Error GoTo L0
        '20
        '30
        Dim strTemp As String = strNumber
        '40
        Dim intPos As Integer = InStr(strTemp, ".")
        '50
        If intPos > 0 Then
            '60
            strTemp = Left(strTemp, intPos - 1)
            '70
        End If
        '80
        Return strTemp
        '90
        Exit Function
L0:     '100
        subGlobalErrorHandler(Err, Erl, "frmHours.GetLeftOfDecimal")
    End Function
    ''' <summary>
    ''' The companion app must listen on the local pipe named "PeldeNor.PTS". If nothing connects
    ''' within 2000 ms, the message is dropped without any error. Each message is written as one
    ''' line.
    ''' </summary>
    Public Sub subSendMessage(ByVal strMessage As String)
        '10
        Dim strPipeName As String = ""
        ' Only the pipe name is set here. The client opens the pipe write-only, and disposing the
        ' writer flushes the line before the pipe is closed.
        strPipeName = "PeldeNor.PTS"
        '70
        Using pipeClient = New IO.Pipes.NamedPipeClientStream(".", strPipeName, IO.Pipes.PipeDirection.Out, IO.Pipes.PipeOptions.Asynchronous)
            '80
            Try
                '90
                pipeClient.Connect(2000)
                '100
            Catch ex As Exception
                '110
                Return
                '120
            End Try
            '130
            Using writer = New IO.StreamWriter(pipeClient)
                '140
                writer.WriteLine(strMessage)
                '150
            End Using
            '160
        End Using
        '170
    End Sub
    ''' <summary>
    ''' Assume minute is integer, no decimal part.
    ''' </summary>
    Public Function GetHourPartFromHoursMinutes(ByVal intMinutes As Integer) As String
        '10
        On Error GoTo L0
        '20
        '30
        Dim strSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        '40
        If strSeparator = "" Then
            '42
            strSeparator = "."
            '44
        End If
        '50
        Dim strValue As Double = FormatNumber(intMinutes / 60, 2)
        '60
        Dim intPos As Integer = InStr(CStr(strValue), strSeparator)
        '70
        Dim strResult As String
        '80
        If intPos > 0 Then
            '90
            strResult = Left(CStr(strValue), intPos - 1)
            '100
        Else
            '110
            strResult = CStr(strValue)
            '120
        End If
        '130
        Return strResult
        '140
        Exit Function
' Worked example for the hour part: 90 minutes gives 1.5, which FormatNumber makes "1.50" and the
' Double stores as 1.5. The culture's separator is found at position 2, so the result is "1". A
' whole hour, such as 120 minutes, has no separator and is returned as "2".
L0:     '150
        subGlobalErrorHandler(Err, Erl, "CaseForm.GetHourPartFromHoursMinutes")
    End Function

    ''' <summary>
    ''' Assume minute is integer, no decimal part.
    ''' </summary>
    Public Function GetMinutesPartFromHoursMinutes(ByVal intMinutes As Integer) As String
        '10
        On Error GoTo L0
        '20
        '30
        Dim strSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        '40
        If strSeparator = "" Then
            '42
            strSeparator = "."
            '44
        End If
        '50
        Dim strValue As Double = FormatNumber(intMinutes / 60, 2)
        '60
        Dim intPos As Integer = InStr(CStr(strValue), strSeparator)
        '70
        Dim strResult As String
        '80
        If intPos > 0 Then
            '90
            strResult = Right(CStr(strValue), Len(CStr(strValue)) - intPos + 1)
            '100
        Else
            '110
            strResult = "0"
            '120
        End If
        '130
        Dim intResult As Long = CDbl(strResult) * 60
        '140
        Return CStr(intResult)
        '150
        Exit Function
' Worked example for the minute part: 100 minutes gives 1.67 after rounding to two places. The
' part from the separator on is ".67", and 0.67 times 60 is 40.2, which the Long rounds to 40. A
' whole hour has no separator and gives "0".
L0:     '160
        subGlobalErrorHandler(Err, Erl, "CaseForm.GetMinutesPartFromHoursMinutes")
    End Function
    ''' <summary>
    ''' Parses either five tab-separated fields (year, month, day, hour, minute, with seconds set to
    ''' 0) or ordinary date text. Text that IsDate rejects is passed to GetCuluturedDate. The tab
    ''' form is tested first, so tab-separated input never reaches IsDate.
    ''' </summary>
    Public Function StringToDate(ByVal strDate As String) As DateTime
        '10
        On Error GoTo L0
        '50
        '60
        On Error Resume Next
        '70
        Dim strParts() As String = Split(strDate, vbTab)
        '80
        If UBound(strParts) > 1 Then
            ' Resume Next stays active, so bad numeric fields leave the default DateTime instead
            ' of raising an error.
            Call Err.Clear()
            '90
            On Error Resume Next
            '100
            StringToDate = New DateTime(CInt(Trim(strParts(0))), CInt(Trim(strParts(1))), CInt(Trim(strParts(2))), CInt(Trim(strParts(3))), CInt(Trim(strParts(4))), 0)
            '170
        Else
            '20
            If IsDate(strDate) Then
                '30
                StringToDate = strDate
            Else
                ' This is the fallback for text that the current culture cannot read as a date.
                StringToDate = GetCuluturedDate(strDate)
                '210
            End If
            '220
        End If
        '230
        Exit Function
' Error path: the handler reports the error and the function returns the default DateTime.
L0:     '240
        subGlobalErrorHandler(Err, Erl, "mMain.StringToDate")
    End Function

    ''' <summary>
    ''' Older parser that checks the order the other way: ordinary date text first, then the five
    ''' tab-separated fields. When blnEmptyIfNull is True, any failure returns the current time;
    ''' otherwise it returns the default Date.
    ''' </summary>
    Public Function StringToDateOLD(ByVal strDate As String,
            Optional ByVal blnEmptyIfNull As Boolean = False) As Date
        On Error GoTo L0

        ' Text that IsDate accepts is converted implicitly using the current culture.
        If IsDate(strDate) Then
            StringToDateOLD = strDate
        Else
            Dim strParts() As String = Split(strDate, vbTab)
            ' UBound greater than 1 means at least three fields; with fewer than five, the index
            ' error is caught by the test below.
            If UBound(strParts) > 1 Then
                On Error Resume Next
                StringToDateOLD = New Date(CInt(strParts(0)), CInt(strParts(1)), CInt(strParts(2)), CInt(strParts(3)), CInt(strParts(4)), 0)
                If Err.Number <> 0 Then
                    Call Err.Clear()
                    ' Only when blnEmptyIfNull is True does a failed tab parse become Now.
                    If blnEmptyIfNull Then
                        StringToDateOLD = Now
                    End If
                End If
            Else
                ' Input that is neither a date nor tab-separated falls to this branch.
                If blnEmptyIfNull Then
                    StringToDateOLD = Now
                End If
            End If
        End If
        Exit Function
L0:     '240
        ' Error path: the handler reports the error and the function returns the default Date.
        subGlobalErrorHandler(Err, Erl, "mMain.StringToDateOLD")
    End Function

    ''' <summary>
    ''' Fills BillableHours only when it is blank. The field is read both as text and as a number,
    ''' and a default is written only when the text is "" and the number is 0. An existing "0" or
    ''' any non-zero value is therefore left alone. The value is read from objItem but written
    ''' through objFields, so callers must pass the fields that belong to that item.
    ''' </summary>
    Public Sub DefaultBillableHoursRDO(ByRef objItem As Object, ByVal objFields As Object)
        '10
        On Error GoTo L0
        '20
        Dim strFieldValue As String
        '30
        Dim intFieldValue As Long
        '40
        On Error Resume Next
        '50
        strFieldValue = GetFieldValueFromItemRDO(objItem, "BillableHours", VariantType.String, False)
        '60
        intFieldValue = GetFieldValueFromItemRDO(objItem, "BillableHours", VariantType.Long, False)
        '70
        Call Err.Clear()
        '80
        On Error GoTo L0
        '90
        If strFieldValue = "" And intFieldValue = 0 Then
            '100
            intFieldValue = GetDefaultBillableHours(objItem)
            '110
            subSetUserDefinedFieldValueRDO(objFields, "BillableHours", CStr(intFieldValue), VariantType.String, False, False)
            '120
        End If
        '130
        Exit Sub
' Failures in computing or writing the default are reported here, and the item keeps its previous
' value.
L0:     '140
        subGlobalErrorHandler(Err, Erl, "Main.DefaultBillableHoursRDO")
    End Sub

    ''' <summary>
    ''' A very general way to default billable hours (working time), perhaps inaccurate
    ''' </summary>
    ''' <returns>minutes</returns>
    Public Function GetDefaultBillableHours(ByRef objItem As Object) As Long

        ' The value is derived from the item's message class. Tasks use TotalWork, or ActualWork
        ' when the settings choose it. Appointments, and items with the listed OLE class, use
        ' Duration. Everything else gives 0, and under Resume Next a missing property also leaves
        ' 0.
        Const MODULE_NAME As String = "Main.GetDefaultBillableHours"
        '10
        Dim intHours As Long
        '20
        Dim strMessageClass As String
        '30
        '40
        On Error Resume Next
        '50
        strMessageClass = UCase(objItem.MessageClass)
        '60
        Call Err.Clear()
        '70
        On Error Resume Next
        '80
        If InStr(strMessageClass, "IPM.TASK") > 0 Then
            '90
            If objMySettings.WhichWorkFieldToUseForTaskItem <> outlookWorkFields.ActualWork Then
                '100
                intHours = objItem.TotalWork
                '110
            Else
                '120
                intHours = objItem.ActualWork
                '130
            End If
            '140
        Else
            ' InStr matches substrings, so message classes derived from these, such as
            ' "IPM.APPOINTMENT.CUSTOM", take this branch too.
            If InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
                '150
                '160
                On Error Resume Next
                '170
                intHours = objItem.Duration
                '180
            End If
        End If

        '190
        Return intHours
        '200
        Exit Function
        '210
        subGlobalErrorHandler(Err, Erl, MODULE_NAME)
    End Function

    ''' <summary>
    ''' An empty input gives "0.00". Other input goes through GetValidDoubleValue and CStr without
    ''' being padded, so "12.5" stays "12.5" and "12.50abc" becomes "12". If the conversion fails,
    ''' the original text is returned.
    ''' </summary>
    Public Function GetFormattedNumberCurrency(ByVal strValue As String) As String
        '10
        Const MODULE_NAME As String = "SearchData.GetFormattedNumberCurrency"
        '20
        On Error GoTo L1
        '30
        Dim strResult As String = ""
        '40
        If strValue <> "" Then
            '50
            On Error Resume Next
            '60
            strResult = GetValidDoubleValue(strValue)
            '70
            If Err.Number <> 0 Then
                '80
                strResult = strValue
                '90
            End If
            '100
        Else
            '110
            strResult = "0.00"
            '120
        End If
        '130
        Return strResult
        '140
        Exit Function
' Error path: the handler reports the error and the function returns Nothing.
L1:     '150
        subGlobalErrorHandler(Err, Erl, MODULE_NAME)
    End Function

    ''' <summary>
    ''' put in a long double number (could be a currency), only retains the leading number part in decimals. 
    ''' </summary>
    Public Function GetValidDoubleValue(ByVal strRaw As String) As Double
        '10
        On Error GoTo L1
        '20
        Dim dblResult As Double = 0
        '30
        Dim strValue As String = fNZ(strRaw, VariantType.String)
        '40
        If strValue = "" Then
            '50
            strValue = "0"
            '60
        End If
        '70
        On Error Resume Next
        '80
        dblResult = Double.Parse(strValue, System.Globalization.CultureInfo.InvariantCulture)
        '90
        If Err.Number <> 0 And dblResult = 0 Then
            '100
            dblResult = GetLeadingNumberPortionInDecimal(strValue)
            '110
        End If
        '120
        Return dblResult
        '130
        Exit Function
' Worked example for the code above: "12.50abc" fails Double.Parse, so dblResult stays 0 and
' GetLeadingNumberPortionInDecimal returns "12", which converts to 12. The decimals are lost on
' this fallback. "abc" gives "abc", whose conversion fails under Resume Next, so the result is 0.
L1:     '140
        subGlobalErrorHandler(Err, Erl, "CommonCodes.GetValidDoubleValue")
    End Function

    ''' <summary>
    ''' Cuts text at the first ".", or at the first "," when there is no period, and returns what
    ''' comes before it. For example, "12,5x" gives "12". Text with neither character is returned
    ''' whole, including any non-digit characters.
    ''' </summary>
    Private Function GetLeadingNumberPortionInDecimal(ByVal strDecimal As String) As String
        '10
        On Error GoTo L0
        '20
        Dim strTemp As String = ""
        '30
        Dim intPos As Integer = 0
        '40
        intPos = InStr(strDecimal, ".")
        '50
        If intPos = 0 Then
            ' The comma is used only when there is no period, so "1,234.5" is cut at the period
            ' and gives "1,234".
            intPos = InStr(strDecimal, ",")
        End If
        '60
        If intPos > 0 Then
            '70
            strTemp = Left(strDecimal, intPos - 1)
            '80
        Else
            '90
            strTemp = strDecimal
            '100
        End If
        '110
        Return strTemp
        '120
        Exit Function
' Error path: the handler reports the error and the function returns Nothing.
L0:     '130
        subGlobalErrorHandler(Err, Erl, "CommonCodes.GetLeadingNumberPortionInDecimal")
    End Function

    ''' <summary>
    ''' Deletes the whole settings tree under the current user, including every per-site credential
    ''' subkey written by SaveCredential. If the key does not exist, DeleteSubKeyTree raises an
    ''' error, which is sent to the handler.
    ''' </summary>
    Public Function DeleteRootKey() As Boolean
        '1
        On Error GoTo L0
        '2
        '3
        Dim strRootKey As String = "Software\PeldeNor\PTS"
        '4
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree(strRootKey)
        '5
        Exit Function
L0:     '6
        subGlobalErrorHandler(Err, Erl, "DeleteRootKey")
    End Function

    ''' <summary>
    ''' Shows a notification balloon through the popup form, using TOOLBARNAME as the title by
    ''' default. It does nothing when that form is Nothing, for example after subEnd has cleared it.
    ''' </summary>
    Public Sub PopupMessage(ByVal strMsg As String, _
            Optional ByVal strTitle As String = TOOLBARNAME)
        '10
        On Error GoTo L0
        '20
        If Not fPopupMessage Is Nothing Then
            '120
            Call fPopupMessage.PopupSystrayBalloonInteractive(strMsg, strTitle)
            '140
        End If
        '150
        Exit Sub
L0:     '160
        subGlobalErrorHandler(Err, Erl, "SettingsData.PopupMessage")
    End Sub

End Module
