' Runs as a helper launched from Outlook with a pipe-delimited command line, and publishes Outlook
' items to SharePoint lists. Main reads the user identity, local and team settings and language
' phrases, then picks one path: the settings dialog, a team-settings sync, or, once the session is
' valid, publishing the selected items, deleting a published item, or publishing a whole folder.
' Main sets module-level state (SelectedKey, blnCommonList, intOutlookItemType, RootFolderStoreID,
' objRdoSession, objSelectedConfigureList) that PublishWholeFolder, CreateUpdateItemToSharePoint
' and ToSharePoint read, so those routines need Main to run first. Outcomes go back through
' subSendMessage, often as a response code plus the path of a temp file holding pipe-separated
' details.
Imports PeldeNor.SharePointPublisherHelper
Imports PeldeNor.SharePointPublisherHelper.mVariables
Imports PeldeNor.SharePointPublisherHelper.mCommonCodes
Imports PeldeNor.SharePointPublisherHelper.mSharePoint
Imports PeldeNor.SharePointPublisherHelper.mFileHandling
Imports PeldeNor.SharePointPublisherHelper.modErrorHandling
Imports PeldeNor.SharePointPublisherHelper.mRedemption
Imports PeldeNor.SharePointPublisherHelper.mGenericLang
Imports PeldeNor.SharePointPublisherHelper.mOutlookSupportedFields
Imports PeldeNor.SharePointPublisherHelper.mLicense
Imports PeldeNor.SharePointPublisherHelper.mOutlookCode
Imports PeldeNor.SharePointPublisherHelper.mLanguages
Imports System.Net
Public Module mMain
    ''' <summary>
    ''' Asterisks in the command line become spaces and the text is split on "|": field 0 is the
    ''' action mode, 1 and 2 the user name and email, 3 to 5 the root folder path, store ID and
    ''' folder entry ID, 6 the item entry IDs, 7 the list key, 8 the common-list flag, 9 the old
    ''' published ID, 10 the skip flag and 11 the item type. The keywords TeamDataSource, SyncMode
    ''' and SupportSubscription are matched anywhere in the whole input, not in a fixed field.
    ''' </summary>
    Sub Main()
10:     On Error GoTo Err_Handler

        'Get Command parameters that includes the action,Store ID and entry ID of the current list
        Dim intActionMode As enActionMode
70:     Dim strItemEntryIDs As String = ""
        ' Untyped because it receives the array from splitting field 6 on CRLF. "A" CRLF "B" CRLF
        ' gives "A", "B" and "", and the publish loop skips the empty entry.
        Dim strItemEntryIDsUncoded
        Dim varItemEntryID As String
90:     Dim intOldPublishedID As Integer = 0
110:    Dim intSkipProcessedItem As Integer = 0
120:    Dim blnClientSessionValid As Boolean = False

150:    Application.EnableVisualStyles()
160:    Application.DoEvents()
        ' Indexing past the end raises an error. Fields 1, 2 and 9 to 11 are read under Resume
        ' Next, so a short input leaves their defaults. Fields 0 and 3 to 8 are read under
        ' Err_Handler, so if one is missing the global handler runs.
        Dim SplitParams
170:    Dim strInput As String = Command()
180:    If strInput = "" Then
190:        MsgBox("This application is designed to be executed from Outlook!", vbCritical, "AssistMySharePoint Publisher Helper")
200:        Exit Sub
210:    End If
220:    strInput = Trim(Replace(strInput, "*", " "))
        'Retrieve parameters from command line
230:    SplitParams = Split(strInput, "|")
240:    On Error Resume Next
250:    OutlookCurrentUserName = DecodeValue(fNZ(SplitParams(1), VariantType.Char))
260:    OutlookCurrentUserEmail = DecodeValue(fNZ(SplitParams(2), VariantType.Char))
270:    Err.Clear()
        ' This still runs under the Resume Next started above, so a registry read failure does not
        ' stop startup and "0" is the fallback.
        intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")
        'Initialize language phrases
280:    InitializeLanguagePhrases()

290:    On Error GoTo Err_Handler

300:    LoadSupportFields()

        'Load Local settings
310:    objTeamSettings = New cTeamSettings
320:    objTeamSettings.ReadAllSettingsFromRegistry()
330:    objMySettings = New cMySettings
340:    objMySettings.ReadSettings()
350:    showProgressDialog()
        ' This allows TLS 1.0, 1.1 and 1.2 for all later web requests in the process. It must be
        ' set before any SharePoint call, including the session check below.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        'If the user has not yet completed the configuration or syncing from SharePoint List, then reset

360:    If Trim(objMySettings.SharePointSettingsSiteURL) = "" Or InStr(strInput, "TeamDataSource") > 0 Then
370:        objUISettings = New cUISettings()
380:        EndProgressDialog()
390:        frmManagerSettings.ShowDialog()
400:    ElseIf InStr(strInput, "SyncMode") > 0 Then
410:        EndProgressDialog()
420:        SyncTeamSettingsFromSharePointList()
430:        subSendMessage(EnHelperResponseCode.SYNCED_AFTER_RUNNING_CACHEMANAGER)
440:        GoTo cleanUp
450:    Else
            'Is user has access rights to the list and the defined SharePoint List Site URL?
            'If so, refresh identity/s from site and check again
460:        blnClientSessionValid = ValidSession.IsValidSession()

470:        If blnClientSessionValid = False Then 'If the current does not have any role matching the available in SharePoint List then sync authorized roles from SharePoint List
480:            blnClientSessionValid = objTeamSettings.ReadTeamSettingsFromSharePoint(False)
490:        End If

500:        If blnClientSessionValid = True Then 'If the current has a role in authorized User Role List then

510:            If InStr(strInput, "SupportSubscription") > 0 Then
520:                EndProgressDialog()
530:                ShowSupportSubscription()
540:            Else

                    'Retrieve params "|" demiliting
550:                intActionMode = fNZ(SplitParams(0), vbInteger)
560:                strRootFolderPath = fNZ(SplitParams(3), VariantType.Char)
570:                RootFolderStoreID = fNZ(SplitParams(4), VariantType.Char)
580:                RootFolderEntryID = fNZ(SplitParams(5), VariantType.Char)

590:                strItemEntryIDs = fNZ(SplitParams(6), VariantType.Char)
600:                strItemEntryIDsUncoded = Split(strItemEntryIDs, vbCrLf)
                    ' Used below to look up the configured list. For a whole-folder publish,
                    ' PublishWholeFolder later overwrites it with the list's site URL and name.
                    SelectedKey = fNZ(SplitParams(7), VariantType.Char)
610:                blnCommonList = fNZ(SplitParams(8), vbBoolean)

620:                On Error Resume Next
630:                intOldPublishedID = fNZ(SplitParams(9), vbInteger)
640:                intSkipProcessedItem = fNZ(SplitParams(10), VariantType.Char)
                    ' Read under Resume Next. It feeds the common-list lookup and is written as an
                    ' integer into ToSharePoint's result file.
                    intOutlookItemType = fNZ(SplitParams(11), VariantType.Char)

650:                Err.Clear()
660:                funcStartRedemption()


670:                If objRdoSession Is Nothing Then
                        ' Only called when funcStartRedemption left no session. Errors are still
                        ' suppressed at this point, so a failed start is caught only when later
                        ' RDO calls find no session or item.
                        StartRdoSession()
                    End If


                    'Retrieve Configured List base on supplied parameter "SelectedKey" and "blnCommonList"

                    'Set variable objSelectedConfigureList as global variable for repetitive usage to improve performance
680:                On Error GoTo Err_Handler
690:                objSelectedConfigureList = New cConfiguredList

700:                If blnCommonList = True Then

710:                    On Error Resume Next
720:                    objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKeyAndItemType(intOutlookItemType, SelectedKey)

730:                    If objSelectedConfigureList Is Nothing Then
                            'Try Legacy value by search the configuree list from key Folder Path and List Key Match or Folder Path Match
740:                        objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey2_RDO(strRootFolderPath, SelectedKey)
750:                    End If

760:                Else
770:                    objSelectedConfigureList = objTeamSettings.GetConfigureListFromKey(SelectedKey)
780:                End If
790:                On Error GoTo Err_Handler
800:                If objSelectedConfigureList Is Nothing Then
810:                    subSendMessage("Unexpected Error! Please sync the Team Settings and try again!")
820:                    GoTo cleanUp
830:                End If

840:                objSharePoint = New cSharePointConnection

                    'Parse EntryIDs here

850:                If intActionMode = EnActionMode.PublishToSharePoint Or intActionMode = EnActionMode.CheckOutAndOpenLocally Then
860:                    For Each varItemEntryID In strItemEntryIDsUncoded
870:                        If varItemEntryID <> "" Then
880:                            CreateUpdateItemToSharePoint(RootFolderStoreID, varItemEntryID)
890:                        End If
900:                    Next
910:                ElseIf intActionMode = EnActionMode.DeleteItemFromSharePoint Then 'Delete item from SharePoint
920:                    If intOldPublishedID > 0 Then
930:                        If DeleteItemFromSharePoint(intOldPublishedID) Then
940:                            Dim strSettingFilePath As String = GetTempFullFilePath()
950:                            Dim strMessage As String = ""

960:                            strMessage = strItemEntryIDs & "|" & RootFolderStoreID & "|" & intOldPublishedID & "|"

970:                            My.Computer.FileSystem.WriteAllText(strSettingFilePath, strMessage, False)

980:                            subSendMessage(EnHelperResponseCode.SHAREPOINT_ITEM_DELETED & "|" & strSettingFilePath & "|")
990:                        End If
1000:                   End If

1010:               ElseIf intActionMode = EnActionMode.PublishedWholeFolder Then

1020:                   PublishWholeFolder(objSelectedConfigureList, intSkipProcessedItem)

1030:                   If objTeamSettings.OpenPublishedItemInWebBrowser Then
                            'can be in other language format
1050:                       Dim strViewAllItemsInListURL As String = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/" & objSelectedConfigureList.ListName & "/AllItems.aspx"

                            'Open Default Web Browser with file path
1060:                       On Error Resume Next
1070:                       Process.Start(strViewAllItemsInListURL)
1080:                       Err.Clear()
1090:                   End If
1100:               End If
1110:           End If
1120:       Else
1130:           subSendMessage(EnHelperResponseCode.SESSION_EXPIRED)
1140:       End If
1150:   End If
' Reached by falling through and by the GoTo jumps from the sync path and the missing-list path.
' It closes the progress dialog and calls subEnd.
cleanUp:
        'Terminate Progress Dialog Box
1160:   EndProgressDialog()
1170:   subEnd()
1180:   Exit Sub
' Each statement carries a numeric label, so Erl tells the global handler which step failed. An
' error skips the cleanUp steps above.
Err_Handler:
1190:   subGlobalErrorHandler(Err, Erl, "App.Main", "")
    End Sub

    ''' <summary>
    ''' First tries to open the source folder by its stored entry and store IDs, and falls back to a
    ''' folder path. It then walks every item, sending each supported one to ToSharePoint in batch
    ''' mode with the caller's skip flag. SelectedKey is rebuilt as site URL + "/" + list name (site
    ''' S, list L gives "S/L"), and ToSharePoint writes that value into each result file.
    ''' </summary>
    Public Sub PublishWholeFolder(objConfigureList As cConfiguredList, Optional intSkipProcessedItem As Integer = 0)

10:     On Error GoTo Err_Handler

        Dim objItem As Object
30:     Dim lngTotalCount As Long = 0 'used as a counter of processed items.
        ' Counts every item in the folder, supported or not, and is used as the progress maximum
        ' and the [Y] value. Only supported items advance the bar, so with 10 items of which 7 are
        ' supported, the bar stops at 7 of 10.
        Dim lngFlagItemsCount As Long

        ' Starts as Nothing so that the Is Nothing checks still work when both lookups fail under
        ' Resume Next.
        Dim objOutlookSourceFolder As Object = Nothing
50:     SelectedKey = objConfigureList.ListSiteURL & "/" & objConfigureList.ListName

70:     On Error Resume Next
80:     objOutlookSourceFolder = objRdoSession.GetFolderFromID(RootFolderEntryID, RootFolderStoreID)
90:     Err.Clear()

100:    If objOutlookSourceFolder Is Nothing Then
            'Dont go funcFolderFromPath if the objRDOOutlookSourceFolder is setup for recovery calls for Redemption as the speed for Redemption is so slow for big folder
110:        If strRootFolderPath = "" Then
                ' The configured list's folder path is used only when the command line gave no
                ' path.
                strRootFolderPath = objConfigureList.strFolderPath
            End If

120:        If strRootFolderPath <> "" Then
130:            On Error Resume Next
140:            objOutlookSourceFolder = funcFolderFromPath(strRootFolderPath, False)
150:            Err.Clear()
160:        End If
170:    End If
180:    On Error GoTo Err_Handler

190:    If Not objOutlookSourceFolder Is Nothing Then

200:        lngFlagItemsCount = objOutlookSourceFolder.Items.Count

210:        If lngFlagItemsCount > 0 Then

220:            Dim objfrmProgressDialog2 As New frmProgressDialog2
230:            On Error Resume Next

240:            objfrmProgressDialog2.pb.Maximum = lngFlagItemsCount
250:            objfrmProgressDialog2.pb.Minimum = 0
260:            objfrmProgressDialog2.Show()
270:            For Each objItem In objOutlookSourceFolder.Items
280:                If blnSkipBatchProcessing = True Then
                        ' The flag is checked before each item, so setting it stops the loop at
                        ' the next item. Items already published stay published, and the
                        ' folder-published code is still sent if any supported item was counted.
                        Exit For
                    End If
290:                If IsSupportedOutlookItem(objItem) Then
300:                    Application.DoEvents()
310:                    lngTotalCount = lngTotalCount + 1
320:                    On Error Resume Next
330:                    objfrmProgressDialog2.pb.Value = lngTotalCount
340:                    objfrmProgressDialog2.lblProgress.Text = Replace(Replace(LANG_CHECKING_UNPROCESSED_ITEM, "[X]", lngTotalCount), "[Y]", lngFlagItemsCount)
350:                    If ToSharePoint(objItem, False, intSkipProcessedItem, True, RootFolderStoreID, objItem.EntryID) Then
360:                        objfrmProgressDialog2.lblProgress.Text = Replace(Replace(LANG_PUBLISHING_ITEM, "[X]", lngTotalCount), "[Y]", lngFlagItemsCount)

370:                    End If

380:                End If
390:            Next objItem

400:            On Error Resume Next
410:            objfrmProgressDialog2.Close()
420:            objfrmProgressDialog2 = Nothing
430:            Err.Clear()

440:            If lngTotalCount > 0 Then
450:                subSendMessage(EnHelperResponseCode.SHAREPOINT_FOLDER_PUBLISHED)
460:            End If
470:        End If
480:    End If

' Only reached by falling through. It releases the folder reference.
cleanUp:
490:    objOutlookSourceFolder = Nothing

500:    Exit Sub
' Hands the error and its label to the global handler. When the handler returns, the progress form
' and folder reference are left as they are.
Err_Handler:
510:    subGlobalErrorHandler(Err, Erl, "App.PublishWholeFolder", "")
    End Sub

    ''' <summary>
    ''' Upper-cases MessageClass and looks for substrings, so derived classes also match. For
    ''' example, "IPM.Note.SMIME" becomes "IPM.NOTE.SMIME" and contains "IPM.NOTE".
    ''' "IPM.Schedule.Meeting.Resp.Pos" matches none of the patterns and gives False.
    ''' </summary>
    Public Function IsSupportedOutlookItem(ouiItem As Object) As Boolean
