Imports System.Globalization
Imports Microsoft.Office.Interop

''' <summary>
''' Settings live under the current user's Software\PeldeNor\TIT key. Outlook items carry their
''' ticket in the user properties TicketSite, TicketList, TicketList2 and TicketID, which the URL
''' helpers read back.
''' </summary>
Public Module mCommonCodes
    ''' <summary>
    ''' Outlook phone-number kinds. Each alias further down is assigned its long-form member, so
    ''' both spellings convert to the same number.
    ''' </summary>
    Public Enum CallerContact
        AssistantTelephoneNumber
        BusinessFaxNumber
        BusinessTelephoneNumber
        Business2TelephoneNumber
        CarTelephoneNumber
        CompanyMainTelephoneNumber
        HomeFaxNumber
        HomeTelephoneNumber
        Home2TelephoneNumber
        ''' <summary>
        ''' The first nine members take 0 to 8 by position; this one is pinned to 10, so 9 has no
        ''' name and the following members become 11, 12 and 13.
        ''' </summary>
        OtherTelephoneNumber = 10
        PagerNumber
        PrimaryTelephoneNumber
        RadioTelephoneNumber
        TTYTDDTelephoneNumber
        ' The names the admin program (037) uses for the same numbers.
        AssistantTelephone = AssistantTelephoneNumber
        BusinessFax = BusinessFaxNumber
        BusinessTelephone = BusinessTelephoneNumber
        BusinessTelephone2 = Business2TelephoneNumber
        CarTelephone = CarTelephoneNumber
        CompanyMainTelephone = CompanyMainTelephoneNumber
        HomeFax = HomeFaxNumber
        HomeTelephone = HomeTelephoneNumber
        HomeTelephone2 = Home2TelephoneNumber
        OtherTelephone = OtherTelephoneNumber
        PagerTelephone = PagerNumber
        PrimaryTelephone = PrimaryTelephoneNumber
        RadioTelephone = RadioTelephoneNumber
        TTYTDDTelephone = TTYTDDTelephoneNumber
    End Enum
    ''' <summary>
    ''' Positions give Days = 0, Hours = 1 and Minutes = 2; fncDurationBetweenTwoDates tests for the
    ''' hours mode with the literal 1, so this order must not change.
    ''' </summary>
    Enum eDurationDisplayMode
        Days
        Hours
        Minutes
    End Enum
    ''' <summary>
    ''' Name of the per-folder subfolder that processed items are moved into;
    ''' MoveProcessedItemToSubfolder compares it case-insensitively.
    ''' </summary>
    Public Const TIT_TICKET_FOLDER = "Tickets"
    Public Const NEW_CUSTOM_LIST = "New List..."
    ''' <summary>
    ''' Both prefixes are three characters long, which IsCustomFieldList and IsCustomFieldOthers
    ''' rely on when they compare only the first three characters of a field name.
    ''' </summary>
    Public Const CUSTOM_LIST_PREFIX = "CL_"
    Public Const CUSTOM_FIELD_PREFIX = "CF_"
    Public Const MARKED_FOR_REMOVAL = " (Marked for Removal)"
    Public Const CHOICE_SEPARATOR_USER As String = ";#0;#"
#Region "SharePoint User Groups Security Permission"
    Public Const TEAMISSUETRACKER_ADMIN As String = "PeldeNor.IssueTrackerAdmin"
    Public Const TEAMISSUETRACKER_PROCESS As String = "PeldeNor.IssueTrackerProcess"
    Public Const TEAMISSUETRACKER_CLIENT As String = "PeldeNor.IssueTrackerClient"
    Public Const TEAMISSUETRACKER_OLAP_MANAGER As String = "PeldeNor.IssueTrackerOLAPManager"
#End Region
    ''' <summary>
    ''' Writes the embedded resource to the given path, replacing any file already there
    ''' (File.WriteAllBytes overwrites). On failure, such as a missing folder or a locked file, it
    ''' reports through the global handler and returns False.
    ''' </summary>
    Public Function ExtractOLAP_MDB(ByVal strDBPath As String) As Boolean
        On Error GoTo L0
20:     System.IO.File.WriteAllBytes(strDBPath, My.Resources.CommonResources.OLAP)
        ExtractOLAP_MDB = True
310:    Exit Function
L0:
        ExtractOLAP_MDB = False
320:    Call subGlobalErrorHandler(Err, Erl(), "ExtractOLAP_MDB")
    End Function
    ''' <summary>
    ''' Parses with the invariant culture, so a period is always the decimal point whatever the
    ''' user's locale. fncNZ turns a null value into text first, and blank text becomes "0". The
    ''' fallback to GetLeadingNumberPortionInDecimal runs only when Double.Parse raised an error.
    ''' For example, "3.5kg" fails to parse, the fallback cuts it at the period to "3", and 3 is
    ''' returned.
    ''' </summary>
    Public Function GetValidDoubleValue(strRaw As String) As Double
10:     On Error GoTo L1
20:     Dim dblValue As Double = 0
30:     Dim strRealVal As String = fncNZ(strRaw, VariantType.String)
40:     If strRealVal = "" Then
            ' An empty string would make Double.Parse throw, so it is replaced with a literal zero
            ' before parsing.
            strRealVal = "0"
        End If
50:     On Error Resume Next
60:     dblValue = Double.Parse(strRealVal, CultureInfo.InvariantCulture)
70:     If Err.Number <> 0 And dblValue = 0 Then
80:         dblValue = GetLeadingNumberPortionInDecimal(strRealVal)
90:     End If
100:    GetValidDoubleValue = dblValue
110:    Exit Function
L1:
120:    Call subGlobalErrorHandler(Err, Erl(), "CommonCodes.GetValidDoubleValue")
    End Function
    ''' <summary>
    ''' Returns the text before the first period or, when there is no period, before the first
    ''' comma. A string with neither separator comes back whole. For example, "7.25" gives "7", and
    ''' "1,000.5" gives "1,000" because the period is found first.
    ''' </summary>
    Private Function GetLeadingNumberPortionInDecimal(strDecimal As String) As String
20:     On Error GoTo L0
30:     Dim intPos As Integer = 0
40:     intPos = InStr(strDecimal, Global.Microsoft.VisualBasic.ChrW(46))
50:     If intPos = 0 Then
            intPos = InStr(strDecimal, ",")
        End If
60:     If intPos > 0 Then
70:         GetLeadingNumberPortionInDecimal = Left(strDecimal, intPos - 1)
80:     Else
90:         GetLeadingNumberPortionInDecimal = strDecimal
100:    End If
110:    Exit Function
L0:
130:    Call subGlobalErrorHandler(Err, Erl(), "CommonCodes.GetLeadingNumberPortionInDecimal")
    End Function
    ''' <summary>
    ''' Maps a raw name or address to a technician's full name. A lowercased key found in the
    ''' technicians dictionary returns that technician's Name. Otherwise the lookup tries the
    ''' email-to-name match and then GetMatchingMemberFullName. Empty input, or team settings that
    ''' are not loaded, give "".
    ''' </summary>
    Private Function GetMatchingMemberNameFromRawName(strRawName As String) As String
10:     On Error GoTo L1
20:     GetMatchingMemberNameFromRawName = ""
30:     If strRawName <> "" Then
40:         strRawName = strRawName
50:         If objTeamSettings IsNot Nothing Then
60:             If Not objTeamSettings.dicTechnicians.dicList.ContainsKey(LCase(strRawName)) Then
70:                 GetMatchingMemberNameFromRawName = objTeamSettings.dicTechnicians.GetMemberFullNameFromEmail(strRawName)
80:                 If GetMatchingMemberNameFromRawName = "" Then
90:                     GetMatchingMemberNameFromRawName = objTeamSettings.dicTechnicians.GetMatchingMemberFullName(strRawName)
100:                End If
110:            Else
120:                Dim objTech As cTechnician
130:                On Error Resume Next
140:                objTech = objTeamSettings.dicTechnicians.dicList.Item(LCase(strRawName))
150:                Err.Clear()
160:                If objTech IsNot Nothing Then
170:                    GetMatchingMemberNameFromRawName = objTech.Name
180:                End If
190:            End If
200:        End If
210:    End If
220:    Exit Function
L1:
240:    Call subGlobalErrorHandler(Err, Erl(), "GetMatchingMemberNameFromRawName")
    End Function
    ''' <summary>
    ''' Tears down the session's shared objects in a fixed order: the progress form first, then the
    ''' settings, the RDO session, the Outlook namespace, the phrase list, Word, oua, and the
    ''' Redemption shutdown last. Resume Next lets every later step run even if an earlier release
    ''' fails.
    ''' </summary>
    Public Sub subEnd()
10:     On Error Resume Next
20:     EndProgressDialog()
        'Erase objects that were created
30:     objTeamSettings = Nothing
40:     objMySettings = Nothing
50:     Call subShutdownRdoSession()
60:     Call ReleaseCOMObject(ounCurrNameSpace)
70:     ounCurrNameSpace = Nothing
80:     If objPhrases IsNot Nothing Then
            ' The phrase collection is emptied before the reference is dropped, so anything else
            ' still holding it also sees it empty.
            objPhrases.Clear()
            objPhrases = Nothing
        End If
90:     Call ReleaseCOM(objWordApplication)
100:    If objWordApplication IsNot Nothing Then
            objWordApplication = Nothing
        End If
110:    Call ReleaseCOMObject(oua)
120:    oua = Nothing
130:    RedemptionLoaded = Nothing
140:    Call subShutdownRedemption()
150:    Err.Clear()
    End Sub
    'KB needs its own set of extended fields because users may choose other fields from Issue Tracker.
    'These extended fields are required in order for the Outlook Field Mapping to work (CStr(ounObjectOfCode.UserProperties(CStr(mEX_PUBLISHED_URL)).Value))
    ' because the extended fields are not available in the item normally.
    Public Sub PopulateOutlookFieldsKB()
10:     On Error Resume Next
20:     colKbFields = New cOutlookFieldsKB
30:     colKbFields.LoadKBFields()
    End Sub
    ''' <summary>
    ''' Fills the global UserName, Password, Domain and AuthenticationMode from the registry key of
    ''' the URL's root site, the same key SaveCredential writes. The first three values are
    ''' decrypted; AuMode defaults to 0 when it is missing or blank. If the encoded site name is
    ''' empty, the globals keep their previous values.
    ''' </summary>
    Public Sub ReadCredential(strSiteAndListPath As String)
