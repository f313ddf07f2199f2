' Main is the entry point of a helper program started with a pipe-delimited command line. It
' parses positional arguments into module-level state: action mode, caller identity, root folder
' and store IDs, entry IDs, the selected list key and ticket fields. It then runs exactly one
' action, chosen by keywords in the command or by the action mode: settings, sync, search and
' reports, deleting SharePoint items, KB replies and edits, ticket edits, adding emails to
' tickets, creating or updating tickets from mail items or draft post items, closing, rejecting,
' or publishing a whole folder. Helpers share objTeamSettings, objSelectedConfigureList,
' SelectedKey, RootFolderStoreID and ThreadEntry with Main and report results through
' subSendMessage.
Imports PeldeNor.TeamIssueTrackerHelper
Imports Microsoft.VisualBasic.FileIO
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Module mMain
    ''' <summary>
    ''' Thread position for emails added to tickets. Main loads it from argument 10 and passes it to
    ''' UpdateExistingIssueItem; the PublishTicket path overwrites it with -1.
    ''' </summary>
    Private ThreadEntry As mThreading.EmailThreadEntries

    ''' <summary>
    ''' Returns False only when team settings exist but no mail lists are configured, after telling
    ''' the admin so. With objTeamSettings Nothing it returns True, and Resume Next keeps any error
    ''' here from stopping the caller.
    ''' </summary>
    Public Function CheckIfSharePointListsConfigured() As Boolean
10:
        On Error Resume Next
20:
        Dim blnIs As Boolean = True
30:
        If (objTeamSettings IsNot Nothing) Then
40:
            If objTeamSettings.objConfiguredListsMail.DicList.Count = 0 Then
50:
                mCommonCodes.subSendMessage(LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN)
60:
                blnIs = False
70:
            End If
80:
        End If
90:
        CheckIfSharePointListsConfigured = blnIs
100:
        Err.Clear()
    End Function

    ''' <summary>
    ''' Runs the main thread as a single-threaded COM apartment, which WinForms modal dialogs and
    ''' Outlook interop need.
    ''' </summary>
    <STAThread()>
    Sub Main()
10:
        ' Any error not locally suppressed jumps to L10. The numeric labels such as "10:" exist so
        ' that Erl can report where the failure happened.
        On Error GoTo L10
20:
30:
40:
50:
60:
        ' MyArguments holds the "|"-split command; MyArgument holds the entry IDs split out of
        ' argument 6.
        Dim MyArgument, MyArguments As Object
        ' Because this stays False, the command-line branch below always runs.
        Dim blnDebug As Boolean = False
70:
80:
        Dim intActionMode As enActionMode
90:
        ' Decoded argument 6, a CR LF separated list of entry IDs. UpdateTicket and PublishTicket
        ' pass this whole string on as a single entry ID.
        Dim ControlVar1 As String = ""
100:
110:
        Dim ControlVar2 As String
        ' Ticket or KB ID parsed from argument 8. It stays 0 when that text is not numeric, and
        ' the delete, close, reject and add-to-ticket branches all require it to be above 0.
        Dim intControlVar3 As Integer = 0
120:
        Dim strControlVar4 As String = ""
130:
        ' Argument 9. PublishWholeFolder uses it as the skip-already-processed flag, and its copy
        ' intControlVar6 decides whether the AddToTicketID keyword path opens the ticket in a
        ' browser.
        Dim intControlVar5 As Integer = 0
140:
        Dim intControlVar6 As Integer = 0
150:
160:
        ' Defaults to True but is overwritten from the arguments by the draft, close and reject
        ' modes.
        Dim blnInstantAlert As Boolean = True
170:
        Dim blnSendAlert As Boolean = False
180:
        ' strParam7 to strParam11 carry new-ticket fields into CreateUpdateItemToSharePoint:
        ' service level (argument 16), category (12), type (13), status (14) and technicians (15).
        Dim strParam7 As String = ""
190:
        Dim strParam8 As String = ""
200:
        Dim strParam9 As String = ""
210:
        Dim strParam10 As String = ""
220:
        Dim strParam11 As String = ""
230:
        mVariables.blnAddinMode = False
240:
        Application.EnableVisualStyles()
250:
        Application.DoEvents()
260:
        ' Loads the language phrases before anything else, so the LANG_ texts used in the messages
        ' below are ready.
        mGenericLang.InitializeLanguagePhrases()
270:
        If (blnDebug = False) Then
280:
            ' Command() returns everything after the executable name. An empty string means the
            ' program was started directly, so it warns and quits before touching any settings.
            Dim strCmd As String = Command()
290:
            If (strCmd = "") Then
300:
                MsgBox("This application is designed to be executed from Outlook!", vbCritical, "Team Issue Tracker Helper")
310:
                Exit Sub
320:
            End If
330:
            ' Outlook bitness is recorded before any Redemption call made later.
            mRedemption.Bit64App = mOutlookCode.IsOutlook64Bit()
340:
            ' Asterisks become spaces before the split. For example, "2*|x" becomes "2 |x" and,
            ' once trimmed, yields the fields "2 " and "x".
            strCmd = Trim(Replace(strCmd, "*", " "))
350:
            MyArguments = Split(strCmd, "|")
360:
            objMySettings = New cMySettings
370:
            ' Per-user settings are read first because the SharePoint settings site URL chooses
            ' between the setup path and the action paths.
            objMySettings.ReadSettings()
380:
            ' Every branch that opens a modal form calls EndProgressDialog first so the progress
            ' window does not sit over it.
            mCommonCodes.showProgressDialog()
390:
            ' With no settings site URL, or the word "TeamDataSource" anywhere in the raw command,
            ' only the settings dialog runs. InStr searches the whole command string, so the
            ' keyword may appear in any field.
            If Trim(objMySettings.SharePointSettingsSiteURL) = "" Or InStr(strCmd, "TeamDataSource") > 0 Then
400:
                ' Fresh team and UI settings objects are created for the settings form to work on,
                ' with nothing read from the local cache.
                objTeamSettings = New cTeamSettings
410:
                objUISettings = New cUISettings
420:
                mCommonCodes.EndProgressDialog()
430:
                Dim objSettings As New frmManagerSettings
440:
                objSettings.TopMost = True
450:
                ' Shown modally. After it closes, the progress dialog is shown again and control
                ' falls through the End If blocks to L9.
                objSettings.ShowDialog()
460:
                mCommonCodes.showProgressDialog()
470:
            Else
480:
                ' The connection object is created before any action branch, so each SharePoint
                ' call below has one.
                objSharePoint = New cSharePointConnection
490:
                ' Positional fields are read under Resume Next. If the command has fewer fields,
                ' the assignment whose index is out of range is skipped and that variable keeps
                ' its default, so short command lines still work. Argument 0 is converted without
                ' decoding.
                On Error Resume Next
500:
                intActionMode = MyArguments(0)
510:
                mRedemption.OutlookCurrentUserName = mCommonCodes.DecodeValue(MyArguments(1))
520:
                mRedemption.OutlookCurrentUserEmail = mCommonCodes.DecodeValue(MyArguments(2))
530:
                On Error Resume Next
540:
                strRootFolderPath = mCommonCodes.DecodeValue(MyArguments(3))
550:
                RootFolderStoreID = mCommonCodes.DecodeValue(MyArguments(4))
560:
                RootFolderEntryID = mCommonCodes.DecodeValue(MyArguments(5))
570:
                ControlVar1 = mCommonCodes.DecodeValue(MyArguments(6))
580:
                ' Splits the entry ID list on CR LF. For example, "A" CR LF "B" gives {"A", "B"},
                ' which the loops below walk one by one.
                MyArgument = Split(ControlVar1, vbCrLf)
                ' Key passed to GetCommonConfigureListFromKey to find the configured list this
                ' action applies to.
                SelectedKey = mCommonCodes.DecodeValue(MyArguments(7))
590:
                ' Hyphens are removed before the numeric check, so a decoded "-42" becomes "42"
                ' and the resulting ID is never negative.
                strControlVar4 = Replace(mCommonCodes.DecodeValue(MyArguments(8)), "-", "")
600:
                If IsNumeric(strControlVar4) Then
610:
                    intControlVar3 = CInt(strControlVar4)
620:
                End If
630:
                ' Argument 9 is used without DecodeValue, unlike the fields around it.
                intControlVar5 = MyArguments(9)
640:
                intControlVar6 = intControlVar5
650:
                ' Decoded text is converted to Integer and then stored as the thread entry enum.
                ThreadEntry = CInt(mCommonCodes.DecodeValue(MyArguments(10)))
660:
                strAutomatedNotificationSnippetEntry = mCommonCodes.DecodeValue(MyArguments(11))
670:
                strParam8 = mCommonCodes.DecodeValue(MyArguments(12))
680:
                strParam9 = mCommonCodes.DecodeValue(MyArguments(13))
690:
                strParam10 = mCommonCodes.DecodeValue(MyArguments(14))
700:
                strParam11 = mCommonCodes.DecodeValue(MyArguments(15))
710:
                strParam7 = mCommonCodes.DecodeValue(MyArguments(16))
720:
                strActionMode = mCommonCodes.DecodeValue(MyArguments(17))
730:
                ' Clears any error left by missing fields before strict handling is restored on
                ' the next line.
                Err.Clear()
740:
                On Error GoTo L10
750:
                objTeamSettings = New cTeamSettings
760:
                ' Settings come from the local cache here. SharePoint is read only at
                ' ReadSettingsData, which the keyword branches below never reach because each of
                ' them leaves through GoTo L9.
                objTeamSettings.ReadSettingsFromLocalCache()
770:
                If InStr(strCmd, "SyncMode") > 0 Then
780:
                    mCommonCodes.EndProgressDialog() 'Close existing progress dialog
790:
                    ' The registry token is the value that WriteTrailEndTokenToRegistry stored on
                    ' a previous run. "-1" converts to True and the default "0" to False, so a
                    ' sync happens only after an earlier run validated the session.
                    blnValidSession = mCommonCodes.ReadSettingFromRegistry("", "intSessionToken", "0")
800:
                    If blnValidSession Then
810:
                        mCommonCodes.SyncTeamSettingsFromSharePointList()
820:
                        ' The literal "1" is sent back as the result once the sync completes.
                        mCommonCodes.subSendMessage(CStr(1))
830:
                    End If
840:
                    GoTo L9
850:
                ElseIf InStr(strCmd, "ShowSummaryReports") > 0 Then
860:
                    mCommonCodes.EndProgressDialog()
870:
                    ' Reports need configured lists; without them the admin message has already
                    ' been sent and the program just ends.
                    If Not CheckIfSharePointListsConfigured() Then GoTo L9
880:
                    ShowSummaryReports()
890:
                    GoTo L9
900:
                ElseIf InStr(strCmd, "ReplyTemplates") > 0 Then
910:
                    mCommonCodes.EndProgressDialog()
920:
                    Dim objfrmTemplates As New frmTemplates
930:
                    objfrmTemplates.TopMost = True
940:
                    objfrmTemplates.ShowDialog()
950:
                    objfrmTemplates = Nothing
960:
                    GoTo L9
970:
                End If
980:
                ' This is a separate If, but it is reached only when none of the three keywords
                ' above matched, because each of those leaves through GoTo L9.
                If InStr(strCmd, "SearchTickets") > 0 Then
990:
                    mCommonCodes.EndProgressDialog()
1000:
                    If Not CheckIfSharePointListsConfigured() Then GoTo L9
1010:
                    Dim objfrmSearch As New frmSearch
1020:
                    objfrmSearch.TopMost = True
1030:
                    objfrmSearch.ShowDialog()
1040:
                    objfrmSearch = Nothing
1050:
                    GoTo L9
1060:
                Else
1070:
                    ' This mode lets the user pick the ticket in a search dialog. Because it
                    ' leaves before the Redemption session is started below,
                    ' AddEmailToExistingTicket initialises the Redemption API itself.
                    If intActionMode = enActionMode.AddToTicketID Then 'Such as ADD TO EXISTING TICKET
1080:
                        mCommonCodes.EndProgressDialog()
1090:
                        If Not CheckIfSharePointListsConfigured() Then GoTo L9
1100:
                        AddEmailToExistingTicket(MyArgument)
1110:
                        GoTo L9
1120:
                    ElseIf intActionMode = enActionMode.DeleteTicketFromSharePoint Then
1130:
                        ' Deletion needs a positive ID and a configured list matching SelectedKey.
                        ' The list is held in the shared objSelectedConfigureList only around the
                        ' delete call and cleared afterwards.
                        If intControlVar3 > 0 Then
1140:
                            objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)
1150:
                            If objSelectedConfigureList IsNot Nothing Then
1160:
                                If mSharePoint.DeleteItemFromSharePoint(intControlVar3, mSharePoint.OperationMode.ConfigureList) Then
1170:
                                    ' "[ID]" in the phrase is replaced by the ticket number, and
                                    ' the list key is appended.
                                    mCommonCodes.subSendMessage(Replace(LANG_TICKET_SUCCESSFULLY_REMOVED_FROM_SHAREPOINT, "[ID]", intControlVar3) & " '" & mCommonCodes.GetKeyFromConfiguredListObject(objSelectedConfigureList) & "!")
1180:
                                End If
1190:
                            End If
1200:
                            objSelectedConfigureList = Nothing
1210:
                        End If
1220:
                        GoTo L9
1230:
                    ElseIf intActionMode = enActionMode.DeleteKBArticleFromSharePoint Then
1240:
                        ' KB articles are deleted through the ActivityGroup mode and need no
                        ' configured list lookup; the message names the KB list and its site.
                        If intControlVar3 > 0 Then
1250:
                            If mSharePoint.DeleteItemFromSharePoint(intControlVar3, mSharePoint.OperationMode.ActivityGroup) Then
1260:
                                mCommonCodes.subSendMessage(Replace(LANG_KB_SUCCESSFULLY_REMOVED_FROM_SHAREPOINT, "[ID]", intControlVar3) & " '" & objTeamSettings.KBListName & " (" & objTeamSettings.KBListSiteURL & ")!")
1270:
                            End If
1280:
                        End If
1290:
                        GoTo L9
1300:
                    End If
1310:
                End If
1320:
                ' Everything below works on Outlook items. The inbox root, Redemption and its RDO
                ' session are set up first, and only then is the latest team data read from
                ' SharePoint.
                mOutlookCode.subGetRootCurrent(Outlook.OlDefaultFolders.olFolderInbox)
1330:
                mRedemption.funcStartRedemption()
1340:
                mRedemption.StartRdoSession()
1350:
                blnValidSession = objTeamSettings.ReadSettingsData()    'Read latest codes from SharePoint list
1360:
                ' Stores the outcome as the session token that the SyncMode branch reads on a
                ' later run.
                WriteTrailEndTokenToRegistry(blnValidSession)
1370:
                ' When the SharePoint read fails, every branch below is skipped and the program
                ' goes straight to L9 without a message.
                If blnValidSession Then
1380:
                    If InStr(strCmd, "Register") > 0 Then
1390:
                        mCommonCodes.EndProgressDialog()
1400:
                        Dim objfLicense As New fLicense
1410:
                        objfLicense.TopMost = True
1420:
                        objfLicense.ShowDialog()
1430:
                        objfLicense = Nothing
1440:
                    ElseIf InStr(strCmd, "SupportSubscription") > 0 Then
1450:
                        mCommonCodes.EndProgressDialog()
1460:
                        mLicense.ShowSupportSubscription()
1470:
                    ElseIf InStr(strCmd, "EmptyKB") > 0 Then
1480:
                        ' Opens the KB list's new-item form in the browser. A list name stored in
                        ' the registry under "site/list" takes precedence; otherwise the name is
                        ' filtered of symbols. The URL takes the form <site without trailing
                        ' slash>/Lists/<name>/NewForm.aspx.
                        If objTeamSettings.KBListSiteURL <> "" And objTeamSettings.KBListName <> "" Then
1490:
                            Dim strRegistryListName As String = Trim(mCommonCodes.ReadSettingFromRegistry("", objTeamSettings.KBListSiteURL & "/" & objTeamSettings.KBListName, ""))
1500:
                            If strRegistryListName = "" Then
                                strRegistryListName = mCommonCodes.FilterOutSymbolsFromListName(objTeamSettings.KBListName)
                            End If
1510:
                            Dim strNewFormURL As String = mCommonCodes.fncClearEndSlash(mFileHandling.getURLwithHTTP(objTeamSettings.KBListSiteURL, False)) & "/Lists/" & strRegistryListName & "/NewForm.aspx"
1520:
                            ' A failure to launch the browser is ignored so that the program still
                            ' reaches L9.
                            On Error Resume Next
1530:
                            Process.Start(strNewFormURL)
1540:
                            Err.Clear()
1550:
                        Else
1560:
                            mCommonCodes.subSendMessage(LANG_WARNING_CONFIGURE_KB_SHAREPOINT_LIST)
1570:
                        End If
1580:
                    ElseIf InStr(strCmd, "ReplyWithKB") > 0 Then  'New KB Reply
1590:
                        ' The raw command is split again. Fields 3 and 4 are used undecoded as
                        ' store ID and entry ID, so their meaning here differs from the decoded
                        ' root-folder fields parsed above.
                        MyArguments = Split(strCmd, "|")
1600:
                        RootFolderStoreID = MyArguments(3)
1610:
                        ControlVar2 = MyArguments(4)
1620:
                        If RootFolderStoreID <> "" And ControlVar2 <> "" Then
1630:
                            ReplyEmailWithKB(RootFolderStoreID, ControlVar2)
1640:
                        End If
1650:
                    ElseIf InStr(strCmd, "EditKB") > 0 Then  'Edit KB item
1660:
                        Dim intKBId As Integer = 0
1670:
                        MyArguments = Split(strCmd, "|")
1680:
                        ' fncNZ turns field 3 into an integer. Only IDs that already exist in the
                        ' KB list are opened for editing; any other positive ID gets a not-found
                        ' message.
                        intKBId = mCommonCodes.fncNZ(MyArguments(3), vbInteger)
1690:
                        If intKBId > 0 Then
1700:
                            If mSharePoint.ItemIDExistsInSharePointList(intKBId, mSharePoint.OperationMode.ActivityGroup) = True Then
1710:
                                subEditKBArticle(intKBId)
1720:
                            Else
1730:
                                mCommonCodes.subSendMessage(Replace(LANG_KB_ID_DOES_NOT_EXIST_IN_LIST, "[ID]", intKBId) & " '" & objTeamSettings.KBListName & " (" & objTeamSettings.KBListSiteURL & ")'")
1740:
                            End If
1750:
                        End If
1760:
                    ElseIf InStr(strCmd, "EditTicket") > 0 Then 'Edit Ticket Item
1770:
                        Dim intTicketId As Integer = 0
1780:
                        Dim strProblemStatusToSet As String = ""
1790:
                        Dim strSelectedTicketKey As String = ""
1800:
                        MyArguments = Split(strCmd, "|")
1810:
                        ' Fields 3 to 6 carry ticket ID, list key, status and ticket key, and they
                        ' overwrite the SelectedKey parsed earlier.
                        intTicketId = mCommonCodes.fncNZ(MyArguments(3), vbInteger)
                        SelectedKey = mCommonCodes.DecodeValue(MyArguments(4))
1820:
                        strProblemStatusToSet = mCommonCodes.DecodeValue(MyArguments(5))
1830:
                        strSelectedTicketKey = mCommonCodes.DecodeValue(MyArguments(6))
1840:
                        If intTicketId > 0 Then
1850:
                            objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)
1860:
                            ' If the key gives no list, a second key is built from the ticket key
                            ' and status with GetKeyName and looked up again before giving up.
                            If objSelectedConfigureList Is Nothing Then
                                SelectedKey = mVariables.GetKeyName(strSelectedTicketKey, strProblemStatusToSet)
1870:
                                objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)
1880:
                            End If
1890:
                            If objSelectedConfigureList IsNot Nothing Then
1900:
                                If mSharePoint.ItemIDExistsInSharePointList(intTicketId, mSharePoint.OperationMode.ConfigureList) = True Then
1910:
                                    subEditTicket(intTicketId)
1920:
                                Else
1930:
                                    mCommonCodes.subSendMessage(Replace(LANG_TICKET_ID_DOES_NOT_EXIST_IN_LIST, "[ID]", intTicketId) & " - " & SelectedKey)
1940:
                                End If
1950:
                            Else
1960:
                                mCommonCodes.subSendMessage("Error Code: 403 objSelectedConfigureList is nothing & vbcrlf & SelectedKey=" & SelectedKey)
1970:
                            End If
1980:
                        Else
1990:
                            mCommonCodes.subSendMessage("Error Code: 402 intTicketId=" & intTicketId)
2000:
                        End If
2010:
                    ElseIf InStr(strCmd, "AddToTicketID") > 0 Then
2020:
                        ' This keyword path is reached only when the action mode is not
                        ' AddToTicketID, because that mode already left above. It adds the CR LF
                        ' listed entries straight to ticket intControlVar3 without a dialog.
                        If intControlVar3 > 0 Then
2030:
                            objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)
2040:
                            If objSelectedConfigureList IsNot Nothing Then
2050:
                                If mSharePoint.ItemIDExistsInSharePointList(intControlVar3, mSharePoint.OperationMode.ConfigureList) = True Then
2060:
                                    Dim ExistingTicketCounter As Integer = 0
                                    Dim strReturnMessage As String
2070:
                                    ' Every element of the split list counts, so three entry IDs
                                    ' produce a count of 3 in "[COUNT]".
                                    For Each ControlVar2 In MyArgument
2080:
                                        ExistingTicketCounter = ExistingTicketCounter + 1
2090:
                                        UpdateExistingIssueItem(intControlVar3, RootFolderStoreID, ControlVar2, ThreadEntry, strAutomatedNotificationSnippetEntry)
2100:
                                    Next
2110:
                                    ' A nonzero integer counts as True here, so argument 9 also
                                    ' controls opening the ticket in the browser.
                                    If intControlVar6 Then
2120:
                                        mSharePoint.OpenSharePointItemIDInWebBrowser(intControlVar3, objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName)
2130:
                                    End If
2140:
                                    strReturnMessage = ""
2150:
                                    strReturnMessage = Replace(LANG_EMAILS_SUCCESSFULLY_ADDED_TO_TICKET, "[COUNT]", ExistingTicketCounter)
2160:
                                    strReturnMessage = Replace(strReturnMessage, "[ID]", intControlVar3)
2170:
                                    mCommonCodes.subSendMessage(strReturnMessage & " - " & SelectedKey)
2180:
                                Else
2190:
                                    mCommonCodes.subSendMessage(Replace(LANG_TICKET_ID_DOES_NOT_EXIST_IN_LIST, "[ID]", intControlVar3) & " - " & SelectedKey)
2200:
                                End If
2210:
                            End If
2220:
                        End If
2230:
                    Else
2240:
2250:
2260:
                        ' Every remaining mode except KB creation needs the configured list for
                        ' SelectedKey. If it is missing, the sync error message is sent and the
                        ' program ends.
                        If intActionMode <> enActionMode.CreateKBFromOutlook Then
2270:
                            objSelectedConfigureList = New cConfiguredList
2280:
                            objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)
2290:
                            If objSelectedConfigureList Is Nothing Then
2300:
                                mCommonCodes.subSendMessage(LANG_UNEXPECTED_ERROR_SYNC)
2310:
                                GoTo L9
2320:
                            End If
2330:
                        End If
2340:
                        ' Both modes publish each non-empty entry ID separately with the same
                        ' field values from the arguments.
                        If intActionMode = enActionMode.NewTicket Or intActionMode = enActionMode.CreateActivityGroupFromOutlook Then
2350:
                            For Each ControlVar2 In MyArgument
2360:
                                If ControlVar2 <> "" Then
2370:
                                    CreateUpdateItemToSharePoint(RootFolderStoreID, ControlVar2, intActionMode, strParam8, strParam9, strParam10, strParam7, strParam11)
2380:
                                End If
2390:
                            Next
2400:
                        ElseIf intActionMode = enActionMode.CreateTicketFromDraft Then
2410:
                            Dim ouiEmailEntryID As String = ""
2420:
                            Dim ouiEmailStoreId As String = ""
2430:
                            Dim ouiDraftPostItemEntryID As String = ""
2440:
                            Dim ouiDraftPostItemStoreId As String = ""
2450:
                            ' For draft tickets, fields 3 to 10 are read again from the raw split.
                            ' Only the key is decoded, and the three flags rely on implicit
                            ' String-to-Boolean conversion.
                            ouiDraftPostItemStoreId = MyArguments(3)
2460:
                            ouiDraftPostItemEntryID = MyArguments(4)
2470:
                            ouiEmailStoreId = MyArguments(5)
2480:
                            ouiEmailEntryID = MyArguments(6)
                            SelectedKey = mCommonCodes.DecodeValue(MyArguments(7))
2490:
2500:
                            Dim blnDirectMode As Boolean = MyArguments(8)
2510:
                            blnSendAlert = MyArguments(9)
2520:
                            blnInstantAlert = MyArguments(10)
2530:
                            CreateSharePointTicketFromOutlookDraftPostItem(ouiDraftPostItemStoreId, ouiDraftPostItemEntryID, ouiEmailStoreId, ouiEmailEntryID, blnDirectMode, blnSendAlert, blnInstantAlert)
2540:
                        ElseIf intActionMode = enActionMode.ReplyToCaller Then
2550:
                            ' Uses the ticket ID from argument 8 and the list resolved just above.
                            ReplyToCallerOfTicketOperation(intControlVar3)
2560:
                        ElseIf intActionMode = enActionMode.UpdateTicket Then
2570:
                            ' Passes the whole entry ID text as one item with force update set.
                            UpdateExistingIssueItem(intControlVar3, RootFolderStoreID, ControlVar1, ThreadEntry, strAutomatedNotificationSnippetEntry, True)
2580:
                        ElseIf intActionMode = enActionMode.PublishTicket Then
2590:
                            On Error GoTo L10
2600:
                            Dim itmNewIssue As Object = Nothing
2610:
                            Dim blnTicketDoesNotExist As Boolean = False
2620:
                            If ControlVar1 <> "" And RootFolderStoreID <> "" Then
2630:
                                ' The thread entry is forced to -1 only for this publish step,
                                ' overriding argument 10.
                                ThreadEntry = CType(-1, mThreading.EmailThreadEntries)
2640:
                                itmNewIssue = UpdateExistingIssueItem(intControlVar3, RootFolderStoreID, ControlVar1, ThreadEntry, strAutomatedNotificationSnippetEntry, False, blnTicketDoesNotExist)
2650:
                            End If
2660:
                            ' If the IDs were empty, itmNewIssue stays Nothing and
                            ' blnTicketDoesNotExist stays False. The edit form still opens, but
                            ' tagging does nothing because TagProccessedEmailTechsOutlookView
                            ' checks for Nothing.
                            If Not blnTicketDoesNotExist Then
2670:
                                Dim strAssignedTechnicianNames As String = ""
2680:
                                ' The technician names come back through the ByRef parameter and
                                ' are then written onto the mail item and its folder view.
                                subEditTicket(intControlVar3, strAssignedTechnicianNames)
2690:
                                TagProccessedEmailTechsOutlookView(itmNewIssue, strAssignedTechnicianNames)
2700:
                            End If
2710:
                        ElseIf intActionMode = enActionMode.CreateKBFromOutlook Then
2720:
                            ' In this mode, fields 3 and 4 are the store ID and entry ID of the
                            ' item that becomes a KB article.
                            RootFolderStoreID = MyArguments(3)
2730:
                            ControlVar2 = MyArguments(4)
2740:
                            If objTeamSettings.KBListSiteURL <> "" Then
2750:
                                mKB.CreateKBToSharePoint(RootFolderStoreID, ControlVar2)
2760:
                            Else
2770:
                                mCommonCodes.subSendMessage(LANG_WARNING_CONFIGURE_KB_SHAREPOINT_LIST)
2780:
                            End If
2790:
                        ElseIf intActionMode = enActionMode.CloseTicket Then
2800:
                            ' For close and reject, fields 3 and 4 hold the alert flags, while the
                            ' ticket ID still comes from argument 8.
                            blnSendAlert = MyArguments(3)
2810:
                            blnInstantAlert = MyArguments(4)
2820:
                            If intControlVar3 > 0 Then
2830:
                                MarkTicketAsResolved(intControlVar3, True, blnSendAlert, blnInstantAlert)
2840:
                            End If
2850:
                        ElseIf intActionMode = enActionMode.RejectTicket Then
2860:
                            blnSendAlert = MyArguments(3)
2870:
                            blnInstantAlert = MyArguments(4)
2880:
                            If intControlVar3 > 0 Then
2890:
                                mThreading.MarkSharePointTicketAsRejected(intControlVar3, True, True, blnSendAlert, blnInstantAlert)
2900:
                            End If
2910:
                        ElseIf intActionMode = enActionMode.PublishWholeFolder Then
2920:
                            ' Publishes the folder's items into the selected list, skipping items
                            ' already published when argument 9 is nonzero.
                            PublishWholeFolder(objSelectedConfigureList, intControlVar5)
2930:
                            If objTeamSettings.OpenPublishedItemInWebBrowser Then
2940:
                                'OPEN RECENT TICKET LIST IN BROWSER
2950:
                                Dim strSnapshotLink As String
                                ' Same list-name resolution as the KB case: the registry entry
                                ' first, then the name filtered of symbols.
                                Dim strTryListNameInRegistry As String = Trim(mCommonCodes.ReadSettingFromRegistry("", objSelectedConfigureList.ListSiteURL & "/" & objSelectedConfigureList.ListName, ""))
2960:
                                If strTryListNameInRegistry = "" Then
                                    strTryListNameInRegistry = mCommonCodes.FilterOutSymbolsFromListName(objSelectedConfigureList.ListName)
                                End If
2970:
                                strSnapshotLink = mCommonCodes.fncClearEndSlash(mFileHandling.getURLwithHTTP(objSelectedConfigureList.ListSiteURL, False)) & "/Lists/" & strTryListNameInRegistry & "/AllItems.aspx"
2980:
                                ' Spaces are encoded before the URL is launched, so a list named
                                ' "Help Desk" becomes "Help%20Desk".
                                strSnapshotLink = Replace(strSnapshotLink, " ", "%20")
2990:
                                On Error Resume Next
3000:
                                Process.Start(strSnapshotLink)
3010:
                                Err.Clear()
3020:
                            End If
3030:
                        End If
3040:
                    End If
3050:
                End If
3060:
            End If
3070:
        End If
' Every normal path, including the early GoTo L9 exits, ends here so that subEnd always runs.
L9:
3080:
        mCommonCodes.subEnd()
3090:
        Exit Sub
L10:
3100:
        ' The handler receives the label number from Erl and the routine name.
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Client.Main", "")
    End Sub

    ''' <summary>
    ''' Opens the search form in recent-tickets mode as a modal dialog. An OK result triggers no
    ''' further action here, and closing the form is done with errors ignored because it may already
    ''' be disposed.
    ''' </summary>
    Private Sub ShowSummaryReports()
