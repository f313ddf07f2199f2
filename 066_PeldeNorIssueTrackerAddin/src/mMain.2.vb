' Turns Outlook folders, selections and single mail items into pipe-delimited request strings and
' passes each one, with every space replaced by "*", to mFileHandling.subExecute under the name
' "PeldeNor.IssueTrackerClient". The first field is an action code: 1 to update an item whose
' subject carries an issue ID, 8 for a new item, 3 for a whole folder, 7 for a batch of selected
' items, and an admin-section code in LoadTeamDataSourcePanel. PublishItemToSharePoint chooses
' between the update and new-item routines, and subPublishItems may divert items to
' RaiseTicketFromEmail according to objTeamSettings. NavigateToKBFolder_Ribbon instead builds a
' list URL and opens it. Each routine numbers its lines so its error handler can report Erl() with
' the routine name.
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop.Excel.XlPageBreak
Imports System.Security.Permissions
Imports System.Data.OleDb
Imports System.IO
Imports Microsoft.VisualBasic.Strings
Imports Microsoft.Win32
Imports PeldeNor.IssueTrackerHelper
Imports PeldeNor.IssueTrackerHelper.mCommonCodes
Imports PeldeNor.IssueTrackerHelper.mSharePoint
Imports PeldeNor.IssueTrackerHelper.mCSOM
Imports PeldeNor.IssueTrackerHelper.mRedemption
Imports PeldeNor.IssueTrackerHelper.mCommonFiles.mCrypto
Imports PeldeNor.IssueTrackerHelper.mVariables
Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports PeldeNor.IssueTrackerHelper.mXML
Imports PeldeNor.IssueTrackerHelper.cSharePointODATAOperations
Imports PeldeNor.IssueTrackerHelper.mThreading

