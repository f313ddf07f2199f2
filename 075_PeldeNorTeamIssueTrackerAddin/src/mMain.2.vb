' Turns Outlook items, selections and folders into pipe-delimited command strings and hands them
' to subExecute, deciding from the subject's issue ID and the monitored folder's action mode
' whether an item updates an existing SharePoint issue or is published as new.
' PublishItemToSharePoint routes each item to subUpdateSharePointIssueItem or
' PublishNewItemToSharePoint, while subPublishItems handles whole folders, multi-item selections
' and single items, raising some tickets directly and batching the rest. The client commands start
' with a code or panel name followed by the encoded Outlook user name and email, and spaces become
' asterisks before dispatch. The admin entry points fall back to the settings-list section when no
' settings site URL is configured, and RefreshMonitorMailFolders rebuilds folder monitoring from
' the team settings.
Imports Microsoft.Office.Interop.Outlook
Imports PeldeNor.TeamIssueTrackerHelper

Partial Public Module mMain

#Region "Variables"

    ''' <summary>
    ''' Caption passed to PopupMessage for each warning popup raised in this module.
    ''' </summary>
    Public Const TOOLBARNAME As String = "Issue Tracker Addin"

#End Region

#Region "Export to Main"
    ''' <summary>
    ''' GetIssueID reads an issue ID from the subject. An ID above zero means an update, which is
    ''' sent only when ActionMode is LANG_UPDATE or LANG_BOTH; otherwise the item is new, which is
    ''' sent only for LANG_NEW or LANG_BOTH. For example, a subject carrying ID 42 in a LANG_NEW
    ''' folder does nothing. For an update, the list key comes from the subject and falls back to
    ''' RegistryKey when it is blank. The parent folder is read under Resume Next, so an item
    ''' without one is skipped. A Nothing item does nothing, and a Nothing objMonitoredFolderData
    ''' ends in the error handler.
    ''' </summary>
    Public Sub PublishItemToSharePoint(ByVal ouiItem As Object, ByVal RegistryKey As String,
                                       ByVal objMonitoredFolderData As cMonitoredFolderData)
10:     On Error GoTo err_Renamed
20:     Dim strListKey As String
30:     Dim oufFolder As MAPIFolder
40:     Dim intIssueID As Integer = 0

60:     If ouiItem Is Nothing = False Then
            'Check for Issue ID
70:         Dim strSubject As String = ouiItem.Subject

80:         intIssueID = GetIssueID(strSubject)

90:         If intIssueID > 0 Then
100:            If objMonitoredFolderData.ActionMode = LANG_UPDATE Or objMonitoredFolderData.ActionMode = LANG_BOTH Then
110:                On Error Resume Next
120:                oufFolder = ouiItem.Parent
130:                Err.Clear()
140:                On Error Resume Next
150:                strListKey = Trim(GetConfiguredSharePointListKeyFromItemSubject(strSubject))
160:                If strListKey = "" Then strListKey = RegistryKey
170:                On Error GoTo err_Renamed

180:                If oufFolder Is Nothing = False Then
190:                    subUpdateSharePointIssueItem(oufFolder, strListKey, ouiItem, intIssueID)
200:                End If
210:            End If
220:        Else
230:            If objMonitoredFolderData.ActionMode = LANG_NEW Or objMonitoredFolderData.ActionMode = LANG_BOTH Then
240:                PublishNewItemToSharePoint(ouiItem, RegistryKey, objMonitoredFolderData)
250:            End If
260:        End If
270:    End If

280:    oufFolder = Nothing