10:
        On Error GoTo L0
20:
        Dim objSearch As New frmSearch
30:
        objSearch.SearchMode = enSearchMode.RecentTickets
40:
        objSearch.TopMost = True
50:
        If objSearch.ShowDialog() = DialogResult.OK Then
60:
            If (objSearch IsNot Nothing) Then
70:
            End If
80:
        End If
90:
        On Error Resume Next
100:
        objSearch.Close()
110:
        objSearch = Nothing
120:
        Err.Clear()
130:
        Exit Sub
L0:
140:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Client.ShowSummaryReports", "")
    End Sub

    ''' <summary>
    ''' Shows the assigned technicians in Outlook. It first adds the technician field to the
    ''' folder's view, then tags the item with the names.
    ''' </summary>
    Private Sub TagProccessedEmailTechsOutlookView(ByVal objMailItem As Object, ByVal strTechnicians As String)
10:
        On Error GoTo L0
20:
        If objMailItem IsNot Nothing Then
30:
            Dim objParent As Outlook.MAPIFolder
            On Error Resume Next
40:
            ' Reading Parent may fail for items outside the current store. Resume Next leaves
            ' objParent as Nothing, so no tagging is attempted.
            objParent = objMailItem.parent
50:
            Err.Clear()
60:
            If (objParent IsNot Nothing) Then ' MEANS IF ITEM IS INSIDE CURRENT OUTLOOK STORE