Partial Public Module mMain

    ''' <summary>
    ''' Routes one item. If GetIssueID returns a positive number from the subject, the item is
    ''' treated as already tracked and the update request is sent; any other non-empty subject goes
    ''' to PublishNewItemToSharePoint with the caller's RegistryKey and monitored-folder defaults.
    ''' In the update branch the list key found in the subject wins, and RegistryKey is only the
    ''' fallback. Nothing is sent when the item's Parent cannot be read.
    ''' </summary>
    Public Sub PublishItemToSharePoint(ByVal ouiItem As Object, ByVal RegistryKey As String, ByVal objMonitoredFolderData As PeldeNor.IssueTrackerHelper.cMonitoredFolderData)
10:         On Error GoTo ErrorHandler

20:         Dim strConfiguredListKey As String
30:         Dim oufFolder As Outlook.MAPIFolder
        ' Read under Resume Next and passed through fncNZ, so an item whose Subject cannot be read
        ' leaves this empty and the whole routine does nothing.
        Dim strSubject As String
40:         Dim SPID As Integer = 0
50:
60:         If ouiItem IsNot Nothing Then
70:             On Error Resume Next

80:             strSubject = PeldeNor.IssueTrackerHelper.mCommonCodes.fncNZ(ouiItem.Subject, VariantType.Char)
90:             Err.Clear()

100:            If strSubject <> "" Then
110:                SPID = PeldeNor.IssueTrackerHelper.mCommonCodes.GetIssueID(strSubject)
120:                If SPID > 0 Then
140:                    On Error Resume Next
150:                    oufFolder = ouiItem.Parent
160:                    Err.Clear()

170:                    On Error Resume Next
180:                    strConfiguredListKey = Trim(GetConfiguredSharePointListKeyFromItemSubject(strSubject))
190:                    If strConfiguredListKey = "" Then strConfiguredListKey = RegistryKey

200:                    On Error GoTo ErrorHandler

210:                    If oufFolder IsNot Nothing Then
220:                        subUpdateSharePointIssueItem(oufFolder, strConfiguredListKey, ouiItem, SPID)
230:                    End If
250:                Else
270:                    PublishNewItemToSharePoint(ouiItem, RegistryKey, objMonitoredFolderData)
290:                End If
300:            End If
310:        End If

320:        oufFolder = Nothing

330:        Exit Sub
' Erl() returns the most recent numeric line label reached, so the report pinpoints the failing
' step; renumbering or removing labels changes what is reported. Errors raised while Resume Next
' is active never arrive here.
ErrorHandler:
340:        PeldeNor.IssueTrackerHelper.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Main.PublishItemToSharePoint", "")

    End Sub

    ''' <summary>
    ''' Sends action 1 for an item already linked to issue SP_ID. The folder path, store ID, folder
    ''' EntryID and item EntryID are read first, and if a read fails (for example on a Nothing
    ''' folder) the routine exits without sending or reporting anything. The MSG path from
    ''' GetMailMSGFile travels in the request, together with Entry, which concatenates as its
    ''' numeric enum value, and the optional snippet text.
    ''' </summary>
    Sub subUpdateSharePointIssueItem(ByVal oufFolder As Outlook.MAPIFolder, ByVal ConfiguredListKey As String, ByVal ouiItem As Object, ByVal SP_ID As Integer, Optional ByVal Entry As PeldeNor.IssueTrackerHelper.mThreading.EmailThreadEntries = mThreading.EmailThreadEntries.None, Optional ByVal strSnippetMessage As String = "")
10:         On Error GoTo ErrorHandler

20:         If ouiItem Is Nothing Then Exit Sub

30:         Dim strFolderPath As String
40:         Dim strListKey As String
50:         Dim strStoreID As String
60:         Dim strEntryID As String
70:         Dim strItemEntryID As String
        ' Field layout is
        ' 1|user|email|folderPath|storeID|folderEntryID|itemEntryID|listKey|SP_ID||Entry|snippet|msgPath|
        ' with an empty field after SP_ID. Text values go through EncodeValue, while IDs and
        ' numbers are concatenated raw. Fields are positional, so for SP_ID 42 the middle reads
        ' |42|| followed by Entry's number.
        Dim strParameter As String

80:         On Error Resume Next
90:         strFolderPath = oufFolder.FolderPath
100:        strListKey = ConfiguredListKey
110:        strStoreID = oufFolder.StoreID
120:        strEntryID = oufFolder.EntryID
130:        strItemEntryID = ouiItem.EntryID
140:        If Err.Number <> 0 Then Exit Sub
150:        Err.Clear()

160:        On Error GoTo ErrorHandler

        'Always Save the MSG file
1601:       Dim strFilePath As String = ""
1701:       strFilePath = PeldeNor.IssueTrackerHelper.mOutlookCode.GetMailMSGFile(ouiItem)

170:        strParameter = 1 & "|" & PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & _
                            PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|" & _
                            PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strFolderPath) & "|" & _
                            strStoreID & "|" & _
                            strEntryID & "|" & _
                            strItemEntryID & "|" & _
                            PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strListKey) & "|" & _
                            SP_ID & "||" & _
                            Entry & "|" & _
                            PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strSnippetMessage) & "|" & _
                            PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strFilePath) & "|"

190:        PeldeNor.IssueTrackerHelper.mFileHandling.subExecute("PeldeNor.IssueTrackerClient", Replace(strParameter, " ", "*"))

200:        Exit Sub
' Failures in the MSG save, the encoding or subExecute land here and are reported under this
' routine's name. Failed property reads above exit earlier and are not reported.
ErrorHandler:
210:        PeldeNor.IssueTrackerHelper.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "mMain.subUpdateSharePointIssueItem", "")
    End Sub

    'Publish the new item from MS outlook to the SharePoint via CSOM
    Public Sub PublishNewItemToSharePoint(ByVal ObjItem As Object, ByVal RegistryKey As String, ByVal objMonitoredFolderData As PeldeNor.IssueTrackerHelper.cMonitoredFolderData)
10:         On Error GoTo ErrorHandler
20:         Dim strEntryID As String
30:         Dim strParentFolderPath As String
        ' Sends action 8 to create a ticket from an item that has no issue ID yet, and only when
        ' the item yields a non-empty EntryID. From the first Resume Next onward, error trapping
        ' is never switched back. A failing Parent read or a Nothing objMonitoredFolderData is
        ' therefore skipped, and the request is still sent with whatever values were gathered.
        Dim strParentStoreID As String
        Dim strParentEntryID As String
        ' Layout is
        ' 8|user|email|folderPath|storeID|folderEntryID|itemEntryID|registryKey|msgPath||||category|problemType|status|technician|SLA|,
        ' with three empty fields between the MSG path and the five defaults. The folder path has
        ' spaces turned into "*" before encoding. The registry key gets only that substitution,
        ' with no encoding, and the store and folder IDs are concatenated raw.
        Dim strParameter As String

