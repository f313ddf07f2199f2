Imports FarPoint.Excel
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.IO.Pipes
Imports System.IO
Imports Microsoft.Office.Interop

Partial Public Module mCommonCodes
    ''' <summary>
    ''' Name of the archive subfolder that MoveProcessedItemToSubfolder finds or creates under an
    ''' item's folder. The name comparison there is case-insensitive, so an existing "tickets"
    ''' folder is reused rather than duplicated.
    ''' </summary>
    Public Const TIT_TICKET_FOLDER As String = "Tickets"


    Public Const NEW_CUSTOM_LIST As String = "New List..."
    ''' <summary>
    ''' The CL_, CLP_, CLC_ and CF_ prefixes are tested with case-sensitive Left comparisons of
    ''' three or four characters in the IsCustom... functions below. CLP_ and CLC_ do not begin with
    ''' CL_, so a parent or child field name is not also reported as a plain list field.
    ''' </summary>
    Public Const CUSTOM_LIST_PREFIX As String = "CL_" 'Used for the field in Outlook which display List Values
    Public Const CUSTOM_LIST_PARENT_PREFIX As String = "CLP_" 'Used for the field from which child lists will display data
    Public Const CUSTOM_LIST_CHILD_PREFIX As String = "CLC_" 'Used for the which stored the child list field name which will used in child list value population
    Public Const CUSTOM_FIELD_PREFIX As String = "CF_" 'Used for the created custom fields in a configured list
    Public Const MARKED_FOR_REMOVAL As String = " (Marked for Removal)"

    Public Const CHOICE_SEPARATOR_USER As String = ";#0;#"

    ''' <summary>
    ''' Value order used by fncDurationBetweenTwoDates, which returns text for Days, a Double in
    ''' hours-and-minutes form for Hours and a Long minute count for Minutes.
    ''' GetTimeSpentDisplaySymbol numbers its labels the other way round (0 is minutes, 2 is days).
    ''' </summary>
    Public Enum eDurationDisplayMode
        Days = 0
        Hours = 1
        Minutes = 2
    End Enum

    ''' <summary>
    ''' AdminMode treats the tools as running in admin mode when a file with this name plus ".exe"
    ''' sits in the application folder.
    ''' </summary>
    Public Const TEAMISSUETRACKER_ADMIN As String = "PeldeNor.TeamIssueTrackerAdmin" 'Appname of the Admin Utility
    Public Const TEAMISSUETRACKER_PROCESS As String = "PeldeNor.TeamIssueTrackerProcess" 'Appname of the TeamIssueTracker COM Add-In
    Public Const TEAMISSUETRACKER_CLIENT As String = "PeldeNor.TeamIssueTrackerClient" 'Appname of the Client Utility
    Public Const TEAMISSUETRACKER_OLAP_MANAGER As String = "PeldeNor.TeamIssueTrackerOLAPManager" 'Appname of the OLAP Manager

    '### Used for OLAP Engine ###
    Public Function ExtractOLAP_MDB(strDBPath As String) As Boolean
        ' Writes the embedded OLAP resource bytes to strDBPath, creating the file or overwriting
        ' an existing one. Any I/O failure (missing folder, locked file, no rights) jumps to L0,
        ' which returns False and reports through the global handler.
        On Error GoTo L0
20:     IO.File.WriteAllBytes(strDBPath, My.Resources.CommonResources.OLAP)
310:    Return True
L0:
320:    ExtractOLAP_MDB = False
        Call subGlobalErrorHandler(Err, Erl, "ExtractOLAP_MDB", "")
    End Function

    ''' <summary>
    ''' Parses with the invariant culture, so "." is the decimal separator. If parsing throws and
    ''' leaves 0, it falls back to the integer part before the first "." or ",". Traces: "" becomes
    ''' "0" and returns 0; "12.5" returns 12.5; "7.5kg" fails to parse and the fallback gives "7",
    ''' which converts to 7; "abc" gives "abc", whose conversion fails under Resume Next, so 0 is
    ''' kept.
    ''' </summary>
    Public Function GetValidDoubleValue(strRaw As String) As Double
10:    On Error GoTo L1
20:    Dim dblRes As Double = 0
30:    Dim strInput As String = CStr(fncNZ(strRaw, VariantType.String))
40:    If strInput = vbNullString Then strInput = "0"

50:    On Error Resume Next 'IMPORTANT
60:    dblRes = Double.Parse(strInput, System.Globalization.CultureInfo.InvariantCulture)
70:    If Err.Number <> 0 And dblRes = 0 Then
80:        dblRes = GetLeadingNumberPortionInDecimal(strInput)
90:    End If
100:    Return dblRes
110:    Exit Function
' Only reached for errors raised before the Resume Next at label 50; the function then returns 0.
L1:
120:    Call subGlobalErrorHandler(Err, Erl, "CommonCodes.GetValidDoubleValue", "")
    End Function

    ''' <summary>
    ''' Returns the text before the first "." or, when there is none, before the first ",". The dot
    ''' is searched first, so "1,234.5" gives "1,234" and "3,75" gives "3"; with no separator the
    ''' input comes back whole. The result is a String, so GetValidDoubleValue relies on implicit
    ''' conversion to Double.
    ''' </summary>
    Private Function GetLeadingNumberPortionInDecimal(strDecimal As String) As String
10:     Dim strRes As String, i As Integer = 0
20:     On Error GoTo L0
30:     i = InStr(strDecimal, ".", CompareMethod.Binary)
40:     If i = 0 Then
50:         i = InStr(strDecimal, ",", CompareMethod.Binary)
60:     End If
70:     If i > 0 Then
80:         strRes = Left(strDecimal, i - 1)
90:     Else
100:        strRes = strDecimal
110:    End If
120:    GetLeadingNumberPortionInDecimal = strRes
        Exit Function
L0:
130:    Call subGlobalErrorHandler(Err, Erl, "CommonCodes.GetLeadingNumberPortionInDecimal", "")
    End Function

    ''' <summary>
    ''' Looks for the admin utility executable beside the application: GetAppFolderPath with any
    ''' trailing slash removed, then "\" and the name. Returns True when the file exists and False
    ''' otherwise, including when an error sends control to the handler.
    ''' </summary>
    Public Function AdminMode() As Boolean
10:     On Error GoTo L0
20:
30:     Dim strAdminPath As String = fncClearEndSlash(GetAppFolderPath()) & "\" & TEAMISSUETRACKER_ADMIN & ".exe"
40:     If My.Computer.FileSystem.FileExists(strAdminPath) Then
50:         AdminMode = True
60:     Else
70:         AdminMode = False
80:     End If
90:     Exit Function
L0:
100:    Call subGlobalErrorHandler(Err, Erl, "Addin.AdminMode", "")
    End Function

    ''' <summary>
    ''' Resolves a raw name or e-mail to a technician's display name. An exact lower-cased key in
    ''' dicTechnicians.dicList wins and returns that technician's Name. Otherwise
    ''' GetMemberFullNameFromEmail is tried, then GetMatchingMemberFullName. Empty input or a
    ''' missing objTeamSettings returns "".
    ''' </summary>
    Private Function GetMatchingMemberNameFromRawName(strRawName As String) As String
10:    On Error GoTo L0
20:    Dim strRes As String = ""
30:    If strRawName <> "" Then
40:        Dim strName As String
50:        strName = strRawName
60:        If Not objTeamSettings Is Nothing Then
70:            If objTeamSettings.dicTechnicians.dicList.ContainsKey(LCase(strName)) = False Then
80:                strRes = objTeamSettings.dicTechnicians.GetMemberFullNameFromEmail(strName)
90:                If strRes = "" Then
100:                   strRes = objTeamSettings.dicTechnicians.GetMatchingMemberFullName(strName)
110:               End If
120:           Else
130:               On Error Resume Next 'IMP
140:               Dim objTech As cTechnician = objTeamSettings.dicTechnicians.dicList(LCase(strName))
150:               Err.Clear()
160:               If Not objTech Is Nothing Then
170:                   strRes = objTech.Name
180:               End If
190:           End If
200:       End If
210:   End If
220:   GetMatchingMemberNameFromRawName = strRes
       Exit Function
L0:
240:   Call subGlobalErrorHandler(Err, Erl, "GetMatchingMemberNameFromRawName", "")
    End Function

    ''' <summary>
    ''' Teardown for the whole session. It closes the progress dialog, drops both settings objects
    ''' and shuts down the RDO session before releasing the namespace, then releases
    ''' objWordApplication and oua, and finally shuts down Redemption. Resume Next lets every step
    ''' run even when an earlier one fails, and the final Err.Clear hides those failures from the
    ''' caller.
    ''' </summary>
    Public Sub subEnd()
10:     On Error Resume Next
20:     EndProgressDialog()
30:     objTeamSettings = Nothing
40:     objMySettings = Nothing
50:     subShutdownRdoSession()
60:     ReleaseCOMObject(ounCurrNameSpace)
70:     ounCurrNameSpace = Nothing
80:     If Not objPhrases Is Nothing Then
90:         objPhrases.Clear()
100:        objPhrases = Nothing
110:    End If
120:    ReleaseCOM(objWordApplication)
130:    If Not objWordApplication Is Nothing Then
140:        objWordApplication = Nothing
150:    End If
160:    ReleaseCOMObject(oua)
170:    oua = Nothing
180:    RedemptionLoaded = Nothing
190:    Call subShutdownRedemption()
200:    Err.Clear()
    End Sub


    ''' <summary>
    ''' Replaces the global colKbFields with a fresh cOutlookFieldsKB on every call and loads it.
    ''' Errors are ignored, so a failure inside LoadKBFields leaves the new, possibly partly filled
    ''' object in place rather than the previous one.
    ''' </summary>
    Public Sub PopulateOutlookFieldsKB()
1:      On Error Resume Next
2:      colKbFields = New cOutlookFieldsKB()
3:      colKbFields.LoadKBFields()
    End Sub

    ''' <summary>
    ''' Loads the credential globals for the root site of strSiteAndListPath from
    ''' HKCU\Software\PeldeNor\TIT\&lt;encoded root URL&gt;. All values pass through fncDecrypt
    ''' except AuMode, which is a plain number defaulting to 0. When the root URL is empty nothing
    ''' is read, and the previous values stay.
    ''' </summary>
    Public Sub ReadCredential(strSiteAndListPath As String)
10:     Dim strSiteURL As String = GetRootSiteURL(strSiteAndListPath)
20:     On Error GoTo L0
30:     strSiteURL = Trim(EncodeFolderPath(strSiteURL))
40:     If strSiteURL <> vbNullString Then
50:         UserName = fncDecrypt(Trim(ReadSettingFromRegistry(strSiteURL, "UName")))
60:         Password = fncDecrypt(Trim(ReadSettingFromRegistry(strSiteURL, "PWord")))
70:         Domain = fncDecrypt(Trim(ReadSettingFromRegistry(strSiteURL, "Domain")))
80:         AuthenticationMode = CInt(Trim(ReadSettingFromRegistry(strSiteURL, "AuMode", "0")))
90:         STS = fncDecrypt(Trim(ReadSettingFromRegistry(strSiteURL, "ADFS")))
100:        urn2 = fncDecrypt(Trim(ReadSettingFromRegistry(strSiteURL, "Urn2")))
110:        urn3 = fncDecrypt(Trim(ReadSettingFromRegistry(strSiteURL, "Urn3")))
120:    End If
130:    Exit Sub
' Reached when a registry read or conversion fails; for example, a non-numeric AuMode value makes
' CInt throw. Globals assigned before the failing line keep their new values, and the rest keep
' their old ones.
L0:
140:    Call subGlobalErrorHandler(Err, Erl, "ReadCredential", "")
    End Sub

    ''' <summary>
    ''' Counterpart of ReadCredential, keyed by the same encoded root URL, so credentials saved for
    ''' any list URL on a site are read back for every list on that site. UserName, Password and
    ''' Domain are trimmed before encryption, STS and the two urn values are not, and
    ''' AuthenticationMode is stored as a plain number. An empty root URL writes nothing.
    ''' </summary>
    Public Sub SaveCredential(ListSiteURL As String)
10:     On Error GoTo L0
20:     Dim strSiteURL As String = GetRootSiteURL(ListSiteURL)
30:     strSiteURL = Trim(EncodeFolderPath(strSiteURL))
40:     If strSiteURL <> vbNullString Then
50:         WriteSettingToRegistry(strSiteURL, "UName", fncEncrypt(Trim(UserName)))
60:         WriteSettingToRegistry(strSiteURL, "PWord", fncEncrypt(Trim(Password)))
70:         WriteSettingToRegistry(strSiteURL, "Domain", fncEncrypt(Trim(Domain)))
80:         WriteSettingToRegistry(strSiteURL, "AuMode", AuthenticationMode)
90:         WriteSettingToRegistry(strSiteURL, "ADFS", fncEncrypt(STS))
100:        WriteSettingToRegistry(strSiteURL, "Urn2", fncEncrypt(urn2))
110:        WriteSettingToRegistry(strSiteURL, "Urn3", fncEncrypt(urn3))
120:    End If
130:    Exit Sub
L0:
140:    Call subGlobalErrorHandler(Err, Erl, "SaveCredential", "")
    End Sub

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Private Function AddHTTPToSite(strRawURL As String) As String
1:      On Error Resume Next
2:      Dim strRes As String
3:      strRes = strRawURL
4:      If Right(strRes, 1) <> "/" Then
5:          strRes = strRes & "/"
6:      End If
7:      strRes = LCase(strRes)
8:      If Len(strRes) < 8 Then Exit Function
9:      If Left(strRes, 7) <> "http://" Then
10:         If Left(strRes, 8) <> "https://" Then
11:             strRes = "http://" & strRes
12:         End If
13:     End If
14:     AddHTTPToSite = strRes
15:     Err.Clear()
    End Function

    Private Function GetRootSiteURL(strRawSite As String) As String
1:      On Error Resume Next
2:      Dim strRes As String
3:      strRes = strRawSite
4:      Dim i As Integer
5:      i = InStr(9, strRes, "/", CompareMethod.Binary)
6:      If i > 0 Then
7:          strRes = Left(strRes, i)
8:      End If
9:      GetRootSiteURL = strRes
10:     Err.Clear()
    End Function

    Public Function GetSubSiteName(strRawSite As String) As String
1:      On Error Resume Next
2:      Dim strRes As String
3:      strRes = LCase(strRawSite)
4:      strRes = Replace(strRes, "http://", "")
5:      strRes = Replace(strRes, "https://", "")
6:      Dim i As Integer
7:      i = InStr(strRes, "/", CompareMethod.Binary)
8:      If i > 0 Then
9:          strRes = Right(strRes, Len(strRes) - i)
10:     Else
11:         strRes = ""
12:     End If
13:     GetSubSiteName = strRes
14:     Err.Clear()
    End Function


    ''' <summary>
    ''' Turns a path or URL into a single registry key name by changing backslashes, which the
    ''' registry treats as key separators, into "*". Forward slashes are kept, so a URL passes
    ''' through unchanged unless it contains "\".
    ''' </summary>
    Public Function EncodeFolderPath(strPath As String) As String
        On Error Resume Next