70:
                mOutlookView.AddTechnicianFieldToOutlookFolderView(objParent)
80:
                mOutlookView.TagMailWithAssignedTechnician(objMailItem, strTechnicians, True)
90:
            End If
100:
            objParent = Nothing
110:
        End If
120:
        Exit Sub
L0:
130:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Client.TagProccessedEmailTechsOutlookView", "")
    End Sub

    ''' <summary>
    ''' Loads the KB article by ID and opens it for editing through cKB; all of the work happens in
    ''' GetEditedPostItemKBFromSharePoint.
    ''' </summary>
    Private Sub subEditKBArticle(ByVal intKBId As Integer)
10:
        On Error GoTo L0
20:
        Dim objKB As New cKB
30:
40:
        objKB.ID = intKBId
50:
        objKB.GetEditedPostItemKBFromSharePoint()
110:
        objKB = Nothing
120:
        Exit Sub
L0:
130:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Client.subEditKBArticle", "")
    End Sub

    ''' <summary>
    ''' Opens a ticket for editing by ID. The ByRef parameter returns the ticket's technician names
    ''' after the edit, which the PublishTicket path then writes onto the Outlook item.
    ''' </summary>
    Sub subEditTicket(ByVal intTicketId As Integer, Optional ByRef strAssignedTechnicianNames As String = "")
10:
        On Error GoTo L0
20:
        Dim objNewIssue As New cDataEmpty
30:
        objNewIssue.TicketID = intTicketId
40:
        objNewIssue.GetEditedPostItemTicketFromSharePoint()
50:
        strAssignedTechnicianNames = objNewIssue.strTechnicianNames
60:
        objNewIssue = Nothing
70:
        Exit Sub