40:         On Error Resume Next

50:         strEntryID = ObjItem.EntryID
60:         Err.Clear()

70:         If strEntryID <> "" Then
80:             On Error Resume Next
90:             Dim strDefaultCategory As String
100:            Dim strDefaultProblemType As String
110:            Dim strDefaultStatus As String
120:            Dim strDefaultTechnician As String
130:            Dim strDefaultSLA As String
140:            Dim strDefaultsParameter As String
150:            Dim strMSGFilePath As String
160:
170:
180:            With objMonitoredFolderData
190:                strDefaultCategory = .DefaultProblemCategory
200:                strDefaultProblemType = .DefaultProblemType
210:                strDefaultStatus = .DefaultStatus
220:                strDefaultTechnician = .DefaultTechnician
                ' The five defaults come from the monitored folder's settings. Each is encoded on
                ' its own, and the joined block has spaces replaced before it becomes the
                ' request's trailing fields, so its field order is positional.
                strDefaultSLA = .DefaultSLA
230:
240:            End With

250:            strDefaultsParameter = PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strDefaultCategory) & "|" _
                                      & PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strDefaultProblemType) & "|" _
                                      & PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strDefaultStatus) & "|" _
                                      & PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strDefaultTechnician) & "|" _
                                      & PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strDefaultSLA) & "|"

260:            strDefaultsParameter = Replace(strDefaultsParameter, " ", "*")
270:            strParentFolderPath = ObjItem.Parent.FolderPath
280:            strParentStoreID = ObjItem.Parent.StoreID
290:            strParentEntryID = ObjItem.Parent.EntryID

            ' Reset just before the call because, with errors ignored here, a failing
            ' GetMSGFileFromEmail leaves its assignment undone; the path field is then built from
            ' an empty string rather than Nothing.
            strMSGFilePath = ""

            ' Unlike the update path, which uses GetMailMSGFile, the file here comes from
            ' GetMSGFileFromEmail, the same helper subPublishItems uses for batched items.
            strMSGFilePath = GetMSGFileFromEmail(ObjItem)
            ' The item EntryID is encoded here, whereas subUpdateSharePointIssueItem sends its
            ' item EntryID raw.
            strParameter = 8 & "|" & PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & _
                                  PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|" & _
                                  PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(Replace(strParentFolderPath, " ", "*")) & "|" & _
                                  strParentStoreID & "|" & _
                                  strParentEntryID & "|" & _
                                  PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strEntryID) & "|" & _
                                  Replace(RegistryKey, " ", "*") & "|" & _
                                  PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strMSGFilePath) & "||||" & strDefaultsParameter

310:            PeldeNor.IssueTrackerHelper.mFileHandling.subExecute("PeldeNor.IssueTrackerClient", Replace(strParameter, " ", "*"))
320:            Err.Clear()
330:        End If

340:        Exit Sub
ErrorHandler:
350:        PeldeNor.IssueTrackerHelper.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "mMain.PublishNewItemToSharePoint", "")
    End Sub

    ''' <summary>
    ''' Opens the AllItems.aspx page of the list identified by strRegistryKey. The list name comes
    ''' first from a registry setting keyed by the site URL plus "/" plus the configured list name,
    ''' otherwise from FilterOutSymbolsFromListName. The site URL passes through getURLwithHTTP and
    ''' fncClearEndSlash before "/Lists/&lt;name&gt;/AllItems.aspx" is appended. Spaces become %20,
    ''' so a name "Help Desk" appears as Help%20Desk. Process.Start hands the URL to the shell. A
    ''' launch failure is ignored, and an unknown key opens nothing.
    ''' </summary>
    Public Sub NavigateToKBFolder_Ribbon(ByVal strRegistryKey As String)
10:         On Error GoTo ErrorHandler

20:         Dim ConfiguredList As PeldeNor.IssueTrackerHelper.cConfiguredList
30:         Dim strListURL As String = ""
40:         Dim strListName As String = ""