2:      Dim strRes As String
3:      strRes = Replace(strPath, "\", "*")
4:      Return strRes
    End Function

    ''' <summary>
    ''' Writes a string under HKCU\Software\PeldeNor\TIT, or under a subkey when the section is
    ''' non-empty. Errors are swallowed, so a failed write goes unreported.
    ''' </summary>
    Public Sub WriteSettingToRegistry(strSection As String, strFieldName As String, strValue As String)
1:      On Error Resume Next
2:      Dim strRegPath As String
3:      If strSection = "" Then
4:          strRegPath = "Software\PeldeNor\TIT"
5:      Else
6:          strRegPath = "Software\PeldeNor\TIT\" & strSection
7:      End If
8:      WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strRegPath, strFieldName, strValue)
9:      Err.Clear()
10:         Exit Sub
11: Call subGlobalErrorHandler(Err, Erl, "WriteSettingToRegistry", "")
    End Sub

    ''' <summary>
    ''' Reads from the same key layout WriteSettingToRegistry uses: the root key when strSection is
    ''' empty, otherwise that subkey. The value is trimmed, and a missing or blank value yields
    ''' byDefaultVal; this is how ReadCredential gets "0" for an absent AuMode.
    ''' </summary>
    Public Function ReadSettingFromRegistry(strSection As String, strFieldName As String, Optional byDefaultVal As String = "") As String
        On Error GoTo L0
2:
        Dim strRes As String, strRegPath As String
3:      If strSection = "" Then
4:          strRegPath = "Software\PeldeNor\TIT"
5:      Else
6:          strRegPath = "Software\PeldeNor\TIT\" & strSection
7:      End If
10:     strRes = Trim(ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, strRegPath, strFieldName, ""))
11:     If Trim(strRes) = "" Then strRes = byDefaultVal
14:     Return strRes
L0:
13: Call subGlobalErrorHandler(Err, Erl, "ReadSettingFromRegistry", "")
    End Function

    ''' <summary>
    ''' Removes the whole TIT key tree under HKEY_CURRENT_USER, including every site's saved
    ''' credentials and all list settings. RegistryKey.DeleteSubKeyTree throws when the key does not
    ''' exist, which sends control to the handler.
    ''' </summary>
    Public Function DeleteRootKey() As Boolean
1:      On Error GoTo L0
2:
3:      Dim strRegPath As String
4:      strRegPath = "Software\PeldeNor\TIT"
5:      My.Computer.Registry.CurrentUser.DeleteSubKeyTree(strRegPath)
6:      Exit Function
L0:
7:      Call subGlobalErrorHandler(Err, Erl, "DeleteRootKey", "")
End Function

    ''' <summary>
    ''' Deletes one subkey directly under the TIT key, with backslashes in the name encoded as "*"
    ''' exactly as when it was written. The result is whatever DeleteKey returns, or False if an
    ''' error occurs first.
    ''' </summary>
    Public Function DeleteCommonRegistryKey(strListRegistryKey As String) As Boolean
        On Error Resume Next
1:      Dim strRegPath As String
2:      strRegPath = "Software\PeldeNor\TIT\" & EncodeFolderPath(strListRegistryKey)
3:      DeleteCommonRegistryKey = DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, strRegPath)
4:      Err.Clear()
    End Function


    ''' <summary>
    ''' Like DeleteCommonRegistryKey but one level deeper: the key sits under a subkey named after
    ''' the encoded global strRootFolderPath. That global must therefore hold the same value it had
    ''' when the key was written.
    ''' </summary>
    Public Function DeleteRegistryKey(strListRegistryKey As String) As Boolean
        On Error Resume Next
1:      Dim strRegPath As String
2:      strRegPath = "Software\PeldeNor\TIT\" & EncodeFolderPath(strRootFolderPath) & "\" & EncodeFolderPath(strListRegistryKey)
3:      DeleteRegistryKey = DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, strRegPath)
4:      Err.Clear()
    End Function

    ''' <summary>
    ''' Removes at most one trailing "/" or "\", so "a//" becomes "a/". An empty string comes back
    ''' empty, since Right("",1) matches neither character.
    ''' </summary>
    Public Function fncClearEndSlash(strPath As String) As String
        On Error Resume Next
2:      If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
3:          fncClearEndSlash = Left(strPath, Len(strPath) - 1)
4:      Else
5:          fncClearEndSlash = strPath
6:      End If
7:      Err.Clear()
    End Function

    ''' <summary>
    ''' Reseeds the generator from the system timer on every call, then scales Rnd, which lies in
    ''' [0,1). With Lowerbound 1 and Upperbound 6 the expression spans [1,6), so Int yields 1 to 5
    ''' and Upperbound itself is not returned. The result is an untyped Object.
    ''' </summary>
    Public Function GetRandom(Lowerbound As Long, Upperbound As Long)
1:      On Error Resume Next
2:      Randomize()
3:      GetRandom = Int((Upperbound - Lowerbound) * Rnd() + Lowerbound)
    End Function

    ''' <summary>
    ''' Sends one line, terminated with "|", over the local named pipe "PeldeNor.TIT".
    ''' </summary>
    Public Sub subSendMessage(strMessage As String)
        ' Client end of a local named pipe, write-only. A server must already be listening on that
        ' pipe name for the message to arrive.
        Using pipeStream As NamedPipeClientStream = New NamedPipeClientStream(".", "PeldeNor.TIT", PipeDirection.Out, PipeOptions.Asynchronous)
            Try
                ' Waits at most 2000 ms for the server; on a timeout or any connection error the
                ' message is dropped without notice.
                pipeStream.Connect(2000)
            Catch ex As Exception
                Exit Sub
            End Try
            ' Disposing the writer flushes the line to the pipe and, as StreamWriter does by
            ' default, closes the underlying pipe stream as well.
            Using sw As StreamWriter = New StreamWriter(pipeStream)
                ' WriteLine adds a line break after the "|" terminator, so the text sent is the
                ' message, then "|", then a newline.
                sw.WriteLine(strMessage + "|")
            End Using
        End Using
    End Sub


    ''' <summary>
    ''' Opens the menu at the button's bottom-left corner. The point (0, btn.Height) in the button's
    ''' own coordinates is converted to screen coordinates, so the menu appears just under the
    ''' button wherever the form is.
    ''' </summary>
    Public Sub ShowPopUpMenuButton(mnu As ContextMenuStrip, btn As Button)
        On Error GoTo L0
        mnu.Show(btn.PointToScreen(New Point(0, btn.Height)))
        Exit Sub
L0:     Call subGlobalErrorHandler(Err, Erl, "mGenericFunctions.ShowPopUpMenuButton", "")
    End Sub

    ''' <summary>
    ''' Overload for list views: Location is taken as relative to lvList rather than to the screen.
    ''' </summary>
    Public Sub ShowPopUpMenuButton(mnu As ContextMenuStrip, lvList As ListView, Location As Point)
        On Error GoTo L0
        mnu.Show(lvList, Location)
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "mGenericFunctions.ShowPopUpMenuButton2", "")
    End Sub

    ''' <summary>
    ''' Rewrites inline images for SharePoint. For each attachment whose value from
    ''' Fields(&amp;H3712001E) is non-empty, every "cid:" plus that value in the HTML is replaced by
    ''' an attachment URL under the selected list's site. The URL keeps the literal folder text
    ''' LIST_ACTUAL_NAME, and uses the literal "**X**" in place of the ID when TicketID is 0; with
    ''' TicketID 42 the tail is "/Attachments/42/" plus the SharePoint-friendly file name. The head
    ''' is then cut away by fncGetFilteredBodyForSP and a bare html/head/title prefix is put in
    ''' front.
    ''' </summary>
    Public Function GetCaseBodyOptimizedForSharePoint(objSafeItem As Object, Optional TicketID As Integer = 0) As String
10:     Dim strHTMLBody As String
20:     Dim objAtt As Object
30:     Dim strAttName As String
40:     Dim strNewURL As String
50:     Dim strFullFilePath As String
60:     Dim strFileName As String = ""
70:     On Error GoTo L0
80:     strHTMLBody = objSafeItem.HTMLBody
90:     For Each objAtt In objSafeItem.Attachments
100:        strAttName = ""
110:        strAttName = Trim(objAtt.Fields(&H3712001E))
120:        If strAttName <> "" Then
130:            strFileName = getSharePointFriendlyFileName(objAtt.filename)
140:            If TicketID = 0 Then
150:                strNewURL = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/LIST_ACTUAL_NAME/Attachments/**X**/" & strFileName
160:            Else
170:                strNewURL = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/LIST_ACTUAL_NAME/Attachments/" & TicketID & "/" & strFileName
180:            End If
190:            strHTMLBody = Replace(strHTMLBody, "cid:" & strAttName, strNewURL)
200:        End If
210:    Next
220:    Dim strFilteredBody As String
230:    strFilteredBody = fncGetFilteredBodyForSP(strHTMLBody)
240:    If strFilteredBody <> "" Then
250:        strHTMLBody = "<html><head><title></title></head>" & strFilteredBody
260:    End If
270:    Return strHTMLBody
        Exit Function
L0:
280:    Call subGlobalErrorHandler(Err, Erl, "CaseData.GetCaseBodyOptimizedForSharePoint", "")
    End Function

    ''' <summary>
    ''' Returns the part of the HTML after the first "&lt;/HEAD&gt;". The tag is found
    ''' case-insensitively in an upper-cased copy, and the original is cut at that position plus 7,
    ''' the tag's length. For "&lt;html&gt;&lt;head&gt;&lt;/head&gt;&lt;body&gt;x" the tag starts at
    ''' 13, so the result begins at 20 with "&lt;body&gt;x". Input without a closing head tag is
    ''' returned unchanged.
    ''' </summary>
    Public Function fncGetFilteredBodyForSP(strHTMLDoc As String) As String
10:     Dim strHTMLDocOnly As String = ""
20:     Dim strBodyHTML As String
30:     Dim lngPosition As Long
40:     On Error GoTo L0
50:     strBodyHTML = UCase(strHTMLDoc)
60:     lngPosition = InStr(1, strBodyHTML, "</HEAD>", CompareMethod.Binary)
70:     If lngPosition = 0 Then
80:         fncGetFilteredBodyForSP = strHTMLDoc
90:         Exit Function
100:    End If
110:    If lngPosition > 0 Then
120:        lngPosition = lngPosition + 7
130:    End If
140:    strHTMLDocOnly = Mid(strHTMLDoc, lngPosition)
150:    fncGetFilteredBodyForSP = strHTMLDocOnly
        Exit Function
L0:
160:    Call subGlobalErrorHandler(Err, Erl, "EmailConversation.fncGetFilteredBodyForSP", "")
    End Function

    ''' <summary>
    ''' Maps the folder's default item type to a label. Mail and post folders share one label, and
    ''' any type not listed, such as notes, gives "".
    ''' </summary>
    Public Function GetDefaultFolderTypeName(oufFolder As Microsoft.Office.Interop.Outlook.MAPIFolder) As String
        On Error Resume Next
        Dim strRes As String = ""
1:      Select Case oufFolder.DefaultItemType
        Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
2:          strRes = "Mail or Post Items"
3:
        Case Outlook.OlItemType.olAppointmentItem
4:          strRes = "Appointment Items"
5:
        Case Outlook.OlItemType.olTaskItem