L0:
80:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Client.subEditTicket", "")
    End Sub

    ''' <summary>
    ''' Lets the user pick a ticket in a search dialog and then adds each given entry ID to it.
    ''' </summary>
    Private Sub AddEmailToExistingTicket(ByVal varEntryIDs As Object)
10:
        On Error GoTo L0
20:
        Dim objAddEmailsToTicket As New frmSearch
30:
        objAddEmailsToTicket.SearchMode = enSearchMode.AddToExistingTicket
40:
        objAddEmailsToTicket.TopMost = True
50:
        If objAddEmailsToTicket.ShowDialog() = DialogResult.OK Then
60:
            If (objAddEmailsToTicket IsNot Nothing) Then
70:
                ' fncNZ turns an empty or null selection into 0, which skips the update.
                Dim intTicketId As Integer = CInt(mCommonCodes.fncNZ(objAddEmailsToTicket.SelectedTicketID, vbInteger))
80:
                Dim strPrefixCode As String = objAddEmailsToTicket.SelectedPrefixCode
90:
                If intTicketId > 0 Then
100:
                    ' The list is resolved from the chosen ticket's prefix code rather than from
                    ' SelectedKey. SelectedKey still comes from the arguments and is only appended
                    ' to the message.
                    objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
110:
                    If objSelectedConfigureList IsNot Nothing Then
120:
                        ' Needed here because this path leaves Main before the Redemption session
                        ' is started.
                        mOutlookCode.InitializeOutlookRedemptionAPI()
130:
                        Dim ExistingTicketCounter As Integer = 0
140:
                        Dim strReturnMessage As String
                        ' Each entry counts toward "[COUNT]" whether or not
                        ' UpdateExistingIssueItem actually processed it.
                        For Each objEntryId As Object In varEntryIDs
150:
                            ExistingTicketCounter = ExistingTicketCounter + 1
160:
                            UpdateExistingIssueItem(intTicketId, RootFolderStoreID, CStr(objEntryId), ThreadEntry, strAutomatedNotificationSnippetEntry)
170:
                        Next
180:
                        strReturnMessage = ""
2010:
                        strReturnMessage = Replace(LANG_EMAILS_SUCCESSFULLY_ADDED_TO_TICKET, "[COUNT]", ExistingTicketCounter)
                        strReturnMessage = Replace(strReturnMessage, "[ID]", intTicketId)
240:
                        mCommonCodes.subSendMessage(strReturnMessage & " - " & SelectedKey)
250:
                    End If
260:
                End If
270:
            End If
280:
        End If
290:
        On Error Resume Next
300:
        objAddEmailsToTicket.Close()
310:
        objAddEmailsToTicket = Nothing
320:
        Err.Clear()
330:
        Exit Sub
L0:
340:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Client.AddEmailToExistingTicket", "")
    End Sub

    ''' <summary>
    ''' Replies to one Outlook item with a KB article chosen in frmSelectKB, either as an
    ''' attachment, inline, or as a link, and then sends the reply or shows it.
    ''' </summary>
    Sub ReplyEmailWithKB(ByVal StoreID As String, ByVal EntryID As String)
10:
        On Error GoTo L0
20:
30:
40:
50:
60:
70:
        Dim Control, EmailObject As Object
        Dim blnSendDirectly As Boolean
        Dim intFormatEmbed, intNamingScheme As Integer
        Dim intControlVar5 As Integer = 0
80:
90:
100:
        Dim strAttachmentName, strAttachmentFilePath As String
        Dim objKB As cKB = Nothing
110:
        On Error Resume Next
120:
        ' A missing or unreadable item leaves Control as Nothing, and the method returns without
        ' showing the dialog.
        Control = mOutlookCode.GetItemFromID(EntryID, StoreID)
130:
        Err.Clear()
140:
        On Error GoTo L0
150:
        If Control Is Nothing Then Exit Sub
160:
        Dim objfrmSelectKB As New frmSelectKB
170:
        objfrmSelectKB.TopMost = True
810:
        ' The progress window is closed just before the modal KB picker appears.
        mCommonCodes.EndProgressDialog()
180:
        If objfrmSelectKB.ShowDialog() = DialogResult.OK Then
190:
            blnSendDirectly = objfrmSelectKB.blnSendDirectly
200:
            intFormatEmbed = objfrmSelectKB.intSelectedFormatEmbed
210:
            intNamingScheme = objfrmSelectKB.intSelectedNamingScheme
            intControlVar5 = objfrmSelectKB.SelectedID
220:
            objKB = objfrmSelectKB.objKB
230:
            On Error Resume Next
240:
            objfrmSelectKB.Close()
250:
            objfrmSelectKB = Nothing
260:
            Err.Clear()
270:
            On Error GoTo L0
280:
            ' A selected ID of 0 means no article was chosen, so no reply is created.
            If intControlVar5 > 0 Then
290:
                EmailObject = Control.Reply
300:
                Dim strKBFolderPath As String
                ' Formats 2 and 5 are handled inline further down; every other format is exported
                ' to a file and attached.
                If (intFormatEmbed <> 2) And (intFormatEmbed <> 5) Then
310:
                    ' Scheme 0 gives "KB <id>", scheme 1 gives the subject, and any other value
                    ' gives both. For example, ID 42 with subject "Reset password" gives "KB 42 -
                    ' Reset password".
                    If intNamingScheme = 0 Then
320:
                        strAttachmentName = "KB " & objKB.ID
330:
                    ElseIf intNamingScheme = 1 Then
340:
                        strAttachmentName = objKB.Subject
350:
                    Else
360:
                        strAttachmentName = "KB " & objKB.ID
370:
                        strAttachmentName = strAttachmentName & " - " & objKB.Subject
380:
                    End If
390:
                    On Error GoTo L0
400:
                    If Trim(strAttachmentName) <> "" Then
410:
                        ' The name is passed through GetValidFileName. If nothing usable remains,
                        ' "UnnamedAttachment" is used instead.
                        strAttachmentName = Trim(mCommonCodes.GetValidFileName(strAttachmentName))
420:
                    End If
430:
                    If Trim(strAttachmentName) = "" Then
                        strAttachmentName = "UnnamedAttachment"
                    End If
440:
                    ' The dialog's format index is remapped before export: 0 stays 0, 1 becomes 9,
                    ' 3 becomes 17 and 4 becomes 18. Any other value passes through unchanged.
                    Select Case intFormatEmbed
                        Case 0
450:
                            intFormatEmbed = 0
460:
                        Case 1
470:
                            intFormatEmbed = 9
480:
                        Case 2
490:
                            intFormatEmbed = 10
500:
                        Case 3
510:
                            intFormatEmbed = 17
520:
                        Case 4
530:
                            intFormatEmbed = 18
540:
                    End Select
550:
                    Dim strKBContent As String
                    strKBContent = objKB.ReplyKBToEmail(EmailObject, intControlVar5, intFormatEmbed, Control)
560:
                    ' The KB content returned for the reply is exported under the chosen name. The
                    ' file is attached only if a path came back and the file exists on disk.
                    strAttachmentFilePath = mExportToWordDocument.SaveOutlookItemToWordDocuments(strKBContent, intFormatEmbed, strAttachmentName)
570:
                    If strAttachmentFilePath <> "" Then
580:
                        If My.Computer.FileSystem.FileExists(strAttachmentFilePath) Then
590:
                            EmailObject.Attachments.Add(strAttachmentFilePath)
600:
                        End If
610:
                    End If
620:
                ElseIf (intFormatEmbed = 2) Then
630:
                    EmailObject = objKB.ReplyKBToEmail(EmailObject, intControlVar5, intFormatEmbed, Control)
640:
                ElseIf (intFormatEmbed = 5) Then
650:
                    EmailObject = objKB.InsertKBURLIntoEmail(intControlVar5, EmailObject, True)
660:
                End If
670:
680:
                strKBFolderPath = mDownloadFilesFromWWW.GetWindowsTempFolder()
690:
                If My.Computer.FileSystem.DirectoryExists(strKBFolderPath) Then
700:
                    My.Computer.FileSystem.DeleteDirectory(strKBFolderPath, DeleteDirectoryOption.DeleteAllContents)
710:
                    Err.Clear()
720:
                End If
730:
                On Error GoTo L0
740:
                ' Sending directly goes through Redemption. Otherwise the reply is marked with
                ' "TIT_REPLY" in BillingInformation and shown to the user.
                If blnSendDirectly Then
750:
                    mRedemption.SendAutoEmail(EmailObject)
760:
                Else
                    EmailObject.BillingInformation = "TIT_REPLY"
770:
                    EmailObject.Display()
780:
                End If
790:
            End If
800:
        End If
820:
        Exit Sub
L0:
830:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "App.ReplyEmailWithKB", "")
    End Sub

    ''' <summary>
    ''' Same KB reply flow as ReplyEmailWithKB, but it starts from a new blank mail addressed to the
    ''' caller with the given subject, since there is no original item. Nothing is passed as the
    ''' source item.
    ''' </summary>
    Sub ReplyEmailWithKB_FromSearchDialog(ByVal strSubject As String, ByVal strCallerEmail As String)
10:
        On Error GoTo L0
20:
30:
40:
50:
60:
70:
80:
90:
100:
        On Error Resume Next
110:
        ' If Outlook cannot create the item, the method returns before any dialog appears.
        Dim EmailObject As Object = mOutlookCode.oua.CreateItem(Outlook.OlItemType.olMailItem)
120:
        Err.Clear()
130:
        If EmailObject Is Nothing Then Exit Sub
140:
        On Error GoTo L0
150:
        Dim blnSendDirectly As Boolean
        Dim intFormatEmbed, intNamingScheme As Integer
        Dim strSelectedID, strAttachmentName, strAttachmentFilePath As String
        Dim objKB As cKB
        Dim objfrmSelectKB As New frmSelectKB
160:
        ' The dialog result is not checked; whether to continue depends only on SelectedID below.
        objfrmSelectKB.ShowDialog()
170:
        On Error GoTo L0
180:
        If objfrmSelectKB IsNot Nothing Then
190:
            blnSendDirectly = objfrmSelectKB.blnSendDirectly
200:
            intFormatEmbed = objfrmSelectKB.intSelectedFormatEmbed
210:
            intNamingScheme = objfrmSelectKB.intSelectedNamingScheme
            strSelectedID = objfrmSelectKB.SelectedID
220:
            objKB = objfrmSelectKB.objKB
230:
            objfrmSelectKB.Close()
240:
            objfrmSelectKB = Nothing
250:
            If Val(strSelectedID) > 0 Then ' frmSelectKB leaves SelectedID at 0 when no article is inserted
260:
                EmailObject.Subject = strSubject
270:
                EmailObject.To = strCallerEmail
280:
                Dim strKBFolderPath As String
                If (intFormatEmbed <> 2) And (intFormatEmbed <> 5) Then
290:
                    If intNamingScheme = 0 Then
300:
                        strAttachmentName = "KB " & objKB.ID
310:
                    ElseIf intNamingScheme = 1 Then
320:
                        strAttachmentName = objKB.Subject
330:
                    Else
340:
                        strAttachmentName = "KB " & objKB.ID
350:
                        strAttachmentName = strAttachmentName & " - " & objKB.Subject
360:
                    End If
370:
                    On Error GoTo L0
380:
                    If Trim(strAttachmentName) <> "" Then
390:
                        strAttachmentName = Trim(mCommonCodes.GetValidFileName(strAttachmentName))
400:
                    End If
410:
                    If Trim(strAttachmentName) = "" Then
                        strAttachmentName = "UnnamedAttachment"
                    End If
420:
                    Select Case intFormatEmbed
                        Case 0
430:
                            intFormatEmbed = 0
440:
                        Case 1
450:
                            intFormatEmbed = 9
460:
                        Case 2
470:
                            intFormatEmbed = 10
480:
                        Case 3
490:
                            intFormatEmbed = 17
500:
                        Case 4
510:
                            intFormatEmbed = 18
520:
                    End Select
530:
                    Dim strKBContent As String
                    ' strSelectedID is a String here, while ReplyEmailWithKB passes an Integer ID
                    ' to the same calls.
                    strKBContent = objKB.ReplyKBToEmail(EmailObject, strSelectedID, intFormatEmbed, Nothing)
540:
                    strAttachmentFilePath = mExportToWordDocument.SaveOutlookItemToWordDocuments(strKBContent, intFormatEmbed, strAttachmentName)
550:
                    If strAttachmentFilePath <> "" Then
560:
                        If My.Computer.FileSystem.FileExists(strAttachmentFilePath) Then