10:     On Error GoTo Err_Handler

20:     Dim blnReturn As Boolean = False
30:     Dim strMessageClass As String = ""

40:     strMessageClass = UCase(ouiItem.MessageClass)


50:     If InStr(strMessageClass, "IPM.NOTE") > 0 Or InStr(strMessageClass, "IPM.ACTIVITY") > 0 _
        Or InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.TASK") > 0 _
        Or InStr(strMessageClass, "IPM.CONTACT") > 0 Or InStr(strMessageClass, "IPM.POST") > 0 _
        Or InStr(strMessageClass, "IPM.SCHEDULE.MEETING.REQUEST") > 0 _
        Then
60:         blnReturn = True
70:     End If
80:     Return blnReturn
' An item without a readable MessageClass lands here. When the handler returns, the function ends
' with its default value of False.
Err_Handler:
100:    subGlobalErrorHandler(Err, Erl, "App.IsSupportedOutlookItem", "")
    End Function

    ''' <summary>
    ''' Opens one message by entry and store ID with errors suppressed, so an ID that cannot be
    ''' opened is skipped silently. The item is published outside batch mode with no skip, and the
    ''' browser flag comes from the team settings.
    ''' </summary>
    Public Sub CreateUpdateItemToSharePoint(StoreID As String, EntryID As String)
10:     On Error GoTo Err_Handler
20:     Dim ouiItem As Object = Nothing
        Dim blnOpenInBrowser As Boolean
30:     On Error Resume Next
40:     ouiItem = objRdoSession.GetMessageFromID(EntryID, StoreID)
50:     Err.Clear()

60:     blnOpenInBrowser = False

70:     blnOpenInBrowser = (objTeamSettings.OpenPublishedItemInWebBrowser)

80:     If Not ouiItem Is Nothing Then
90:         ToSharePoint(ouiItem, blnOpenInBrowser, 0, False, StoreID, EntryID)
100:    End If
' Reached only by falling through. It drops the item reference.
cleanUp:
110:    ouiItem = Nothing
120:    Exit Sub
' An error here ends this item's processing. The caller's loop in Main then moves on to the next
' entry ID.
Err_Handler:
130:    subGlobalErrorHandler(Err, Erl, "CreateUpdateItemToSharePoint", "")
    End Sub
    ''' <summary>
    ''' Returns True only when the item carries a non-empty SharePointItemID and its stored site and
    ''' list match the configured list, ignoring case. For example, stored list "tasks" against
    ''' configured "Tasks" gives True, while an empty item ID gives False whatever the site and
    ''' list.
    ''' </summary>
    Public Function IsToUpdatePublishedItemConfirmsToAppliedConfiguredList(objItem As Object, objConfiguredList As cConfiguredList) As Boolean
10:     On Error GoTo Err_Handler
        ' The three values are read from properties saved on the Outlook item by an earlier
        ' publish.
        Dim strSavedListSiteURL As String
        Dim strSavedListName As String
        Dim strSharePointItemID As String
50:     Dim blnReturn As Boolean = False

60:     On Error GoTo Err_Handler

70:     strSharePointItemID = GetFieldValueFromItemRDO(objItem, "SharePointItemID", vbString, False)
80:     strSavedListSiteURL = GetFieldValueFromItemRDO(objItem, "SharePointSite", vbString, False)
90:     strSavedListName = GetFieldValueFromItemRDO(objItem, "SharePointList", vbString, False)
100:    If strSharePointItemID <> "" Then

110:        If (LCase(objConfiguredList.ListSiteURL) = LCase(strSavedListSiteURL)) And LCase(objConfiguredList.ListName) = LCase(strSavedListName) Then
120:            blnReturn = True
130:        End If

140:    End If
        Return blnReturn
' When the handler returns, the function yields False, and ToSharePoint then treats the item as
' published to a different list.
Err_Handler:
160:    subGlobalErrorHandler(Err, Erl, "mMain.IsToUpdatePublishedItemConfirmsToAppliedConfiguredList", "")
    End Function

    ''' <summary>
    ''' FromItem returns the item's existing SharePoint ID, or 0 if it has none. A positive ID with
    ''' the skip flag set returns False. A positive ID for a different list either reports "already
    ''' published" and returns False (when republishing is disallowed), or resets the ID to 0 and
    ''' adds the item again. The same list gives an update. With no ID the item is added. If a
    ''' positive ID results, a temp file of pipe-separated details is written and its path is sent.
    ''' The function returns True even when nothing was published.
    ''' </summary>
    Public Function ToSharePoint(ouiItem As Object, Optional blnOpenInBrowser As Boolean = False, Optional intSkipProcessedItem As Integer = 0, Optional blnBatchMode As Boolean = False, Optional StoreID As String = "", Optional EntryID As String = "") As Boolean
10:     On Error GoTo Err_Handler

        Dim objData As cData
30:     Dim intItemID As Integer = 0

50:     Dim blnIsEmailItem As Boolean = False

60:     Dim strOuiItemSubject As String = ""
        Dim strOuiItemMessageClass As String = ""
        ' True whenever a new SharePoint ID was produced. This chooses the ALREADY_PUBLISHED
        ' message, which also includes the open-in-browser flag, over the UPDATE message. Example:
        ' stored ID 12, update returns 15, so ID 15 and True. Update returns 12 or 0, so ID 12 and
        ' False.
        Dim blnOverrideSkipExistingEntry As Boolean


70:     If Not ouiItem Is Nothing Then
            With ouiItem

                ' Upper-casing lets the InStr checks match any casing. IPM.NOTE and IPM.POST items
                ' are flagged as email for the SharePoint write.
                strOuiItemMessageClass = UCase(.MessageClass)

80:             If (InStr(strOuiItemMessageClass, "IPM.NOTE")) Or (InStr(strOuiItemMessageClass, "IPM.POST") > 0) Then blnIsEmailItem = True

110:            On Error Resume Next

120:            strOuiItemSubject = .Subject
130:            If strOuiItemSubject <> "" Then
                    ' Wraps the subject for the [X] slot of the already-published message:
                    ' "Budget" becomes " 'Budget' ". An empty or unreadable subject stays empty.
                    strOuiItemSubject = " '" & strOuiItemSubject & "' "
                End If

140:            Err.Clear()

150:            On Error GoTo Err_Handler

160:            objData = New cData
170:            intItemID = objData.FromItem(ouiItem)
180:            Dim intNewItemID As Integer = 0

190:            If intItemID > 0 Then

200:                If intSkipProcessedItem Then
                        ' Skipping happens only for items that already have a SharePoint ID. In
                        ' PublishWholeFolder this keeps the progress label on "checking" rather
                        ' than switching it to "publishing".
                        Return False
                    End If

210:                If IsToUpdatePublishedItemConfirmsToAppliedConfiguredList(ouiItem, objSelectedConfigureList) = False Then

220:                    If objTeamSettings.intDontAllowRepublish Then
230:                        subSendMessage(Replace(LANG_ITEM_ALREADY_PUBLISHED_EARLIER, "[X]", strOuiItemSubject))
240:                        Return 0
250:                    Else  'Double Republish in but to different 
260:                        intItemID = 0
270:                        GoTo ProceedtoSharePointPublish
280:                    End If
290:                Else
300:                    blnOverrideSkipExistingEntry = False
310:                    intNewItemID = objData.ToSharePoint(mSharePoint.SharePointActionMode.Update, intItemID, blnIsEmailItem)
320:                    If (intNewItemID > 0) And (intNewItemID <> intItemID) Then
330:                        intItemID = intNewItemID
340:                        blnOverrideSkipExistingEntry = True
350:                    End If
360:                End If
370:            Else
' Reached both by items never published and, via GoTo with the ID reset to 0, by items being
' republished to a different list. Any positive new ID marks the result as a new entry.
ProceedtoSharePointPublish:
380:                intNewItemID = objData.ToSharePoint(mSharePoint.SharePointActionMode.Add, intItemID, blnIsEmailItem)
390:                If intNewItemID > 0 Then blnOverrideSkipExistingEntry = True
400:            End If
410:            On Error GoTo Err_Handler
420:            If intItemID = 0 Then
430:                intItemID = intNewItemID
440:            End If
450:            If intItemID > 0 Then
470:                If blnOverrideSkipExistingEntry Then

1230:                   Dim strSettingFilePath As String = GetTempFullFilePath()
1240:                   Dim strMessage As String = ""
1250:                   strMessage = EntryID & "|" & StoreID & "|" & intItemID & "|" & SelectedKey & "|" & CInt(blnCommonList) & "|" & CInt(intOutlookItemType) & "|" & CInt(blnOpenInBrowser) & "|" & CInt(blnBatchMode) & "|"
1260:                   My.Computer.FileSystem.WriteAllText(strSettingFilePath, strMessage, False)
1270:                   subSendMessage(EnHelperResponseCode.SHAREPOINT_ITEM_ALREADY_PUBLISHED & "|" & strSettingFilePath & "|")
520:                Else

1500:                   Dim strSettingFilePath As String = GetTempFullFilePath()
1510:                   Dim strMessage As String = ""
1520:                   strMessage = EntryID & "|" & StoreID & "|" & intItemID & "|" & SelectedKey & "|" & CInt(blnCommonList) & "|" & CInt(intOutlookItemType) & "|" & CInt(blnBatchMode) & "|"
1530:                   My.Computer.FileSystem.WriteAllText(strSettingFilePath, strMessage, False)
1540:                   subSendMessage(EnHelperResponseCode.SHAREPOINT_UPDATE_TO_SHAREPOINT & "|" & strSettingFilePath & "|")
570:                End If
580:            End If
            End With
590:    End If

600:    Return True
cleanUp:
610:    objData = Nothing
620:    Exit Function
' Errors after the subject step land here. When the handler returns, the function yields its
' default value of False, so PublishWholeFolder leaves the label unchanged and moves to the next
' item.
Err_Handler:
630:    subGlobalErrorHandler(Err, Erl, "ToSharePoint", "")
    End Function

End Module