6:          strRes = "Task Items"
7:
        Case Outlook.OlItemType.olJournalItem
8:          strRes = "Journal Items"
9:
        Case Outlook.OlItemType.olContactItem
10:         strRes = "Contact Items"
11:     End Select
        Err.Clear()
        GetDefaultFolderTypeName = strRes
    End Function

    ''' <summary>
    ''' Ensures objTeamSettings exists and reloads it through ReadSettingsData. Only on success does
    ''' it copy the settings to the registry and return True; a False read leaves the registry copy
    ''' as it was and returns False. The progress dialog is shown while the read runs.
    ''' </summary>
    Public Function SyncTeamSettingsFromSharePointList() As Boolean
10:     On Error GoTo L0
20:     showProgressDialog()
30:     If objTeamSettings Is Nothing Then objTeamSettings = New cTeamSettings()
40:     If objTeamSettings.ReadSettingsData() = True Then
50:         objTeamSettings.SaveTeamSettingsToRegistry()
60:         SyncTeamSettingsFromSharePointList = True
70:     End If
80:     EndProgressDialog()
90:     Exit Function
L0:
100:    Call subGlobalErrorHandler(Err, Erl, "App.SyncTeamSettingsFromSharePointList", "")
    End Function

    ''' <summary>
    ''' Does nothing until objMySettings is loaded, and nothing when HideProgressBar is non-zero.
    ''' Any open dialog is closed first, so only one exists at a time. After Show, DoEvents lets the
    ''' new form paint, and the half-second Sleep then blocks the calling thread, delaying every
    ''' caller by 500 ms.
    ''' </summary>
    Public Sub showProgressDialog()
10:     On Error Resume Next
20:     If objMySettings Is Nothing Then Exit Sub
30:     If objMySettings.HideProgressBar = 0 Then
40:         If Not fProgressDialog Is Nothing Then
50:             fProgressDialog.Close()
60:             fProgressDialog = Nothing
70:         End If
80:         fProgressDialog = New frmProgressDialog
90:         fProgressDialog.pb.Visible = True
100:        fProgressDialog.Show()
110:        Application.DoEvents()
120:        System.Threading.Thread.Sleep(500)
130:    End If
140:    Err.Clear()
        Exit Sub
160:    Call subGlobalErrorHandler(Err, Erl, "App.showProgressDialog", "")
    End Sub

    ''' <summary>
    ''' Closes and forgets the global progress dialog. With no dialog open it does nothing, so it
    ''' can be called after every operation without a check.
    ''' </summary>
    Public Sub EndProgressDialog()
10:     On Error Resume Next
20:     If Not fProgressDialog Is Nothing Then
30:         fProgressDialog.Close()
40:         fProgressDialog = Nothing
50:     End If
90:     Err.Clear()
    End Sub

    ''' <summary>
    ''' KeyPress filter that keeps ASCII letters (65-90, 97-122), digits (48-57) and backspace (8),
    ''' and blanks KeyChar for anything else. Asc returns a code page value, so accented letters
    ''' fall outside these ranges and are rejected, as is "_" (95).
    ''' </summary>
    Public Sub AllowOnlyAlphaNumericInTextBox(ByRef KeyChar As Char)
2:      Const BS As Integer = 8
3:      Dim i As Long = Asc(KeyChar)
4:      If (i < 65 Or i > 90) And (i < 97 Or i > 122) And (i < 48 Or i > 57) And i <> BS Then
5:          KeyChar = ""
6:      End If
7:      Err.Clear()
End Sub

    ''' <summary>
    ''' Lighter variant of SaveResponseFlagToOutlookItem. It stamps TicketSite, TicketList,
    ''' TicketList2 and TicketID from the selected list and strActualInnerListName, clears
    ''' BillingInformation and embeds the ticket link with no previous URL to replace. It then flags
    ''' mail items as complete, restores the message class read at the start and saves. It neither
    ''' removes attachments, tags technicians nor moves the item. The subject tag is appended only
    ''' when absent: ticket 57 with prefix code "HD" turns "Printer down" into "Printer down
    ''' [HD-57]", and a second call leaves it unchanged.
    ''' </summary>
    Public Sub QuicklySaveResponseFlagToOutlookItem(ByRef objCaseItem As Object, TicketID As Integer, blnNewIssue As Boolean)
10:     On Error GoTo L0
20:     If objCaseItem Is Nothing Then Exit Sub
30:
40:
50:     Dim strSiteURL As String = GetFieldValueFromItem(objCaseItem, "TicketSite", VariantType.String, False)
60:     If strSiteURL <> "" Then
70:         GetPublishedURLFromOutlookItem(objCaseItem)
80:         Dim intTicketID As Integer = fncNZ(GetFieldValueFromItem(objCaseItem, "TicketID", VariantType.String, False), VariantType.Integer)
90:         If intTicketID <> 0 Then
100:            GetEmbeddedURL_ID(intTicketID)
110:        End If
120:    End If
130:
140:    On Error Resume Next
150:    Dim strMsgClass As String = ""
160:    Dim objItemProps As Outlook.UserProperties = Nothing
170:    strMsgClass = objCaseItem.MessageClass
180:    objItemProps = objCaseItem.UserProperties
190:
200:    Dim strTitle As String
210:    If blnNewIssue Then
220:        strTitle = Replace(LANG_TICKET_GENERATED_AT, "[TICKET_ID]", CStr(TicketID))
230:    Else
240:        strTitle = Replace(LANG_ADDED_TO_TICKET_AT, "[TICKET_ID]", CStr(TicketID))
250:    End If
260:    Dim strFlag As String = strTitle & Format(Now, objTeamSettings.strDateTimeFormat)
270:
280:    subSetUserDefinedFieldValue(objItemProps, "TicketSite", objSelectedConfigureList.ListSiteURL, VariantType.String, True, True)
290:    subSetUserDefinedFieldValue(objItemProps, "TicketList", objSelectedConfigureList.ListName, VariantType.String, True, True)
300:    subSetUserDefinedFieldValue(objItemProps, "TicketList2", strActualInnerListName, VariantType.String, True, True)
310:    subSetUserDefinedFieldValue(objItemProps, "TicketID", CStr(TicketID), VariantType.String, True, True)
320:
330:    On Error Resume Next
340:    objCaseItem.BillingInformation = ""
350:    Err.Clear()
360:    GetCaseOutlookEmbedURL(TicketID, objCaseItem, "", "", False)
370:    If TypeOf objCaseItem Is Outlook.MailItem Then
380:        On Error Resume Next
390:        objCaseItem.FlagRequest = strFlag
400:        objCaseItem.FlagStatus = Outlook.OlFlagStatus.olFlagComplete
410:        Err.Clear()
420:    End If
430:    On Error Resume Next
440:    If strMsgClass <> "" Then
450:        objCaseItem.MessageClass = strMsgClass
460:    End If
470:    Dim strSub As String = objCaseItem.subject
480:    Dim strPrefixID As String = GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, True)
490:    If InStr(strSub, strPrefixID, CompareMethod.Binary) = 0 Then
500:        objCaseItem.subject = strSub & strPrefixID
510:    End If
520:    objCaseItem.Save()
530:    ReleaseCOM(objItemProps)
540:    objItemProps = Nothing
550:    Err.Clear()
        Exit Sub
L0:
560:    Call subGlobalErrorHandler(Err, Erl, "QuicklySaveResponseFlagToOutlookItem", "")
    End Sub

    ''' <summary>
    ''' Full filing step for an Outlook item. Before overwriting the ticket properties, it reads the
    ''' link URL and the "SharePoint URL #n" text built from the item's current properties, so
    ''' GetCaseOutlookEmbedURL can replace that old link in place instead of adding a second one. It
    ''' then stamps the four properties, flags mail items, strips non-image attachments when both
    ''' team attachment settings are non-zero, appends the subject tag and tags assigned technicians
    ''' via the parent folder. After that it saves, and moves the item only if Save raised no error.
    ''' Returns True only when it reaches the end; a missing item or unreadable UserProperties
    ''' returns False early.
    ''' </summary>
    Public Function SaveResponseFlagToOutlookItem(ByRef ouiEmailItem As Object, TicketID As Integer, blnNewIssue As Boolean, Optional blnOpenInBrowser As Boolean = False, Optional strTechs As String = "") As Boolean
10:     On Error GoTo L1
30:     If ouiEmailItem Is Nothing Then Exit Function
40:     Dim strPublishedURL As String = ""
50:     Dim strEmbedID As String = ""
60:     Dim strSiteURL As String = GetFieldValueFromItem(ouiEmailItem, "TicketSite", VariantType.String, False)
70:     If strSiteURL <> "" Then
80:         strPublishedURL = GetPublishedURLFromOutlookItem(ouiEmailItem)
90:         Dim intTicketID As Integer = fncNZ(GetFieldValueFromItem(ouiEmailItem, "TicketID", VariantType.String, False), VariantType.Integer)
100:        If intTicketID <> 0 Then
110:            strEmbedID = GetEmbeddedURL_ID(intTicketID)
120:        End If
130:    End If
140:
150:    On Error Resume Next
160:    Dim strMsgClass As String = ""
170:    Dim objItemProps As Outlook.UserProperties = Nothing
        ' The message class is captured before any property or body change and written back before
        ' Save, so the item keeps the class it had on entry.
        strMsgClass = ouiEmailItem.MessageClass
180:    objItemProps = ouiEmailItem.UserProperties
190:    If Err.Number <> 0 Then Exit Function
200:    Err.Clear()
210:
220:    Dim strTitle As String
230:    If blnNewIssue Then
240:        strTitle = Replace(LANG_TICKET_GENERATED_AT, "[TICKET_ID]", CStr(TicketID))
250:    Else
260:        strTitle = Replace(LANG_ADDED_TO_TICKET_AT, "[TICKET_ID]", CStr(TicketID))
270:    End If
280:    Dim strFlag As String = strTitle & Format(Now, objTeamSettings.strDateTimeFormat)
290:
300:    subSetUserDefinedFieldValue(objItemProps, "TicketSite", objSelectedConfigureList.ListSiteURL, VariantType.String, True, True)
310:    subSetUserDefinedFieldValue(objItemProps, "TicketList", objSelectedConfigureList.ListName, VariantType.String, True, True)
320:    subSetUserDefinedFieldValue(objItemProps, "TicketList2", strActualInnerListName, VariantType.String, True, True)
330:    subSetUserDefinedFieldValue(objItemProps, "TicketID", TicketID, VariantType.String, True, True)
340:
350:    On Error Resume Next
360:    ouiEmailItem.BillingInformation = ""
370:    Err.Clear()
380:
390:    On Error GoTo L1
        ' Runs under GoTo L1, so an error while embedding skips everything that follows, including
        ' Save, and the function returns False.
        GetCaseOutlookEmbedURL(TicketID, ouiEmailItem, strPublishedURL, strEmbedID, blnOpenInBrowser)
400:
410:    If TypeOf ouiEmailItem Is Outlook.MailItem Then
420:        On Error Resume Next
430:        ouiEmailItem.FlagRequest = strFlag
440:        ouiEmailItem.FlagStatus = Outlook.OlFlagStatus.olFlagComplete
450:        Err.Clear()
460:    End If
470:    On Error GoTo L1
480:    If objTeamSettings.intRetainAttachmentsInSharePoint <> 0 And objTeamSettings.intRemoveAttachmentsFromOutlook <> 0 Then
490:        RemoveAllAttachmentsFromOutlookItem(ouiEmailItem)
500:    End If
510:    On Error Resume Next
520:    If strMsgClass <> "" Then
530:        ouiEmailItem.MessageClass = strMsgClass
540:    End If
550:    Dim strSub As String = ouiEmailItem.subject
560:    Dim strPrefixID As String = GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, True)
570:    If InStr(strSub, strPrefixID, CompareMethod.Binary) = 0 Then
580:        ouiEmailItem.subject = strSub & strPrefixID
590:    End If
600:
610:    If strTechs <> "" Then
620:       On Error Resume Next
630:        Dim fldr As Outlook.MAPIFolder = ouiEmailItem.parent
640:        Err.Clear()
650:        If Not fldr Is Nothing Then
660:            Call AddTechnicianFieldToOutlookFolderView(fldr)
670:            Call TagMailWithAssignedTechnician(ouiEmailItem, strTechs, False)
680:        End If
690:    End If
700:    On Error Resume Next
710:    ouiEmailItem.Save()
720:    If Err.Number = 0 Then
730:        MoveProcessedItemToFolder(ouiEmailItem)
740:    End If
750:    Err.Clear()
760:    ReleaseCOM(objItemProps)
770:    objItemProps = Nothing
780:    SaveResponseFlagToOutlookItem = True
790:    Exit Function
' Every error that lands here comes before Save, so the item may carry new properties in memory
' that were never saved; the function returns False.
L1:
800:    Call subGlobalErrorHandler(Err, Erl, "SaveResponseFlagToOutlookItem", "")
    End Function

    ''' <summary>
    ''' Builds the subject tag. Prefix "HD" and ticket 57 give " [HD-57]", an empty prefix gives "
    ''' [57]", and blnBracket False gives "HD-57" with no brackets and no leading space. The leading
    ''' space lets callers append the tag directly to a subject.
    ''' </summary>
    Public Function GetPrefixCodeAndID(TicketID As Integer, strPrefixCode As String, Optional blnBracket As Boolean = True) As String