570:
                            EmailObject.Attachments.Add(strAttachmentFilePath)
580:
                        End If
590:
                    End If
600:
                ElseIf intFormatEmbed = 2 Then
610:
                    EmailObject = objKB.ReplyKBToEmail(EmailObject, strSelectedID, intFormatEmbed, Nothing)
620:
                ElseIf intFormatEmbed = 5 Then
630:
                    ' The third argument is False here and True in ReplyEmailWithKB.
                    EmailObject = objKB.InsertKBURLIntoEmail(strSelectedID, EmailObject, False)
640:
                End If
650:
                On Error Resume Next
660:
                strKBFolderPath = mDownloadFilesFromWWW.GetWindowsTempFolder()
670:
                If My.Computer.FileSystem.DirectoryExists(strKBFolderPath) Then
680:
                    My.Computer.FileSystem.DeleteDirectory(strKBFolderPath, DeleteDirectoryOption.DeleteAllContents)
690:
                    Err.Clear()
700:
                End If
710:
                On Error GoTo L0
720:
                If blnSendDirectly Then
730:
                    mRedemption.SendAutoEmail(EmailObject)
740:
                Else
750:
                    EmailObject.Display()
760:
                End If
770:
            End If
780:
        End If
790:
        Exit Sub
L0:
800:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "App.ReplyEmailWithKB_FromSearchDialog", "")
    End Sub

    ''' <summary>
    ''' Stores the session result as text. CInt(True) is -1, so the registry holds "-1" or "0", and
    ''' the SyncMode branch converts that back to a Boolean.
    ''' </summary>
    Sub WriteTrailEndTokenToRegistry(ByVal blnValidSession As Boolean)
        mCommonCodes.WriteSettingToRegistry("", "intSessionToken", CStr(CInt(blnValidSession)))
    End Sub

    ''' <summary>
    ''' Publishes every qualifying item of one Outlook folder into the given list as a new or
    ''' updated ticket, with a progress window.
    ''' </summary>
    Sub PublishWholeFolder(ByVal objConfigureList As cConfiguredList, Optional ByVal intSkipProcessedItem As Integer = 0)
10:
        On Error GoTo L0
20:
30:
        Dim ControlVar As Object
        Dim lngTotalItems As Long = 0
40:
50:
        ' The stop flag is reset per run and checked before each item.
        blnSkipBatchProcessing = False
        ' SelectedKey is rebuilt as "site/list" from the list being published.
        SelectedKey = objConfigureList.ListSiteURL & "/" & objConfigureList.ListName
60:
70:
        On Error Resume Next
80:
        Dim intLoopCount As Long
        ' The folder is looked up by the root entry and store IDs first. If that fails, it falls
        ' back to the root folder path, and then to the list's own folder path when no root path
        ' was given.
        Dim objOutlookFolder As Outlook.MAPIFolder = mOutlookCode.GetOutlookFolderFromStoreIDEntryID(RootFolderEntryID, RootFolderStoreID)
90:
        Err.Clear()
100:
        If objOutlookFolder Is Nothing Then
110:
            If strRootFolderPath = "" Then
                strRootFolderPath = objConfigureList.strFolderPath
            End If
120:
            If strRootFolderPath <> "" Then
130:
                On Error Resume Next
140:
                objOutlookFolder = mOutlookCode.funcFolderFromPath(strRootFolderPath, False)
150:
                Err.Clear()
160:
            End If
170:
        End If
180:
        On Error GoTo L0
190:
        Dim intIssueID As Integer = 0
200:
        If (objOutlookFolder IsNot Nothing) Then
210:
            intLoopCount = objOutlookFolder.Items.Count
220:
            If intLoopCount > 0 Then
230:
                Dim objShowProgress4 As New frmProgressDialog2
240:
                ' The bar's maximum is the folder's total item count, while the counter counts
                ' only items that are processed. The guard below keeps the value within the bar's
                ' range.
                objShowProgress4.pb.Maximum = intLoopCount
250:
                objShowProgress4.pb.Minimum = 0
260:
                objShowProgress4.Show()
270:
                Dim blnShouldProcess As Boolean = False 'Flag to determine when to process an item
280:
                For Each ControlVar In objOutlookFolder.Items
290:
                    blnShouldProcess = True 'Assume initially that we should process the item before we run the below statements
300:
                    ' strActionMode filters the items. "New" skips subjects that already carry an
                    ' issue ID, "Update" skips those that don't, and any other value processes
                    ' everything. For example, an item whose subject holds issue 57 is skipped
                    ' under "New".
                    intIssueID = mCommonCodes.GetIssueID(ControlVar.Subject)
310:
                    If intIssueID > 0 Then
320:
                        If strActionMode = "New" Then
330:
                            blnShouldProcess = False
340:
                        End If
350:
                    Else
360:
                        If strActionMode = "Update" Then
370:
                            blnShouldProcess = False
380:
                        End If
390:
                    End If
400:
                    If blnShouldProcess Then
410:
                        If blnSkipBatchProcessing Then Exit For
420:
                        ' Lets pending UI events run between items, which is when another part of
                        ' the program can set blnSkipBatchProcessing and end the loop.
                        Application.DoEvents()
430:
                        lngTotalItems = lngTotalItems + 1
440:
                        If lngTotalItems <= objShowProgress4.pb.Maximum Then
450:
                            objShowProgress4.pb.Value = lngTotalItems
460:
                            objShowProgress4.lblProgress.Text = "Checking for un-processed item " & lngTotalItems & " of " & intLoopCount
470:
                        End If
480:
                        ' Every item goes through activity-group mode, so no domain message or
                        ' browser window appears per item. The label changes only when the call
                        ' returns True.
                        If (ToSharePointFromMailItem(ControlVar, enActionMode.CreateActivityGroupFromOutlook, intSkipProcessedItem:=intSkipProcessedItem)) Then
490:
                            objShowProgress4.lblProgress.Text = "Publishing Tickets " & lngTotalItems & " of " & intLoopCount
500:
                        End If
510:
                    End If
520:
                Next
530:
                On Error Resume Next
540:
                objShowProgress4.Close()
550:
                objShowProgress4 = Nothing
560:
                Err.Clear()
570:
            End If
580:
        End If
590:
        objOutlookFolder = Nothing
600:
        Exit Sub
L0:
610:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "App.PublishWholeFolder", "")
    End Sub

    ''' <summary>
    ''' Removes the SharePoint link and the TicketSite, TicketList, TicketList2 and TicketID fields
    ''' from an Outlook item. Mail items are also flagged with a deleted-on note and their flag is
    ''' cleared.
    ''' </summary>
    Private Sub subEmptyPublishedTagsFromOutlookItem(ByVal EntryID As String, ByVal StoreID As String)
10:
        On Error GoTo L0
20:
30:
        Dim oItem As Object
        Dim strOL_MessageClass As String = ""
40:
        Dim uprs As Outlook.UserProperties = Nothing
50:
        On Error Resume Next
60:
        oItem = mOutlookCode.GetItemFromID(EntryID, StoreID)
70:
        Err.Clear()
80:
        If oItem IsNot Nothing Then
90:
            On Error Resume Next
100:
            ' The message class is read before the field edits and written back before saving, so
            ' it is what the item keeps.
            strOL_MessageClass = oItem.messageclass
110:
            uprs = oItem.UserProperties
120:
            Err.Clear()
130:
            On Error GoTo L0
140:
            mCommonCodes.EmptySharePointURLFromOutlookItem(oItem)
150:
            mOutlookCode.subSetUserDefinedFieldValue(uprs, "TicketSite", "", vbString, True, True)
160:
            mOutlookCode.subSetUserDefinedFieldValue(uprs, "TicketList", "", vbString, True, True)
170:
            mOutlookCode.subSetUserDefinedFieldValue(uprs, "TicketList2", "", vbString, True, True)
180:
            mOutlookCode.subSetUserDefinedFieldValue(uprs, "TicketID", "", vbString, True, True)
190:
            If (TypeOf oItem Is Outlook.MailItem) Then
200:
                oItem.FlagRequest = LANG_DELETED_FROM_SHAREPOINT_ON & " '" & FormatDateTime(Now, DateFormat.GeneralDate) & "'"
210:
                oItem.FlagStatus = Outlook.OlFlagStatus.olNoFlag
220:
            End If
230:
            If (strOL_MessageClass <> "") Then
240:
                oItem.messageclass = strOL_MessageClass
250:
            End If
260:
            On Error Resume Next
270:
            oItem.Save()
280:
        End If
290:
        ' The COM references are released even when the item was not found.
        mRedemption.ReleaseCOM(uprs)
300:
        uprs = Nothing
310:
        mRedemption.ReleaseCOM(oItem)
320:
        oItem = Nothing
330:
        Exit Sub
L0:
340:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "App.subEmptyPublishedTagsFromOutlookItem", "")
    End Sub

    ''' <summary>
    ''' Closes the item while discarding unsaved changes, then deletes it. Any failure is ignored.
    ''' </summary>
    Private Sub subDeleteOutlookItem(ByVal EntryID As String, ByVal StoreID As String)
10:
        On Error GoTo L0
20:
        Dim oItem As Object = Nothing
30:
        On Error Resume Next
40:
        oItem = mOutlookCode.GetItemFromID(EntryID, StoreID)
50:
        Err.Clear()
60:
        If oItem IsNot Nothing Then
70:
            On Error Resume Next
80:
            oItem.Close(Outlook.OlInspectorClose.olDiscard)
90:
            oItem.Delete()
100:
            Err.Clear()
110:
        End If
120:
        oItem = Nothing
130:
        Exit Sub
L0:
140:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "App.subDeleteOutlookItem", "")
    End Sub

    ''' <summary>
    ''' Adds one Outlook item to ticket TicketID through ProcessEmailThreadInCaseItem and returns
    ''' the item. It returns Nothing when the item cannot be fetched or fails the format check.
    ''' Items that IsValidAutomatedNotifiedEmail recognises are returned without being processed.
    ''' </summary>
    Function UpdateExistingIssueItem(ByVal TicketID As Integer, ByVal StoreID As String, ByVal EntryID As String, ByVal Entry As mThreading.EmailThreadEntries, Optional ByVal strSnippetMessage As String = "", Optional ByVal blnForceUpdate As Boolean = False, Optional ByRef blnTicketDoesNotExist As Boolean = False) As Object
10:
        On Error GoTo L1
20:
        Dim itmOutlook As Object = Nothing
30:
        On Error Resume Next
40:
        itmOutlook = mOutlookCode.GetItemFromID(EntryID, StoreID)
50:
        Err.Clear()
60:
        On Error GoTo L1
70:
        If itmOutlook Is Nothing Then Exit Function
80:
        ' Items that fail IsUnSupportedEmailFormat end here and return Nothing.
        If Not mThreading.IsUnSupportedEmailFormat(itmOutlook) Then Exit Function
90:
        If Not IsValidAutomatedNotifiedEmail(itmOutlook.subject) Then
100:
            Dim blnOpenInBrowser As Boolean = False
110:
            If objTeamSettings.OpenPublishedItemInWebBrowser Then blnOpenInBrowser = True
120:
            If (itmOutlook IsNot Nothing) Then
130:
                ' blnTicketDoesNotExist is passed ByRef, so the PublishTicket path in Main learns
                ' whether the ticket was found.
                mThreading.ProcessEmailThreadInCaseItem(TicketID, itmOutlook, Entry, strSnippetMessage, blnOpenInBrowser, blnForceUpdate, blnTicketDoesNotExist)
140:
            End If
150:
        End If
160:
        Return itmOutlook
170:
        Exit Function
L1:
180:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "UpdateExistingIssueItem", "")
    End Function

    ''' <summary>
    ''' Returns True only when the subject holds an issue ID above 0, a non-empty prefix code
    ''' matching a configured mail list, and GetIssuePrefixCode sets the ByRef trail flag. Lookup
    ''' errors under Resume Next leave the result False.
    ''' </summary>
    Function IsValidAutomatedNotifiedEmail(ByVal strSubject As String) As Boolean
        Dim blnTrail As Boolean