50:         ConfiguredList = objTeamSettings.GetCommonConfigureListFromKey(strRegistryKey)

60:         If ConfiguredList IsNot Nothing Then

70:             strListName = Trim(mCommonCodes.ReadSettingFromRegistry("", ConfiguredList.ListSiteURL & "/" & ConfiguredList.ListName, ""))
80:             If strListName = "" Then strListName = mCommonCodes.FilterOutSymbolsFromListName(ConfiguredList.ListName)

90:             strListURL = fncClearEndSlash(PeldeNor.IssueTrackerHelper.mFileHandling.getURLwithHTTP(ConfiguredList.ListSiteURL, False)) & "/Lists/" & strListName & "/AllItems.aspx"
100:            strListURL = Replace(strListURL, " ", "%20")
110:            On Error Resume Next

120:            System.Diagnostics.Process.Start(strListURL)

130:            Err.Clear()
140:        End If

150:        ConfiguredList = Nothing
160:        Exit Sub
' Reached for failures in the key lookup, the registry read or URL building. The browser launch
' runs under Resume Next and is not reported.
ErrorHandler:
170:        PeldeNor.IssueTrackerHelper.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "mMain.NavigateToKBFolder_Ribbon", "")

    End Sub

    ''' <summary>
    ''' The folder must expose a non-empty StoreID, EntryID and FolderPath, or the routine quietly
    ''' exits. A MAPIFolder in objSelections sends one request,
    ''' 3|user|email|folderPath|storeID|entryID||listKey||skip|||defaults. Here skip is
    ''' Math.Abs(CInt(flag)), so True (-1) becomes 1 and False becomes 0. The defaults block, which
    ''' ends with a server-path field, is present only when objMonitoredFolderData is given. A
    ''' Selection or a single item goes through per-item checks and may end in one request,
    ''' 7|user|email|folderPath|storeID|entryID|itemIDs|listKey|msgPaths|, sent only when at least
    ''' one item was batched.
    ''' </summary>
    Public Sub subPublishItems(ByVal oufFolder As Outlook.MAPIFolder, ByVal ConfiguredListKey As String,
                               ByVal objSelections As Object, Optional ByVal SelectedListCaption As String = "",
                               Optional ByVal blnSkipProcessedItem As Boolean = False,
                               Optional ByVal objMonitoredFolderData As PeldeNor.IssueTrackerHelper.cMonitoredFolderData = Nothing)

10:         On Error GoTo ErrorHandler
20:         If objSelections Is Nothing Then Exit Sub

        ' Each selected item for which IsUnSupportedEmailFormat returns True and whose TicketID is
        ' empty bumps a running count. If pre-fill is enabled and
        ' intMultipleTicketsPreFillingCount is positive, the first that many such items go to
        ' RaiseTicketFromEmail and the rest are batched; otherwise all are batched. Batching
        ' appends the MSG path and EntryID to CRLF-separated lists. Example: a limit of 2 with
        ' five such items raises items 1 and 2 directly, then sends one action 7 request holding
        ' three IDs and three paths. Selected items with a TicketID are skipped silently, while a
        ' single item gets a popup and its pre-fill ignores the count limit.
        Dim oufItem As Object
30:         Dim strAllItemIDs As String = ""
40:         Dim strParameter As String = ""
50:         Dim blnPosMember As Boolean = False
60:         Dim strTicketID As String = ""
70:         Dim strMSGFilePaths As String = ""
80:         Dim strMSGFilePath As String = ""

90:         Dim strDefaultCategory As String = ""
100:        Dim strDefaultProblemType As String = ""
110:        Dim strDefaultStatus As String = ""
120:        Dim strDefaultTechnician As String = ""
130:        Dim strDefaultSLA As String = ""

140:        Dim strFolderPath As String = ""
150:        Dim dblItemsCount As Double = 0
160:        Dim strServerPath As String = ""
170:        Dim strStoreID As String = ""
180:        Dim strEntryID As String = ""

190:        On Error Resume Next

200:        If oufFolder Is Nothing Then Exit Sub
210:        strStoreID = oufFolder.StoreID
220:        strEntryID = oufFolder.EntryID
230:        If strStoreID = "" Or strEntryID = "" Then Exit Sub