1:      On Error Resume Next
2:      Dim strRes As String
3:      If strPrefixCode <> "" Then
4:          strRes = strPrefixCode & "-" & TicketID
5:      Else
6:          strRes = CStr(TicketID)
7:      End If
8:      If blnBracket Then
9:          strRes = " [" & strRes & "]"
10:     End If
        Return strRes
        Err.Clear()
    End Function

    ''' <summary>
    ''' Drops every "[" and "]" and returns the text before the first hyphen: "[HD-57]" and "HD-57]"
    ''' both give "HD", and "[57]" gives "". A prefix code that itself contains a hyphen is cut at
    ''' that hyphen.
    ''' </summary>
    Public Function GetPrefixCode(strPrefixCodeID As String) As String
        On Error Resume Next
2:      Dim strRes As String
3:      strRes = Replace(strPrefixCodeID, "[", "")
4:      strRes = Replace(strRes, "]", "")
5:      Dim i As Integer = InStr(strRes, "-", CompareMethod.Binary)
6:      If i > 0 Then
7:          GetPrefixCode = Left(strRes, i - 1)
8:      Else
9:          GetPrefixCode = ""
10:     End If
11:     Err.Clear()
    End Function

    ''' <summary>
    ''' Same as GetPrefixCode for tags in braces, so "{HD-57}" gives "HD".
    ''' </summary>
    Public Function GetPrefixCodeCurly(strPrefixCodeID As String) As String
1:      On Error Resume Next
2:      Dim strRes As String
3:      strRes = Replace(strPrefixCodeID, "{", "")
4:      strRes = Replace(strRes, "}", "")
5:      Dim i As Integer = InStr(strRes, "-", CompareMethod.Binary)
6:      If i > 0 Then
7:          GetPrefixCodeCurly = Left(strRes, i - 1)
8:      Else
9:          GetPrefixCodeCurly = ""
10:     End If
11:     Err.Clear()
    End Function

    ''' <summary>
    ''' Turns a tag fragment into a ticket number, accepting it only when the text before the first
    ''' hyphen is a configured prefix code. GetIssueID passes fragments like "HD-57]", with the
    ''' opening bracket already split away: "HD" is checked, brackets are stripped, and the digits
    ''' after the first hyphen give 57. A leading "[" stays in the checked prefix, so "[HD-57]" is
    ''' checked as "[HD". No hyphen, an unknown prefix, a non-numeric part such as "5-7", or a
    ''' number too big for Integer all return 0.
    ''' </summary>
    Public Function GetID(strPrefixCodeID As String) As Integer
10:     On Error Resume Next
20:     Dim strPrefixCode As String, str1 As String = ""
30:     Dim blnValidCode As Boolean = True
40:     Dim strId As String = ""
50:     Dim intId As Integer = 0
60:     strPrefixCode = GetPrefixCodeFromPrefixCodeIDString(strPrefixCodeID)
70:     If strPrefixCode <> "" Then
80:         If objTeamSettings.objConfiguredListsMail.PrefixCodeExists(strPrefixCode) = False Then blnValidCode = False
90:     Else
100:        blnValidCode = False
110:    End If
120:    If blnValidCode = True Then
130:        str1 = Replace(strPrefixCodeID, "[", "")
140:        str1 = Replace(str1, "]", "")
150:        Dim i As Integer = InStr(str1, "-", CompareMethod.Binary)
160:        If i > 0 Then
170:            strId = Right(str1, Len(str1) - i)
180:        Else
190:            strId = str1
200:        End If
210:        Err.Clear()
220:    Else
230:        strId = str1
240:    End If
250:    If IsNumeric(strId) Then
260:        intId = CInt(strId)
270:    End If
280:    Return intId
    End Function

    ''' <summary>
    ''' Brace version of GetID, with two differences: the failure value is -1 instead of 0, and the
    ''' result is returned as text. So "HD-57}" gives "57" and a rejected fragment gives "-1";
    ''' GetIssueID converts it back to a number and ignores values not above 0.
    ''' </summary>
    Public Function GetIDCurly(strPrefixCodeID As String) As String
10:    On Error Resume Next
20:     Dim strPrefixCode As String, str1 As String = ""
30:     Dim blnValidCode As Boolean = True
40:     Dim strID As String = ""
50:     Dim lngID As Integer = -1
60:     strPrefixCode = GetPrefixCodeFromPrefixCodeIDString(strPrefixCodeID)
70:     If strPrefixCode <> "" Then
80:         If objTeamSettings.objConfiguredListsMail.PrefixCodeExists(strPrefixCode) = False Then blnValidCode = False
90:     Else
100:        blnValidCode = False
110:    End If
120:    If blnValidCode = True Then
130:        str1 = Replace(strPrefixCodeID, "{", "")
140:        str1 = Replace(str1, "}", "")
150:        Dim i As Integer = InStr(str1, "-", CompareMethod.Binary)
160:        If i > 0 Then
170:            strID = Right(str1, Len(str1) - i)
180:        Else
190:            strID = str1
200:        End If
210:        Err.Clear()
220:    Else
230:        strID = str1
240:    End If
250:    If IsNumeric(strID) Then
260:        lngID = CInt(strID)
270:    End If
290:    Return lngID
    End Function

    ''' <summary>
    ''' Returns everything before the first hyphen without removing brackets, so "HD-57]" gives "HD"
    ''' and "[HD-57]" gives "[HD". Returns "" when there is no hyphen.
    ''' </summary>
    Public Function GetPrefixCodeFromPrefixCodeIDString(strBoth As String) As String
1:      On Error Resume Next
2:      Dim strRes As String = strBoth
3:      Dim i As Integer = InStr(strRes, "-", CompareMethod.Binary)
4:      If i > 0 Then
5:          GetPrefixCodeFromPrefixCodeIDString = Left(strRes, i - 1)
6:      Else
7:          GetPrefixCodeFromPrefixCodeIDString = ""
8:      End If
9:      Err.Clear()
    End Function

    ''' <summary>
    ''' True when the text contains a hyphen anywhere; it does not check that a prefix or a number
    ''' surrounds it.
    ''' </summary>
    Public Function IsPrefixCoded(strPrefixCodeID As String) As Boolean
1:      On Error Resume Next
2:      Dim i As Integer = InStr(strPrefixCodeID, "-", CompareMethod.Binary)
3:      If i > 0 Then
4:          IsPrefixCoded = True
5:      Else
6:          IsPrefixCoded = False
7:      End If
8:      Err.Clear()
    End Function

    ''' <summary>
    ''' Deletes every attachment whose file name IsImageFile does not accept, so inline pictures
    ''' stay. SaveResponseFlagToOutlookItem calls it only when the team keeps attachments in
    ''' SharePoint and removes them from Outlook. An object without an Attachments collection is
    ''' left alone without an error, and the item is not saved here.
    ''' </summary>
    Public Sub RemoveAllAttachmentsFromOutlookItem(ByRef ouiSource As Object)
1:      On Error GoTo L2
2:      If ouiSource Is Nothing Then Exit Sub
3:      On Error Resume Next
4:      Dim objAtt As Object
5:      Dim cAtt As Object = ouiSource.Attachments
6:      If Err.Number <> 0 Then
7:          Err.Clear()
8:          Exit Sub
9:      End If
10:     On Error GoTo L2
11:     If cAtt.Count > 0 Then
12:         For Each objAtt In cAtt
13:             If Not IsImageFile(objAtt.FileName) Then
14:                 objAtt.Delete()
15:             End If
16:         Next
17:     End If
18:     objAtt = Nothing
19:     cAtt = Nothing
20:     Exit Sub
L2:
21:     Call subGlobalErrorHandler(Err, Erl, "RemoveAllAttachmentsFromOutlookItem", "")
    End Sub

    ''' <summary>
    ''' Re-points an already published item to the currently selected list. It builds one URL from
    ''' the item's stored TicketSite, TicketList and TicketID and another for the selected list and
    ''' the given ticket; when they match, nothing changes and True is returned. Otherwise the old
    ''' link in the body is replaced and the four properties are overwritten when the selected list
    ''' has a site. Mail items also get a "Published Time:" flag, the item is saved, and a failed
    ''' Save makes the result False.
    ''' </summary>
    Public Function UpdateResponseFlagToOutlookItem(ByRef objCaseItem As Object, TicketID As Integer) As Boolean
10:     On Error GoTo L0
20:     UpdateResponseFlagToOutlookItem = True
30:     Dim strFlag As String = "Published Time: " & Format(Now, objTeamSettings.strDateTimeFormat)
40:     Dim strNewURL As String = GetTicketURLToEmbedToMail(TicketID, objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName)
50:     Dim strExistingListSite As String = GetFieldValueFromItem(objCaseItem, "TicketSite", VariantType.String, False)
60:     Dim strExistingListName As String = GetFieldValueFromItem(objCaseItem, "TicketList", VariantType.String, False)
70:     Dim intID As Integer = fncNZ(GetFieldValueFromItem(objCaseItem, "TicketID", VariantType.String, False), VariantType.Integer)
80:     Dim strExistingURL As String = GetTicketURLToEmbedToMail(intID, strExistingListSite, strExistingListName)
90:     If strExistingURL <> strNewURL Then
100:        Dim objItemProps As Outlook.UserProperties = Nothing
110:        objItemProps = objCaseItem.UserProperties
120:        GetCaseOutlookEmbedURL(TicketID, objCaseItem, strExistingURL, "", False)
130:        If objSelectedConfigureList.ListSiteURL <> "" Then
140:            subSetUserDefinedFieldValue(objItemProps, "TicketSite", objSelectedConfigureList.ListSiteURL, VariantType.String, True, True)
150:            subSetUserDefinedFieldValue(objItemProps, "TicketList", objSelectedConfigureList.ListName, VariantType.String, True, True)
160:            subSetUserDefinedFieldValue(objItemProps, "TicketList2", strActualInnerListName, VariantType.String, True, True)
170:            subSetUserDefinedFieldValue(objItemProps, "TicketID", TicketID, VariantType.String, True, True)
180:        End If
190:        If TypeOf objCaseItem Is Outlook.MailItem Then
200:            objCaseItem.FlagRequest = strFlag
210:            objCaseItem.FlagStatus = Outlook.OlFlagStatus.olFlagComplete
220:        End If
230:        On Error Resume Next
240:        objCaseItem.Save()
250:        If Err.Number <> 0 Then
260:            UpdateResponseFlagToOutlookItem = False
270:        End If
280:        Err.Clear()
290:        ReleaseCOM(objItemProps)
300:        objItemProps = Nothing
310:    End If
320:    Exit Function
L0:
330:    Call subGlobalErrorHandler(Err, Erl, "UpdateResponseFlagToOutlookItem", "")
End Function

    ''' <summary>
    ''' Builds the SharePoint form URL for a ticket. The list's URL name comes from a root-level
    ''' registry value named site + "/" + list, falling back to the list name with symbols removed.
    ''' intOpenTicketInMode 0, or no team settings, picks DispForm.aspx; any other value picks
    ''' EditForm.aspx. Spaces become %20 last, so list "Help Desk" with no registry entry and ticket
    ''' 57 ends in "/Lists/Help%20Desk/DispForm.aspx?ID=57".
    ''' </summary>
    Public Function GetTicketURLToEmbedToMail(TicketID As Integer, strSiteUrL As String, strListName As String) As String
10:     On Error GoTo L0
20:     Dim strRes As String = ""
30:     Dim strInternalListName As String = Trim(ReadSettingFromRegistry("", strSiteUrL & "/" & strListName))
40:     If strInternalListName = vbNullString Then strInternalListName = FilterOutSymbolsFromListName(strListName)
50:     If objTeamSettings Is Nothing Then
60:         strRes = fncClearEndSlash(getURLwithHTTP(strSiteUrL, False)) & "/Lists/" & strInternalListName & "/DispForm.aspx?ID=" & CStr(TicketID)
70:     Else
80:         If objTeamSettings.intOpenTicketInMode = 0 Then
90:             strRes = fncClearEndSlash(getURLwithHTTP(strSiteUrL, False)) & "/Lists/" & strInternalListName & "/DispForm.aspx?ID=" & CStr(TicketID)
100:        Else
110:            strRes = fncClearEndSlash(getURLwithHTTP(strSiteUrL, False)) & "/Lists/" & strInternalListName & "/EditForm.aspx?ID=" & CStr(TicketID)
120:        End If
130:    End If
140:    GetTicketURLToEmbedToMail = Replace(strRes, " ", "%20")
        Exit Function