10:
        Dim intIssueID As Integer = 0
20:
        On Error GoTo L0
30:
        IsValidAutomatedNotifiedEmail = False
40:
        intIssueID = mCommonCodes.GetIssueID(strSubject)
50:
        If intIssueID > 0 Then
60:
70:
80:
            Dim strPrefixCode As String = mCommonCodes.GetIssuePrefixCode(strSubject, blnTrail)
90:
            If strPrefixCode <> "" Then
100:
110:
                On Error Resume Next
120:
                Dim objConfiguredList As cConfiguredList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
130:
                If objConfiguredList IsNot Nothing Then
140:
                    If blnTrail Then
150:
                        IsValidAutomatedNotifiedEmail = True
160:
                    End If
170:
                End If
180:
                objConfiguredList = Nothing
190:
            End If
200:
        End If
210:
        Exit Function
L0:
220:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "IsValidAutomatedNotifiedEmail", "")
    End Function

    ''' <summary>
    ''' Fetches one item by ID, applies the format check, and publishes it through
    ''' ToSharePointFromMailItem with the field values and the team's open-in-browser setting. An
    ''' item that cannot be fetched is skipped.
    ''' </summary>
    Public Function CreateUpdateItemToSharePoint(ByVal StoreID As String, ByVal EntryID As String, ByVal ActionMode As enActionMode, Optional ByVal strProblemCategory As String = "", Optional ByVal strProblemType As String = "", Optional ByVal strProblemStatus As String = "", Optional ByVal strServiceLevel As String = "", Optional ByVal strTechnicians As String = "") As Boolean
10:
        On Error GoTo L0
20:
        Dim itmOutlook As Object = Nothing
        itmOutlook = mOutlookCode.GetItemFromID(EntryID, StoreID)
150:
        If itmOutlook IsNot Nothing Then
160:
            If Not mThreading.IsUnSupportedEmailFormat(itmOutlook) Then Exit Function
170:
            Dim blnOpenInBrowser As Boolean = False
180:
            If objTeamSettings.OpenPublishedItemInWebBrowser Then blnOpenInBrowser = True
200:
            ToSharePointFromMailItem(itmOutlook, ActionMode, strProblemCategory, strProblemType, strProblemStatus, strServiceLevel, strTechnicians, blnOpenInBrowser)
220:
        End If
230:
        itmOutlook = Nothing
240:
        Exit Function
L0:
250:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "CreateUpdateItemToSharePoint", "")
    End Function

    ''' <summary>
    ''' Loads the draft post item and, if IDs were given, the related mail item, then passes both to
    ''' ToSharePointFromDraft. If the draft cannot be found, a message is sent instead.
    ''' </summary>
    Function CreateSharePointTicketFromOutlookDraftPostItem(ByVal DraftPostItemStoreID As String, ByVal DraftPostItemEntryID As String, Optional ByVal strEmailStoreID As String = "", Optional ByVal strEmailEntryID As String = "", Optional ByVal blnDirectMode As Boolean = False, Optional ByVal blnSendAlert As Boolean = False, Optional ByVal blnInstantAlert As Boolean = False) As Boolean
10:
        On Error GoTo L0
20:
        Dim objDraftPostItem As Outlook.PostItem = Nothing
30:
        Dim objMailItem As Outlook.MailItem = Nothing
40:
        objDraftPostItem = mOutlookCode.GetItemFromID(DraftPostItemEntryID, DraftPostItemStoreID)
50:
        If objDraftPostItem IsNot Nothing Then
60:
            objMailItem = mOutlookCode.GetItemFromID(strEmailEntryID, strEmailStoreID)
70:
            ToSharePointFromDraft(objDraftPostItem, objMailItem, blnDirectMode, blnSendAlert, blnInstantAlert)
80:
        Else
90:
            mCommonCodes.subSendMessage("Can't get a reference to the mail item")
100:
        End If
        mRedemption.ReleaseCOM(objMailItem)
110:
        objDraftPostItem = Nothing
120:
        Exit Function
L0:
130:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "CreateSharePointTicketFromOutlookDraftPostItem", "")
    End Function

    ''' <summary>
    ''' Checks whether an item's stored TicketID, TicketSite and TicketList fields point at the
    ''' given list. It is True only for a non-empty ID whose site and list names match ignoring
    ''' case, so "Helpdesk" matches "HELPDESK".
    ''' </summary>
    Function IsToUpdatePublishedItemConfirmsToAppliedConfiguredList(ByVal objItem As Object, ByVal objConfiguredList As cConfiguredList) As Boolean
10:
        On Error GoTo L0
20:
30:
40:
50:
60:
        On Error GoTo L0
70:
        Dim strProcessedListSite, strProcessedListName As String
        Dim strProcessedId As String = mRedemption.GetFieldValueFromItem(objItem, "TicketID", vbString, False)
80:
        strProcessedListSite = mRedemption.GetFieldValueFromItem(objItem, "TicketSite", vbString, False)
90:
        strProcessedListName = mRedemption.GetFieldValueFromItem(objItem, "TicketList", vbString, False)
100:
        If strProcessedId <> "" Then
110:
            If ((LCase(objConfiguredList.ListSiteURL) = LCase(strProcessedListSite)) And (LCase(objConfiguredList.ListName) = LCase(strProcessedListName))) Then
120:
                IsToUpdatePublishedItemConfirmsToAppliedConfiguredList = True
130:
            End If
140:
        End If
150:
        Exit Function
L0:
160:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "mMain.IsToUpdatePublishedItemConfirmsToAppliedConfiguredList", "")
    End Function

    ''' <summary>
    ''' Creates or updates a SharePoint ticket from one Outlook item. It returns True only when it
    ''' reaches the end; the skip, domain and error exits return False.
    ''' </summary>
    Function ToSharePointFromMailItem(ByVal ouiItem As Object, ByVal ActionMode As enActionMode, Optional ByVal strProblemCategory As String = "", Optional ByVal strProblemType As String = "", Optional ByVal strProblemStatus As String = "", Optional ByVal strServiceLevel As String = "", Optional ByVal strTechnicians As String = "", Optional ByVal blnOpenInBrowser As Boolean = False, Optional ByVal intSkipProcessedItem As Integer = 0) As Boolean
        Dim blnIsNewTicket As Boolean
10:
        On Error GoTo L2
20:
30:
        Dim objEmpty As cDataEmpty
        Dim intReturn As Integer = 0
40:
50:
        Dim blnSendNewTicketNotification As Boolean = False
60:
        If ouiItem IsNot Nothing Then
70:
            If (TypeOf ouiItem Is Outlook.MailItem) Or (TypeOf ouiItem Is Outlook.PostItem) Then
80:
                ' Only mail and post items trigger new-ticket notifications in ToSharePoint.
                blnSendNewTicketNotification = True
90:
            End If
100:
            objEmpty = New cDataEmpty
110:
            Dim intResponseID As Integer
            With objEmpty
120:
                ' Team-level default due and response dates apply unless the corresponding
                ' schedule setting is 2.
                If objTeamSettings.intDueDateSchedule <> 2 Then
130:
140:
                    .DueDate = mCommonCodes.GetDueDateAsPerPersonalChoice()
150:
160:
                End If
170:
                If objTeamSettings.intResponseDateSchedule <> 2 Then
180:
190:
                    .ResponseDate = mCommonCodes.GetResponseDateAsPerPersonalChoice()
200:
210:
                End If
220:
                ' Activity-group publishing takes its fields from the caller. A known service
                ' level then overrides importance and computes due and response dates from the SLA
                ' minutes through the service-hours calendar.
                If (ActionMode = enActionMode.CreateActivityGroupFromOutlook) Then
230:
                    blnOpenInBrowser = False
240:
                    .strLocalProblemCategory = strProblemCategory
250:
                    .strLocalProblemType = strProblemType
260:
                    .strLocalProblemStatus = strProblemStatus
270:
                    .strTechnicianNames = strTechnicians
280:
                    .objTechnicians = objTeamSettings.dicTechnicians.FromTicketString(strTechnicians)
290:
                    .strLocalServiceLevel = strServiceLevel
300:
                    If strServiceLevel <> "" Then
310:
                        If objTeamSettings.SLAs.dicList.ContainsKey(strServiceLevel) Then
320:
330:
                            Dim objSLA As cSLA = objTeamSettings.SLAs.dicList(strServiceLevel)
340:
                            If objSLA IsNot Nothing Then
350:
                                .strLocalImportance = objSLA.Priority
360:
                                If objSLA.DueTimeInMinutes > 0 Then
370:
380:
                                    Dim strEffectiveDueDate As Date = mServiceHours.GetEffectiveDueDate(objSLA.DueTimeInMinutes)
390:
                                    .DueDate = strEffectiveDueDate
400:
                                End If
410:
                                If objSLA.ResponseTimeInMinutes > 0 Then
420:
430:
                                    Dim strEffectiveResponseDate As Date = mServiceHours.GetEffectiveDueDate(objSLA.ResponseTimeInMinutes)
440:
                                    .ResponseDate = strEffectiveResponseDate
450:
                                End If
460:
                            End If
470:
                        End If
480:
                    End If
490:
                Else
500:
                    ' In other modes the team defaults are used, and technicians are auto-assigned
                    ' for the default category and type when that option is on.
                    .strLocalProblemCategory = objTeamSettings.strDefaultProblemCategory
510:
                    .strLocalProblemType = objTeamSettings.strDefaultProblemType
520:
                    .strLocalProblemStatus = objTeamSettings.strDefaultProblemStatus
530:
                    If (objTeamSettings.strDefaultProblemCategory <> "" And objTeamSettings.strDefaultProblemType <> "") Then
540:
                        If objTeamSettings.intAutoAssignTechsProblem <> 0 Then
550:
                            .strTechnicianNames = mCommonCodes.GetDefaultTechnicianForProblemType(objTeamSettings.strDefaultProblemCategory, objTeamSettings.strDefaultProblemType)
560:
                            If .strTechnicianNames <> "" Then
570:
                                .objTechnicians = objTeamSettings.dicTechnicians.FromTicketString(.strTechnicianNames)
580:
                            End If
590:
                        End If
600:
                    End If
610:
                End If
620:
            End With
630:
            ' FromItem returns the ticket ID already stored on the item, or 0 when the item has
            ' not been published.
            intReturn = objEmpty.FromItem(ouiItem)
640:
            intResponseID = 0
650:
            If intReturn > 0 Then
660:
                ' When skipping is requested, an already published item is left untouched and
                ' False is returned.
                If intSkipProcessedItem Then Exit Function 'SKIP EXISTING EMAIL TICKETS IN CASE THEY HAVE BEEN COPIED OVER
670:
                ' If the item was published to a different list, it is treated as new. Jumping to
                ' L0 creates the ticket in the current list without the domain check.
                If Not IsToUpdatePublishedItemConfirmsToAppliedConfiguredList(ouiItem, objSelectedConfigureList) Then
680:
                    intReturn = 0
690:
                    GoTo L0
                End If
710:
                blnIsNewTicket = False
720:
                intResponseID = objEmpty.ToSharePoint(mSharePoint.SharePointActionMode.UpdateItem, intReturn, blnSendNewTicketNotification, Nothing)
730:
                ' When the update returns an ID other than the stored one, a new ticket was
                ' created, so the new ID is kept and the new-ticket steps run.
                If intResponseID > 0 And Not (intResponseID = intReturn) Then
740:
                    intReturn = intResponseID
750:
                    blnIsNewTicket = True
760:
                End If
770:
780:
                GoTo L1
            End If