290:    Exit Sub
' Erl returns the numeric line label of the failing step, which is passed to subGlobalErrorHandler
' together with this routine's name.
err_Renamed:
300:    subGlobalErrorHandler(Err, Erl, "Main.PublishItemToSharePoint", "")
    End Sub

    ''' <summary>
    ''' Builds a code-1 command from the current user, the folder's path, store and entry IDs, the
    ''' item's entry ID, the list key, SP_ID, Entry and a snippet, and passes it to subExecute for
    ''' the client program. An empty field follows SP_ID, so the field positions must stay as they
    ''' are for the receiver. If any folder or item property read fails, the routine returns without
    ''' sending anything.
    ''' </summary>
    Public Sub subUpdateSharePointIssueItem(ByVal oufFolder As MAPIFolder, ByVal ConfiguredListKey As String, ByVal ouiItem As Object,
                                            ByVal SP_ID As Integer, Optional ByVal Entry As EmailThreadEntries = Nothing, Optional strSnippetMessage As String = "")
10:     On Error GoTo err_Renamed

20:     If ouiItem Is Nothing Then Exit Sub
        ' These locals are filled under Resume Next, so the single Err.Number check after the
        ' block catches a failure in any of the five reads.
        Dim strFolderPath As String
        Dim strConfiguredListKey As String
        Dim strOutlookStore As String
        Dim strOutlookFolderID As String
        Dim strOutlookItemID As String
        ' Store and entry IDs go into the command raw, while the path, list key and snippet go
        ' through EncodeValue. All spaces in the finished string become asterisks.
        Dim strCommand As String

80:     On Error Resume Next
90:     strFolderPath = oufFolder.FolderPath
100:    strConfiguredListKey = ConfiguredListKey
110:    strOutlookStore = oufFolder.StoreID
120:    strOutlookFolderID = oufFolder.EntryID
130:    strOutlookItemID = ouiItem.EntryID

140:    If Err.Number <> 0 Then Exit Sub
150:    Err.Clear()
160:    On Error GoTo err_Renamed

170:    strCommand = "1" & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" &
                      EncodeValue(strFolderPath) & "|" & strOutlookStore & "|" & strOutlookFolderID & "|" & strOutlookItemID & "|" & EncodeValue(strConfiguredListKey) & "|" &
                      SP_ID & "||" & Entry & "|" & EncodeValue(strSnippetMessage)

190:    subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommand, " ", "*"))

200:    Exit Sub
err_Renamed:
210:    subGlobalErrorHandler(Err, Erl, "mMain.subUpdateSharePointIssueItem", "")
    End Sub

    ''' <summary>
    ''' Sends a code-8 command for an item that has no issue ID yet. The identifier sent is the
    ''' item's EntryID, held in strSubject; if it can't be read or is empty, nothing is sent. After
    ''' RegistryKey come four empty fields and then the folder's default category, type, status,
    ''' technician and SLA, each encoded and followed by a pipe.
    ''' </summary>
    Public Sub PublishNewItemToSharePoint(ByVal ObjItem As Object, ByVal RegistryKey As String,
                                             ByVal objMonitoredFolderData As cMonitoredFolderData)

10:     On Error GoTo err_Renamed

        Dim strCommand As String
        Dim strSubject As String
        Dim strOutlookFolderPath As String
        Dim strOutlookStore As String
        Dim strOutlookFolderID As String

40:     On Error Resume Next
50:     strSubject = ObjItem.EntryID
60:     Err.Clear()

70:     If strSubject <> "" Then
80:         On Error Resume Next
            ' In VB.NET, the As String at the end of this comma list applies to all five names,
            ' not only to strDefaultSLA.
            Dim strDefaultProblemCategory,
            strDefaultProblemType,
            strDefaultStatus,
            strDefaultTechnician,
            strDefaultSLA As String
180:        With objMonitoredFolderData
190:            strDefaultProblemCategory = .DefaultProblemCategory
200:            strDefaultProblemType = .DefaultProblemType
210:            strDefaultStatus = .DefaultStatus
220:            strDefaultTechnician = .DefaultTechnician
                ' These assignments run under Resume Next, so a Nothing objMonitoredFolderData
                ' leaves the defaults unset instead of jumping to the error handler.
                strDefaultSLA = .DefaultSLA
240:        End With

250:        Dim strDefaultData As String = EncodeValue(strDefaultProblemCategory) & "|" & EncodeValue(strDefaultProblemType) & "|" &
                    EncodeValue(strDefaultStatus) & "|" & EncodeValue(strDefaultTechnician) & "|" & EncodeValue(strDefaultSLA) & "|"
260:        strDefaultData = Replace(strDefaultData, " ", "*")

270:        strOutlookFolderPath = ObjItem.Parent.FolderPath
280:        strOutlookStore = ObjItem.Parent.StoreID
290:        strOutlookFolderID = ObjItem.Parent.EntryID

            ' The folder path has its spaces replaced before encoding, and the whole command has
            ' them replaced again. RegistryKey is only space-replaced, not encoded. Resume Next is
            ' still active here, so a failed Parent read leaves empty fields and does not stop the
            ' call to subExecute.
            strCommand = "8" & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" &
                     EncodeValue(Replace(strOutlookFolderPath, " ", "*")) & "|" & strOutlookStore & "|" & strOutlookFolderID & "|" & EncodeValue(strSubject) & "|" &
                     Replace(RegistryKey, " ", "*") & "|||||" & strDefaultData

310:        subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommand, " ", "*"))
320:        Err.Clear()

330:    End If

340:    Exit Sub
err_Renamed:
350:    subGlobalErrorHandler(Err, Erl, "mMain.PublishNewItemToSharePoint", "")
    End Sub

    ''' <summary>
    ''' Handles three kinds of objSelections. A MAPIFolder produces one code-3 command for the whole
    ''' folder, carrying blnSkipProcessedItem as Math.Abs(CInt(True)) = 1 or 0 and, when
    ''' objMonitoredFolderData is given, the five defaults plus ActionMode. A Selection, or any
    ''' other single object, is checked item by item for a TicketID. Ticketless items are either
    ''' raised through RaiseTicketFromEmail or have their EntryIDs joined with CRLF into one code-8
    ''' command. That command is sent only when blnHasSelection is set and strEntryID is non-empty,
    ''' so a selection whose items were all raised or already ticketed sends nothing. The routine
    ''' exits early when the folder path can't be read.
    ''' </summary>
    Public Sub subPublishItems(ByVal oufFolder As MAPIFolder, ByVal ConfiguredListKey As String, ByVal objSelections As Object, Optional ByVal SelectedListCaption As String = "", Optional ByVal blnSkipProcessedItem As Boolean = False,
                               Optional ByVal objMonitoredFolderData As cMonitoredFolderData = Nothing)
10:     On Error GoTo err_Renamed

20:     If objSelections Is Nothing Then Exit Sub

30:     Dim strTicketID As String = ""
40:     Dim strCommand As String = ""
50:     Dim blnHasSelection As Boolean = False
60:     Dim strEntryID As String = ""
70:     Dim strOutlookFolderPath As String = ""

80:     Dim strDefaultProblemCategory As String = ""
90:     Dim strDefaultProblemType As String = ""
100:    Dim strDefaultStatus As String = ""
110:    Dim strDefaultTechnician As String = ""
120:    Dim strDefaultSLA As String = ""
130:    Dim strMessagePassThrough As String = ""

140:    Dim dblAdditionalData As Double = 0

150:    On Error Resume Next
160:    strOutlookFolderPath = Replace(oufFolder.FolderPath, " ", "*")
170:    Err.Clear()
180:    If strOutlookFolderPath = "" Then Exit Sub

190:    On Error GoTo err_Renamed

200:    If TypeOf objSelections Is MAPIFolder Then

210:        If oufFolder Is Nothing = False Then

220:            Dim strDefaultData As String = ""
230:            If objMonitoredFolderData Is Nothing = False Then
240:                With objMonitoredFolderData
250:                    strDefaultProblemCategory = .DefaultProblemCategory
260:                    strDefaultProblemType = .DefaultProblemType
270:                    strDefaultStatus = .DefaultStatus
280:                    strDefaultTechnician = .DefaultTechnician
290:                    strDefaultSLA = .DefaultSLA
300:                    strMessagePassThrough = .ActionMode
310:                End With

320:                strDefaultData = EncodeValue(strDefaultProblemCategory) & "|" & EncodeValue(strDefaultProblemType) & "|" &
                    EncodeValue(strDefaultStatus) & "|" & EncodeValue(strDefaultTechnician) & "|" & EncodeValue(strDefaultSLA) & "|" & EncodeValue(strMessagePassThrough) & "|"
330:                strDefaultData = Replace(strDefaultData, " ", "*")
340:            End If

350:            strCommand = "3" & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & EncodeValue(strOutlookFolderPath) & "|" & oufFolder.StoreID & "|" & oufFolder.EntryID _
                                & "||" & EncodeValue(ConfiguredListKey) & "||" & Math.Abs(CInt(blnSkipProcessedItem)) & "|||" & strDefaultData

360:            subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommand, " ", "*"))

370:        End If

380:    Else
390:        If TypeOf objSelections Is Selection Then

400:            Dim intCnt As Integer = 0
410:            Dim intPassoverCnt As Integer = 0
420:            Dim intLoop As Integer = 0
430:            Dim ObjItem As Object

440:            If objSelections Is Nothing = False Then
450:                blnHasSelection = True
460:                On Error Resume Next
470:                intLoop = objSelections.Count

480:                Err.Clear()
490:                On Error GoTo err_Renamed

500:                If intLoop > 0 Then

510:                    For Each ObjItem In objSelections
                            ' Only items for which IsUnSupportedEmailFormat returns True are
                            ' considered, and items that already have a TicketID are passed over
                            ' without a message. Pre-filling is capped: with
                            ' intAllowPreFillOnTicketFromMail nonzero and
                            ' intMultipleTicketsPreFillingCount at 2, the first two ticketless
                            ' items are raised one by one and the third onward are queued into
                            ' strEntryID. When pre-fill is off or the count is zero, every
                            ' ticketless item is queued.
                            If IsUnSupportedEmailFormat(ObjItem) Then
520:                            strTicketID = GetFieldValueFromItem(ObjItem, "TicketID", VariantType.String, False)
530:                            If strTicketID = "" Then

540:                                intCnt = intCnt + 1
550:                                If objTeamSettings.intAllowPreFillOnTicketFromMail <> 0 And objTeamSettings.intMultipleTicketsPreFillingCount > 0 Then

560:                                    If objTeamSettings.intMultipleTicketsPreFillingCount >= intCnt Then
570:                                        intPassoverCnt = intPassoverCnt + 1
580:                                        RaiseTicketFromEmail(ObjItem, ConfiguredListKey)
590:                                    Else
600:                                        If strEntryID = "" Then
610:                                            strEntryID = ObjItem.EntryID
620:                                        Else
630:                                            strEntryID = strEntryID & vbCrLf & ObjItem.EntryID
640:                                        End If
650:                                    End If
660:                                Else
670:                                    If strEntryID = "" Then
680:                                        strEntryID = ObjItem.EntryID
690:                                    Else
700:                                        strEntryID = strEntryID & vbCrLf & ObjItem.EntryID
710:                                    End If
720:                                End If
730:                            End If

                            End If

740:                    Next

830:                End If
840:            End If

850:        Else
860:            If objSelections Is Nothing = False Then
                    ' For a single object, an existing TicketID triggers a warning with that ID
                    ' substituted for [ID]. Otherwise the item is raised at once, or its EntryID
                    ' becomes the only queued entry. Here intAllowPreFillOnTicketFromMail is
                    ' tested as a Boolean, so any nonzero value enables raising.
                    If IsUnSupportedEmailFormat(objSelections) Then
870:                    strTicketID = GetFieldValueFromItem(objSelections, "TicketID", VariantType.String, False)
880:                    If strTicketID = "" Then

890:                        If objTeamSettings.intAllowPreFillOnTicketFromMail Then
900:                            RaiseTicketFromEmail(objSelections, ConfiguredListKey)
910:                        Else
920:                            blnHasSelection = True
930:                            On Error Resume Next
940:                            strEntryID = objSelections.EntryID
950:                        End If
960:                    Else
970:                        PopupMessage(Replace(LANG_WARNING_TICKET_RAISED_ALREADY_FROM_EMAIL, "[ID]", strTicketID), TOOLBARNAME)
980:                    End If

                    End If

990:            End If
1000:       End If

1010:       If blnHasSelection And strEntryID <> "" Then

1020:           strCommand = "8|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & EncodeValue(Replace(strOutlookFolderPath, " ", "*")) & "|" & oufFolder.StoreID & "|" & oufFolder.EntryID & "|" & EncodeValue(strEntryID) & "|" &
                                       EncodeValue(Replace(ConfiguredListKey, " ", "*"))

1030:           subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommand, " ", "*"))

1040:       End If
1050:   End If

1060:   Exit Sub
err_Renamed:
1070:   subGlobalErrorHandler(Err, Erl, "mMain.subPublishItems", "")

    End Sub


    ''' <summary>
    ''' Maps three admin sections to a panel name: ClientSettingsConnection to TeamDataSource,
    ''' SyncMode to SyncMode and ReplyTemplates to ReplyTemplates. It then sends that name with the
    ''' encoded user name and email; any other section sends nothing.
    ''' </summary>
    Public Sub LoadTeamDataSourcePanel(ByVal iLocalAdminSections As eAdminSections)