240:        strFolderPath = Replace(oufFolder.FolderPath, " ", "*")

250:        Err.Clear()
260:        If strFolderPath = "" Then Exit Sub

270:        On Error GoTo ErrorHandler

280:        If TypeOf objSelections Is Outlook.MAPIFolder Then
            'Raise folder rule with all items inside

290:            If oufFolder IsNot Nothing Then
300:                Dim strFoldersDefaultKeys As String = ""

310:                If Not objMonitoredFolderData Is Nothing Then
320:                    With objMonitoredFolderData
330:                        strDefaultCategory = .DefaultProblemCategory
340:                        strDefaultProblemType = .DefaultProblemType
350:                        strDefaultStatus = .DefaultStatus
360:                        strDefaultTechnician = .DefaultTechnician
370:                        strDefaultSLA = .DefaultSLA
380:                    End With

390:                    strFoldersDefaultKeys = PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strDefaultCategory) & "|" _
                                            & PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strDefaultProblemType) & "|" _
                                            & PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strDefaultStatus) & "|" _
                                            & PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strDefaultTechnician) & "|" _
                                            & PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strDefaultSLA) & "|" _
                                            & PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strServerPath) & "|"

400:                    strFoldersDefaultKeys = Replace(strFoldersDefaultKeys, " ", "*")
410:                End If

420:                strParameter = 3 & "|" & PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & _
                     PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|" & _
                     PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strFolderPath) & "|" & _
                     strStoreID & "|" & _
                     strEntryID & "||" & _
                     PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(ConfiguredListKey) & "||" & _
                     Math.Abs(CInt(blnSkipProcessedItem)) & "|||" & strFoldersDefaultKeys

430:                PeldeNor.IssueTrackerHelper.mFileHandling.subExecute("PeldeNor.IssueTrackerClient", Replace(strParameter, " ", "*"))
440:            End If

450:        Else
460:            If TypeOf objSelections Is Outlook.Selection Then
470:                Dim intExistingTickets As Integer = 0
480:                Dim intAutoPrefilledTickets As Integer = 0
490:                Dim intSelectionItemsCount As Integer = 0
500:
510:                If Not objSelections Is Nothing Then
520:                    blnPosMember = True

530:                    On Error Resume Next
540:                    intSelectionItemsCount = objSelections.Count
550:                    Err.Clear()
560:                    On Error GoTo ErrorHandler

570:                    If intSelectionItemsCount > 0 Then
580:                        For Each oufItem In objSelections
590:                            If mThreading.IsUnSupportedEmailFormat(oufItem) Then
600:                                strTicketID = GetFieldValueFromItem(oufItem, "TicketID", VariantType.String, False)

610:                                If strTicketID = "" Then
620:                                    intAutoPrefilledTickets += 1

630:                                    If objTeamSettings.intAllowPreFillOnTicketFromMail <> 0 And objTeamSettings.intMultipleTicketsPreFillingCount > 0 Then

640:                                        If objTeamSettings.intMultipleTicketsPreFillingCount >= intAutoPrefilledTickets Then
650:                                            intExistingTickets += 1
                                            'Raise ticket from email
660:                                            RaiseTicketFromEmail(oufItem, ConfiguredListKey)

670:                                        Else
680:                                            strMSGFilePath = GetMSGFileFromEmail(oufItem)
690:                                            If strMSGFilePaths = "" Then
700:                                                strMSGFilePaths = strMSGFilePath
710:                                            Else
720:                                                strMSGFilePaths = strMSGFilePaths & vbCrLf & strMSGFilePath
730:                                            End If
740:                                            If strAllItemIDs = "" Then
750:                                                strAllItemIDs = oufItem.EntryID
760:                                            Else
770:                                                strAllItemIDs = strAllItemIDs & vbCrLf & oufItem.EntryID
780:                                            End If
790:                                        End If