790:
800:
            Dim blnShowDomainMessage As Boolean
            If (ActionMode = enActionMode.CreateActivityGroupFromOutlook) Then
810:
                blnShowDomainMessage = False
820:
            Else
830:
                blnShowDomainMessage = True
840:
            End If
850:
            ' New tickets can be limited to callers whose domain is in the companies list. The
            ' message is suppressed in activity-group mode so that batch publishing stays quiet.
            If (objTeamSettings.intProcessFromCompaniesListOnly <> 0) Then
860:
                If objTeamSettings.dicCompanies.dicList.Count > 0 Then
870:
                    Dim strEmail As String = ""
880:
                    strEmail = objEmpty.strLocalCallerEmail
890:
                    If strEmail <> "" Then
900:
                        If Not mCommonCodes.IsEmailFromExistingDomain(strEmail) = True Then
910:
                            If (blnShowDomainMessage) Then
920:
                                mCommonCodes.subSendMessage(LANG_DOMAIN_NOT_ALLOWED)
930:
                            End If
940:
                            Exit Function
                        End If
960:
                    End If
970:
                End If
980:
            End If
L0:
990:
            intResponseID = objEmpty.ToSharePoint(mSharePoint.SharePointActionMode.CreateNewTicket, intReturn, blnSendNewTicketNotification, ouiItem)
1000:
            If intResponseID > 0 Then
                blnIsNewTicket = True 'This is a fresh new ticket
            End If
1010:
L1:
1020:
            On Error GoTo L2
1030:
            ' After a fresh create, intReturn is still 0, so the ID returned by SharePoint becomes
            ' the ticket number.
            If intReturn = 0 Then
1040:
                intReturn = intResponseID
1050:
            End If
1060:
            If intReturn > 0 Then
1070:
                If objEmpty.TicketID = 0 Then objEmpty.TicketID = intReturn
1080:
1090:
                Dim strMessage As String
                If (blnIsNewTicket) Then
1100:
                    On Error GoTo L2
1110:
                    ' Everything that follows depends on the response flag being saved to the
                    ' item; if saving fails, no notifications or message are sent.
                    If mCommonCodes.SaveResponseFlagToOutlookItem(ouiItem, intReturn, True, blnOpenInBrowser, objEmpty.strTechnicianNames) Then
1120:
                        If objEmpty.objCaller.Email <> "" Then
1130:
                            'SAVE CALLER IN CONTACTS LIST
                            If (objTeamSettings.intAutoSaveCallersInSharePointContactsList) Then
1140:
                                If (objTeamSettings.SharePointContactsListSiteURL <> "") And (objTeamSettings.SharePointContactsListName <> "") Then
1150:
                                    mClientSharePoint.AddUpdateCallerInfoToSharePointContactsList(objEmpty.objCaller)
1160:
                                End If
1170:
                            End If
1180:
                        End If
1190:
                        Dim strMsgFilePath As String = ""
1200:
                        ' The original email is forwarded as a .msg attachment to technicians only
                        ' when that team option is on.
                        If (objTeamSettings.intForwardEmailToTechniciansOnNewTicket) Then
1210:
                            'append .msg in case of outlook email
                            strMsgFilePath = mSharePoint.GetMSGFileFromEmail(ouiItem)
1220:
                        End If
1230:
                        mNotifications.SendEmailNotificationToStakeHoldersOnNewTicket(objEmpty)
1240:
                        mNotifications.SendEmailNotificationToCallerWhenTicketAlloted(objEmpty)
1250:
                        mNotifications.SendEmailNotificationOnTicketAssignment(objEmpty, "", strMsgFilePath)
1260:
                        mNotifications.SendEmailNotificationToSupervisorsOnTicketAssignment(objEmpty, "", strMsgFilePath)
1270:
                        If (objEmpty.dicList.ContainsKey("DueDate") And mFileHandling.IsValidDate(objEmpty.DueDate)) Then
1280:
                            If objTeamSettings.objGeneralSettings.GetValue("intAddDueDateAppointmentToTechMailbox", vbInteger) <> 0 Then
1290:
                                ' Calendar entries are keyed by prefix code, a hyphen and the
                                ' ticket ID, so prefix "HD" with ID 57 gives "HD-57".
                                mAutomationFunctions.AddDueDateAppointmentInTechnicianPersonalCalendars(objSelectedConfigureList.PrefixCode & "-" & intResponseID, objEmpty.strLocalSubject, objEmpty.ToAppointmentBody(intResponseID, "you"), objEmpty.objTechnicians, objEmpty.DueDate, False)
1300:
                            End If
1310:
                            If objTeamSettings.objGeneralSettings.GetValue("intMaintainDueDateSchedulesInSharePointCalendar", vbInteger) <> 0 Then
1320:
                                mAutomationFunctions.AddDueDateAppointmentInSharePointCalendar(objSelectedConfigureList.PrefixCode & "-" & intResponseID, objEmpty.strLocalSubject, objEmpty.ToAppointmentBody(intResponseID, objEmpty.strTechnicianNames), objEmpty.DueDate)
1330:
                            End If
1340:
                        End If
1350:
                        ' The result is sent as "9100" followed by the ID, so ticket 57 gives
                        ' "910057". Updates use "9200" in the same way.
                        strMessage = "9100" & intReturn
1360:
                        mCommonCodes.subSendMessage(strMessage)
1370:
                    End If
1380:
                Else
1390:
                    If (mCommonCodes.UpdateResponseFlagToOutlookItem(ouiItem, intReturn)) Then
1400:
                        strMessage = "9200" & intReturn
1410:
                        mCommonCodes.subSendMessage(strMessage)
1420:
                    End If
1430:
                End If
1440:
            End If
1450:
        End If
1460:
        objEmpty = Nothing
1470:
        Return True