10:     Dim strSiteOnly As String = GetRootSiteURL(strSiteAndListPath)
20:     On Error GoTo L0
30:     strSiteOnly = Trim(EncodeFolderPath(strSiteOnly))
40:     If strSiteOnly <> "" Then
50:         UserName = fncDecrypt(Trim(ReadSettingFromRegistry(strSiteOnly, "UName")))
60:         Password = fncDecrypt(Trim(ReadSettingFromRegistry(strSiteOnly, "PWord")))
70:         Domain = fncDecrypt(Trim(ReadSettingFromRegistry(strSiteOnly, "Domain")))
80:         AuthenticationMode = CInt(Trim(ReadSettingFromRegistry(strSiteOnly, "AuMode", "0")))
120:    End If
130:    Exit Sub
L0:
140:    Call subGlobalErrorHandler(Err, Erl(), "ReadCredential")
    End Sub
    ''' <summary>
    ''' Stored under the current user's Software\PeldeNor\TIT\&lt;encoded root site&gt;, one key per
    ''' host root. Values are trimmed before encryption, so leading or trailing spaces in a password
    ''' are not kept.
    ''' </summary>
    Public Sub SaveCredential(ListSiteURL As String)
10:     On Error GoTo L0
20:     Dim strSiteOnly As String = GetRootSiteURL(ListSiteURL)
30:     strSiteOnly = Trim(EncodeFolderPath(strSiteOnly))
40:     If strSiteOnly <> "" Then
50:         WriteSettingToRegistry(strSiteOnly, "UName", CStr(fncEncrypt(Trim(UserName))))
60:         WriteSettingToRegistry(strSiteOnly, "PWord", CStr(fncEncrypt(Trim(Password))))
70:         WriteSettingToRegistry(strSiteOnly, "Domain", CStr(fncEncrypt(Trim(Domain))))
80:         WriteSettingToRegistry(strSiteOnly, "AuMode", CStr(AuthenticationMode))
120:    End If
130:    Exit Sub
' Each value is written as soon as it is encrypted, so a failure partway through leaves the
' earlier values already stored.
L0:
140:    Call subGlobalErrorHandler(Err, Erl(), "SaveCredential")
    End Sub
    Private Function AddHTTPToSite(strRawURL As String) As String
        On Error Resume Next
        Dim strTempURL As String = strRawURL
        If Strings.Right(strTempURL, 1) <> "/" Then
            strTempURL = strTempURL & "/"
        End If
        strTempURL = LCase(strTempURL)
        ' A string shorter than eight characters once the slash is added leaves by Exit Function,
        ' so its return value is Nothing.
        If Len(strTempURL) < 8 Then
            Exit Function
        End If
        If Left(strTempURL, 7) <> "http://" Then
            If Left(strTempURL, 8) <> "https://" Then
                strTempURL = "http://" & strTempURL
            End If
        End If
        Return strTempURL
    End Function
    ''' <summary>
    ''' Cuts a full URL down to scheme, host and trailing slash.
    ''' </summary>
    Private Function GetRootSiteURL(strRawSite As String) As String
        On Error Resume Next
        'Strip out everything after the site name
        Dim strTempSiteURL As String = strRawSite
        Dim intPos As Integer = InStr(9, strTempSiteURL, "/")
        ' A URL with no slash after the host is returned whole, without a trailing slash.
        If intPos > 0 Then
            strTempSiteURL = Left(strTempSiteURL, intPos)
        End If
        Return strTempSiteURL
    End Function
    Public Function GetSubSiteName(strRawSite As String) As String
        On Error Resume Next
        Dim strTemp As String = LCase(strRawSite)
        ' Replace removes every occurrence of the scheme text, not only a leading one.
        strTemp = Replace(strTemp, "http://", "")
        strTemp = Replace(strTemp, "https://", "")
        Dim intPos As Integer = InStr(strTemp, "/")
        If intPos > 0 Then
            GetSubSiteName = Right(strTemp, Len(strTemp) - intPos)
        Else
            GetSubSiteName = ""
        End If
        Err.Clear()
    End Function
    ''' <summary>
    ''' Registry key names treat a backslash as a separator, so backslashes become '*' to keep a URL
    ''' or folder path as a single key name. For example, "\\Mailbox\Inbox" becomes
    ''' "**Mailbox*Inbox".
    ''' </summary>
    Public Function EncodeFolderPath(strPath As String) As String
        On Error Resume Next
        Dim strTemp As String = Replace(strPath, "\", "*")
        Return strTemp
    End Function
    ''' <summary>
    ''' Writes under the current user's settings key, or under a subkey when a section is given.
    ''' Errors are swallowed, so the caller gets no sign that a write failed.
    ''' </summary>
    Public Sub WriteSettingToRegistry(strSection As String, strFieldName As String, strValue As String)
        On Error Resume Next
        Dim strFullSection As String
        If strSection = "" Then
            strFullSection = "Software\PeldeNor\TIT"
        Else
            strFullSection = "Software\PeldeNor\TIT" & "\" & strSection
        End If
        WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strFullSection, strFieldName, strValue)
        Err.Clear()
100:    Exit Sub
    End Sub
    ''' <summary>
    ''' Reads from the same location WriteSettingToRegistry writes to, trims the value, and returns
    ''' byDefaultVal when the value is missing or only whitespace.
    ''' </summary>
    Public Function ReadSettingFromRegistry(strSection As String, strFieldName As String, Optional byDefaultVal As String = "") As String
10:     On Error GoTo L0
20:     Dim strFullSection As String
30:     Dim strValue As String
40:     If strSection = "" Then
50:         strFullSection = "Software\PeldeNor\TIT"
60:     Else
70:         strFullSection = "Software\PeldeNor\TIT" & "\" & strSection
80:     End If
90:     strValue = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strFullSection, strFieldName, ""))
100:    If Trim(strValue) = "" Then
            ' A stored value of all spaces also falls back to the default, because it was trimmed
            ' before this test.
            strValue = byDefaultVal
        End If
110:    ReadSettingFromRegistry = strValue
        ' This exit keeps a successful read from falling into the error handler below.
        Exit Function
L0:
130:    Call subGlobalErrorHandler(Err, Erl(), "ReadSettingFromRegistry")
    End Function
    ''' <summary>
    ''' Deletes the whole settings tree, which includes every list setting and every stored
    ''' credential. DeleteSubKeyTree throws when the key does not exist, and that error goes to the
    ''' global handler.
    ''' </summary>
    Public Function DeleteRootKey() As Boolean
10:     On Error GoTo L0
20:     Dim blnSuccess As Boolean = False
30:     Dim strMainKey As String = "Software\PeldeNor\TIT"
40:     My.Computer.Registry.CurrentUser.DeleteSubKeyTree(strMainKey)
50:     Exit Function
L0:
60:     Call subGlobalErrorHandler(Err, Erl(), "DeleteRootKey")
    End Function
    ''' <summary>
    ''' Deletes a list's key directly under the settings root; the name goes through
    ''' EncodeFolderPath so it matches keys written with backslashes encoded.
    ''' </summary>
    Public Function DeleteCommonRegistryKey(strListRegistryKey As String) As Boolean
        On Error Resume Next
        Dim blnSuccess As Boolean = False
        Dim strFolderPath As String = EncodeFolderPath(strListRegistryKey)
        Dim strFullPath As String = "Software\PeldeNor\TIT" & "\" & strFolderPath
        Return DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, strFullPath)
    End Function
    ''' <summary>
    ''' Deletes a list's key nested under the key of the global strRootFolderPath, so both path
    ''' parts are encoded the same way they were when written. For example, root "\\Box" and list
    ''' "A\B" lead to subkey "**Box\A*B".
    ''' </summary>
    Public Function DeleteRegistryKey(strListRegistryKey As String) As Boolean
        On Error Resume Next
        Dim blnSuccess As Boolean = False
        Dim strRootPath As String = EncodeFolderPath(strRootFolderPath)
        Dim strListFolderPath As String = EncodeFolderPath(strListRegistryKey)
        Dim strFullPath As String = "Software\PeldeNor\TIT" & "\" & strRootPath & "\" & strListFolderPath
        Return DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, strFullPath)
    End Function
    ''' <summary>
    ''' Removes exactly one trailing '/' or '\'. For example, "a//" becomes "a/".
    ''' </summary>
    Public Function fncClearEndSlash(strPath As String) As String
        On Error Resume Next
        Dim strTemp As String
        If Strings.Right(strPath, 1) = "/" Or Strings.Right(strPath, 1) = "\" Then
            strTemp = Strings.Left(strPath, Len(strPath) - 1)
        Else
            strTemp = strPath
        End If
        fncClearEndSlash = strTemp
        Err.Clear()
    End Function
    ''' <summary>
    ''' Reseeds on every call, then scales Rnd, which is at least 0 and below 1. For example, bounds
    ''' 1 and 10 give whole numbers from 1 to 9.
    ''' </summary>
    Public Function GetRandom(ByVal Lowerbound As Long, ByVal Upperbound As Long)
        On Error Resume Next
        Randomize()
        Return Int((Upperbound - Lowerbound) * Rnd() + Lowerbound)
    End Function
    ''' <summary>
    ''' Sends one line to the local named pipe 'PeldeNor.TIT', with '|' appended after the message.
    ''' If no server accepts within 2000 ms, the message is dropped without an error.
    ''' </summary>
    Public Sub subSendMessage(strMessage As String)
10:     Dim intStatus As Integer = 10
20:     Using pipeClient = New System.IO.Pipes.NamedPipeClientStream(".", "PeldeNor.TIT", System.IO.Pipes.PipeDirection.Out, System.IO.Pipes.PipeOptions.Asynchronous)
30:         intStatus = 20
            ' Connect to the pipe or wait until the pipe is available.
40:         Try
50:             intStatus = 30
60:             pipeClient.Connect(2000)
70:             intStatus = 40
80:         Catch ex As Exception
90:             intStatus = 50
100:            Exit Sub
110:        End Try
120:        intStatus = 70
130:        Using sw = New System.IO.StreamWriter(pipeClient)
140:            intStatus = 80
150:            sw.WriteLine(strMessage & "|")
160:            intStatus = 90
170:        End Using
180:        intStatus = 100
190:    End Using
200:    intStatus = 110
    End Sub
    ''' <summary>
    ''' Opens the menu directly under the button: the point (0, Height) is the button's bottom-left
    ''' corner in its own coordinates, converted to screen coordinates.
    ''' </summary>
    Public Sub ShowPopUpMenuButton(mnu As ContextMenuStrip, btn As Button)
        On Error GoTo L0
        mnu.Show(btn.PointToScreen(New System.Drawing.Point(0, btn.Height)))
110:    Exit Sub
L0:
120:    Call subGlobalErrorHandler(Err, Erl(), "mGenericFunctions.ShowPopUpMenuButton")
    End Sub
    ''' <summary>
    ''' Here the location is taken relative to the list view rather than the screen, such as a mouse
    ''' position from a list event.
    ''' </summary>
    Public Sub ShowPopUpMenuButton(mnu As ContextMenuStrip, lvList As ListView, Location As System.Drawing.Point)
        On Error GoTo L0
        mnu.Show(lvList, Location)
110:    Exit Sub
L0:
120:    Call subGlobalErrorHandler(Err, Erl(), "mGenericFunctions.ShowPopUpMenuButton2")
    End Sub
    'Replaces the cid: local image references of the mail body with the SharePoint attachment URL of the ticket.
    'When the ticket ID is not known yet, the **X** placeholder is used in place of the ticket ID.
    Public Function GetCaseBodyOptimizedForSharePoint(ByRef objSafeItem As Object, Optional TicketID As Integer = 0) As String
10:     Dim vaAttachment As Object
20:     Dim strContentID As String
30:     Dim strNewContentID As String
40:     Dim strBody As String
50:     Dim strFilename As String = ""
60:     On Error GoTo L0
        'Get Case Body from Design-In Case Item
70:     strBody = objSafeItem.HTMLBody
80:     For Each vaAttachment In objSafeItem.Attachments
100:        strContentID = ""
            'Get Content ID for Attachment Object. PR_ATTACH_CONTENT_ID (0x3712001E) is MAPI Property Tag for Content ID. (ConstMAPI_Property_Tag)
110:        strContentID = Trim(vaAttachment.Fields(923926558))
130:        If strContentID <> "" Then 'When we check 3712001E property, if it holds a value it means there is an inline image in the message body
140:            strFilename = getSharePointFriendlyFileName(vaAttachment.filename)
160:            If TicketID = 0 Then
170:                strNewContentID = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/LIST_ACTUAL_NAME/Attachments/**X**/" & strFilename
180:            Else
                    'New Ticket
190:                strNewContentID = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/LIST_ACTUAL_NAME/Attachments/" & TicketID & "/" & strFilename
200:            End If
210:            strBody = Replace(strBody, "cid:" & strContentID, strNewContentID)
220:        End If
            ' Each attachment is released inside the loop, so references are not held across the
            ' remaining iterations.
            ReleaseCOM(vaAttachment)
            vaAttachment = Nothing
230:    Next
240:    Dim strBodyNew As String = fncGetFilteredBodyForSP(strBody)
250:    If strBodyNew <> "" Then
260:        strBody = "<html><head><title></title></head>" & strBodyNew
270:    End If
280:    GetCaseBodyOptimizedForSharePoint = strBody
        ' On success the rewritten body returns here. The image links still contain the literal
        ' LIST_ACTUAL_NAME segment and, for ticket 0, the **X** segment, because nothing in this
        ' function replaces them.
        Exit Function