L0:
160:    Call subGlobalErrorHandler(Err, Erl, "EmailManager.GetTicketURLToEmbedToMail", "")
    End Function

    ''' <summary>
    ''' Removes the listed punctuation and symbols only; spaces, underscores and characters such as
    ''' "&lt;" or "," stay. For example, "IT Help-Desk (EU)" becomes "IT HelpDesk EU".
    ''' GetTicketURLToEmbedToMail uses the result as the fallback list URL name.
    ''' </summary>
    Public Function FilterOutSymbolsFromListName(strListName As String) As String
10:     On Error Resume Next
20:     Dim strRes As String = strListName
30:     strRes = Replace(strRes, ".", "")
40:     strRes = Replace(strRes, "-", "")
50:     strRes = Replace(strRes, ":", "")
60:     strRes = Replace(strRes, ";", "")
70:     strRes = Replace(strRes, "'", "")
80:     strRes = Replace(strRes, """", "")
90:     strRes = Replace(strRes, "/", "")
100:    strRes = Replace(strRes, "\", "")
110:    strRes = Replace(strRes, "?", "")
120:    strRes = Replace(strRes, "!", "")
130:    strRes = Replace(strRes, "~", "")
140:    strRes = Replace(strRes, "`", "")
150:    strRes = Replace(strRes, "@", "")
160:    strRes = Replace(strRes, "#", "")
170:    strRes = Replace(strRes, "$", "")
180:    strRes = Replace(strRes, "^", "")
190:    strRes = Replace(strRes, "&", "")
200:    strRes = Replace(strRes, "%", "")
210:    strRes = Replace(strRes, "*", "")
220:    strRes = Replace(strRes, "(", "")
230:    strRes = Replace(strRes, ")", "")
240:    strRes = Replace(strRes, "+", "")
250:    strRes = Replace(strRes, "=", "")
260:    strRes = Replace(strRes, "|", "")
270:    strRes = Replace(strRes, "[", "")
280:    strRes = Replace(strRes, "]", "")
290:    strRes = Replace(strRes, "{", "")
300:    strRes = Replace(strRes, "}", "")
310:    Return strRes
    End Function

    ''' <summary>
    ''' Puts the current ticket link into the item body, using the selected list's site and
    ''' strActualInnerListName, or ListName when that is empty; an empty site or list does nothing.
    ''' Browser opening is independent of embedding, which runs only when
    ''' intEmbedSharePointURLToOutlook is non-zero. Mail and post items (class containing IPM.NOTE
    ''' or IPM.POST) are edited as HTML: a known old URL found in the body is swapped in place
    ''' together with its "SharePoint URL #n" text, otherwise an HTML link block goes in front.
    ''' Other items get a plain "SharePoint Ticket:" line, a blank line, then the body without the
    ''' old URL.
    ''' </summary>
    Public Sub GetCaseOutlookEmbedURL(ticketID As Integer, ByRef objOutlookItem As Object, Optional ByVal strExistingItemSiteURL As String = "", Optional ByVal strExistingPublishedIDDislay As String = "", Optional blnOpenInBrowser As Boolean = False)
10:     On Error GoTo L0
20:     Dim strBody As String
30:     Dim strEmbedURL As String = ""
40:     Dim blnNoSharePointURLExistInBody As Boolean = False
50:     Dim strSiteURL As String
60:     Dim strListName As String
70:     Dim strNewPublishedURL As String
80:     blnNoSharePointURLExistInBody = False
90:     strSiteURL = objSelectedConfigureList.ListSiteURL
100:    strListName = strActualInnerListName
110:    If strListName = "" Then strListName = objSelectedConfigureList.ListName
120:    strNewPublishedURL = GetTicketURLToEmbedToMail(ticketID, strSiteURL, strListName)
130:
140:    If strSiteURL <> "" And strListName <> "" Then
150:        If blnOpenInBrowser Then
160:            On Error Resume Next
170:            Process.Start(strNewPublishedURL)
180:            Err.Clear()
190:        End If
200:        On Error GoTo L0
210:        If objTeamSettings.intEmbedSharePointURLToOutlook <> 0 Then
220:            If InStr(UCase(objOutlookItem.MessageClass), "IPM.NOTE") > 0 Or InStr(UCase(objOutlookItem.MessageClass), "IPM.POST") > 0 Then
230:                strBody = GetSafeBodyFromOutlookItem(objOutlookItem, False)
240:                If strExistingItemSiteURL <> "" Then
250:                    If InStr(strBody, strExistingItemSiteURL) > 0 Then
260:                        strBody = Replace(strBody, strExistingItemSiteURL, strNewPublishedURL)
270:                        If strExistingPublishedIDDislay <> "" Then
280:                            strBody = Replace(strBody, strExistingPublishedIDDislay, GetEmbeddedURL_ID(ticketID))
290:                        End If
300:                        objOutlookItem.htmlbody = strBody
310:                    Else
320:                        blnNoSharePointURLExistInBody = True
330:                    End If
340:                Else
350:                    blnNoSharePointURLExistInBody = True
360:                End If
370:                If blnNoSharePointURLExistInBody Then
380:                    strEmbedURL = GetEmbeddedURLFormatValue(strNewPublishedURL, ticketID, True)
390:                    If strEmbedURL = "" Then Exit Sub
400:                    With objOutlookItem
410:                        If strExistingItemSiteURL <> "" Then
420:                            strBody = Replace(strBody, strExistingItemSiteURL & vbCrLf & vbCrLf, "")
430:                            strBody = Replace(strBody, strExistingItemSiteURL & vbCrLf, "")
440:                            strBody = Replace(strBody, strExistingItemSiteURL, "")
450:                        End If
460:                        On Error Resume Next
470:                        .HTMLBody = strEmbedURL & vbCrLf & strBody
480:                        Err.Clear()
490:                    End With
500:                End If
510:            Else
520:                strBody = GetSafeBodyFromOutlookItem(objOutlookItem, True)
530:                If strExistingItemSiteURL <> "" Then
540:                    strBody = Replace(strBody, strExistingItemSiteURL & vbCrLf & vbCrLf, "")
550:                    strBody = Replace(strBody, strExistingItemSiteURL & vbCrLf, "")
560:                    strBody = Replace(strBody, strExistingItemSiteURL, "")
570:                End If
580:                strEmbedURL = GetEmbeddedURLFormatValue(strNewPublishedURL, ticketID, False)
590:                On Error Resume Next
600:                objOutlookItem.Body = strEmbedURL & vbCrLf & vbCrLf & strBody
610:                Err.Clear()
620:            End If
630:        End If
640:    End If
650:    Exit Sub
L0:
660:    Call subGlobalErrorHandler(Err, Erl, "EmailManager.GetCaseOutlookEmbedURL", "")
    End Sub

    ''' <summary>
    ''' Removes the embedded ticket link using the item's stored properties, in two passes: first
    ''' with the URL built from TicketList, then with the one from TicketList2, so the link goes
    ''' whichever list name was used for embedding. A pass is skipped when the site or list is empty
    ''' or the ID is not above 0. In plain text, the URL with two line breaks is removed first, so
    ''' "URL, CRLF, CRLF, Hello" leaves "Hello"; the reverse order would leave two empty lines. The
    ''' item is not saved.
    ''' </summary>
    Public Sub EmptySharePointURLFromOutlookItem(ByRef objOutlookItem As Object)
10:     On Error GoTo L0
20:     Dim ticketID As Integer = 0
30:     Dim strBody As String
40:     Dim strEmbedURL As String = ""
50:     Dim strSiteURL As String = GetFieldValueFromItem(objOutlookItem, "TicketSite", VariantType.String, False)
60:     Dim strListName As String = GetFieldValueFromItem(objOutlookItem, "TicketList", VariantType.String, False)
70:     ticketID = fncNZ(GetFieldValueFromItem(objOutlookItem, "TicketID", VariantType.String, False), VariantType.Integer)
80:     Dim strNewPublishedURL As String = GetTicketURLToEmbedToMail(ticketID, strSiteURL, strListName)
90:
100:    If strSiteURL <> "" And strListName <> "" And ticketID > 0 Then
110:        If InStr(UCase(objOutlookItem.MessageClass), "IPM.NOTE") > 0 Or InStr(UCase(objOutlookItem.MessageClass), "IPM.POST") > 0 Then
120:            strEmbedURL = GetEmbeddedURLFormatValue(strNewPublishedURL, ticketID, True)
130:            strBody = GetSafeBodyFromOutlookItem(objOutlookItem, False)
140:            strBody = Replace(strBody, strEmbedURL, "")
150:            strBody = Replace(strBody, strNewPublishedURL, "")
160:            objOutlookItem.htmlbody = strBody
170:        Else
180:            strEmbedURL = GetEmbeddedURLFormatValue(strNewPublishedURL, ticketID, False)
190:            strBody = GetSafeBodyFromOutlookItem(objOutlookItem, True)
200:            strBody = Replace(strBody, strEmbedURL, "")
210:            strBody = Replace(strBody, strNewPublishedURL & vbCrLf & vbCrLf, "") 'If embedded 1st in body
220:            strBody = Replace(strBody, strNewPublishedURL & vbCrLf, "") 'If embedded 1st in body
230:            strBody = Replace(strBody, strNewPublishedURL, "") 'If embedded later in body
240:            objOutlookItem.Body = strBody
250:        End If
260:    End If
270:    strListName = GetFieldValueFromItem(objOutlookItem, "TicketList2", VariantType.String, False)
280:    strNewPublishedURL = GetTicketURLToEmbedToMail(ticketID, strSiteURL, strListName)
290:    If strSiteURL <> "" And strListName <> "" And ticketID > 0 Then
300:        If InStr(UCase(objOutlookItem.MessageClass), "IPM.NOTE") > 0 Or InStr(UCase(objOutlookItem.MessageClass), "IPM.POST") > 0 Then
310:            strEmbedURL = GetEmbeddedURLFormatValue(strNewPublishedURL, ticketID, True)
320:            strBody = GetSafeBodyFromOutlookItem(objOutlookItem, False)
330:            strBody = Replace(strBody, strEmbedURL, "")
340:            strBody = Replace(strBody, strNewPublishedURL, "")
350:            objOutlookItem.htmlbody = strBody
360:        Else
370:            strEmbedURL = GetEmbeddedURLFormatValue(strNewPublishedURL, ticketID, False)
380:            strBody = GetSafeBodyFromOutlookItem(objOutlookItem, True)
390:            strBody = Replace(strBody, strEmbedURL, "")
400:            strBody = Replace(strBody, strNewPublishedURL & vbCrLf & vbCrLf, "") 'If embedded 1st in body
410:            strBody = Replace(strBody, strNewPublishedURL & vbCrLf, "") 'If embedded 1st in body
420:            strBody = Replace(strBody, strNewPublishedURL, "") 'If embedded later in body
430:            objOutlookItem.Body = strBody
440:        End If
450:    End If
460:    Exit Sub
L0:
470:    Call subGlobalErrorHandler(Err, Erl, "EmailManager.EmptySharePointURLFromOutlookItem", "")
    End Sub

    ''' <summary>
    ''' Produces the text placed in item bodies. The HTML form is a full-width, right-aligned,
    ''' one-cell table holding a small bold link reading "SharePoint Ticket: #57" after three
    ''' non-breaking spaces; the plain form is "SharePoint Ticket: " plus the URL.
    ''' EmptySharePointURLFromOutlookItem removes links by rebuilding this exact string, so any
    ''' change here leaves links embedded in the old format in place.
    ''' </summary>
    Public Function GetEmbeddedURLFormatValue(ByVal strPublishedURL As String, ByVal ticketID As Integer, blnHTML As Boolean) As String
10:     On Error GoTo L0
20:     Dim strHTML As String
30:     Dim strPlain As String
40:     Dim strRes As String
50:     If blnHTML = True Then
60:         strHTML = "&nbsp;&nbsp;&nbsp;<a href=""" & strPublishedURL & """><b><font size=""1"" face=""Tahoma"">" & "SharePoint Ticket: #" & ticketID & "</font></b></a>"
70:         strRes = "<div align=""right""><table border=""0"" width=""100%"" cellspacing=""1"" cellpadding=""0""><tr><td align=""right"">" & strHTML & "</td></tr></table></div>"
80:     Else
90:         strPlain = "SharePoint Ticket: " & strPublishedURL
100:        strRes = strPlain
110:    End If
120:    GetEmbeddedURLFormatValue = strRes
        Exit Function
L0: Call subGlobalErrorHandler(Err, Erl, "Main.GetEmbeddedURLFormatValue", "")
    End Function

    ''' <summary>
    ''' Shorter link for notification mails: a bold anchor reading "SharePoint Ticket: #57", without
    ''' the table and font wrapping used in item bodies.
    ''' </summary>
    Public Function GetTicketURLForNotificationEmail(ByVal strPublishedURL As String, ByVal TicketID As Integer) As String
20:     On Error GoTo L0
30:     Dim strRes As String = "<a href=""" & strPublishedURL & """><b>" & "SharePoint Ticket: #" & TicketID & "</b></a>"
40:     GetTicketURLForNotificationEmail = strRes
        Exit Function
L0: Call subGlobalErrorHandler(Err, Erl, "Main.GetTicketURLForNotificationEmail", "")
    End Function


    ''' <summary>
    ''' Rebuilds the ticket URL from an item's stored properties, preferring TicketList2 over
    ''' TicketList. Returns "" when TicketID is missing, zero or negative.
    ''' </summary>
    Public Function GetPublishedURLFromOutlookItem(ObjItem As Object) As String
10:     On Error GoTo L0
20:     Dim strRes As String = ""
30:     Dim TicketID As Integer = 0
50:     TicketID = fncNZ(GetFieldValueFromItem(ObjItem, "TicketID", VariantType.String, False), VariantType.Integer)
60:     Dim strSiteURL As String = GetFieldValueFromItem(ObjItem, "TicketSite", VariantType.String, False)
70:     Dim strListName As String = GetFieldValueFromItem(ObjItem, "TicketList2", VariantType.String, False)
80:     If strListName = "" Then
90:         strListName = GetFieldValueFromItem(ObjItem, "TicketList", VariantType.String, False)
100:    End If
110:    If TicketID > 0 Then
120:        strRes = GetTicketURLToEmbedToMail(TicketID, strSiteURL, strListName)
130:    End If
140:    GetPublishedURLFromOutlookItem = strRes
        Exit Function
L0: Call subGlobalErrorHandler(Err, Erl, "mMain.GetConfiguredKeyFromPublishedItem", "")
    End Function

    ''' <summary>
    ''' Returns TicketList2, or TicketList when TicketList2 is empty, matching the preference in
    ''' GetPublishedURLFromOutlookItem.
    ''' </summary>
    Public Function GetActualListNameFromEmailItem(ObjItem As Object) As String
10:     On Error GoTo L0
20:     Dim strRes As String = ""
30:     strRes = GetFieldValueFromItem(ObjItem, "TicketList2", VariantType.String, False)
40:     If strRes = "" Then
50:         strRes = GetFieldValueFromItem(ObjItem, "TicketList", VariantType.String, False)
60:     End If
70:     GetActualListNameFromEmailItem = strRes
        Exit Function
L0: Call subGlobalErrorHandler(Err, Erl, "mMain.GetActualListNameFromEmailItem", "")
    End Function

    ''' <summary>
    ''' The display text for ticket 57 is "SharePoint URL #57", and IDs of 0 or less give "".
    ''' GetCaseOutlookEmbedURL replaces the old text of this form when it swaps a link in place.
    ''' </summary>
    Public Function GetEmbeddedURL_ID(ByVal ticketID As Integer) As String
10:     On Error GoTo L0
20:     Dim strRes As String = ""
30:     If ticketID > 0 Then
40:         strRes = "SharePoint URL #" & ticketID
50:     End If
60:     Return strRes
        Exit Function
L0: Call subGlobalErrorHandler(Err, Erl, "Main.GetEmbeddedURL_ID", "")
    End Function

    ''' <summary>
    ''' Replaces the five separator characters with word tokens, so "a:b-c" becomes
    ''' "a_COLON_b_HYPEN_c" and the result contains no ":", ";", ",", "|" or "-". Text that already
    ''' contains one of the tokens is turned into the symbol by DecodeValue, so such values do not
    ''' round-trip exactly.
    ''' </summary>
    Public Function EncodeValue(strValue As Object) As String
10:     On Error GoTo L0
20:     Dim strRes As String
30:     strRes = CStr(strValue)
40:     strRes = Replace(strRes, ":", "_COLON_")
50:     strRes = Replace(strRes, ";", "_SCOLON_")
60:     strRes = Replace(strRes, ",", "_COMMA_")
70:     strRes = Replace(strRes, "|", "_STICK_")
80:     strRes = Replace(strRes, "-", "_HYPEN_")
90:     Return strRes
        Exit Function
L0: Call subGlobalErrorHandler(Err, Erl, "Global.EncodeValue", "")
    End Function

    ''' <summary>
    ''' Inverse of EncodeValue; each token spelling, including _HYPEN_, has to match EncodeValue
    ''' exactly for values to come back unchanged.
    ''' </summary>
    Public Function DecodeValue(strValue As Object) As String
10:     On Error GoTo L0
20:     Dim strRes As String
30:     strRes = CStr(strValue)
40:     strRes = Replace(strRes, "_COLON_", ":")
50:     strRes = Replace(strRes, "_SCOLON_", ";")
60:     strRes = Replace(strRes, "_COMMA_", ",")
70:     strRes = Replace(strRes, "_STICK_", "|")
80:     strRes = Replace(strRes, "_HYPEN_", "-")
90:     Return strRes
        Exit Function
L0: Call subGlobalErrorHandler(Err, Erl, "Global.DecodeValue", "")
    End Function

    ''' <summary>
    ''' Applies the team's rule for filed items. intMoveProcessedEmailsTo 1 moves the item into the
    ''' Tickets subfolder of its current folder, 2 moves it to the configured folder, and any other
    ''' value leaves it where it is. The configured folder is looked up by path, then by entry and
    ''' store ID, then by entry ID alone. The last attempt uses a path built from the name of the
    ''' Inbox's parent and fncGetOutlookFolderPatMinusStoreName of the configured path. The first
    ''' lookup that returns a folder wins, and a failed Move is ignored.
    ''' </summary>
    Private Sub MoveProcessedItemToFolder(ByRef ouiItem As Object)
10:     On Error GoTo L1
20:     Dim oufParent As Outlook.MAPIFolder = Nothing
30:     Dim oufIn As Outlook.MAPIFolder = Nothing
40:     Dim strFolderPath As String
50:     If ouiItem Is Nothing Then Exit Sub
60:     If objTeamSettings.intMoveProcessedEmailsTo = 1 Then
70:         On Error Resume Next
80:         oufParent = ouiItem.Parent
90:         Err.Clear()
100:         If Not oufParent Is Nothing Then
110:             MoveProcessedItemToSubfolder(oufParent, ouiItem)
120:         End If
130:     ElseIf objTeamSettings.intMoveProcessedEmailsTo = 2 Then
140:         strFolderPath = objTeamSettings.strMoveProcessedEmailsToFolder
150:         If strFolderPath <> "" Then
160:             On Error Resume Next
170:             oufParent = funcFolderFromPath(strFolderPath, True)
180:             If oufParent Is Nothing Then
190:                 On Error Resume Next
200:                 oufParent = GetOutlookFolderFromStoreIDEntryID(objTeamSettings.strMoveProcessedEmailsToFolderEntryID, objTeamSettings.strMoveProcessedEmailsToFolderStoreID)
210:                 If oufParent Is Nothing Then
220:                     On Error Resume Next
230:                     oufParent = GetOutlookFolderFromStoreIDEntryID(objTeamSettings.strMoveProcessedEmailsToFolderEntryID, "")
240:                     If oufParent Is Nothing Then
250:                         oufIn = GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
260:                         If Not oufIn Is Nothing Then
270:                             Dim strOutlookAccountName As String = ""
280:                             strOutlookAccountName = oufIn.Parent.name
290:                             strFolderPath = "\\" & strOutlookAccountName & "\" & fncGetOutlookFolderPatMinusStoreName(objTeamSettings.strMoveProcessedEmailsToFolder)
300:                             On Error Resume Next
310:                             oufParent = funcFolderFromPath(strFolderPath, True)
320:                             oufIn = Nothing
330:                         End If
340:                     End If
350:                 End If
360:             End If
370:             If Not oufParent Is Nothing Then
380:                 On Error Resume Next
390:                 ouiItem.Move(oufParent)
400:                 Err.Clear()
410:             End If
420:         End If
430:     End If
' Common exit reached on both the normal and the error path (via Resume L0), so the folder
' reference is always dropped.
L0:
440:     oufParent = Nothing
450:     Exit Sub
L1:
460:     Call subGlobalErrorHandler(Err, Erl, "MoveProcessedItemToFolder", "")
470:     Resume L0
    End Sub

    ''' <summary>
    ''' Moves the item into a "Tickets" subfolder of oufFolder, creating it if no subfolder of that
    ''' name exists. When oufFolder is itself named Tickets the item stays, so filing from the
    ''' archive does not nest Tickets inside Tickets. If the folder cannot be created or the move
    ''' fails, the item stays where it is.
    ''' </summary>
    Private Sub MoveProcessedItemToSubfolder(ByRef oufFolder As Outlook.MAPIFolder, ByRef ouiItem As Object)
10:     On Error GoTo L1
20:     Dim oufSubfolder As Outlook.MAPIFolder = Nothing
30:     Dim oufTITArchive As Outlook.MAPIFolder = Nothing
40:     If UCase(oufFolder.Name) <> UCase(TIT_TICKET_FOLDER) Then
50:         For Each oufSubfolder In oufFolder.Folders
60:             If UCase(oufSubfolder.Name) = UCase(TIT_TICKET_FOLDER) Then
70:                 oufTITArchive = oufSubfolder
80:                 Exit For
90:             End If
100:        Next
110:        If oufTITArchive Is Nothing Then
120:            On Error Resume Next
130:            oufTITArchive = oufFolder.Folders.Add(TIT_TICKET_FOLDER)
140:        End If
150:        If Not oufTITArchive Is Nothing Then
160:            On Error Resume Next
170:            ouiItem.Move(oufTITArchive)
180:            Err.Clear()
190:        End If
200:    End If
210:    oufTITArchive = Nothing
220:    oufSubfolder = Nothing
L0:
230:    Exit Sub
L1:
240:    Call subGlobalErrorHandler(Err, Erl, "MoveProcessedItemToSubfolder", "")
End Sub

    ''' <summary>
    ''' Removes \ / ? : | * &lt; &gt; and &amp;; for example, "Q3: A/B?" becomes "Q3 AB".
    ''' </summary>
    Public Function GetValidFileName(strFileName As String) As String
20:     On Error Resume Next
30:     Dim strRes As String = strFileName
40:     strRes = Replace(strRes, "\", "")
50:     strRes = Replace(strRes, "/", "")
60:     strRes = Replace(strRes, "?", "")
70:     strRes = Replace(strRes, ":", "")
80:     strRes = Replace(strRes, "|", "")
90:     strRes = Replace(strRes, "*", "")
100:    strRes = Replace(strRes, "<", "")
110:    strRes = Replace(strRes, ">", "")
120:    strRes = Replace(strRes, "&", "")
130:    Err.Clear()
140:    Return strRes
    End Function

    ''' <summary>
    ''' Refills a list control with dicList's values as text while keeping the user's choice.
    ''' SelectedValue is read first; if the control has no such property, Text is used instead, and
    ''' the same property is set back after the refill. AddEmptyItem appends a single space as a
    ''' blank-looking last entry. Restoring is skipped when the saved value is empty.
    ''' </summary>
    Public Sub subAddToComboOrList_Item(ByRef cmbCombo As Object, dicList As Object, Optional AddEmptyItem As Boolean = False)
10:     Dim objItem As Object
20:     Dim strVal As String
30:     Dim blnUseTextProperty As Boolean
40:     On Error Resume Next
50:     strVal = cmbCombo.SelectedValue
60:     If Err.Number <> 0 Then
70:         strVal = cmbCombo.Text
80:         Err.Clear()
90:         blnUseTextProperty = True
100:    End If
110:    cmbCombo.Items.Clear()
120:    For Each objItem In dicList.Values
130:        cmbCombo.Items.Add(CStr(objItem))
140:    Next
150:    If AddEmptyItem Then cmbCombo.Items.Add(" ")
180:    If strVal <> "" Then
190:        If blnUseTextProperty Then
200:            cmbCombo.Text = strVal
210:        Else
220:            cmbCombo.SelectedValue = strVal
230:        End If
240:    End If
250:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Same refill as subAddToComboOrList_Item, but filled from dicList's keys instead of its
    ''' values.
    ''' </summary>
    Public Sub subAddToComboOrList(ByRef cmbCombo As Object, dicList As Object, Optional AddEmptyItem As Boolean = False)
10:     Dim objKey As Object
20:     Dim strVal As String
30:     Dim blnUseTextProperty As Boolean
40:     On Error Resume Next
50:     strVal = cmbCombo.SelectedValue
60:     If Err.Number <> 0 Then
70:         strVal = cmbCombo.Text
80:         Err.Clear()
90:         blnUseTextProperty = True
100:    End If
110:    cmbCombo.Items.Clear()
120:    For Each objKey In dicList.Keys
130:        cmbCombo.Items.Add(CStr(objKey))
140:    Next
150:    If AddEmptyItem Then cmbCombo.Items.Add(" ")
180:    If strVal <> "" Then
190:        If blnUseTextProperty Then
200:            cmbCombo.Text = strVal
210:        Else
220:            cmbCombo.SelectedValue = strVal
230:        End If
240:    End If
250:    Err.Clear()
    End Sub

    ''' <summary>
    ''' KeyPress filter allowing only the digits 0-9 and backspace.
    ''' </summary>
    Public Sub AllowOnlyNumericInTextBox(ByRef KeyChar As Char)
10:        On Error Resume Next 'Unhandled exception is happening
20:        Const BS As Integer = 8
30:        Dim i As Long = Asc(KeyChar)
40:        If (i < 48 Or i > 57) And i <> BS Then
50:            KeyChar = ""
60:        End If
70:        Err.Clear()
End Sub

    ''' <summary>
    ''' Like AllowOnlyNumericInTextBox plus "." (46). The number of dots is not limited, so "1.2.3"
    ''' can be typed; GetValidDoubleValue would turn it into 1, because invariant parsing fails and
    ''' only the part before the first dot is kept.
    ''' </summary>
    Public Sub AllowOnlyDoubleInTextBox(ByRef KeyChar As Char)
10:     On Error Resume Next 'Unhandled exception is happening
20:     Const BS As Integer = 8
30:     Const [Decimal] As Integer = 46
40:     Dim i As Long = Asc(KeyChar)
50:     If (i < 48 Or i > 57) And i <> BS And i <> [Decimal] Then
60:         KeyChar = ""
70:     End If
80:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Key for a configured list, built by GetKeyName from its site URL and list name.
    ''' </summary>
    Public Function GetKeyFromConfiguredListObject(objConfiguredList As cConfiguredList) As String
1:      GetKeyFromConfiguredListObject = GetKeyName(objConfiguredList.ListSiteURL, objConfiguredList.ListName)
    End Function

    ''' <summary>
    ''' Unit label in brackets: 0 is minutes, 1 is hours and 2 is days, the reverse of
    ''' eDurationDisplayMode's numbering. Any other index gives "".
    ''' </summary>
    Public Function GetTimeSpentDisplaySymbol(intIndex As Integer) As String
10:     On Error Resume Next
20:     Dim strRes As String = ""
30:     Select Case intIndex
        Case 0
40:         strRes = "(" & LANG_MINUTES & ")"
50:     Case 1
60:         strRes = "(" & LANG_HOURS & ")"
70:     Case 2
80:         strRes = "(" & LANG_DAYS & ")"
90:     End Select
100:    GetTimeSpentDisplaySymbol = strRes
    End Function

    ''' <summary>
    ''' Sets Top and Left, and Width and Height only when given a non-zero value, so 0 keeps the
    ''' current size. Errors are ignored, so an object lacking a property simply skips it.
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
    ''' True when both "{" and "}" occur anywhere in the text. Their order is not checked, so "}x{"
    ''' also counts.
    ''' </summary>
    Public Function HasCurlyBrackets(strSubject As String) As Boolean
1:      Dim intStartCount As Integer = 0
2:      Dim intEndCount As Integer = 0
3:      intStartCount = InStr(strSubject, "{")
4:      intEndCount = InStr(strSubject, "}")
5:      If intStartCount > 0 And intEndCount > 0 Then
6:          HasCurlyBrackets = True
7:      Else
8:          HasCurlyBrackets = False
9:      End If
    End Function

    ''' <summary>
    ''' Finds the prefix code of the first valid ticket tag in a subject. The subject is split at
    ''' "[" and each piece is cut after its first "]", giving fragments like "HD-57]" that GetID
    ''' accepts only for configured prefixes. For "RE: Printer [HD-57] [x]" the pieces are "RE:
    ''' Printer ", "HD-57] " and "x]", and the second yields "HD". Square brackets win; braces are
    ''' tried only when none matched, and a brace match sets blnCurlyBracket to True. An empty
    ''' subject returns without assigning a result.
    ''' </summary>
    Public Function GetIssuePrefixCode(strSubject As String, Optional ByRef blnCurlyBracket As Boolean = False) As String
30:     Dim ar, x
40:     Dim strPrefixCode As String = ""
50:     Dim strNewValue As String
60:     Dim intID As Integer = 0
70:     Dim intPos As Integer = 0
80:
90:     On Error Resume Next
100:    If strSubject <> "" Then
110:        ar = Split(strSubject, "[")
120:        If UBound(ar, 1) > 0 Then
130:            For Each x In ar
140:                intID = 0
150:                strNewValue = ""
160:                intPos = InStr(x, "]")
170:                If intPos > 0 Then
180:                    strNewValue = Left(x, intPos)
190:                    intID = GetID(strNewValue)
200:                End If
210:                If intID > 0 Then
220:                    strPrefixCode = GetPrefixCode(strNewValue)
230:                    If objTeamSettings.objConfiguredListsMail.PrefixCodeExists(strPrefixCode) Then
240:                        Exit For
250:                    End If
260:                End If
270:            Next x
280:        End If
290:        If strPrefixCode = "" Then
300:            ar = Split(strSubject, "{")
310:            If UBound(ar, 1) > 0 Then
320:                For Each x In ar
330:                    intID = 0
340:                    strNewValue = ""
350:                    intPos = InStr(x, "}")
360:                    If intPos > 0 Then
370:                        strNewValue = Left(x, intPos)
380:                        intID = GetIDCurly(strNewValue)
390:                    End If
400:                    If intID > 0 Then
410:                        strPrefixCode = GetPrefixCode(strNewValue)
420:                        If objTeamSettings.objConfiguredListsMail.PrefixCodeExists(strPrefixCode) Then
430:                            blnCurlyBracket = True
440:                            Exit For
450:                        End If
460:                    End If
470:                Next x
480:            End If
490:        End If
500:        GetIssuePrefixCode = strPrefixCode
510:    Else
520:        Err.Clear()
530:        Exit Function
540:    End If
    End Function

    ''' <summary>
    ''' Same scan as GetIssuePrefixCode, but returns the number. The first fragment with a
    ''' configured prefix and a positive ID wins, square brackets before braces, so "Re: [HD-57]
    ''' {HD-60}" gives 57. A subject whose tags all have unknown prefixes gives 0.
    ''' </summary>
    Public Function GetIssueID(strSubject As String) As Integer
30:     Dim ar, x
40:     Dim intId As Integer = 0
60:     Dim intIdToReturn As Integer = 0
70:     Dim intPos As Integer = 0
80:     Dim strNewValue As String
90:     On Error Resume Next
100:    If strSubject <> "" Then
110:        ar = Split(strSubject, "[")
120:        If UBound(ar, 1) > 0 Then
130:            For Each x In ar
140:                intId = 0
150:                intPos = InStr(x, "]")
160:                If intPos > 0 Then
170:                    strNewValue = Left(x, intPos)
180:                    intId = GetID(strNewValue)
190:                End If
200:                If intId > 0 Then
210:                    intIdToReturn = intId
220:                    Exit For
230:                End If
240:            Next x
250:        End If
260:        If intIdToReturn = 0 Then
270:            ar = Split(strSubject, "{")
280:            If UBound(ar, 1) > 0 Then
290:                For Each x In ar
300:                    intId = 0
310:                    intPos = InStr(x, "}")
320:                    If intPos > 0 Then
330:                        strNewValue = Left(x, intPos)
340:                        intId = GetIDCurly(strNewValue)
350:                    End If
360:                    If intId > 0 Then
370:                        intIdToReturn = intId
380:                        Exit For
390:                    End If
400:                Next x
410:            End If
420:        End If
430:        GetIssueID = intIdToReturn
440:    Else
450:        Err.Clear()
460:        Exit Function
470:    End If
    End Function

    ''' <summary>
    ''' Elapsed time between two dates in the chosen form: Days gives text from GetDaysHoursMins,
    ''' Hours a Double from GetMinutesValueInHours, and Minutes the whole-minute count as a Long;
    ''' negative spans give 0. An end date in year 4501 or before 1950, such as the year-1 value of
    ''' an empty Date, counts as unset: it becomes Now when AssignNowOnNullValue is True, otherwise
    ''' the function exits early. For example, 09:00 to 11:30 in Hours mode is 150 minutes and gives
    ''' 2.3.
    ''' </summary>
    Public Function fncDurationBetweenTwoDates(dteStart As Date, dtEnd As Date, Optional DurationDisplayMode As eDurationDisplayMode = eDurationDisplayMode.Minutes, Optional AssignNowOnNullValue As Boolean = True) As Object
10:     On Error GoTo L0
30:     Dim nValue As Long
40:     Dim objTimeDuration As Object
50:     If Year(dtEnd) = 4501 Or Year(dtEnd) < 1950 Then
60:         If AssignNowOnNullValue = True Then
70:             dtEnd = Now()
80:         Else
90:             objTimeDuration = 0
100:            Exit Function
110:        End If
120:    End If
130:    If DurationDisplayMode = eDurationDisplayMode.Days Then
140:        objTimeDuration = GetDaysHoursMins(dteStart, dtEnd)
150:    Else
160:        nValue = DateDiff("n", dteStart, dtEnd, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
170:        If nValue < 0 Then nValue = 0
180:        If nValue > 0 Then
190:            If DurationDisplayMode = eDurationDisplayMode.Hours Then
200:                objTimeDuration = GetMinutesValueInHours(nValue)
210:            Else
220:                objTimeDuration = nValue
230:            End If
240:        Else
250:            objTimeDuration = 0
260:        End If
270:    End If
280:    Return objTimeDuration
L0:
300:    Call subGlobalErrorHandler(Err, Erl, "Time.TotalDuration", "")
End Function

    ''' <summary>
    ''' Converts minutes to a number whose fraction holds minutes rather than a decimal part of an
    ''' hour. 150 minutes is 2.50 hours; the ".5" after the dot times 60 / 100 gives 0.3, so the
    ''' result is 2.3 (2 h 30 min), and 75 minutes gives 1.25 and then 1.15. The dot is searched in
    ''' the current culture's text form of the value, so where "." is not the decimal separator,
    ''' plain decimal hours are returned. A zero result is recomputed as decimal hours.
    ''' </summary>
    Public Function GetMinutesValueInHours(lngMinutes As Long) As Double
20:    On Error Resume Next
30:    Dim strRes As Double
40:    Dim strDecimal As Double, strAfterDecimal As String, strBeforeDecimal As String
50:    Dim iChar As Integer
60:    strRes = FormatNumber(lngMinutes / 60, 2)
70:    iChar = InStr(strRes, ".")
80:    If iChar > 0 Then
90:        strAfterDecimal = Right(strRes, Len(CStr(strRes)) - iChar + 1)
100:       strBeforeDecimal = Left(strRes, iChar - 1)
110:       If strAfterDecimal <> "" Then
120:           On Error Resume Next 'Very important
130:           strDecimal = CDbl(strBeforeDecimal) + CDbl(FormatNumber(strAfterDecimal * 60 / 100, 2))
140:           Err.Clear()
150:       Else
160:           strDecimal = strBeforeDecimal
170:       End If
180:   Else
190:       strDecimal = strRes
200:   End If
210:   Err.Clear()
220:   If strDecimal = 0 Then
230:       On Error Resume Next
240:       strDecimal = CDbl(FormatNumber(lngMinutes / 60, 2))
250:       Err.Clear()
260:   End If
270:   Return strDecimal
    End Function

    ''' <summary>
    ''' Formats the span as days, hours and minutes, each counted in whole units. From midnight to
    ''' 02:05 the next day there are 26 hours, 1565 minutes and 1 day, so 26 - 24 = 2 hours remain
    ''' after the day and 1565 - 26*60 = 5 minutes after the hours, printed as "1 day 2 hrs 5 mins".
    ''' Zero parts are left out except a lone minute count, and negative spans come out as "0 mins".
    ''' </summary>
    Public Function GetDaysHoursMins(dtStart As DateTime, dtEnd As DateTime) As String
10:     On Error GoTo L0
20:     Dim strRes As String = ""
30:     Dim lngHours As Long = 0
40:     Dim lngMins As Long = 0
50:     Dim lngDays As Long = 0
60:     Dim lngHrsWithoutDays As Long = 0
70:     Dim lngMinsWithoutHrs As Long = 0
80:     lngHours = DateDiff(DateInterval.Hour, dtStart, dtEnd)
90:     lngMins = DateDiff(DateInterval.Minute, dtStart, dtEnd)
100:    lngDays = DateDiff(DateInterval.Day, dtStart, dtEnd)
110:    If lngHours < 0 Then lngHours = 0
120:    If lngMins < 0 Then lngMins = 0
130:    If lngDays < 0 Then lngDays = 0
140:    If lngDays > 0 Then
150:        lngHrsWithoutDays = lngHours - (lngDays * 24)
160:    Else
170:        lngHrsWithoutDays = lngHours
180:    End If
190:    If lngHours > 0 Then
200:        lngMinsWithoutHrs = lngMins - (lngHours * 60)
210:    Else
220:        lngMinsWithoutHrs = lngMins
230:    End If
240:    If lngDays = 0 Then
250:        If lngHrsWithoutDays = 0 Then
260:            If lngMinsWithoutHrs = 1 Then
270:                strRes = lngMinsWithoutHrs & " min"
280:            Else
290:                strRes = lngMinsWithoutHrs & " mins"
300:            End If
310:        ElseIf lngHrsWithoutDays = 1 Then
320:            If lngMinsWithoutHrs > 0 Then
330:                strRes = lngHrsWithoutDays & " hr " & lngMinsWithoutHrs & " mins"
340:            Else
350:                strRes = lngHrsWithoutDays & " hr"
360:            End If
370:        Else
380:            If lngMinsWithoutHrs > 0 Then
390:                strRes = lngHrsWithoutDays & " hrs " & lngMinsWithoutHrs & " mins"
400:            Else
410:                strRes = lngHrsWithoutDays & " hrs"
420:            End If
430:        End If
440:    ElseIf lngDays = 1 Then
450:        If lngHrsWithoutDays > 0 Then
460:            If lngMinsWithoutHrs > 0 Then
470:                strRes = lngDays & " day " & lngHrsWithoutDays & " hrs " & lngMinsWithoutHrs & " mins"
480:            Else
490:                strRes = lngDays & " day " & lngHrsWithoutDays & " hrs"
500:            End If
510:        Else
520:            If lngMinsWithoutHrs > 0 Then
530:                strRes = lngDays & " day " & lngMinsWithoutHrs & " mins"
540:            Else
550:                strRes = lngDays & " day"
560:            End If
570:        End If
580:    Else
590:        If lngHrsWithoutDays > 0 Then
600:            If lngMinsWithoutHrs > 0 Then
610:                strRes = lngDays & " days " & lngHrsWithoutDays & " hrs " & lngMinsWithoutHrs & " mins"
620:            Else
630:                strRes = lngDays & " days " & lngHrsWithoutDays & " hrs"
640:            End If
650:        Else
660:            If lngMinsWithoutHrs > 0 Then
670:                strRes = lngDays & " days " & lngMinsWithoutHrs & " mins"
680:            Else
690:                strRes = lngDays & " days"
700:            End If
710:        End If
720:    End If
730:    GetDaysHoursMins = strRes
        Exit Function
L0:
750:    Call subGlobalErrorHandler(Err, Erl, "CommonCodes.GetDaysHoursMins", "")
    End Function

    ''' <summary>
    ''' True for names starting with "CL_", compared case-sensitively; "CLP_" and "CLC_" names fail
    ''' this test because their third character differs.
    ''' </summary>
    Public Function IsCustomFieldList(strOutlookField As String) As Boolean
10:     On Error Resume Next
20:     If Left(strOutlookField, 3) = CUSTOM_LIST_PREFIX Then
30:         IsCustomFieldList = True
40:     Else
50:         IsCustomFieldList = False
60:     End If
70:     Err.Clear()
    End Function

    ''' <summary>
    ''' Case-sensitive test of the first four characters against "CLP_".
    ''' </summary>
    Public Function IsCustomListParent(strOutlookField As String) As Boolean
10:     On Error Resume Next
20:     If Left(strOutlookField, 4) = CUSTOM_LIST_PARENT_PREFIX Then
30:         IsCustomListParent = True
40:     Else
50:         IsCustomListParent = False
60:     End If
70:     Err.Clear()
    End Function

    ''' <summary>
    ''' Case-sensitive test of the first four characters against "CLC_".
    ''' </summary>
    Public Function IsCustomListChild(strOutlookField As String) As Boolean
10:     On Error Resume Next
20:     If Left(strOutlookField, 4) = CUSTOM_LIST_CHILD_PREFIX Then
30:         IsCustomListChild = True
40:     Else
50:         IsCustomListChild = False
60:     End If
70:     Err.Clear()
    End Function

    ''' <summary>
    ''' Case-sensitive test of the first three characters against "CF_".
    ''' </summary>
    Public Function IsCustomFieldOthers(strOutlookField As String) As Boolean
10:     On Error Resume Next
20:     If Left(strOutlookField, 3) = CUSTOM_FIELD_PREFIX Then
30:         IsCustomFieldOthers = True
40:     Else
50:         IsCustomFieldOthers = False
60:     End If
70:     Err.Clear()
    End Function

    ''' <summary>
    ''' Maps a custom field type name to a Spread cell type: Currency, Date/Time (short date with
    ''' time, surrounding calendar days in grey text colour), Numeric, Text, and Yes/No as a check
    ''' box. Matching is exact and case-sensitive, and any other name gets a text cell.
    ''' </summary>
    Public Function GetCellTypeFromCustomField(strType As String) As BaseCellType
10:     On Error Resume Next
20:     Dim objCellType As Object
30:     Select Case strType
        Case "Currency"
40:         objCellType = New CurrencyCellType
50:     Case "Date/Time"
60:         objCellType = New DateTimeCellType
70:         objCellType.CalendarSurroundingDaysColor = SystemColors.GrayText
80:         objCellType.DateTimeFormat = DateTimeFormat.ShortDateWithTime
90:     Case "Numeric"
100:        objCellType = New NumberCellType
110:    Case "Text"
120:        objCellType = New TextCellType
130:    Case "Yes/No"
140:        objCellType = New CheckBoxCellType
170:    Case Else
180:        objCellType = New TextCellType
190:    End Select
200:    GetCellTypeFromCustomField = objCellType
    End Function


    ''' <summary>
    ''' Default due date from the team setting intDueDateSchedule. 0 gives now; 1 gives now plus
    ''' strDueDateAheadDays days at the same clock time, so "3" is three days ahead and empty or
    ''' non-numeric text adds 0 days. 2, or any other value, gives an empty Date, whose year 1
    ''' fncDurationBetweenTwoDates treats as unset.
    ''' </summary>
    Public Function GetDueDateAsPerPersonalChoice() As Date
10:     On Error GoTo L1
20:     Dim dteRes As Date = Nothing
30:     Select Case objTeamSettings.intDueDateSchedule
        Case 0
40:         dteRes = Now
50:     Case 1
60:         Dim intAdvanceDay As Integer = 0
70:         On Error Resume Next
80:         If objTeamSettings.strDueDateAheadDays <> "" Then
90:             intAdvanceDay = CInt(objTeamSettings.strDueDateAheadDays)
100:        End If
110:        dteRes = DateAdd(DateInterval.Day, intAdvanceDay, Now)
120:    Case 2
130:        dteRes = Nothing
140:    End Select
150:    Return dteRes
        Exit Function
L1:
160:    Call subGlobalErrorHandler(Err, Erl, "CommonCodes.GetDueDateAsPerPersonalChoice", "")
    End Function

    ''' <summary>
    ''' Same rules for the response date, driven by intResponseDateSchedule and
    ''' strResponseDateAheadDays.
    ''' </summary>
    Public Function GetResponseDateAsPerPersonalChoice() As Date
10:     On Error GoTo L1
20:     Dim dteRes As Date = Nothing
30:     Select Case objTeamSettings.intResponseDateSchedule
        Case 0
40:         dteRes = Now
50:     Case 1
60:         Dim intAdvanceDay As Integer = 0
70:         On Error Resume Next
80:         If objTeamSettings.strResponseDateAheadDays <> "" Then
90:             intAdvanceDay = CInt(objTeamSettings.strResponseDateAheadDays)
100:        End If
110:        dteRes = DateAdd(DateInterval.Day, intAdvanceDay, Now)
120:    Case 2
130:        dteRes = Nothing
140:    End Select
150:    Return dteRes
        Exit Function
L1:
160:    Call subGlobalErrorHandler(Err, Erl, "CommonCodes.GetResponseDateAsPerPersonalChoice", "")
    End Function

    ''' <summary>
    ''' Placeholder token for a custom field: spaces become underscores, the result is upper-cased
    ''' and prefixed, so "Due Date" becomes "TIT_DUE_DATE".
    ''' </summary>
    Public Function GetCustomField_PlaceHolderName(strName As String) As String
10:     On Error GoTo L0
20:     Dim strRes As String = ""
30:     strRes = "TIT_" & UCase(Replace(strName, " ", "_"))
40:     Return strRes
        Exit Function
L0:
60:     Call subGlobalErrorHandler(Err, Erl, "CommonCodes.GetCustomField_PlaceHolderName", "")
    End Function

    ''' <summary>
    ''' Stores the serialized configured lists in the team settings under the field name "strTPS1"
    ''' through SaveConfiguredList.
    ''' </summary>
    Public Sub SaveConfiguredListsToSharePointSettings(CommonConfiguredLists As cConfiguredLists)
10:     On Error GoTo L0
20:     Dim strFieldName As String = "strTPS1"
30:     objTeamSettings.SaveConfiguredList(strFieldName, CommonConfiguredLists.ToStringValues)
40:     Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err, Erl, "CommonCodes.SaveConfiguredListsToSharePointSettings", "")
    End Sub

    ''' <summary>
    ''' Writes the same serialized configured lists as a root-level registry value named
    ''' ConfiguredListsMail.
    ''' </summary>
    Public Sub SaveConfiguredListsToRegistry(strSiteAndListPath As String, intFolderMode As enDefaultFolderMode, CommonConfiguredLists As cConfiguredLists)
10:     On Error GoTo L0
20:     Dim strFieldName As String = "ConfiguredListsMail"
30:     WriteSettingToRegistry("", strFieldName, CommonConfiguredLists.ToStringValues)
40:     Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err, Erl, "CommonCodes.SaveConfiguredListsToRegistry", "")
    End Sub

    ''' <summary>
    ''' Looks up the SLA for a problem type. The key is the type followed directly by the category,
    ''' so type "Printer" in category "Hardware" is looked up as "PrinterHardware", and pairs such
    ''' as "AB"+"C" and "A"+"BC" share a key. objSettings is late-bound, so any object exposing
    ''' dicProblemTypes.dicList works. With no match, the result is left unassigned; a match returns
    ''' the trimmed SLA.
    ''' </summary>
    Public Function GetDefaultSLAForProblemType(objSettings As Object, strProblemCategory As String, strProblemType As String) As String
10:     On Error GoTo L0
20:     Dim strRes As String
        Dim objItem As cProblemType
30:     If objSettings.dicProblemTypes.dicList.Count > 0 Then
40:         If objSettings.dicProblemTypes.dicList.ContainsKey(strProblemType & strProblemCategory) = True Then
50:             On Error Resume Next
60:             objItem = objSettings.dicProblemTypes.dicList.Item(strProblemType & strProblemCategory)
70:             Err.Clear()
80:             If Not objItem Is Nothing Then
90:                 strRes = Trim(objItem.SLA)
100:            End If
110:        End If
120:    End If
130:    objItem = Nothing
140:    GetDefaultSLAForProblemType = strRes
        Exit Function
L0: Call subGlobalErrorHandler(Err, Erl, "CommonCodes.GetDefaultSLAForProblemType", "")
    End Function

    ''' <summary>
    ''' Same key rule against objTeamSettings, returning the stored Technicians text untrimmed.
    ''' </summary>
    Public Function GetDefaultTechnicianForProblemType(strProblemCategory As String, strProblemType As String) As String
10:     On Error GoTo L0
20:     Dim strRes As String
30:     If objTeamSettings.dicProblemTypes.dicList.Count > 0 Then
40:         If objTeamSettings.dicProblemTypes.dicList.ContainsKey(strProblemType & strProblemCategory) = True Then
50:             On Error Resume Next
60:             Dim objItem As cProblemType = objTeamSettings.dicProblemTypes.dicList(strProblemType & strProblemCategory)
70:             Err.Clear()
80:             On Error GoTo L0
90:             If Not objItem Is Nothing Then
100:                strRes = objItem.Technicians
110:            End If
120:        End If
130:    End If
140:    Return strRes
        Exit Function
L0:
150:    Call subGlobalErrorHandler(Err, Erl, "CommonCodes.GetDefaultTechnicianForProblemType", "")
End Function

    ''' <summary>
    ''' Returns the team settings' configured lists. With no team settings loaded, the access fails
    ''' and the handler runs instead.
    ''' </summary>
    Public Function getSelectedCommonMapping() As cConfiguredLists
1:      On Error GoTo L0
2:      Return objTeamSettings.objConfiguredListsMail
L0:
4:      Call subGlobalErrorHandler(Err, Erl, "CommonCodes.getSelectedCommonMapping", "")
End Function

    ''' <summary>
    ''' True when dicCompanies associates the address with a company. False when no team settings
    ''' are loaded or no company matches.
    ''' </summary>
    Public Function IsEmailFromExistingDomain(strEmailAddress As String) As Boolean
10:     On Error GoTo L0
20:     Dim blnRes As Boolean = False
30:     Dim objCompany As cCompany = Nothing
40:     If objTeamSettings Is Nothing Then Exit Function
50:     objCompany = objTeamSettings.dicCompanies.GetAssociatedCompanyInfo(strEmailAddress)
60:     If Not objCompany Is Nothing Then
70:         blnRes = True
80:     Else
90:         blnRes = False
100:    End If
110:    objCompany = Nothing
120:    Return blnRes
L0:
130:    Call subGlobalErrorHandler(Err, Erl, "CommonCodes.IsEmailFromExistingDomain", "")
End Function


    ''' <summary>
    ''' Members take consecutive values from 0 in declaration order, except where a value is set
    ''' explicitly.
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
        ''' Value 9 is skipped here, and the members after this one continue at 11 to 14.
        ''' </summary>
        OtherTelephoneNumber = 10
        PagerNumber
        PrimaryTelephoneNumber
        RadioTelephoneNumber
        TTYTDDTelephoneNumber
        'The admin's names for the same numbers
        eAssistantTelephoneNumber = AssistantTelephoneNumber
        eBusinessFaxNumber = BusinessFaxNumber
        eBusinessTelephoneNumber = BusinessTelephoneNumber
        eBusiness2TelephoneNumber = Business2TelephoneNumber
        eCarTelephoneNumber = CarTelephoneNumber
        eCompanyMainTelephoneNumber = CompanyMainTelephoneNumber
        eHomeFaxNumber = HomeFaxNumber
        eHomeTelephoneNumber = HomeTelephoneNumber
        eHome2TelephoneNumber = Home2TelephoneNumber
        eOtherTelephoneNumber = OtherTelephoneNumber
        ePagerNumber = PagerNumber
        ePrimaryTelephoneNumber = PrimaryTelephoneNumber
        eRadioTelephoneNumber = RadioTelephoneNumber
        eTTY_TDDTelephoneNumber = TTYTDDTelephoneNumber
    End Enum

#Enable Warning BC42105 ' Function doesn't return a value on all code paths

End Module