10:     On Error GoTo err_Renamed

20:     Dim strCommand As String = ""

30:     If iLocalAdminSections = eAdminSections.ClientSettingsConnection Then
40:         strCommand = "TeamDataSource"
50:     ElseIf iLocalAdminSections = eAdminSections.SyncMode Then
60:         strCommand = "SyncMode"
70:     ElseIf iLocalAdminSections = eAdminSections.ReplyTemplates Then
80:         strCommand = "ReplyTemplates"
90:     End If

100:    If strCommand <> "" Then

            ' The trailing pipe leaves an empty last field after the email.
            strCommand = strCommand & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|"

120:        subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommand, " ", "*"))

130:    End If

140:    Exit Sub
err_Renamed:
150:    subGlobalErrorHandler(Err, Erl, "Main.LoadTeamDataSourcePanel", "")
    End Sub

    ''' <summary>
    ''' Opens the admin program at the requested section only once a SharePoint settings site URL
    ''' exists. Without one, the user is warned (unless they asked for the settings list itself) and
    ''' sent to SharePointSettingsList instead. The chosen section is stored in the shared
    ''' iAdminSections before dispatch, and nothing happens when objTeamSettings is Nothing.
    ''' </summary>
    Public Sub subLoadSection(ByVal iLocalAdminSections As eAdminSections)