L0:
300:    Call subGlobalErrorHandler(Err, Erl(), "CaseData.GetCaseBodyOptimizedForSharePoint")
        ' After an error, whatever strBody held at that point is returned: partly rewritten, or
        ' Nothing if HTMLBody itself could not be read.
        Return strBody
    End Function
    ''' <summary>
    ''' Returns the HTML that follows the closing head tag. The search runs on an uppercased copy so
    ''' the tag matches in any case; the positions match the original string, which is then cut. For
    ''' "&lt;html&gt;&lt;head&gt;x&lt;/head&gt;&lt;body&gt;", the tag starts at 14 and the result is
    ''' "&lt;body&gt;". Without a head tag the document comes back unchanged, and
    ''' GetCaseBodyOptimizedForSharePoint still puts its own empty head in front.
    ''' </summary>
    Public Function fncGetFilteredBodyForSP(strHTMLDoc As String) As String
40:     On Error GoTo L0
50:     Dim strTemp As String = UCase(strHTMLDoc)
60:     Dim lngPos As Long = InStr(1, strTemp, "</HEAD>")
70:     If lngPos = 0 Then
80:         fncGetFilteredBodyForSP = strHTMLDoc
90:         Exit Function
100:    End If
110:    If lngPos > 0 Then
            ' Adds the seven characters of "</HEAD>", so Mid starts right after the tag.
            lngPos = lngPos + 7
        End If
120:    strTemp = Mid(strHTMLDoc, lngPos)
130:    Return strTemp
L0:
150:    Call subGlobalErrorHandler(Err, Erl(), "EmailConversation.fncGetFilteredBodyForSP")
    End Function
    ''' <summary>
    ''' Mail and post folders share one label. Any other item type, such as notes, or a failed
    ''' property read, gives "".
    ''' </summary>
    Public Function GetDefaultFolderTypeName(oufFolder As Outlook.MAPIFolder) As String
        On Error Resume Next
        Dim strTypeName As String = ""
        Select Case oufFolder.DefaultItemType
            Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
                strTypeName = "Mail or Post Items"
            Case Outlook.OlItemType.olAppointmentItem
                strTypeName = "Appointment Items"
            Case Outlook.OlItemType.olTaskItem
                strTypeName = "Task Items"
            Case Outlook.OlItemType.olJournalItem
                strTypeName = "Journal Items"
            Case Outlook.OlItemType.olContactItem
                strTypeName = "Contact Items"
        End Select
        Err.Clear()
140:    Return strTypeName
    End Function
    ''' <summary>
    ''' Creates the team settings on first use and loads them with ReadSettingsData(True), showing
    ''' the progress form while it works. Later calls reuse the same object and reload it.
    ''' </summary>
    Public Sub SyncTeamSettingsFromSharePointList()
10:     On Error GoTo L0
20:     Call showProgressDialog("")
30:     If objTeamSettings Is Nothing Then
            objTeamSettings = New cTeamSettings
        End If
40:     Call objTeamSettings.ReadSettingsData(True)
80:     Call EndProgressDialog()
90:     Exit Sub
L0:
100:    Call subGlobalErrorHandler(Err, Erl(), "App.SyncTeamSettingsFromSharePointList")
    End Sub
    ''' <summary>
    ''' Does nothing until objMySettings exists, and shows the form only when HideProgressBar is 0.
    ''' Any form already open is closed and replaced, so only one exists at a time. DoEvents
    ''' followed by a half-second sleep lets the form paint before the caller's work ties up the
    ''' thread.
    ''' </summary>
    Public Sub showProgressDialog(Optional strMsg As String = "")
10:     On Error Resume Next
20:     If objMySettings Is Nothing Then
            Exit Sub
        End If
30:     If objMySettings.HideProgressBar = 0 Then
40:         If fProgressDialog IsNot Nothing Then
50:             fProgressDialog.Close()
60:             fProgressDialog = Nothing
70:         End If
80:         fProgressDialog = New frmProgressDialog
90:         If strMsg <> "" Then
100:            fProgressDialog.lblCaption.Text = strMsg
110:        End If
120:        fProgressDialog.pb.Visible = True
130:        fProgressDialog.Show()
140:        Application.DoEvents()
150:        System.Threading.Thread.Sleep(500)
160:    End If
170:    Err.Clear()
180:    Exit Sub
    End Sub
    ''' <summary>
    ''' Unlike showProgressDialog, this version ignores objMySettings and HideProgressBar, so the
    ''' form appears even when the user has turned the bar off.
    ''' </summary>
    Public Sub showProgressDialog2(strMsg As String)
10:     On Error Resume Next
20:     If fProgressDialog IsNot Nothing Then
30:         fProgressDialog.Close()
40:         fProgressDialog = Nothing
50:     End If
60:     fProgressDialog = New frmProgressDialog
70:     fProgressDialog.lblCaption.Text = strMsg
80:     fProgressDialog.pb.Visible = True
90:     fProgressDialog.Show()
        ' Processing pending messages here lets the new form paint before control returns to the
        ' caller's long-running work.
        Application.DoEvents()
100:    Err.Clear()
110:    Exit Sub
    End Sub
    ''' <summary>
    ''' Closes the shared form and clears the reference; with no form open it does nothing, so it
    ''' can follow any number of show calls.
    ''' </summary>
    Public Sub EndProgressDialog()
10:     On Error Resume Next
20:     If fProgressDialog IsNot Nothing Then
30:         fProgressDialog.Close()
40:         fProgressDialog = Nothing
50:     End If
90:     Err.Clear()
    End Sub
    Public Sub AllowOnlyAlphaNumericInTextBox(ByRef KeyChar As Char)
        Dim lngAscii As Long
        lngAscii = Strings.Asc(KeyChar)
        ' Keeps A–Z (65–90), a–z (97–122), digits (48–57) and backspace (8); any other key is
        ' replaced with Chr(0).
        If (lngAscii < 65 Or lngAscii > 90) And (lngAscii < 97 Or lngAscii > 122) And (lngAscii < 48 Or lngAscii > 57) And lngAscii <> 8 Then
            KeyChar = Chr(0)
        End If
        Err.Clear()
    End Sub
    '(MULTIPLE ITEMS OPERATION) Create a ticket from each Outlook item
    Public Sub QuicklySaveResponseFlagToOutlookItem(ByRef objCaseItem As Object, objTempConfiguredList As cConfiguredList, ActualList As String, TicketID As Integer, blnNewIssue As Boolean, strTechs As String)
10:     On Error GoTo L0
20:     If TicketID = 0 Then Exit Sub
30:     If objTempConfiguredList Is Nothing Then Exit Sub
40:     If objCaseItem Is Nothing Then Exit Sub
50:     Dim strPublishedURL As String = "" 'User-defined property "PublishedURL" is used by the community service.
60:     Dim strPublishedURLDisplay As String = "" 'User-defined property "TicketPublishedURL": embedded link from the Outlook Item.
70:     Dim strSiteURLOutlookDefinedField As String = GetFieldValueFromItem(objCaseItem, "TicketSite", VariantType.String)
80:     If strSiteURLOutlookDefinedField <> "" Then
90:         strPublishedURL = GetPublishedURLFromOutlookItem(objCaseItem)
100:        Dim ID As Integer = fncNZ(GetFieldValueFromItem(objCaseItem, "TicketID", VariantType.String), VariantType.Integer)
110:        If ID <> 0 Then
120:            strPublishedURLDisplay = GetEmbeddedURL_ID(ID)
130:        End If
140:    End If

150:    On Error Resume Next
160:    Dim strIPMItem As String = ""
170:    Dim ouiProperty As Outlook.UserProperties = Nothing
180:    strIPMItem = CStr(objCaseItem.MessageClass)
190:    ouiProperty = objCaseItem.UserProperties
        'Save User defined properties to the case
200:    Dim strFlagText As String
210:    If blnNewIssue = True Then
220:        strFlagText = Strings.Replace(mLanguages.LANG_TICKET_GENERATED_AT, "[TICKET_ID]", TicketID)
230:    Else
240:        strFlagText = Strings.Replace(mLanguages.LANG_ADDED_TO_TICKET_AT, "[TICKET_ID]", TicketID)
250:    End If
260:    Dim strFlagTextandTime As String = strFlagText & Strings.Format(Now, objTeamSettings.strDateTimeFormat)
270:    Call subSetUserDefinedFieldValue(ouiProperty, "TicketSite", objTempConfiguredList.ListSiteURL)
280:    Call subSetUserDefinedFieldValue(ouiProperty, "TicketList", objTempConfiguredList.ListName)
290:    Call subSetUserDefinedFieldValue(ouiProperty, "TicketList2", ActualList)
300:    Call subSetUserDefinedFieldValue(ouiProperty, "TicketID", CStr(TicketID))
310:    On Error Resume Next
320:    objCaseItem.BillingInformation = "PROCESSED - " & TicketID
330:    Err.Clear()
350:    If TypeOf objCaseItem Is Outlook.MailItem Then
            'Only modify the Flag if the object is a mail item since the other items cannot be marked.
360:        On Error Resume Next
370:        objCaseItem.FlagRequest = strFlagTextandTime
380:        objCaseItem.FlagStatus = Outlook.OlFlagStatus.olFlagMarked
390:        Err.Clear()
400:    End If
410:    On Error Resume Next
420:    If strIPMItem <> "" Then
430:        objCaseItem.MessageClass = strIPMItem
440:    End If
450:    Dim strSubject As String = objCaseItem.subject
460:    Dim strTicketNumber As String = GetPrefixCodeAndID(TicketID, objTempConfiguredList.PrefixCode, True)
470:    If InStr(strSubject, strTicketNumber) = 0 Then
480:        objCaseItem.subject = strSubject & strTicketNumber
490:    End If
        'Add Technicians folder property to the Folder View
        'Add Tech Multi-select to Folder View Grid
510:    If strTechs <> "" Then
530:        If objTeamSettings.intAddTechnicianFieldToOutlookView <> 0 Then
540:            Dim ficFolderObject As Outlook.MAPIFolder
550:            On Error Resume Next
560:            ficFolderObject = objCaseItem.Parent
570:            Err.Clear()
580:            If ficFolderObject IsNot Nothing Then
600:                Call AddTechnicianFieldToOutlookFolderView(ficFolderObject)
610:                Call TagMailWithAssignedTechnician(objCaseItem, strTechs)
620:            End If
630:        End If
640:    End If
        ' This batch path neither removes attachments nor moves the item. Because it passes empty
        ' existing-URL strings, GetCaseOutlookEmbedURL does not replace any old link; it puts a
        ' new one in front of the body.
        On Error Resume Next
650:    objCaseItem.Save()
340:    Call GetCaseOutlookEmbedURL(objTempConfiguredList, TicketID, objCaseItem, "", "")
        ' A second save keeps the body change GetCaseOutlookEmbedURL may have made after the first
        ' save.
        On Error Resume Next
        objCaseItem.Save()
        Err.Clear()
        Call ReleaseCOM(objCaseItem)
660:    Call ReleaseCOM(ouiProperty)
670:    ouiProperty = Nothing
680:    Err.Clear()
690:    Exit Sub
L0:
700:    Call subGlobalErrorHandler(Err, Erl(), "QuicklySaveResponseFlagToOutlookItem")
    End Sub
    ''' <summary>
    ''' Links one item to a saved ticket. Steps run in this order: read the old ticket link from the
    ''' current Ticket* properties before they are overwritten, store the new properties, billing
    ''' text and mail flag, remove attachments if the settings say so, restore the message class,
    ''' add the [PREFIX-ID] subject tag, tag technicians, save, move, embed the link, and save
    ''' again. Ticket ID 0, a missing list or a missing item return False at once. True is returned
    ''' only if the end is reached; errors also leave it False.
    ''' </summary>
    Public Function SaveResponseFlagToOutlookItem(ByRef ouiEmailItem As Object, objConfiguredList As cConfiguredList, strActualListName As String, TicketID As Integer, blnNewIssue As Boolean, Optional blnOpenInBrowser As Boolean = False, Optional strTechs As String = "") As Boolean
10:     On Error GoTo L1
30:     If TicketID = 0 Then Exit Function
40:     If objConfiguredList Is Nothing Then Exit Function
50:     If ouiEmailItem Is Nothing Then Exit Function
60:     Dim strPublishedURL As String = "" 'User-defined property "PublishedURL" is used by the community service.
70:     Dim strPublishedURLDisplay As String = "" 'User-defined property "TicketPublishedURL": embedded link from the Outlook Item.
80:     Dim strSiteURLOutlookDefinedField As String = GetFieldValueFromItem(ouiEmailItem, "TicketSite", VariantType.String)
90:     If strSiteURLOutlookDefinedField <> "" Then
100:        strPublishedURL = GetPublishedURLFromOutlookItem(ouiEmailItem)
110:        Dim ID As Integer = fncNZ(GetFieldValueFromItem(ouiEmailItem, "TicketID", VariantType.String), VariantType.Integer)
120:        If ID <> 0 Then
130:            strPublishedURLDisplay = GetEmbeddedURL_ID(ID)
140:        End If
150:    End If
        'Save Published URL to the Outlook Item
        On Error Resume Next
160:    Dim strIPMItem As String = ""
170:    Dim ouiProperty As Object = Nothing
180:    strIPMItem = CStr(ouiEmailItem.MessageClass)
190:    ouiProperty = ouiEmailItem.UserProperties
        ' Without UserProperties the item cannot carry the ticket fields, so the function gives up
        ' and returns False before changing anything on the item.
        If Err.Number <> 0 Then
            SaveResponseFlagToOutlookItem = False
            Exit Function
        End If
        Err.Clear()
        'Save User defined properties to the case
210:    Dim strFlagText As String
220:    If blnNewIssue = True Then
230:        strFlagText = Strings.Replace(mLanguages.LANG_TICKET_GENERATED_AT, "[TICKET_ID]", TicketID)
240:    Else
250:        strFlagText = Strings.Replace(mLanguages.LANG_ADDED_TO_TICKET_AT, "[TICKET_ID]", TicketID)
260:    End If
270:    Dim strFlagTextandTime As String = strFlagText & Strings.Format(Now, objTeamSettings.strDateTimeFormat)
280:    subSetUserDefinedFieldValue(ouiProperty, "TicketSite", objConfiguredList.ListSiteURL)
290:    subSetUserDefinedFieldValue(ouiProperty, "TicketList", objConfiguredList.ListName)
300:    subSetUserDefinedFieldValue(ouiProperty, "TicketList2", strActualListName)
310:    subSetUserDefinedFieldValue(ouiProperty, "TicketID", TicketID)
        'turn off the red billing information
        On Error Resume Next
320:    ouiEmailItem.BillingInformation = "PROCESSED - " & TicketID
        ' For ticket 42 the billing information reads "PROCESSED - 42". Failure is ignored because
        ' some item types may reject the property.
        Err.Clear()
330:    If TypeOf ouiEmailItem Is Outlook.MailItem Then
            'Only modify the Flag if the object is a mail item since the other items cannot be marked.
            On Error Resume Next
350:        ouiEmailItem.FlagRequest = strFlagTextandTime
360:        ouiEmailItem.FlagStatus = Outlook.OlFlagStatus.olFlagMarked
            Err.Clear()
370:    End If
        ' From here until the next Resume Next, an error such as missing team settings goes to the
        ' handler, skips every later step and leaves the result False.
        On Error GoTo L1
380:    If objTeamSettings.intRetainAttachmentsInSharePoint <> 0 And objTeamSettings.intRemoveAttachmentsFromOutlook <> 0 Then
390:        Call RemoveAllAttachmentsFromOutlookItem(ouiEmailItem)
400:    End If
        ' Restores the message class read at the start, so the item keeps its original class after
        ' the property and flag edits.
        On Error Resume Next
410:    If strIPMItem <> "" Then
420:        ouiEmailItem.MessageClass = strIPMItem
430:    End If
440:    Dim strSubject As String = CStr(ouiEmailItem.Subject)
450:    Dim strTicketNumber As String = GetPrefixCodeAndID(TicketID, objConfiguredList.PrefixCode, True)
460:    If InStr(strSubject, strTicketNumber) = 0 Then
470:        ouiEmailItem.Subject = strSubject & strTicketNumber
480:    End If
490:    If strTechs <> "" Then
500:        If objTeamSettings.intAddTechnicianFieldToOutlookView <> 0 Then
                ' A failed Parent read leaves the folder Nothing, and the technician tagging is
                ' then skipped.
                On Error Resume Next
510:            Dim ficFolderObject As Outlook.MAPIFolder = ouiEmailItem.Parent
520:            Err.Clear()
530:            If ficFolderObject IsNot Nothing Then
540:                Call AddTechnicianFieldToOutlookFolderView(ficFolderObject)
550:                Call TagMailWithAssignedTechnician(ouiEmailItem, strTechs)
560:            End If
570:        End If
580:    End If
        ' The item is moved only if this first save raised no error. The embed step and the second
        ' save run either way, and the second save stores the new body.
        On Error Resume Next
590:    ouiEmailItem.Save()
600:    If Err.Number = 0 Then
610:        MoveProcessedItemToFolder(ouiEmailItem)
620:    End If
630:    Call GetCaseOutlookEmbedURL(objConfiguredList, TicketID, ouiEmailItem, strPublishedURL, strPublishedURLDisplay, blnOpenInBrowser)
640:    ouiEmailItem.Save()
        Err.Clear()
660:    Call ReleaseCOM(ouiEmailItem)
670:    Call ReleaseCOM(ouiProperty)
680:    ouiProperty = Nothing
690:    SaveResponseFlagToOutlookItem = True
700:    Exit Function
' Errors end here with the return value still False.
L1:
710:    Call subGlobalErrorHandler(Err, Erl(), "SaveResponseFlagToOutlookItem")
    End Function
    ''' <summary>
    ''' Builds the subject tag. For ID 42 with prefix "REQ" it gives " [REQ-42]"; with no prefix it
    ''' gives " [42]". The leading space lets callers append it straight to a subject; with
    ''' blnBracket False the result is the bare "REQ-42".
    ''' </summary>
    Public Function GetPrefixCodeAndID(TicketID As Integer, strPrefixCode As String, Optional blnBracket As Boolean = True) As String
        On Error Resume Next
        Dim strTemp As String
        If strPrefixCode <> "" Then
            strTemp = strPrefixCode & "-" & TicketID
        Else
            strTemp = TicketID
        End If
        If blnBracket = True Then
            GetPrefixCodeAndID = " [" & strTemp & "]"
        Else
            GetPrefixCodeAndID = strTemp
        End If
        Err.Clear()
    End Function
    ''' <summary>
    ''' Removes square brackets and returns the text before the first hyphen, so "[REQ-42]" gives
    ''' "REQ" and a prefix such as "A-B-3" gives "A". Text without a hyphen gives "".
    ''' </summary>
    Public Function GetPrefixCode(strPrefixCodeID As String) As String
        On Error Resume Next
        Dim strTemp As String = ""
        Dim strWithoutBracket As String = Replace(strPrefixCodeID, "[", "", vbTextCompare)
        strWithoutBracket = Replace(strWithoutBracket, "]", "", vbTextCompare)
        Dim intPos As Integer
        intPos = InStr(strWithoutBracket, "-")
        If intPos > 0 Then
            strTemp = Strings.Left(strWithoutBracket, intPos - 1)
        Else
            strTemp = ""
        End If
        Return strTemp
    End Function
    ''' <summary>
    ''' Same rule as GetPrefixCode for tags written with braces: "{REQ-42}" gives "REQ".
    ''' </summary>
    Public Function GetPrefixCodeCurly(strPrefixCodeID As String) As String
        On Error Resume Next
        Dim strTemp As String = ""
        Dim strWithoutBracket As String = Replace(strPrefixCodeID, "{", "", vbTextCompare)
        strWithoutBracket = Replace(strWithoutBracket, "}", "", vbTextCompare)
        Dim intPos As Integer
        intPos = InStr(strWithoutBracket, "-")
        If intPos > 0 Then
            strTemp = Strings.Left(strWithoutBracket, intPos - 1)
        Else
            strTemp = ""
        End If
        Return strTemp
    End Function
    ''' <summary>
    ''' Returns the number after the first hyphen, but only when the text before that hyphen is a
    ''' prefix known to objConfiguredListsMail. For example, "REQ-42]" with REQ configured gives 42.
    ''' An unknown prefix, a missing hyphen or a non-numeric tail gives 0.
    ''' </summary>
    Public Function GetID(strPrefixCodeID As String) As Integer
        On Error Resume Next
        Dim strPrefixCode As String = ""
        Dim strWithoutBracket As String = ""
        Dim blnCodeOK As Boolean = True
        Dim strResult As String = ""
        Dim intTemp As Integer = 0
        ' The prefix is taken before any bracket is removed. The subject scanners pass segments
        ' that begin after the opening bracket, so no bracket is in the way.
        strPrefixCode = GetPrefixCodeFromPrefixCodeIDString(strPrefixCodeID)
        If strPrefixCode <> "" Then
            If objTeamSettings.objConfiguredListsMail.PrefixCodeExists(strPrefixCode) = False Then
                blnCodeOK = False
            End If
        Else
            blnCodeOK = False
        End If
        If blnCodeOK = True Then
            strWithoutBracket = Replace(strPrefixCodeID, "[", "", vbTextCompare)
            strWithoutBracket = Replace(strWithoutBracket, "]", "", vbTextCompare)
            Dim intPos As Integer
            intPos = InStr(strWithoutBracket, "-")
            If intPos > 0 Then
                strResult = Strings.Right(strWithoutBracket, Len(strWithoutBracket) - intPos)
            Else
                strResult = strWithoutBracket
            End If
            Err.Clear()
        Else
            ' In this branch strWithoutBracket is still empty, so IsNumeric fails and the result
            ' stays 0.
            strResult = strWithoutBracket
        End If
        If IsNumeric(strResult) Then
            intTemp = CInt(strResult)
        End If
        Return intTemp
    End Function
    ''' <summary>
    ''' Brace version of GetID, returned as text. "REQ-7}" gives "7"; every rejected case gives
    ''' "-1", which the subject scanners convert back to a number and treat as not found because it
    ''' is not above zero.
    ''' </summary>
    Public Function GetIDCurly(strPrefixCodeID As String) As String
        On Error Resume Next
        Dim strPrefixCode As String = ""
        Dim strWithoutBracket As String = ""
        Dim blnCodeOK As Boolean = True
        Dim strResult As String = ""
        Dim intTemp As Integer = -1
        strPrefixCode = GetPrefixCodeFromPrefixCodeIDString(strPrefixCodeID)
        If strPrefixCode <> "" Then
            If objTeamSettings.objConfiguredListsMail.PrefixCodeExists(strPrefixCode) = False Then
                blnCodeOK = False
            End If
        Else
            blnCodeOK = False
        End If
        If blnCodeOK = True Then
            strWithoutBracket = Replace(strPrefixCodeID, "{", "", vbTextCompare)
            strWithoutBracket = Replace(strWithoutBracket, "}", "", vbTextCompare)
            Dim intPos As Integer
            intPos = InStr(strWithoutBracket, "-")
            If intPos > 0 Then
                strResult = Strings.Right(strWithoutBracket, Len(strWithoutBracket) - intPos)
            Else
                strResult = strWithoutBracket
            End If
            Err.Clear()
        Else
            strResult = strWithoutBracket
        End If
        If IsNumeric(strResult) Then
            intTemp = CInt(strResult)
        End If
        Return intTemp
    End Function
    ''' <summary>
    ''' Text before the first hyphen, with no bracket removal; "" when the string has no hyphen.
    ''' </summary>
    Public Function GetPrefixCodeFromPrefixCodeIDString(strBoth As String) As String
        On Error Resume Next
        Dim strTemp As String = ""
        Dim strSegment As String = strBoth
        Dim intPos As Integer
        intPos = InStr(strSegment, "-")
        If intPos > 0 Then
            strTemp = Strings.Left(strSegment, intPos - 1)
        Else
            strTemp = ""
        End If
        Return strTemp
    End Function
    ''' <summary>
    ''' True whenever the text contains a hyphen anywhere; "ABC-" counts even without a number after
    ''' it.
    ''' </summary>
    Public Function IsPrefixCoded(strPrefixCodeID As String) As Boolean
        On Error Resume Next
        Dim intPos As Integer
        intPos = InStr(strPrefixCodeID, "-")
        If intPos > 0 Then
            IsPrefixCoded = True
        Else
            IsPrefixCoded = False
        End If
        Err.Clear()
    End Function
    ''' <summary>
    ''' Deletes the attachments that IsImageFile rejects and keeps the ones it accepts. An item
    ''' without an Attachments collection returns quietly.
    ''' </summary>
    Public Sub RemoveAllAttachmentsFromOutlookItem(ByRef ouiSource As Object)