800:                                    Else
810:                                        strMSGFilePath = GetMSGFileFromEmail(oufItem)
820:                                        If strMSGFilePaths = "" Then
830:                                            strMSGFilePaths = strMSGFilePath
840:                                        Else
850:                                            strMSGFilePaths = strMSGFilePaths & vbCrLf & strMSGFilePath
860:                                        End If
870:                                        If strAllItemIDs = "" Then
880:                                            strAllItemIDs = oufItem.EntryID
890:                                        Else
900:                                            strAllItemIDs = strAllItemIDs & vbCrLf & oufItem.EntryID
910:                                        End If
920:                                    End If
930:                                End If
940:                            End If
950:                        Next
960:                    End If
970:                End If

980:            Else
990:                If Not objSelections Is Nothing Then

1000:                   If mThreading.IsUnSupportedEmailFormat(objSelections) Then
1010:                       strTicketID = GetFieldValueFromItem(objSelections, "TicketID", VariantType.String, False)

1020:                       If strTicketID = "" Then
1030:                           If objTeamSettings.intAllowPreFillOnTicketFromMail <> 0 Then
                                'Raise ticket from email
1040:                               RaiseTicketFromEmail(objSelections, ConfiguredListKey)

1050:                           Else

1060:                               blnPosMember = True
1070:                               On Error Resume Next

1080:                               strMSGFilePath = GetMSGFileFromEmail(objSelections)
1090:                               strMSGFilePaths = strMSGFilePath
1100:                               strAllItemIDs = objSelections.EntryID

1110:                           End If
1120:                       Else
1130:                           mPipes.PopupMessage(Replace(mLanguages.LANG_WARNING_TICKET_RAISED_ALREADY_FROM_EMAIL, "[ID]", strTicketID), "PeldeNor Issue Tracker")
1140:                       End If
1150:                   End If
1160:               End If
1170:           End If

            'Raise each item in the folder
1180:           If blnPosMember And strAllItemIDs <> "" Then
1190:               strParameter = 7 & "|" & PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" &
                    PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|" &
                    PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(Replace(strFolderPath, " ", "*")) & "|" &
                strStoreID & "|" &
                strEntryID & "|" &
                PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strAllItemIDs) & "|" &
                PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(Replace(ConfiguredListKey, " ", "*")) & "|" &
                PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(strMSGFilePaths) & "|"

1200:               PeldeNor.IssueTrackerHelper.mFileHandling.subExecute("PeldeNor.IssueTrackerClient", Replace(strParameter, " ", "*"))
1210:           End If
1220:       End If

1230:       Exit Sub
' Errors in selection handling, RaiseTicketFromEmail calls or subExecute are reported here. Once
' the single-item batching branch switches to Resume Next, later failures are ignored instead.
ErrorHandler:
1240:       PeldeNor.IssueTrackerHelper.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "mMain.subPublishItems", "")
    End Sub


    ''' <summary>
    ''' Only three sections send anything. ClientSettingsConnection sends the literal
    ''' "TeamDataSource". SyncMode and ReplyTemplates send the client's action numbers (005
    ''' enActionMode SyncSettings 14, ReplyTemplates 16). Any other section produces no call.
    ''' </summary>
    Public Sub LoadTeamDataSourcePanel(ByVal iLocalAdminSections As eAdminSections)
10:         On Error GoTo ErrorHandler
20:         Dim strParameter As String = ""

30:         If iLocalAdminSections = eAdminSections.ClientSettingsConnection Then
40:             strParameter = "TeamDataSource"
50:         ElseIf iLocalAdminSections = eAdminSections.SyncMode Then
60:             strParameter = mVariables.enActionMode.SyncSettings
70:         ElseIf iLocalAdminSections = eAdminSections.ReplyTemplates Then
80:             strParameter = mVariables.enActionMode.ReplyTemplates
90:         End If

100:        If strParameter <> "" Then
            ' The first field is either the literal or the enum member, which implicit conversion
            ' turns into its number as text; the encoded user name and email follow, ending with a
            ' bar. Any other section leaves the string empty, so the test above sends no request.
            strParameter = strParameter & "|" & PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & _
                                                PeldeNor.IssueTrackerHelper.mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|"

120:            PeldeNor.IssueTrackerHelper.mFileHandling.subExecute("PeldeNor.IssueTrackerClient", Replace(strParameter, " ", "*"))
130:        End If

140:        Exit Sub
ErrorHandler:
150:        PeldeNor.IssueTrackerHelper.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Main.LoadTeamDataSourcePanel", "")
    End Sub

End Module