10:     On Error GoTo err_Renamed

20:     If objTeamSettings Is Nothing = True Then Exit Sub

30:     If Trim(objTeamSettings.SharePointSettingsSiteURL) <> "" Then
40:         iAdminSections = iLocalAdminSections
50:     Else
60:         If iLocalAdminSections <> eAdminSections.SharePointSettingsList Then
70:             PopupMessage(LANG_WARNING_SETUP_SETTINGS_LIST_FIRST, TOOLBARNAME)
80:         End If
90:         iAdminSections = eAdminSections.SharePointSettingsList
100:    End If

        ' The enum value itself is passed as the argument, unlike the client commands, which are
        ' pipe-delimited strings.
        subExecute("PeldeNor.TeamIssueTrackerAdmin", iAdminSections)

120:    Exit Sub
err_Renamed:
130:    subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub


    ''' <summary>
    ''' Shows frmOutgoingAccounts modally when the settings site URL is set. Otherwise it always
    ''' warns and redirects to the settings list, as subLoadSection does, but with no exception for
    ''' the requested section.
    ''' </summary>
    Public Sub SetOutgoingAccounts()

10:     On Error GoTo err_Renamed

20:     If objTeamSettings Is Nothing = True Then Exit Sub

30:     If Trim(objTeamSettings.SharePointSettingsSiteURL) <> "" Then
40:         Dim objOutgoingAccounts As New frmOutgoingAccounts
50:         objOutgoingAccounts.ShowDialog()
60:         objOutgoingAccounts = Nothing
70:     Else
80:         PopupMessage(LANG_WARNING_SETUP_SETTINGS_LIST_FIRST, TOOLBARNAME)
90:         iAdminSections = eAdminSections.SharePointSettingsList
100:        subExecute("PeldeNor.TeamIssueTrackerAdmin", iAdminSections)
110:    End If

120:    Exit Sub
err_Renamed:
130:    subGlobalErrorHandler(Err, Erl, "Main.SetOutgoingAccounts", "")
    End Sub

#End Region

    ''' <summary>
    ''' Monitoring is stopped before colFolderMonitors is emptied and set to Nothing, so
    ''' subMonitorFolders is called with no collection in place. It runs only if at least one
    ''' monitored folder is configured; with an empty list, monitoring stays off. objTeamSettings
    ''' must be set, or the Count read jumps to the error handler.
    ''' </summary>
    Public Sub RefreshMonitorMailFolders()

10:     On Error GoTo err_Renamed

20:     StopAutomatedMonitoring()

30:     If colFolderMonitors Is Nothing = False Then
40:         colFolderMonitors.Clear()
50:     End If
60:     colFolderMonitors = Nothing

70:     If objTeamSettings.objMonitoredFolderSettingsList.dicList.Count > 0 Then
80:         subMonitorFolders()
90:     End If

100:    Exit Sub
err_Renamed:
110:    subGlobalErrorHandler(Err, Erl, "mMain.RefreshMonitorMailFolders", "")
    End Sub

    ''' <summary>
    ''' Both MailItem and PostItem count as mail; Nothing or any other type returns False.
    ''' </summary>
    Public Function IsMailItem(ByVal objEmail As Object) As Boolean

10:     On Error GoTo err_Renamed

20:     If TypeOf objEmail Is MailItem Or TypeOf objEmail Is PostItem Then
30:         IsMailItem = True
40:     Else
50:         IsMailItem = False
60:     End If

70:     Exit Function

err_Renamed:
80:     subGlobalErrorHandler(Err, Erl, "mMain.IsMailItem", "")
    End Function

End Module