L2:
1490:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Main.CreateNewTicket", "")
    End Function

    ''' <summary>
    ''' Creates or updates a ticket from a draft post item, optionally linked to an email. It sends
    ''' the notifications for creation, resolution, reopening, new technicians, due-date changes and
    ''' rejection, and deletes the draft after SharePoint succeeds.
    ''' </summary>
    Function ToSharePointFromDraft(ByVal ouiDraftPostItem As Outlook.PostItem, Optional ByVal ouiEmail As Outlook.MailItem = Nothing, Optional ByVal blnDirectMode As Boolean = False, Optional ByVal blnSendAlert As Boolean = False, Optional ByVal blnInstantAlert As Boolean = False) As Boolean
10:
        On Error GoTo L0
20:
30:
        Dim objEmpty As cDataEmpty
        Dim blnNewTicket As Boolean = False
40:
        Dim intNewResponseID As Integer = 0
50:
        Dim intTicketId As Integer = 0
60:
        If (ouiDraftPostItem IsNot Nothing) Then
70:
            objEmpty = New cDataEmpty
80:
            Dim strMessage As String
            If ouiEmail IsNot Nothing Then
90:
                ' The email is read first and the draft second, so values set in the draft take
                ' precedence.
                objEmpty.FromMailItem(ouiEmail)
100:
            End If
110:
            objEmpty.FromDraftPostItem(ouiDraftPostItem)
120:
            intTicketId = objEmpty.TicketID
130:
            ' A draft with no ticket ID creates a new ticket; otherwise the existing ticket is
            ' updated.
            If (intTicketId = 0) Then 'This is a fresh new ticket
140:
                blnNewTicket = True
150:
                intNewResponseID = objEmpty.ToSharePoint(mSharePoint.SharePointActionMode.CreateNewTicket, intTicketId, True, ouiEmail)
160:
            Else
170:
                intNewResponseID = objEmpty.ToSharePoint(mSharePoint.SharePointActionMode.UpdateItem, intTicketId, True, ouiEmail)
180:
            End If
190:
200:
            On Error GoTo L0
            If objEmpty.TicketID = 0 Then objEmpty.TicketID = intNewResponseID
210:
            If (intNewResponseID > 0) And (blnNewTicket) Then
220:
                If (ouiEmail IsNot Nothing) Then
230:
                    mCommonCodes.QuicklySaveResponseFlagToOutlookItem(ouiEmail, intNewResponseID, True)
240:
                End If
250:
                ' The draft is deleted permanently only after the create returns an ID. When
                ' SharePoint fails, the draft stays in place.
                mRedemption.DeleteItemFromOutlookPermanently(ouiDraftPostItem)
260:
                mRedemption.ReleaseCOM(ouiDraftPostItem)
270:
                ouiDraftPostItem = Nothing
280:
                On Error GoTo L0
290:
                If objEmpty.objCaller.Email <> "" Then
300:
                    'SAVE CALLER IN CONTACTS LIST
                    If objTeamSettings.intAutoSaveCallersInSharePointContactsList Then
310:
                        If (objTeamSettings.SharePointContactsListSiteURL <> "") And (objTeamSettings.SharePointContactsListName <> "") Then
320:
                            mClientSharePoint.AddUpdateCallerInfoToSharePointContactsList(objEmpty.objCaller)
330:
                        End If
340:
                    End If
350:
                End If
360:
                Dim strFilePath As String = ""
370:
                ' The .msg file is built only when forwarding is on, assignment notices are on,
                ' and the assignment template is not blank.
                If objTeamSettings.intForwardEmailToTechniciansOnNewTicket Then
380:
                    If objTeamSettings.intNotifyTechnicianWhenAssigned Then
390:
                        If (Trim(objTeamSettings.MessageTemplates.GetValue("NotifyTechnicianOnTicketAssignment")) <> "") Then
400:
                            'append .msg in case of outlook email
                            strFilePath = mSharePoint.GetMSGFileFromEmail(ouiEmail)
410:
                        End If
420:
                    End If
430:
                End If
440:
                mNotifications.SendEmailNotificationToStakeHoldersOnNewTicket(objEmpty)
450:
                mNotifications.SendEmailNotificationToCallerWhenTicketAlloted(objEmpty)
460:
                mNotifications.SendEmailNotificationOnTicketAssignment(objEmpty, "", strFilePath)
470:
                mNotifications.SendEmailNotificationToSupervisorsOnTicketAssignment(objEmpty, "", strFilePath)
480:
                If (objEmpty.dicList.ContainsKey("DueDate") And mFileHandling.IsValidDate(objEmpty.DueDate)) Then 'INCASE DUE-DATE IS FOUND IN CURRENT EMAIL
490:
                    If objTeamSettings.objGeneralSettings.GetValue("intAddDueDateAppointmentToTechMailbox", vbInteger) <> 0 Then
500:
                        mAutomationFunctions.AddDueDateAppointmentInTechnicianPersonalCalendars(objSelectedConfigureList.PrefixCode & "-" & intNewResponseID, objEmpty.strLocalSubject, objEmpty.ToAppointmentBody(intNewResponseID, "you"), objEmpty.objTechnicians, objEmpty.DueDate, False)
510:
                    End If
520:
                    If objTeamSettings.objGeneralSettings.GetValue("intMaintainDueDateSchedulesInSharePointCalendar", vbInteger) <> 0 Then
530:
                        mAutomationFunctions.AddDueDateAppointmentInSharePointCalendar(objSelectedConfigureList.PrefixCode & "-" & intNewResponseID, objEmpty.strLocalSubject, objEmpty.ToAppointmentBody(intNewResponseID, objEmpty.objTechnicians.Names), objEmpty.DueDate)
540:
                    End If
550:
                End If
560:
                strMessage = "9100" & intNewResponseID
570:
                mCommonCodes.subSendMessage(strMessage)
580:
            ElseIf intNewResponseID > 0 And Not blnNewTicket Then
590:
                Dim blnMarkResolved As Boolean = False
600:
                Dim blnRemindersDeleted As Boolean = False
610:
                Dim strNewTechnicianEmails As String
                ' Resolution notices go out only when the resolved flag changes to True.
                ' Appointments are removed for each named technician and from the SharePoint
                ' calendar, and the result is reported with "9300".
                If (objEmpty.blnLocalMarkResolved) And (objEmpty.blnLocalMarkResolved <> objEmpty.blnPreviousMarkResolvedState) Then
620:
                    mNotifications.SendEmailNotificationToCallerOnTicketResolution(objEmpty, blnDirectMode, blnSendAlert, blnInstantAlert)
630:
                    mNotifications.SendEmailNotificationToSupervisorsOnTicketCompletion(objEmpty)
640:
                    mNotifications.SendEmailNotificationToStakeHoldersOnTicketCompletion(objEmpty)
650:
                    If objEmpty.objTechnicians IsNot Nothing Then
660:
                        If objEmpty.objTechnicians.dicList.Count > 0 Then
670:
                            For Each objResolvedTechnician As cTechnician In objEmpty.objTechnicians.dicList.Values
680:
                                If (objResolvedTechnician.Name <> "") Then
690:
                                    mAutomationFunctions.RemoveDueDateAppointmentFromTechnicianPersonalCalendar(objSelectedConfigureList.PrefixCode & "-" & intNewResponseID, objResolvedTechnician.Name)
700:
                                End If
710:
                            Next
720:
                        End If
730:
                    End If
740:
                    mAutomationFunctions.RemoveDueDateAppointmentFromSharePointCalendar(objSelectedConfigureList.PrefixCode & "-" & intNewResponseID) 'DUE-DATE
750:
                    blnRemindersDeleted = True 'SET THIS AS TRUE IF DUE DATE REMINDERS DELETED ONLY IF TICKET MARKED CLOSED
760:
                    strMessage = "9300" & intNewResponseID
770:
                    mCommonCodes.subSendMessage(strMessage)
780:
                ElseIf ((objEmpty.blnLocalMarkResolved = False) And (objEmpty.blnLocalMarkResolved <> objEmpty.blnPreviousMarkResolvedState)) Then
790:
                    blnMarkResolved = True
1150:
                End If
810:
                strNewTechnicianEmails = ""
820:
                ' Only technicians added since the last save are notified. For example, previous
                ' "Ann/Bob" and current Ann, Bob, Cy notify only Cy's email.
                If objEmpty.strPreviousTechnicianNames <> objEmpty.strTechnicianNames And objEmpty.strTechnicianNames <> "" Then
830:
                    'NOTIFY ONLY TECHNICIANS NEWLY ADDED SINCE THE LAST TICKET UPDATE
                    Dim colNewTechnicians As New Collection
840:
850:
860:
870:
                    Dim varTechs As Object = Split(objEmpty.strPreviousTechnicianNames, "/")
880:
                    Dim strTechnicianEntry As String
                    Dim objTechnician As cTechnician
                    For Each strTechnicianEntry In varTechs
890:
                        colNewTechnicians.Add(strTechnicianEntry, strTechnicianEntry)
900:
                    Next
910:
                    For Each objTechnician In objEmpty.objTechnicians.dicList.Values
920:
                        If (colNewTechnicians.Contains(objTechnician.Name) = False) Then
930:
                            If strNewTechnicianEmails = "" Then
940:
                                strNewTechnicianEmails = objTechnician.Email
950:
                            Else
960:
                                strNewTechnicianEmails = strNewTechnicianEmails & ";" & objTechnician.Email
970:
                            End If
980:
                        End If
990:
                    Next
1000:
                    If strNewTechnicianEmails <> "" Then
1010:
                        mNotifications.SendEmailNotificationOnTicketAssignment(objEmpty, strNewTechnicianEmails, "")
1020:
                        mNotifications.SendEmailNotificationToSupervisorsOnTicketAssignment(objEmpty, strNewTechnicianEmails, "")
1030:
                    End If
1040:
                End If
1050:
                If blnMarkResolved Then 'FIRE TICKET REOPEN NOTIFICATION
1060:
                    mNotifications.SendEmailNotificationToTechnicianOnTicketReopening(objEmpty)
1070:
                    mNotifications.SendEmailNotificationToSupervisorsOnTicketReOpening(objEmpty)
1080:
                End If
1090:
                ' Appointments are re-added only when the due date differs from the previous one
                ' and is a valid date.
                If objEmpty.dicList.ContainsKey("DueDate") Then 'INCASE DUE-DATE FIELD IS FOUND TO BE UPDATED
1100:
                    If objEmpty.DueDate <> objEmpty.PreviousDueDate And mFileHandling.IsValidDate(objEmpty.DueDate) Then
1110:
                        mAutomationFunctions.AddDueDateAppointmentInTechnicianPersonalCalendars(objSelectedConfigureList.PrefixCode & "-" & intNewResponseID, objEmpty.strLocalSubject, objEmpty.ToAppointmentBody(intNewResponseID, "you"), objEmpty.objTechnicians, objEmpty.DueDate, False)
1120:
                        mAutomationFunctions.AddDueDateAppointmentInSharePointCalendar(objSelectedConfigureList.PrefixCode & "-" & intNewResponseID, objEmpty.strLocalSubject, objEmpty.ToAppointmentBody(intNewResponseID, objEmpty.objTechnicians.Names), objEmpty.DueDate)
1130:
                    End If
1140:
                End If
1160:
                ' Rejection notices are skipped when this save also resolved the ticket. Otherwise
                ' they need the reject workflow enabled and the rejected flag changed to True.
                If Not blnRemindersDeleted Then
1170:
                    If (objTeamSettings.intAllowRejectWorkflow) Then 'SKIP IN CASE ORGANIZATIONAL REJECTION WORKFLOW IS DISABLED
1180:
                        If (objEmpty.blnLocalRejected) And (objEmpty.blnLocalRejected <> objEmpty.blnPreviousRejected) Then
1190:
                            mNotifications.SendEmailNotificationToCallerOnTicketRejection(objEmpty, blnDirectMode, blnSendAlert, blnInstantAlert)
1200:
                            mNotifications.SendEmailNotificationToSupervisorsOnTicketRejection(objEmpty)
1210:
                        End If
1220:
                    End If
1230:
                End If
1240:
                strMessage = "9200" & intNewResponseID
1250:
                mCommonCodes.subSendMessage(strMessage)
1260:
                ' The draft is also deleted after a successful update.
                mRedemption.DeleteItemFromOutlookPermanently(ouiDraftPostItem)
1270:
                mRedemption.ReleaseCOM(ouiDraftPostItem)
1280:
                ouiDraftPostItem = Nothing
1290:
            End If
1300:
        End If
1310:
        objEmpty = Nothing
1320:
        Return True
L0:
1340:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Main.CreateNewTicket", "")
    End Function

    ''' <summary>
    ''' Delegates to the shared resolve routine, always with the second flag True. It returns
    ''' Nothing.
    ''' </summary>
    Function MarkTicketAsResolved(ByVal TicketID As Integer, ByVal blnDirectResolvedMode As Boolean, Optional ByVal blnSendAlert As Boolean = False, Optional ByVal blnInstant As Boolean = True) As Object
10:
        On Error GoTo L0
130:
        mThreading.MarkSharePointTicketAsResolved(TicketID, True, blnDirectResolvedMode, blnSendAlert, blnInstant)
150:
        Exit Function
L0:
160:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "App.MarkTicketAsResolved", "")
    End Function

    ''' <summary>
    ''' Opens an unsent reply to a ticket's caller, built from the reply template, in the currently
    ''' selected list. Nothing happens without a selected list, a readable ticket, or a caller
    ''' email.
    ''' </summary>
    Public Sub ReplyToCallerOfTicketOperation(ByVal TicketID As Integer)
10:
        On Error GoTo L0
20:
        Dim objEmpty As New cDataEmpty
30:
40:
        Dim strPrefixCode As String = ""
50:
        If (objSelectedConfigureList IsNot Nothing) Then
60:
            If objEmpty.FromSharePointTicket(TicketID, False) Then
70:
                strPrefixCode = mCommonCodes.GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, True)
80:
                Dim strSubject As String = "Re: " & objEmpty.strLocalSubject
90:
                ' The prefix code is appended only if the subject doesn't already contain it, so
                ' repeated replies don't stack it.
                If InStr(strSubject, strPrefixCode) = 0 Then
100:
                    strSubject = strSubject & strPrefixCode
110:
                End If
120:
                Dim strCallerEmail As String = objEmpty.strLocalCallerEmail
130:
                If (strCallerEmail <> "") Then
140:
                    Dim itmDraftEmail As Object = mOutlookCode.oua.CreateItem(Outlook.OlItemType.olMailItem)
150:
                    With itmDraftEmail
160:
                        .BodyFormat = 2 'olFormatHTML
170:
                        .HTMLBody = objEmpty.ReplacePlaceHolderVariables(objTeamSettings.ReplyTemplates.GetValue("TemplateEmailReply"))
180:
                        .Subject = strSubject
190:
                        .To = strCallerEmail
200:
                        ' Setting 1 sends on behalf of the common account when one is set. Setting
                        ' 2 sends on behalf of the ticket's "To" value when present. Any other
                        ' value leaves the sender unchanged.
                        If (objTeamSettings.intAccountOutgoingMails = 1) Then 'Send as company in common account
210:
                            If (objTeamSettings.strCommonAccount <> "") Then
220:
                                .SentOnBehalfOfName = objTeamSettings.strCommonAccount
230:
                            End If
240:
                        ElseIf (objTeamSettings.intAccountOutgoingMails = 2) Then
250:
                            If objEmpty.dicList.ContainsKey("To") Then
260:
                                Dim strLocalToEmail As String = ""
270:
                                strLocalToEmail = objEmpty.dicList("To")
280:
                                If strLocalToEmail <> "" Then
290:
                                    .SentOnBehalfOfName = strLocalToEmail
300:
                                End If
310:
                            End If
320:
                        End If
330:
                        ' The draft is only displayed; the user sends it.
                        .Display()
340:
                    End With
                End If
350:
            End If
360:
        End If
370:
        Exit Sub
L0:
380:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "ReplyToCallerOfTicketOperation", "")
    End Sub

    ''' <summary>
    ''' Splits "caller|to|resolved|rejected" into a CallerEmailAndToData, so "c|t|1|0" gives
    ''' Resolved 1 and Rejected 0. Empty text gives an empty object. Fewer than four fields raise an
    ''' index error, which goes to the handler and returns Nothing.
    ''' </summary>
    Function GetEmailAndToDataFromText(ByVal strText As String) As CallerEmailAndToData
10:
        On Error GoTo L0
20:
        Dim objType As New CallerEmailAndToData
30:
40:
        If (strText <> "") Then
50:
            Dim varCompilationValues As Object = Split(strText, "|")
60:
            objType.FieldCallerEmail = mCommonCodes.fncNZ(varCompilationValues(0), vbString)
70:
            objType.FieldTo = mCommonCodes.fncNZ(varCompilationValues(1), vbString)
80:
            objType.Resolved = mCommonCodes.fncNZ(varCompilationValues(2), vbInteger)
90:
            objType.Rejected = mCommonCodes.fncNZ(varCompilationValues(3), vbInteger)
100:
        End If
110:
        Return objType
L0:
130:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "GetEmailAndToDataFromText", "")
    End Function

    ''' <summary>
    ''' Case-sensitive match against six built-in SharePoint field names: "ID" returns True, "id"
    ''' returns False.
    ''' </summary>
    Function IsSharePointDefaultFields(ByVal FieldName As String) As Boolean
10:
        On Error GoTo L0
20:
        Dim result As Boolean = False
30:
        Select Case (FieldName)
            Case "ID", "Created", "Modified", "Author", "Editor", "Attachments"
40:
                result = True
50:
        End Select
60:
        Return result
L0:
80:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "IsSharePointDefaultFields", "")
    End Function

End Module