10:     Dim ouiAttachment As Object
20:     Dim ouiAttachments As Object
30:     Dim strAttachementFileName As String = ""
40:     On Error GoTo L2
50:     If ouiSource Is Nothing Then Exit Sub
80:     On Error Resume Next
90:     ouiAttachments = ouiSource.Attachments
100:    If Err.Number <> 0 Then
110:        Err.Clear()
120:        Exit Sub
130:    End If
140:    On Error GoTo L2
150:    If ouiAttachments.Count > 0 Then
160:        For Each ouiAttachment In ouiAttachments
170:            If IsImageFile(ouiAttachment.FileName) = False Then
180:                ouiAttachment.Delete()
190:            End If
200:        Next
210:    End If
220:    ouiAttachment = Nothing
230:    ouiAttachments = Nothing
240:    Exit Sub
L2:
250:    Call subGlobalErrorHandler(Err, Erl(), "RemoveAllAttachmentsFromOutlookItem")
    End Sub
    ''' <summary>
    ''' Moves an item's link to a different ticket or list. It first compares the URL built from the
    ''' new list and ID with the URL rebuilt from the item's stored Ticket* properties; if they
    ''' match, nothing changes. Otherwise it rewrites the properties (only when the new list has a
    ''' site), sets a "Published Time" flag on mail items, saves, swaps the old body link for the
    ''' new one, and saves again.
    ''' </summary>
    Public Sub UpdateResponseFlagToOutlookItem(ByRef objCaseItem As Object, TicketID As Integer, objTempConfiguredList As cConfiguredList, ActualList As String)
10:     On Error GoTo L0
20:     If TicketID = 0 Then Exit Sub
30:     If objTempConfiguredList Is Nothing Then Exit Sub
40:     Dim strFlagTextandTime As String = "Published Time: " & Strings.Format(Now, objTeamSettings.strDateTimeFormat)
50:     Dim strPublishedFromBuilder As String = GetTicketURLToEmbedToMail(TicketID, objTempConfiguredList.ListSiteURL, objTempConfiguredList.ListName)
60:     Dim strSiteUrL As String = GetFieldValueFromItem(objCaseItem, "TicketSite", VariantType.String)
70:     Dim strListName As String = GetFieldValueFromItem(objCaseItem, "TicketList", VariantType.String)
80:     Dim intTicketID As Integer = fncNZ(GetFieldValueFromItem(objCaseItem, "TicketID", VariantType.String), VariantType.Integer)
90:     Dim strPublishedFromCase As String = GetTicketURLToEmbedToMail(intTicketID, strSiteUrL, strListName)
100:    If strPublishedFromCase = strPublishedFromBuilder Then Exit Sub
        'Save User defined properties to the case
110:    Dim ouiProperty As Outlook.UserProperties = Nothing
120:    ouiProperty = objCaseItem.UserProperties
130:    If objTempConfiguredList.ListSiteURL <> "" Then
140:        subSetUserDefinedFieldValue(ouiProperty, "TicketSite", objTempConfiguredList.ListSiteURL)
150:        subSetUserDefinedFieldValue(ouiProperty, "TicketList", objTempConfiguredList.ListName)
160:        subSetUserDefinedFieldValue(ouiProperty, "TicketList2", ActualList)
170:        subSetUserDefinedFieldValue(ouiProperty, "TicketID", TicketID)
180:    End If
190:    If TypeOf objCaseItem Is Outlook.MailItem Then
            'Only modify the Flag if the object is a mail item since the other items cannot be marked.
200:        objCaseItem.FlagRequest = strFlagTextandTime
210:        objCaseItem.FlagStatus = Outlook.OlFlagStatus.olFlagMarked
220:    End If
230:    On Error Resume Next
240:    objCaseItem.Save()
250:    Call GetCaseOutlookEmbedURL(objTempConfiguredList, TicketID, objCaseItem, strPublishedFromCase)
260:    objCaseItem.Save()
270:    Err.Clear()
280:    Call ReleaseCOM(ouiProperty)
290:    ouiProperty = Nothing
310:    Exit Sub
L0:
320:    Call subGlobalErrorHandler(Err, Erl(), "UpdateResponseFlagToOutlookItem")
    End Sub
    Public Function GetTicketURLToEmbedToMail(TicketID As Integer, strSiteUrL As String, strListName As String) As String
10:     On Error GoTo L0
20:     Dim strPublishedURL As String = ""
30:     Dim strStoredFolderSelection As String = Trim$(ReadSettingFromRegistry("", strSiteUrL & "/" & strListName))
        'If the list is not in the registry, derive the folder name from the list name by eliminating punctuations.
40:     If strStoredFolderSelection = "" Then
            ' Punctuation is stripped but spaces are kept; the %20 replacement at the end takes
            ' care of the spaces.
            strStoredFolderSelection = FilterOutSymbolsFromListName(strListName)
        End If

50:     If objTeamSettings Is Nothing Then
60:         strPublishedURL = fncClearEndSlash(getURLwithHTTP(strSiteUrL, False)) & "/Lists/" & strStoredFolderSelection & "/DispForm.aspx?ID=" & TicketID
70:     Else
80:         If objTeamSettings.intOpenTicketInMode = 0 Then
90:             strPublishedURL = fncClearEndSlash(getURLwithHTTP(strSiteUrL, False)) & "/Lists/" & strStoredFolderSelection & "/DispForm.aspx?ID=" & TicketID
100:        Else
110:            strPublishedURL = fncClearEndSlash(getURLwithHTTP(strSiteUrL, False)) & "/Lists/" & strStoredFolderSelection & "/EditForm.aspx?ID=" & TicketID
120:        End If
130:    End If
140:    GetTicketURLToEmbedToMail = Replace(strPublishedURL, " ", "%20")
        Exit Function
L0:
160:    Call subGlobalErrorHandler(Err, Erl(), "EmailManager.GetTicketURLToEmbedToMail")
    End Function
    ''' <summary>
    ''' Removes each listed punctuation character and keeps letters, digits, spaces and anything not
    ''' listed. For example, "Q&amp;A: Help-Desk!" becomes "QA HelpDesk".
    ''' </summary>
    Public Function FilterOutSymbolsFromListName(strListName As String) As String
10:     On Error Resume Next
20:     Dim strTemp As String = strListName
30:     strTemp = Replace(strTemp, ".", "")
40:     strTemp = Replace(strTemp, "-", "")
50:     strTemp = Replace(strTemp, ":", "")
60:     strTemp = Replace(strTemp, ";", "")
70:     strTemp = Replace(strTemp, "'", "")
80:     strTemp = Replace(strTemp, """", "")
90:     strTemp = Replace(strTemp, "/", "")
100:    strTemp = Replace(strTemp, "\", "")
110:    strTemp = Replace(strTemp, "?", "")
120:    strTemp = Replace(strTemp, "!", "")
130:    strTemp = Replace(strTemp, "~", "")
140:    strTemp = Replace(strTemp, "`", "")
150:    strTemp = Replace(strTemp, "@", "")
160:    strTemp = Replace(strTemp, "#", "")
170:    strTemp = Replace(strTemp, "$", "")
180:    strTemp = Replace(strTemp, "^", "")
190:    strTemp = Replace(strTemp, "&", "")
200:    strTemp = Replace(strTemp, "%", "")
210:    strTemp = Replace(strTemp, "*", "")
220:    strTemp = Replace(strTemp, "(", "")
230:    strTemp = Replace(strTemp, ")", "")
240:    strTemp = Replace(strTemp, "+", "")
250:    strTemp = Replace(strTemp, "=", "")
260:    strTemp = Replace(strTemp, "|", "")
270:    strTemp = Replace(strTemp, "[", "")
280:    strTemp = Replace(strTemp, "]", "")
290:    strTemp = Replace(strTemp, "{", "")
300:    strTemp = Replace(strTemp, "}", "")
310:    Return strTemp
    End Function
    ''' <summary>
    ''' Writes the ticket link into an item's body. The list name is the global
    ''' strActualInnerListName when set, otherwise the configured ListName. Opening in the browser
    ''' does not depend on the embed setting. When intEmbedSharePointURLToOutlook is non-zero, items
    ''' whose class contains IPM.NOTE or IPM.POST get HTML: an old URL found in the body is replaced
    ''' in place, together with its "SharePoint URL #n" text, and otherwise the old URL is removed
    ''' and a new link block goes in front. Other classes get plain text, with "SharePoint Ticket:
    ''' &lt;url&gt;" and a blank line put in front.
    ''' </summary>
    Public Sub GetCaseOutlookEmbedURL(objTempConfiguredList As cConfiguredList, ticketID As Integer, ByRef objOutlookItem As Object, Optional strExistingItemSiteURL As String = "", Optional strExistingPublishedIDDislay As String = "", Optional blnOpenInBrowser As Boolean = False)
10:     Dim strRawHTMLBody As String
20:     Dim strURLTextToEmbedInBody As String = ""
30:     On Error GoTo L0
40:     Dim strMyCaseItemSiteURL As String
50:     Dim strMyCaseItemListName2 As String
60:     Dim strPublishedFromBuilder As String
70:     Dim bItemNeedsAdded As Boolean = False
80:     If objTempConfiguredList Is Nothing Then Exit Sub
90:     strMyCaseItemSiteURL = objTempConfiguredList.ListSiteURL
100:    strMyCaseItemListName2 = strActualInnerListName
110:    If strMyCaseItemListName2 = "" Then
120:        strMyCaseItemListName2 = objTempConfiguredList.ListName
130:    End If
140:    strPublishedFromBuilder = GetTicketURLToEmbedToMail(ticketID, strMyCaseItemSiteURL, strMyCaseItemListName2)
150:    If strMyCaseItemSiteURL <> "" And strMyCaseItemListName2 <> "" Then
160:        If blnOpenInBrowser = True Then
170:            On Error Resume Next
180:            Process.Start(strPublishedFromBuilder)
190:            Err.Clear()
200:        End If
210:        On Error GoTo L0
220:        If objTeamSettings.intEmbedSharePointURLToOutlook <> 0 Then
230:            Dim strMessageClass As String = UCase(objOutlookItem.MessageClass)
240:            If InStr(strMessageClass, "IPM.NOTE") > 0 Or InStr(strMessageClass, "IPM.POST") > 0 Then
250:                strRawHTMLBody = GetSafeBodyFromOutlookItem(objOutlookItem)
260:                If strExistingItemSiteURL <> "" Then
270:                    If InStr(strRawHTMLBody, strExistingItemSiteURL) > 0 Then
280:                        strRawHTMLBody = Replace(strRawHTMLBody, strExistingItemSiteURL, strPublishedFromBuilder)
290:                        If strExistingPublishedIDDislay <> "" Then
300:                            strRawHTMLBody = Replace(strRawHTMLBody, strExistingPublishedIDDislay, GetEmbeddedURL_ID(ticketID))
310:                        End If
320:                        objOutlookItem.HTMLBody = strRawHTMLBody
330:                    Else
340:                        bItemNeedsAdded = True
350:                    End If
360:                Else
370:                    bItemNeedsAdded = True
380:                End If
390:                If bItemNeedsAdded Then
400:                    strURLTextToEmbedInBody = GetEmbeddedURLFormatValue(strPublishedFromBuilder, ticketID, True)
410:                    If strURLTextToEmbedInBody = "" Then Exit Sub
420:                    With objOutlookItem
430:                        If strExistingItemSiteURL <> "" Then
440:                            strRawHTMLBody = Replace(strRawHTMLBody, strExistingItemSiteURL & vbCrLf & vbCrLf, "")
450:                            strRawHTMLBody = Replace(strRawHTMLBody, strExistingItemSiteURL & vbCrLf, "")
460:                            strRawHTMLBody = Replace(strRawHTMLBody, strExistingItemSiteURL, "")
470:                        End If
480:                        On Error Resume Next
490:                        .HTMLBody = strURLTextToEmbedInBody & vbCrLf & strRawHTMLBody
500:                        Err.Clear()
510:                    End With
520:                End If
530:            Else
540:                strRawHTMLBody = GetSafeBodyFromOutlookItem(objOutlookItem, True)
550:                If strExistingItemSiteURL <> "" Then
560:                    strRawHTMLBody = Replace(strRawHTMLBody, strExistingItemSiteURL & vbCrLf & vbCrLf, "")
570:                    strRawHTMLBody = Replace(strRawHTMLBody, strExistingItemSiteURL & vbCrLf, "")
580:                    strRawHTMLBody = Replace(strRawHTMLBody, strExistingItemSiteURL, "")
590:                End If

600:                strURLTextToEmbedInBody = GetEmbeddedURLFormatValue(strPublishedFromBuilder, ticketID, False)
                    ' A body that cannot be set is left unchanged and no error is raised.
                    On Error Resume Next
610:                objOutlookItem.Body = strURLTextToEmbedInBody & vbCrLf & vbCrLf & strRawHTMLBody
                    Err.Clear()
620:            End If
630:        End If
640:    End If
650:    Exit Sub
L0:
660:    Call subGlobalErrorHandler(Err, Erl(), "EmailManager.GetCaseOutlookEmbedURL")
    End Sub
    ''' <summary>
    ''' Removes the embedded link without clearing the Ticket* properties. The link may have been
    ''' built from either TicketList or TicketList2, so removal runs twice, once with the URL each
    ''' name produces. Each pass needs a site, a list name and an ID above 0, and removes both the
    ''' formatted link text and the bare URL.
    ''' </summary>
    Public Sub EmptySharePointURLFromOutlookItem(ByRef objOutlookItem As Object)
        Dim strURLTextEmbeddedInBody As String = ""
        Dim strMyCaseItemSiteURL As String
        Dim strMyCaseItemListName As String
        Dim strPublishedFromBuilder As String
20:     On Error GoTo L0
30:     Dim intID As Integer = 0
        ' Removal depends on the body containing exactly the text GetEmbeddedURLFormatValue
        ' produces now; a link in any other form stays in the body.
        Dim strRawHTMLBody As String = ""
90:     strMyCaseItemSiteURL = GetFieldValueFromItem(objOutlookItem, "TicketSite", VariantType.String)
100:    strMyCaseItemListName = GetFieldValueFromItem(objOutlookItem, "TicketList", VariantType.String)
110:    intID = fncNZ(GetFieldValueFromItem(objOutlookItem, "TicketID", VariantType.String), VariantType.Integer)
120:    strPublishedFromBuilder = GetTicketURLToEmbedToMail(intID, strMyCaseItemSiteURL, strMyCaseItemListName)
130:    If strMyCaseItemSiteURL <> "" And strMyCaseItemListName <> "" And intID > 0 Then
140:        Dim strMessageClass As String = UCase(objOutlookItem.MessageClass)
150:        If InStr(strMessageClass, "IPM.NOTE") > 0 Or InStr(strMessageClass, "IPM.POST") > 0 Then
160:            strURLTextEmbeddedInBody = GetEmbeddedURLFormatValue(strPublishedFromBuilder, intID, True)
170:            strRawHTMLBody = GetSafeBodyFromOutlookItem(objOutlookItem)
180:            strRawHTMLBody = Replace(strRawHTMLBody, strURLTextEmbeddedInBody, "")
190:            strRawHTMLBody = Replace(strRawHTMLBody, strPublishedFromBuilder, "")
200:            objOutlookItem.htmlbody = strRawHTMLBody
210:        Else
220:            strURLTextEmbeddedInBody = GetEmbeddedURLFormatValue(strPublishedFromBuilder, intID, False)
230:            strRawHTMLBody = GetSafeBodyFromOutlookItem(objOutlookItem, True)
240:            strRawHTMLBody = Replace(strRawHTMLBody, strURLTextEmbeddedInBody, "")
250:            strRawHTMLBody = Replace(strRawHTMLBody, strPublishedFromBuilder & vbCrLf & vbCrLf, "")
260:            strRawHTMLBody = Replace(strRawHTMLBody, strPublishedFromBuilder & vbCrLf, "")
270:            strRawHTMLBody = Replace(strRawHTMLBody, strPublishedFromBuilder, "")
280:            objOutlookItem.Body = strRawHTMLBody
290:        End If
300:    End If
310:    strMyCaseItemListName = GetFieldValueFromItem(objOutlookItem, "TicketList2", VariantType.String)
320:    strPublishedFromBuilder = GetTicketURLToEmbedToMail(intID, strMyCaseItemSiteURL, strMyCaseItemListName)
330:    If strMyCaseItemSiteURL <> "" And strMyCaseItemListName <> "" And intID > 0 Then
340:        Dim strMessageClass As String = UCase(objOutlookItem.MessageClass)
350:        If InStr(strMessageClass, "IPM.NOTE") > 0 Or InStr(strMessageClass, "IPM.POST") > 0 Then
360:            strURLTextEmbeddedInBody = GetEmbeddedURLFormatValue(strPublishedFromBuilder, intID, True)
370:            strRawHTMLBody = GetSafeBodyFromOutlookItem(objOutlookItem)
380:            strRawHTMLBody = Replace(strRawHTMLBody, strURLTextEmbeddedInBody, "")
390:            strRawHTMLBody = Replace(strRawHTMLBody, strPublishedFromBuilder, "")
400:            objOutlookItem.htmlbody = strRawHTMLBody
410:        Else
420:            strURLTextEmbeddedInBody = GetEmbeddedURLFormatValue(strPublishedFromBuilder, intID, False)
430:            strRawHTMLBody = GetSafeBodyFromOutlookItem(objOutlookItem, True)
440:            strRawHTMLBody = Replace(strRawHTMLBody, strURLTextEmbeddedInBody, "")
450:            strRawHTMLBody = Replace(strRawHTMLBody, strPublishedFromBuilder & vbCrLf & vbCrLf, "")
460:            strRawHTMLBody = Replace(strRawHTMLBody, strPublishedFromBuilder & vbCrLf, "")
470:            strRawHTMLBody = Replace(strRawHTMLBody, strPublishedFromBuilder, "")
480:            objOutlookItem.Body = strRawHTMLBody
490:        End If
500:    End If
510:    Exit Sub
L0:
520:    Call subGlobalErrorHandler(Err, Erl(), "EmailManager.EmptySharePointURLFromOutlookItem")
    End Sub
    ''' <summary>
    ''' Produces the text that is both inserted and later searched for, so any change here also
    ''' stops EmptySharePointURLFromOutlookItem from finding links embedded before the change. HTML
    ''' mode gives a right-aligned one-cell table with a small bold link labelled "SharePoint
    ''' Ticket: #42"; plain mode gives "SharePoint Ticket: " followed by the URL.
    ''' </summary>
    Public Function GetEmbeddedURLFormatValue(strPublishedURL As String, ticketID As Integer, blnHTML As Boolean) As String
10:     On Error GoTo L0
20:     Dim strURLStringValue As String
30:     Dim strValueToDisplay As String
40:     If blnHTML Then
50:         strURLStringValue = "&nbsp;&nbsp;&nbsp;<a href=""" & strPublishedURL & """><b><font size=""1"" face=""Tahoma"">SharePoint Ticket: #" & ticketID & "</font></b></a>"
60:         strValueToDisplay = "<div align=""right""><table border=""0"" width=""100%"" cellspacing=""1"" cellpadding=""0""><tr><td align=""right"">" & strURLStringValue & "</td></tr></table></div>"
70:     Else
80:         strValueToDisplay = "SharePoint Ticket: " & strPublishedURL
90:     End If
100:    Return strValueToDisplay
L0:
120:    Call subGlobalErrorHandler(Err, Erl(), "Main.GetEmbeddedURLFormatValue")
    End Function
    ''' <summary>
    ''' Bold link labelled "SharePoint Ticket: #&lt;id&gt;", with no table, alignment or font
    ''' settings.
    ''' </summary>
    Public Function GetTicketURLForNotificationEmail(strPublishedURL As String, TicketID As Integer) As String
10:     On Error GoTo L0
30:     Dim strURLStringValue As String = "<a href=""" & strPublishedURL & """><b>SharePoint Ticket: #" & TicketID & "</b></a>"
40:     Return strURLStringValue
L0:
60:     Call subGlobalErrorHandler(Err, Erl(), "Main.GetTicketURLForNotificationEmail")
    End Function
    ''' <summary>
    ''' Rebuilds the item's current link from its stored properties, preferring TicketList2 over
    ''' TicketList. An item with no positive TicketID gives "".
    ''' </summary>
    Public Function GetPublishedURLFromOutlookItem(ObjItem As Object) As String
10:     Dim strItemSite As String
20:     Dim strItemListName As String
30:     Dim PublishedID As Integer = 0
40:     Dim strPublishedURL As String = ""
50:     On Error GoTo L0
60:     PublishedID = fncNZ(GetFieldValueFromItem(ObjItem, "TicketID", VariantType.String), VariantType.Integer)
70:     strItemSite = GetFieldValueFromItem(ObjItem, "TicketSite", VariantType.String)
80:     strItemListName = GetFieldValueFromItem(ObjItem, "TicketList2", VariantType.String)
90:     If strItemListName = "" Then
100:        strItemListName = GetFieldValueFromItem(ObjItem, "TicketList", VariantType.String)
110:    End If
120:    If PublishedID > 0 Then
130:        strPublishedURL = GetTicketURLToEmbedToMail(PublishedID, strItemSite, strItemListName)
140:    End If
150:    Return strPublishedURL
L0:
170:    Call subGlobalErrorHandler(Err, Erl(), "mMain.GetConfiguredKeyFromPublishedItem")
    End Function
    ''' <summary>
    ''' Display text such as "SharePoint URL #42"; an ID of 0 or less gives "".
    ''' GetCaseOutlookEmbedURL searches for this text when it replaces an old link.
    ''' </summary>
    Public Function GetEmbeddedURL_ID(ticketID As Integer) As String
10:     On Error GoTo L0
20:     Dim strValueToDisplay As String = ""
30:     If ticketID > 0 Then
40:         strValueToDisplay = "SharePoint URL #" & ticketID
50:     End If
60:     Return strValueToDisplay
L0:
80:     Call subGlobalErrorHandler(Err, Erl(), "Main.GetEmbeddedURL_ID")
    End Function
    ''' <summary>
    ''' Replaces five separator characters with word tokens so the value can sit inside
    ''' separator-delimited text. For example, "a:b;c" becomes "a_COLON_b_SCOLON_c".
    ''' </summary>
    Public Function EncodeValue(strValue As Object) As String
10:     On Error GoTo L0
20:     Dim strTemp As String
30:     strTemp = CStr(strValue)
40:     strTemp = Replace(strTemp, ":", "_COLON_")
50:     strTemp = Replace(strTemp, ";", "_SCOLON_")
60:     strTemp = Replace(strTemp, ",", "_COMMA_")
70:     strTemp = Replace(strTemp, "|", "_STICK_")
80:     strTemp = Replace(strTemp, "-", "_HYPEN_")
90:     Return strTemp
L0:
110:    Call subGlobalErrorHandler(Err, Erl(), "Global.EncodeValue")
    End Function
    ''' <summary>
    ''' Reverses EncodeValue. A literal "_COMMA_" or similar already present in the original text is
    ''' turned into a symbol as well, so the round trip holds only for text without those tokens.
    ''' </summary>
    Public Function DecodeValue(strValue As Object) As String
10:     On Error GoTo L0
20:     Dim strTemp As String
30:     strTemp = CStr(strValue)
40:     strTemp = Replace(strTemp, "_COLON_", ":")
50:     strTemp = Replace(strTemp, "_SCOLON_", ";")
60:     strTemp = Replace(strTemp, "_COMMA_", ",")
70:     strTemp = Replace(strTemp, "_STICK_", "|")
80:     strTemp = Replace(strTemp, "_HYPEN_", "-")
90:     Return strTemp
L0:
110:    Call subGlobalErrorHandler(Err, Erl(), "Global.DecodeValue")
    End Function
    ''' <summary>
    ''' Moves a processed item according to intMoveProcessedEmailsTo: 1 moves it to the Tickets
    ''' subfolder of its current folder, 2 moves it to the configured folder, and any other value
    ''' leaves it in place. The configured folder is tried by path, then by entry ID within its
    ''' store, then by entry ID in any store, and finally by path again with the store name replaced
    ''' by that of the default Inbox's store.
    ''' </summary>
    Private Sub MoveProcessedItemToFolder(ByRef ouiItem As Object)
10:     On Error GoTo L1
20:     Dim strTargetPath As String
30:     Dim ficTargetFolder As Outlook.MAPIFolder = Nothing
40:     Dim ficParentFolder As Outlook.MAPIFolder = Nothing
50:     If ouiItem Is Nothing Then Exit Sub
60:     If objTeamSettings.intMoveProcessedEmailsTo = 1 Then
            'Item needs to be moved to its parent folder's tickets subfolder
70:         On Error Resume Next
80:         ficParentFolder = ouiItem.Parent
90:         Err.Clear()
100:        If ficParentFolder IsNot Nothing Then
110:            Call MoveProcessedItemToSubfolder(ficParentFolder, ouiItem)
120:        End If
130:    ElseIf objTeamSettings.intMoveProcessedEmailsTo = 2 Then
            'Item needs to be moved to a specified folder
140:        strTargetPath = objTeamSettings.strMoveProcessedEmailsToFolder
150:        If strTargetPath <> "" Then
160:            On Error Resume Next
170:            ficTargetFolder = funcFolderFromPath(strTargetPath)
180:            If ficTargetFolder Is Nothing Then
                    'Needs to search by the store and the entryid
190:                On Error Resume Next
200:                ficTargetFolder = GetOutlookFolderFromStoreIDEntryID(objTeamSettings.strMoveProcessedEmailsToFolderEntryID, objTeamSettings.strMoveProcessedEmailsToFolderStoreID)
210:                If ficTargetFolder Is Nothing Then
                        'Can we just search by entryid from any store?
220:                    On Error Resume Next
230:                    ficTargetFolder = GetOutlookFolderFromStoreIDEntryID(objTeamSettings.strMoveProcessedEmailsToFolderEntryID, "")
240:                    If ficTargetFolder Is Nothing Then
                            'Get the outlook folder path impacted by the store name change
250:                        ficParentFolder = GetDefaultFolderOOM(Outlook.OlDefaultFolders.olFolderInbox)
260:                        If ficParentFolder IsNot Nothing Then
270:                            Dim strStoreName As String = ""
280:                            strStoreName = ficParentFolder.Parent.name
290:                            strTargetPath = "\\" & strStoreName & "\" & fncGetOutlookFolderPatMinusStoreName(objTeamSettings.strMoveProcessedEmailsToFolder)
300:                            On Error Resume Next
310:                            ficTargetFolder = funcFolderFromPath(strTargetPath)
320:                            ficParentFolder = Nothing
330:                        End If
340:                    End If
350:                End If
360:            End If
370:            If ficTargetFolder IsNot Nothing Then 'Found the folder
380:                On Error Resume Next
390:                ouiItem.Move(ficTargetFolder)
400:                Err.Clear()
410:            End If
420:        End If
430:    End If
' Shared exit: the success path falls through to this cleanup, and the error path comes back to it
' with Resume.
L0:
440:    ficTargetFolder = Nothing
450:    Exit Sub
L1:
460:    Call subGlobalErrorHandler(Err, Erl(), "MoveProcessedItemToFolder")
470:    Resume L0
    End Sub
    ''' <summary>
    ''' An item whose folder is already named Tickets is not moved. Otherwise the first direct
    ''' subfolder with that name (case-insensitive) is used, and one is created if none exists; a
    ''' failed creation leaves the item where it is.
    ''' </summary>
    Private Sub MoveProcessedItemToSubfolder(ByRef oufFolder As Outlook.MAPIFolder, ByRef ouiItem As Object)
10:     On Error GoTo L1
20:     Dim ficSubFolder As Outlook.MAPIFolder = Nothing
30:     Dim ficEmailTicketsFolder As Outlook.MAPIFolder = Nothing
40:     If UCase(oufFolder.Name) <> UCase(TIT_TICKET_FOLDER) Then
50:         For Each ficSubFolder In oufFolder.Folders
60:             If UCase(ficSubFolder.Name) = UCase(TIT_TICKET_FOLDER) Then
70:                 ficEmailTicketsFolder = ficSubFolder
80:                 Exit For
90:             End If
100:        Next
110:        If ficEmailTicketsFolder Is Nothing Then
                'Create the tickets subfolder
120:            On Error Resume Next
130:            ficEmailTicketsFolder = oufFolder.Folders.Add(TIT_TICKET_FOLDER)
140:        End If
150:        If ficEmailTicketsFolder IsNot Nothing Then
160:            On Error Resume Next
170:            ouiItem.Move(ficEmailTicketsFolder)
180:            Err.Clear()
190:        End If
200:    End If
210:    ficEmailTicketsFolder = Nothing
220:    ficSubFolder = Nothing
230:    Exit Sub
L1:
240:    Call subGlobalErrorHandler(Err, Erl(), "MoveProcessedItemToSubfolder")
    End Sub
    ' This function prevents the user from saving an invalid character into the title.
    Public Function GetValidFileName(strFileName As String) As String
        ' Removes \ / ? : | * < > and &; everything else is kept. For example, "Q&A: a/b?" becomes
        ' "QA ab".
        Dim strValidTitle As String

20:     On Error Resume Next

30:     strValidTitle = strFileName
40:     strValidTitle = Replace(strValidTitle, "\", "")
50:     strValidTitle = Replace(strValidTitle, "/", "")
60:     strValidTitle = Replace(strValidTitle, "?", "")
70:     strValidTitle = Replace(strValidTitle, ":", "")
80:     strValidTitle = Replace(strValidTitle, "|", "")
90:     strValidTitle = Replace(strValidTitle, "*", "")
100:    strValidTitle = Replace(strValidTitle, "<", "")
110:    strValidTitle = Replace(strValidTitle, ">", "")
120:    strValidTitle = Replace(strValidTitle, "&", "")
130:    Err.Clear()
140:    GetValidFileName = strValidTitle
    End Function
    ''' <summary>
    ''' Refills a combo or list from the dictionary's values while keeping the user's choice. The
    ''' selection is read first because clearing the items resets it. Controls without SelectedValue
    ''' raise an error here, and their Text is saved and restored instead.
    ''' </summary>
    Public Sub subAddToComboOrList_Item(ByRef cmbCombo As Object, dicList As Object, Optional AddEmptyItem As Boolean = False)
20:     Dim i As Object
30:     Dim strTemp As String
40:     On Error Resume Next
50:     strTemp = cmbCombo.SelectedValue
        ' When this is True the saved string is put back through Text, since the late-bound
        ' control has no SelectedValue.
        Dim blnUseText As Boolean
60:     If Err.Number <> 0 Then
70:         strTemp = cmbCombo.Text
80:         Err.Clear()
90:         blnUseText = True
100:    End If
110:    cmbCombo.Items.Clear()
120:    For Each i In dicList.Values
130:        cmbCombo.Items.Add(CStr(i))
140:    Next
150:    If AddEmptyItem = True Then
160:        cmbCombo.Items.Add(" ")
170:    End If
180:    If strTemp <> "" Then
190:        If blnUseText = True Then
200:            cmbCombo.Text = strTemp
210:        Else
220:            cmbCombo.SelectedValue = strTemp
230:        End If
240:    End If
250:    Err.Clear()
    End Sub
    ''' <summary>
    ''' Same as subAddToComboOrList_Item, but fills from the dictionary's keys instead of its
    ''' values.
    ''' </summary>
    Public Sub subAddToComboOrList(ByRef cmbCombo As Object, dicList As Object, Optional AddEmptyItem As Boolean = False)
20:     Dim i As Object
30:     Dim strTemp As String
40:     On Error Resume Next
50:     strTemp = cmbCombo.SelectedValue
        Dim blnUseText As Boolean
60:     If Err.Number <> 0 Then
70:         strTemp = cmbCombo.Text
80:         Err.Clear()
90:         blnUseText = True
100:    End If
110:    cmbCombo.Items.Clear()
120:    For Each i In dicList.Keys
130:        cmbCombo.Items.Add(CStr(i))
140:    Next
150:    If AddEmptyItem = True Then
160:        cmbCombo.Items.Add(" ")
170:    End If
180:    If strTemp <> "" Then
190:        If blnUseText = True Then
200:            cmbCombo.Text = strTemp
210:        Else
220:            cmbCombo.SelectedValue = strTemp
230:        End If
240:    End If
250:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Keeps digits (48–57) and backspace (8); any other key is replaced with Chr(0).
    ''' </summary>
    Public Sub AllowOnlyNumericInTextBox(ByRef KeyChar As Char)
10:     On Error Resume Next
        Dim lngAscii As Long
20:     lngAscii = Strings.Asc(KeyChar)
30:     If (lngAscii < 48 Or lngAscii > 57) And lngAscii <> 8 Then
40:         KeyChar = Chr(0)
50:     End If
60:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Also keeps the period (46). Each keystroke is checked on its own, so periods already in the
    ''' box are not counted.
    ''' </summary>
    Public Sub AllowOnlyDoubleInTextBox(ByRef KeyChar As Char)
10:     On Error Resume Next
        Dim lngAscii As Long
20:     lngAscii = Strings.Asc(KeyChar)
30:     If (lngAscii < 48 Or lngAscii > 57) And lngAscii <> 8 And lngAscii <> 46 Then
40:         KeyChar = Chr(0)
50:     End If
60:     Err.Clear()
    End Sub
    Public Function GetKeyFromConfiguredListObject(objConfiguredList As cConfiguredList) As String
        Return GetKeyName(objConfiguredList.ListSiteURL, objConfiguredList.ListName)
    End Function
    ''' <summary>
    ''' Index 0 is minutes, 1 is hours and 2 is days, the reverse of the eDurationDisplayMode
    ''' numbering; any other index gives "".
    ''' </summary>
    Public Function GetTimeSpentDisplaySymbol(intIndex As Integer) As String
10:     On Error Resume Next
20:     Dim strValue As String = ""
30:     Select Case intIndex
            Case 0
40:             strValue = "(" & LANG_MINUTES & ")"
50:         Case 1
60:             strValue = "(" & LANG_HOURS & ")"
70:         Case 2
80:             strValue = "(" & LANG_DAYS & ")"
90:     End Select
100:    Return strValue
    End Function
    ''' <summary>
    ''' Top and left are always set. A width or height of 0 leaves that size unchanged, so 0 cannot
    ''' be used to shrink a control to nothing.
    ''' </summary>
    Public Sub MoveControl(ByRef objControl As Object, intLeft As Long, intTop As Long, Optional intWidth As Long = 0, Optional intHeight As Long = 0)
10:     On Error Resume Next
20:     With objControl
30:         .top = intTop
40:         .left = intLeft
50:         If intWidth <> 0 Then
60:             .width = intWidth
70:         End If
80:         If intHeight <> 0 Then
90:             .height = intHeight
100:        End If
110:    End With

    End Sub
    ''' <summary>
    ''' True when both a '{' and a '}' appear anywhere, in any order, so "}{" also counts.
    ''' </summary>
    Public Function HasCurlyBrackets(strSubject As String) As Boolean
        Dim intPos1 As Integer = 0
        Dim intPos2 As Integer = 0
        intPos1 = InStr(strSubject, "{")
        intPos2 = InStr(strSubject, "}")
        If intPos1 > 0 And intPos2 > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    'Common Outlook Subject Patterns:
    '1.	RE: Ticket Created... Ticket Updated... FWD: RE: FWD:
    'REs can be in different cases: RE; Re; re
    'FWDs can different cases: FWD; Fwd; fwd
    'Examples:
    'Re: Ticket Updated [Site-Timeout]
    'FWD: [Site-Timeout] Testing Prog
    'AutoReply: Ticket Updated [Site-123]: Testing Title
    'Ticket Updated [Site-123]: Testing Title
    'Outlook Subject Pattern
    '[PrefixCodeIDString] : [PrefixCode]-[ID #]
    '[NickName-ID] : [NickName]-[ID #]
    'Actual Example: FWD: RE: [REQUEST-1234] Testing Title
    'This function only takes in "REQUEST-1234"
    Public Function GetIssuePrefixCode(strSubject As String, Optional ByRef blnCurlyBracket As Boolean = False) As String
        Dim strIDString As Object
        Dim strIDStringParts As Object
        Dim strFinalID As String = ""
        Dim strLastIDSegment As String
        Dim intPos As Integer
        Dim intID As Integer = 0
        On Error Resume Next
        If strSubject <> "" Then
            'Case 1 - Square Brackets
            strIDStringParts = Split(strSubject, "[")
            ' Splitting on '[' gives the text after each opening bracket; an upper bound of 0
            ' means there is no bracket. For "RE: [Site-Timeout] [REQ-12] x", the segment
            ' "Site-Timeout]" gives ID 0 and is skipped, "REQ-12]" gives 12, and "REQ" is returned
            ' if it is configured.
            If UBound(strIDStringParts) > 0 Then
                For Each strIDString In strIDStringParts
                    intID = 0
                    strLastIDSegment = ""
                    intPos = InStr(strIDString, "]")
                    If intPos > 0 Then
                        strLastIDSegment = Strings.Left(strIDString, intPos)
                        intID = GetID(strLastIDSegment)
                    End If
                    If intID > 0 Then
                        strFinalID = GetPrefixCode(strLastIDSegment)
                        ' The scan stops at the first configured match, so with two valid tags the
                        ' earlier one wins.
                        If objTeamSettings.objConfiguredListsMail.PrefixCodeExists(strFinalID) Then
                            Exit For
                        End If
                    End If
                Next strIDString
            End If
            'Case 2 - Curly Brackets
            If strFinalID = "" Then
                strIDStringParts = Split(strSubject, "{")
                ' Braces are tried only when no square-bracket tag matched, so a valid square tag
                ' wins even if a brace tag comes before it.
                If UBound(strIDStringParts) > 0 Then
                    For Each strIDString In strIDStringParts
                        intID = 0
                        strLastIDSegment = ""
                        intPos = InStr(strIDString, "}")
                        If intPos > 0 Then
                            strLastIDSegment = Strings.Left(strIDString, intPos)
                            intID = GetIDCurly(strLastIDSegment)
                        End If
                        If intID > 0 Then
                            strFinalID = GetPrefixCode(strLastIDSegment)
                            If objTeamSettings.objConfiguredListsMail.PrefixCodeExists(strFinalID) Then
                                ' The ByRef flag is only ever set to True here and never cleared,
                                ' so the caller's starting value stays when no brace tag matches.
                                blnCurlyBracket = True
                                Exit For
                            End If
                        End If
                    Next strIDString
                End If
            End If
            GetIssuePrefixCode = strFinalID
        Else
            ' An empty subject returns Nothing rather than "".
            GetIssuePrefixCode = Nothing
        End If
        Err.Clear()
    End Function
    ''' <summary>
    ''' Same scan as GetIssuePrefixCode, but returns the first positive ID. For example, "FWD:
    ''' {REQ-5} [REQ-9]" gives 9, because square brackets are checked first. With no valid tag the
    ''' result is 0.
    ''' </summary>
    Public Function GetIssueID(strSubject As String) As Integer
        Dim strIDString As Object
        Dim strIDStringParts As Object
        Dim strLastIDSegment As String
        Dim intPos As Integer
        Dim intID As Integer = 0
        Dim intFinalID As Integer = 0
        On Error Resume Next
        If strSubject <> "" Then
            'Case 1 - Square Brackets
            strIDStringParts = Split(strSubject, "[")
            If UBound(strIDStringParts) > 0 Then
                For Each strIDString In strIDStringParts
                    intID = 0
                    intPos = InStr(strIDString, "]")
                    If intPos > 0 Then
                        strLastIDSegment = Strings.Left(strIDString, intPos)
                        intID = GetID(strLastIDSegment)
                    End If
                    If intID > 0 Then
                        intFinalID = intID
                        Exit For
                    End If
                Next strIDString
            End If
            'Case 2 - Curly Brackets
            If intFinalID = 0 Then
                strIDStringParts = Split(strSubject, "{")
                If UBound(strIDStringParts) > 0 Then
                    For Each strIDString In strIDStringParts
                        intID = 0
                        intPos = InStr(strIDString, "}")
                        If intPos > 0 Then
                            strLastIDSegment = Strings.Left(strIDString, intPos)
                            intID = GetIDCurly(strLastIDSegment)
                        End If
                        If intID > 0 Then
                            intFinalID = intID
                            Exit For
                        End If
                    Next strIDString
                End If

            End If
            GetIssueID = intFinalID
        Else
            ' Nothing converts to 0 for an Integer result.
            GetIssueID = Nothing
        End If
        Err.Clear()
    End Function
    ''' <summary>
    ''' Returns text for Days mode, a Long count of minutes for Minutes mode, and hours.minutes for
    ''' Hours mode (90 minutes gives 1.3). An end date in year 4501 or before 1950 is replaced with
    ''' Now when AssignNowOnNullValue is set. A negative span gives 0.
    ''' </summary>
    Public Function fncDurationBetweenTwoDates(dteStart As DateTime, dtEnd As DateTime, Optional DurationDisplayMode As eDurationDisplayMode = eDurationDisplayMode.Minutes, Optional AssignNowOnNullValue As Boolean = True)
        '**********************************************************************
        'Description:   Calculates Total Duration between the start and the end date
        'Parameters:    Start, End, display mode, AssignNowOnNullValue as boolean
        'Returns:       Variant. Depends on the display mode.
        '**********************************************************************
40:     On Error GoTo L1
        Dim varDateDiff As Long
        Dim varReturn As Object
50:     If Year(dtEnd) = 4501 Or Year(dtEnd) < 1950 Then
60:         If AssignNowOnNullValue Then
70:             dtEnd = Now  'Take the current time if not set
80:         Else
90:             varReturn = 0
100:            Exit Function
110:        End If
120:    End If
130:    Select Case DurationDisplayMode
            ' Days mode hands the whole job to GetDaysHoursMins and jumps past the minute
            ' arithmetic.
            Case eDurationDisplayMode.Days  'Display as Days, hrs, and minutes
140:            varReturn = GetDaysHoursMins(dteStart, dtEnd)
150:            GoTo GetValue
            ' Hours and Minutes have no code of their own: both fall through to the shared minute
            ' count, and the result is formatted afterwards according to the mode.
            Case eDurationDisplayMode.Hours  'Display as hours
            Case eDurationDisplayMode.Minutes  'Display as minutes
        End Select
160:    varDateDiff = DateDiff("n", dteStart, dtEnd)

170:    If varDateDiff < 0 Then varDateDiff = 0
180:    If varDateDiff > 0 Then
190:        If DurationDisplayMode = 1 Then 'Minutes to hours, minutes
200:            varReturn = GetMinutesValueInHours(varDateDiff)
210:        Else 'Minutes
220:            varReturn = varDateDiff
230:        End If
240:    Else
250:        varReturn = 0
260:    End If
GetValue:
280:    fncDurationBetweenTwoDates = varReturn
        Exit Function
L1:
300:    Call subGlobalErrorHandler(Err, Erl(), "Time.TotalDuration")
    End Function
    ''' <summary>
    ''' Writes a minute count as hours plus minutes after the point, not as a decimal fraction. For
    ''' example, 90 gives 1.5 hours, the ".5" becomes 0.5 × 60 / 100 = 0.3, and the result is 1.3;
    ''' 75 gives 1.15. When the text form of the number has no period, as in cultures with a comma
    ''' decimal separator, plain decimal hours are returned. A zero result is recomputed as plain
    ''' decimal hours.
    ''' </summary>
    Public Function GetMinutesValueInHours(lngMinutes As Long) As Double
        Dim dblHoursMinutes As Double
        Dim strPartAfter As String
        Dim strPartBefore As String
60:     On Error Resume Next
70:     dblHoursMinutes = FormatNumber(lngMinutes / 60, 2)
80:     Dim intPos As Integer = InStr(dblHoursMinutes, Chr(46))
90:     If intPos > 0 Then
100:        strPartAfter = Right(dblHoursMinutes, Len(CStr(dblHoursMinutes)) - intPos + 1)
110:        strPartBefore = Left(dblHoursMinutes, intPos - 1)
120:        If strPartAfter <> "" Then
130:            On Error Resume Next
140:            GetMinutesValueInHours = CDbl(strPartBefore) + CDbl(FormatNumber(CDbl(strPartAfter) * 60 / 100, 2))
150:            Err.Clear()
160:        Else
170:            GetMinutesValueInHours = CDbl(strPartBefore)
180:        End If
190:    Else
200:        GetMinutesValueInHours = dblHoursMinutes
210:    End If
220:    Err.Clear()
230:    If GetMinutesValueInHours = 0 Then
240:        On Error Resume Next
250:        GetMinutesValueInHours = FormatNumber(lngMinutes / 60, 2)
260:        Err.Clear()
270:    End If
    End Function
    ''' <summary>
    ''' Builds text such as "1 day 3 hrs 45 mins". Hours left = total hours − days × 24, and minutes
    ''' left = total minutes − total hours × 60. For 10:00 one day to 13:45 the next, the totals are
    ''' 27 hours, 1665 minutes and 1 day, giving 3 hours and 45 minutes. Zero parts are left out,
    ''' and negative totals are clamped to zero first.
    ''' </summary>
    Public Function GetDaysHoursMins(dtStart As DateTime, dtEnd As DateTime) As String
10:     On Error GoTo L0
20:     GetDaysHoursMins = ""
30:     Dim lngTotalHrs As Long = 0
40:     Dim lngTotalMins As Long = 0
50:     Dim lngTotalDays As Long = 0
60:     Dim lngRemainingHrs As Long = 0
70:     Dim lngRemainingMins As Long = 0
80:     lngTotalHrs = DateDiff(DateInterval.Hour, dtStart, dtEnd)
90:     lngTotalMins = DateDiff(DateInterval.Minute, dtStart, dtEnd)
100:    lngTotalDays = DateDiff(DateInterval.Day, dtStart, dtEnd)
110:    If lngTotalHrs < 0 Then lngTotalHrs = 0
120:    If lngTotalMins < 0 Then lngTotalMins = 0
130:    If lngTotalDays < 0 Then lngTotalDays = 0
140:    If lngTotalDays > 0 Then
150:        lngRemainingHrs = lngTotalHrs - (lngTotalDays * 24)
160:    Else
170:        lngRemainingHrs = lngTotalHrs
180:    End If
190:    If lngTotalHrs > 0 Then
200:        lngRemainingMins = lngTotalMins - (lngTotalHrs * 60)
210:    Else
220:        lngRemainingMins = lngTotalMins
230:    End If
240:    If lngTotalDays = 0 Then
250:        If lngRemainingHrs = 0 Then
260:            If lngRemainingMins = 1 Then
270:                GetDaysHoursMins = CStr(lngRemainingMins) & " min"
280:            Else
290:                GetDaysHoursMins = CStr(lngRemainingMins) & " mins"
300:            End If
310:        ElseIf lngRemainingHrs = 1 Then 'Hrs
320:            If lngRemainingMins > 0 Then
330:                GetDaysHoursMins = CStr(lngRemainingHrs) & " hr " & CStr(lngRemainingMins) & " mins"
340:            Else
350:                GetDaysHoursMins = CStr(lngRemainingHrs) & " hr"
360:            End If
370:        Else
380:            If lngRemainingMins > 0 Then
390:                GetDaysHoursMins = CStr(lngRemainingHrs) & " hrs " & CStr(lngRemainingMins) & " mins"
400:            Else
410:                GetDaysHoursMins = CStr(lngRemainingHrs) & " hrs"
420:            End If
430:        End If
440:    ElseIf lngTotalDays = 1 Then 'Days
450:        If lngRemainingHrs > 0 Then
460:            If lngRemainingMins > 0 Then
470:                GetDaysHoursMins = CStr(lngTotalDays) & " day " & CStr(lngRemainingHrs) & " hrs " & CStr(lngRemainingMins) & " mins"
480:            Else
490:                GetDaysHoursMins = CStr(lngTotalDays) & " day " & CStr(lngRemainingHrs) & " hrs"
500:            End If
510:        Else
520:            If lngRemainingMins > 0 Then
530:                GetDaysHoursMins = CStr(lngTotalDays) & " day " & CStr(lngRemainingMins) & " mins"
540:            Else
550:                GetDaysHoursMins = CStr(lngTotalDays) & " day"
560:            End If
570:        End If
580:    Else
590:        If lngRemainingHrs > 0 Then
600:            If lngRemainingMins > 0 Then
610:                GetDaysHoursMins = CStr(lngTotalDays) & " days " & CStr(lngRemainingHrs) & " hrs " & CStr(lngRemainingMins) & " mins"
620:            Else
630:                GetDaysHoursMins = CStr(lngTotalDays) & " days " & CStr(lngRemainingHrs) & " hrs"
640:            End If
650:        Else
660:            If lngRemainingMins > 0 Then
670:                GetDaysHoursMins = CStr(lngTotalDays) & " days " & CStr(lngRemainingMins) & " mins"
680:            Else
690:                GetDaysHoursMins = CStr(lngTotalDays) & " days"
700:            End If
710:        End If
720:    End If
730:    Exit Function
L0:
750:    Call subGlobalErrorHandler(Err, Erl(), "CommonCodes.GetDaysHoursMins")
    End Function
    ''' <summary>
    ''' Case-sensitive test for the "CL_" prefix; "cl_x" does not match.
    ''' </summary>
    Public Function IsCustomFieldList(strOutlookField As String) As Boolean
        On Error Resume Next
        If Left(strOutlookField, 3) = CUSTOM_LIST_PREFIX Then
            IsCustomFieldList = True
        Else
            IsCustomFieldList = False
        End If
        Err.Clear()
    End Function
    ''' <summary>
    ''' Case-sensitive test for the "CF_" prefix.
    ''' </summary>
    Public Function IsCustomFieldOthers(strOutlookField As String) As Boolean
        On Error Resume Next
        If Left(strOutlookField, 3) = CUSTOM_FIELD_PREFIX Then
            IsCustomFieldOthers = True
        Else
            IsCustomFieldOthers = False
        End If
        Err.Clear()
    End Function
    ''' <summary>
    ''' Maps a custom field type name to a spreadsheet cell type. Matching is case-sensitive, so
    ''' "numeric" or any unknown name falls back to a text cell.
    ''' </summary>
    Public Function GetCellTypeFromCustomField(strType As String) As FarPoint.Win.Spread.CellType.BaseCellType
        On Error Resume Next
        Dim cTemp As Object
        Select Case (strType)
            Case "Currency"
                cTemp = New FarPoint.Win.Spread.CellType.CurrencyCellType
            Case "Date/Time"
                cTemp = New FarPoint.Win.Spread.CellType.DateTimeCellType
                cTemp.CalendarSurroundingDaysColor = System.Drawing.SystemColors.GrayText
                cTemp.DateTimeFormat = CType(2, FarPoint.Win.Spread.CellType.DateTimeFormat)

            Case "Numeric"
                cTemp = New FarPoint.Win.Spread.CellType.NumberCellType
            Case "Text"
                cTemp = New FarPoint.Win.Spread.CellType.TextCellType
            Case "Yes/No"
                cTemp = New FarPoint.Win.Spread.CellType.CheckBoxCellType
            Case Else
                cTemp = New FarPoint.Win.Spread.CellType.TextCellType
        End Select
        Return cTemp
    End Function
    ''' <summary>
    ''' Schedule 0 gives Now. Schedule 1 gives Now plus the configured number of days; a blank or
    ''' unreadable day count is 0, which is also Now. Schedule 2 and any other value give Nothing,
    ''' which for a Date is its minimum value, so callers treat that value as "no due date".
    ''' </summary>
    Public Function GetDueDateAsPerPersonalChoice() As Date
10:     On Error GoTo L1
20:     Dim dtDate As Date = Nothing
30:     Select Case objTeamSettings.intDueDateSchedule
            Case 0 'Calculate from Now
40:             dtDate = Now
50:         Case 1 'Specified days ahead
60:             Dim intDays As Integer = 0
70:             On Error Resume Next
80:             If objTeamSettings.strDueDateAheadDays <> "" Then
90:                 intDays = CInt(objTeamSettings.strDueDateAheadDays)
100:            End If
110:            dtDate = DateAdd(DateInterval.Day, intDays, Now)
120:        Case 2 'Leave Empty
130:            dtDate = Nothing
140:    End Select
150:    Return dtDate
L1:
170:    Call subGlobalErrorHandler(Err, Erl(), "CommonCodes.GetDueDateAsPerPersonalChoice")

    End Function
    ''' <summary>
    ''' Same rules as GetDueDateAsPerPersonalChoice, driven by the response-date settings.
    ''' </summary>
    Public Function GetResponseDateAsPerPersonalChoice() As Date
10:     On Error GoTo L1
20:     Dim dtDate As Date = Nothing
30:     Select Case objTeamSettings.intResponseDateSchedule
            Case 0 'Calculate from Now
40:             dtDate = Now
50:         Case 1 'Specified days ahead
60:             Dim intDays As Integer = 0
70:             On Error Resume Next
80:             If objTeamSettings.strResponseDateAheadDays <> "" Then
90:                 intDays = CInt(objTeamSettings.strResponseDateAheadDays)
100:            End If
110:            dtDate = DateAdd(DateInterval.Day, intDays, Now)
120:        Case 2 'Leave Empty
130:            dtDate = Nothing
140:    End Select
150:    Return dtDate
L1:
170:    Call subGlobalErrorHandler(Err, Erl(), "CommonCodes.GetResponseDateAsPerPersonalChoice")

    End Function
    ''' <summary>
    ''' "Due Date" gives "TIT_DUE_DATE": spaces become underscores and the whole name is uppercased.
    ''' </summary>
    Public Function GetCustomField_PlaceHolderName(strName As String) As String
10:     On Error GoTo L0
20:     Dim strTemp = ""
30:     strTemp = "TIT_" & UCase(Replace(strName, " ", "_"))
40:     GetCustomField_PlaceHolderName = strTemp
50:     Exit Function
L0:
60:     Call subGlobalErrorHandler(Err, Erl(), "CommonCodes.GetCustomField_PlaceHolderName")
    End Function
    ''' <summary>
    ''' Stores the serialized configured lists through the team settings object under the field name
    ''' strTPS1.
    ''' </summary>
    Public Sub SaveConfiguredListsToSharePointSettings(CommonConfiguredLists As cConfiguredLists)
10:     On Error GoTo L0
20:     Dim strFieldName As String = "strTPS1"
30:     objTeamSettings.SaveConfiguredList(strFieldName, CommonConfiguredLists.ToStringValues)
40:     Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err, Erl(), "CommonCodes.SaveConfiguredListsToSharePointSettings")
    End Sub
    ''' <summary>
    ''' Writes the serialized lists as the value ConfiguredListsMail directly under the settings
    ''' root, replacing what was stored there before.
    ''' </summary>
    Public Sub SaveConfiguredListsToRegistry(strSiteAndListPath As String, intFolderMode As enDefaultFolderMode, CommonConfiguredLists As cConfiguredLists)
10:     On Error GoTo L0
20:     Dim strFieldName As String = "ConfiguredListsMail"
30:     WriteSettingToRegistry("", strFieldName, CommonConfiguredLists.ToStringValues)
40:     Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err, Erl(), "CommonCodes.SaveConfiguredListsToRegistry")
    End Sub
    ''' <summary>
    ''' Looks up a problem type by its type and category joined with no separator, so "Printer" and
    ''' "Hardware" use the key "PrinterHardware". Returns the trimmed SLA, or Nothing when the key
    ''' is missing. objSettings is late-bound and must expose dicProblemTypes.dicList.
    ''' </summary>
    Public Function GetDefaultSLAForProblemType(objSettings As Object, strProblemCategory As String, strProblemType As String) As String
10:     On Error GoTo L0
20:     Dim objProb As cProblemType
30:     If objSettings.dicProblemTypes.dicList.Count > 0 Then
40:         If objSettings.dicProblemTypes.dicList.ContainsKey(strProblemType & strProblemCategory) = True Then
50:             On Error Resume Next
60:             objProb = objSettings.dicProblemTypes.dicList.Item(strProblemType & strProblemCategory)
70:             Err.Clear()
80:             If objProb IsNot Nothing Then
90:                 GetDefaultSLAForProblemType = Trim(objProb.SLA)
100:            End If
110:        End If
120:    End If
130:    objProb = Nothing
140:    Exit Function
L0:
150:    Call subGlobalErrorHandler(Err, Erl(), "CommonCodes.GetDefaultSLAForProblemType")
    End Function
    ''' <summary>
    ''' Same key rule as GetDefaultSLAForProblemType, read from the global team settings; the
    ''' Technicians text is returned without trimming.
    ''' </summary>
    Public Function GetDefaultTechnicianForProblemType(strProblemCategory As String, strProblemType As String) As String
10:     On Error GoTo L0
30:     If objTeamSettings.dicProblemTypes.dicList.Count > 0 Then
40:         If objTeamSettings.dicProblemTypes.dicList.ContainsKey(strProblemType & strProblemCategory) = True Then
50:             On Error Resume Next
60:             Dim objProb As cProblemType = objTeamSettings.dicProblemTypes.dicList.Item(strProblemType & strProblemCategory)
70:             Err.Clear()
80:             On Error GoTo L0
90:             If objProb IsNot Nothing Then
100:                GetDefaultTechnicianForProblemType = objProb.Technicians
110:            End If
120:        End If
130:    End If
140:    Exit Function
L0:
150:    Call subGlobalErrorHandler(Err, Erl(), "CommonCodes.GetDefaultTechnicianForProblemType")
    End Function
    ''' <summary>
    ''' Returns the mail configured lists held by the global team settings; if those settings are
    ''' not loaded, the access fails and goes to the handler.
    ''' </summary>
    Public Function getSelectedCommonMapping() As cConfiguredLists
10:     On Error GoTo L0
20:     Return objTeamSettings.objConfiguredListsMail
L0:
40:     Call subGlobalErrorHandler(Err, Erl(), "CommonCodes.getSelectedCommonMapping")
    End Function
    'Update Auto-Replies with verified domain
    'Check if the email address exists in the company dictionary.
    Public Function IsEmailFromExistingDomain(strEmailAddress As String) As Boolean
10:     On Error GoTo L0
        ' True only when GetAssociatedCompanyInfo finds a company for the address. With no team
        ' settings loaded, the early Exit Function leaves the result False.
        Dim blnResult As Boolean = False
20:     Dim objOwnerInfo As cCompany = Nothing
30:     If objTeamSettings Is Nothing Then Exit Function
40:     objOwnerInfo = objTeamSettings.dicCompanies.GetAssociatedCompanyInfo(strEmailAddress)
50:     If objOwnerInfo IsNot Nothing Then
60:         blnResult = True
70:     Else
80:         blnResult = False
90:     End If
100:    objOwnerInfo = Nothing
        Return blnResult
L0:
120:    Call subGlobalErrorHandler(Err, Erl(), "CommonCodes.IsEmailFromExistingDomain")
    End Function
End Module
