' Ribbon handlers in an Outlook add-in that connect the current Outlook selection to configured
' SharePoint issue lists. Publish, update and mark-complete commands turn the active Inspector or
' Explorer selection into an item or collection, and sometimes a folder. They find the list by
' reading an issue ID and prefix code from the subject, then pass the work to helper routines. The
' shared objTeamSettings gates these commands: CheckIfConnectedToExistingSettings loads it from
' the local cache and must return True before the update, mark-complete and automation commands
' run. Other routines send pipe-separated commands to PeldeNor.TeamIssueTrackerAdmin or delete
' cached per-site registry keys, and Explorer/Inspector references are passed to ReleaseCOM only
' when intOutlookVersion is above 14.
Imports PeldeNor.TeamIssueTrackerHelper
Imports PeldeNor.TeamIssueTrackerHelper.mVariables
Imports PeldeNor.TeamIssueTrackerHelper.mCommonCodes
Imports PeldeNor.TeamIssueTrackerHelper.mOutlookCode
Imports PeldeNor.TeamIssueTrackerHelper.modErrorHandling
Imports PeldeNor.TeamIssueTrackerHelper.mFileHandling
Imports PeldeNor.TeamIssueTrackerHelper.mRegistry
Imports PeldeNor.TeamIssueTrackerHelper.mCollaboration
Imports PeldeNor.TeamIssueTrackerHelper.mThreading
Imports PeldeNor.TeamIssueTrackerHelper.mLanguages
Imports PeldeNor.TeamIssueTrackerHelper.mDateHandling
Imports PeldeNor.TeamIssueTrackerHelper.mRedemption
Imports PeldeNor.TeamIssueTrackerHelper.mUIHandling
Imports Microsoft.Office.Interop
Imports PeldeNor.TeamIssueTrackerHelper.cConstants
Imports PeldeNor.TeamIssueTrackerHelper.mDragNDrop
Imports PeldeNor.TeamIssueTrackerHelper.mXMLHandling

Partial Public Module mMain

    ''' <summary>
    ''' Marker that can appear anywhere in the registry-key argument of PublishItems_Ribbon; if
    ''' present, the whole current folder is published and the marker is removed before the key is
    ''' used, so "*FOLDER*MyList" becomes folder mode with key "MyList".
    ''' </summary>
    Public Const CONST_FOLDER_MODE_TAG As String = "*FOLDER*"
    ''' <summary>
    ''' Caption for the "prefix code is invalid" popups in the update and mark-complete commands.
    ''' </summary>
    Public Const PRODUCTNAME As String = "Team Issue Tracker"

    ''' <summary>
    ''' Works out what to publish. In an Inspector it uses the open item and its Parent folder. In
    ''' an Explorer it uses the single selected item, or the whole Selection collection when the
    ''' count is anything but 1. In folder mode it passes the current folder as both target and
    ''' container. subPublishItems is called only when both the item/collection and the folder were
    ''' found, and it receives the stripped key twice. Errors on the Inspector path are suppressed,
    ''' so if no item is open the folder stays Nothing and nothing is published.
    ''' </summary>
    Public Sub PublishItems_Ribbon(ByVal blnExplorer As Boolean, ByVal strRegistryKey As String)
10:     On Error GoTo ErrorHandler
        ' Set only by the presence of CONST_FOLDER_MODE_TAG; folder mode always reads from the
        ' active Explorer, even when blnExplorer is False.
        Dim blnFolderMode As Boolean
20:     Dim objOutlookItemOrCollection As Object = Nothing
30:     Dim objOutlookCurrentFolder As Outlook.MAPIFolder = Nothing
40:     Dim objOutlookCurrentInspector As Outlook.Inspector = Nothing
50:     Dim objOutlookCurrentExplorer As Outlook.Explorer = Nothing

60:     If objTeamSettings Is Nothing Then Exit Sub

80:     If InStr(strRegistryKey, CONST_FOLDER_MODE_TAG) > 0 Then
90:         blnFolderMode = True
        End If
110:    strRegistryKey = Replace(strRegistryKey, CONST_FOLDER_MODE_TAG, "")

120:    If blnFolderMode = False Then

130:        If blnExplorer = False Then
                'User clicked on a button in the ribbon Inspector
140:            On Error Resume Next 'Just in case the have scrolled away from an item
150:            objOutlookCurrentInspector = oua.ActiveInspector
160:            objOutlookItemOrCollection = objOutlookCurrentInspector.CurrentItem
170:            Err.Clear()
180:            objOutlookCurrentFolder = objOutlookItemOrCollection.Parent

            Else
                'User clicked on a button in the ribbon Explorer
200:            objOutlookCurrentExplorer = oua.ActiveExplorer
210:            If objOutlookCurrentExplorer.Selection.Count = 1 Then 'Whether to publish an item or a collection of items
220:                objOutlookItemOrCollection = objOutlookCurrentExplorer.Selection.Item(1)
                Else
240:                objOutlookItemOrCollection = objOutlookCurrentExplorer.Selection
                End If
260:            objOutlookCurrentFolder = objOutlookCurrentExplorer.CurrentFolder
            End If

        Else
            'The *FOLDER* tag was provided
290:        objOutlookCurrentExplorer = oua.ActiveExplorer 'Only available for explorers
300:        objOutlookCurrentFolder = objOutlookCurrentExplorer.CurrentFolder
310:        objOutlookItemOrCollection = objOutlookCurrentExplorer.CurrentFolder

        End If

330:    If objOutlookItemOrCollection IsNot Nothing And objOutlookCurrentFolder IsNot Nothing Then
340:        subPublishItems(objOutlookCurrentFolder, strRegistryKey, objOutlookItemOrCollection, strRegistryKey, False, Nothing)
        End If

360:    ReleaseCOM(objOutlookItemOrCollection)
370:    objOutlookItemOrCollection = Nothing

380:    If intOutlookVersion > 14 Then Call ReleaseCOM(objOutlookCurrentInspector)
390:    objOutlookCurrentInspector = Nothing

410:    objOutlookCurrentFolder = Nothing

420:    If intOutlookVersion > 14 Then Call ReleaseCOM(objOutlookCurrentExplorer)
430:    objOutlookCurrentExplorer = Nothing

440:    Exit Sub

' Failures are reported with the numeric line label from Erl(), so the labels above must stay
' unique within the routine.
ErrorHandler:
450:    Call subGlobalErrorHandler(Err, Erl(), "mMain.PublishItems_Ribbon", "")
    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no active Explorer or the selection is empty, and the single
    ''' item when exactly one is selected. With several selected, it returns only item 1 unless
    ''' blnAllowSelection is True, in which case the Selection collection itself is returned; for
    ''' example, three selected mails with the default argument give just the first mail. Every
    ''' error is suppressed by On Error Resume Next, so callers must check for Nothing.
    ''' </summary>
    Public Function GetCurrentSelectedItemExplorer(Optional ByVal blnAllowSelection As Boolean = False)
10:     Dim objOutlookItemOrCollection As Object = Nothing
20:     Dim objOutlookCurrentExplorer As Object = Nothing

        'User clicked on an item in an explorer
30:     On Error Resume Next
40:     objOutlookCurrentExplorer = oua.ActiveExplorer
50:     If objOutlookCurrentExplorer.Selection.Count > 0 Then
60:         If objOutlookCurrentExplorer.Selection.Count = 1 Then 'Whether to publish an item or a collection of items
70:             objOutlookItemOrCollection = objOutlookCurrentExplorer.Selection(1)
            Else
90:             If Not blnAllowSelection Then
                    'Special treatment here
100:                objOutlookItemOrCollection = objOutlookCurrentExplorer.Selection(1)
                Else
120:                objOutlookItemOrCollection = objOutlookCurrentExplorer.Selection
                End If
            End If
        End If

160:    Err.Clear()

170:    If intOutlookVersion > 14 Then ReleaseCOM(objOutlookCurrentExplorer)
180:    objOutlookCurrentExplorer = Nothing

190:    Return objOutlookItemOrCollection


200:    Exit Function

ErrorHandler:
210:    Call subGlobalErrorHandler(Err, Erl(), "Main.GetCurrentSelectedItemExplorer", "")
    End Function

    ''' <summary>
    ''' Removes every anchor element that contains "SharePoint Ticket:" from an item's body and
    ''' writes the result back to HTMLBody, but only for MailItem or PostItem. For each marker it
    ''' keeps the text before the last "&lt;a" that precedes it and the text after the first
    ''' "&lt;/a&gt;" that follows it. Tracing "x&lt;a href=u&gt;SharePoint Ticket: 5&lt;/a&gt;y":
    ''' the left part is cut back to "x", the right part is cut to "y", giving "xy". The loop
    ''' repeats until no marker is left; each marker is expected to sit inside an anchor that starts
    ''' before it.
    ''' </summary>
    Public Sub EmptySharePointURLFromOutlookMailItem(ByRef objOutlookItem As Object)
10:     On Error GoTo ErrorHandler
        ' In VB.NET both names in this declaration are String; strBodyTest is the working copy and
        ' strBody keeps the original as a fallback.
        Dim strBody, strBodyTest As String
        ' Both are Long: lngPos is the marker position and lngPos2 is the position of the opening
        ' "<a" found by searching backwards.
        Dim lngPos, lngPos2 As Long
        ' Position of the first "</a>" after the marker, counted in the text that starts one
        ' character after the marker's first letter.
        Dim lngPos3 As Long
        Dim strHalfBody As String

        'Disclaimer: This function is not perfect. But can at least try to remove Sharepoint URL if simple and added by the system..
90:     strBody = GetSafeBodyFromOutlookItem(objOutlookItem, False)

100:    strBodyTest = strBody

110:    If strBodyTest <> "" Then
120:        Do While InStr(strBodyTest, "SharePoint Ticket:") <> 0
130:            lngPos = InStr(strBodyTest, "SharePoint Ticket:")
140:            If lngPos > 0 Then
                    'Going backwards and finding the last occurance of "<a" and removing everything before that..
                    Dim strHalfBody1, strHalfBody2 As String

150:                strHalfBody1 = Left$(strBodyTest, lngPos - 1)
160:                lngPos2 = InStrRev(LCase(strHalfBody1), "<a")

170:                strHalfBody1 = Left$(strHalfBody1, lngPos2 - 1)

180:                strHalfBody2 = Right$(strBodyTest, Len(strBodyTest) - lngPos)

190:                lngPos3 = InStr(LCase(strHalfBody2), "</a>")

200:                strHalfBody2 = Right$(strHalfBody2, Len(strHalfBody2) - lngPos3 - Len("</a>") + 1)

210:                If lngPos3 > 0 Then
220:                    strBodyTest = strHalfBody1 & strHalfBody2
                    Else
                        ' If no closing tag follows the marker, strBodyTest is unchanged and the
                        ' marker is still present, so without this exit the loop would run forever
                        ' on the same marker.
                        Exit Do
                    End If

                End If
            Loop
260:        If strBodyTest = "" Then strBodyTest = strBody 'In case we were unable to remove the link

270:        On Error Resume Next
280:        If TypeOf objOutlookItem Is Outlook.MailItem Or TypeOf objOutlookItem Is Outlook.PostItem Then
290:            objOutlookItem.HTMLBody = strBodyTest
            End If
310:        Err.Clear()
        End If

330:    Exit Sub
ErrorHandler:
340:    Call subGlobalErrorHandler(Err, Erl(), "EmailManager.EmptySharePointURLFromOutlookMailItem", "")
    End Sub

    ''' <summary>
    ''' Sends the command to PeldeNor.TeamIssueTrackerAdmin in the same pipe-separated form, with
    ''' empty trailing fields.
    ''' </summary>
    Public Sub subShowMappingDialog()
10:     On Error GoTo ErrorHandler
        ' Same verb-plus-three-fields layout as the particular-list command below, so the admin
        ' executable can split both commands the same way.
        Dim strCommand As String

30:     strCommand = "MappingMode|||"
40:     Call subExecute("PeldeNor.TeamIssueTrackerAdmin", strCommand)

50:     Exit Sub
ErrorHandler:
60:     Call subGlobalErrorHandler(Err, Erl(), "mMain.subShowMappingDialog", "")
    End Sub

    ''' <summary>
    ''' Asks PeldeNor.TeamIssueTrackerAdmin to open the mappings for one list and Outlook field. The
    ''' command is "OpenMappingsForParticularList|&lt;key&gt;|&lt;field&gt;|", with both values
    ''' passed through EncodeValue before they are placed between the pipes.
    ''' </summary>
    Public Sub subShowMappingForParticularList(ByVal ListKey As String, ByVal OutlookField As String)
10:     On Error GoTo ErrorHandler
        Dim strCommand As String

30:     strCommand = "OpenMappingsForParticularList|" & EncodeValue(ListKey) & "|" & EncodeValue(OutlookField) & "|"
40:     Call subExecute("PeldeNor.TeamIssueTrackerAdmin", strCommand)

50:     Exit Sub
ErrorHandler:
60:     Call subGlobalErrorHandler(Err, Erl(), "mMain.subShowMappingForParticularList", "")
    End Sub

    ''' <summary>
    ''' Opens the fSettings form through ShowFormModal; errors are reported under the name
    ''' "mMain.cmdSettings_Click".
    ''' </summary>
    Public Sub showMyLocalPreferences()
1:      On Error GoTo ErrorHandler

2:      Dim objForm As New fSettings()

3:      ShowFormModal(objForm)
4:      objForm = Nothing

5:      Exit Sub
ErrorHandler:
6:      Call subGlobalErrorHandler(Err, Erl(), "mMain.cmdSettings_Click", "")
    End Sub

    ''' <summary>
    ''' Creates objTeamSettings from the local cache if it does not exist yet, then treats an empty
    ''' SharePointSettingsSiteURL as "not connected". In that case it shows a setup hint worded for
    ''' either admin or technician mode and returns False. If an error occurs, the handler runs and
    ''' the function returns the default False, so callers that exit on False also stop on errors.
    ''' </summary>
    Public Function CheckIfConnectedToExistingSettings() As Boolean
10:     On Error GoTo ErrorHandler
20:     If objTeamSettings Is Nothing Then
30:         objTeamSettings = New cTeamSettings
40:         objTeamSettings.ReadSettingsFromLocalCache()
        End If

60:     If objTeamSettings.SharePointSettingsSiteURL = "" Then
70:         If AdminMode() = False Then
80:             Call PopupMessage("It seems like you have just installed the Technician part of Issue Tracker or resetted the connection to an earlier helpdesk settings data source." & vbNewLine & vbNewLine & "Now you need to specify the SharePoint site under which your administrator have configured a SharePoint List 'TeamIssueTrackerSettings' that stores all the helpdesk settings." & vbNewLine & vbNewLine & "My Options > Set Helpdesk Settings Data Source...", TOOLBARNAME)
            Else
100:            Call PopupMessage("It seems like you have just installed the Admin part of Issue Tracker or resetted the connection to an earlier helpdesk settings data source." & vbNewLine & vbNewLine & "Please go to 'Team Settings menu > Configure Helpdesk Settings Data Source' and either configure a newSharePoint list 'TeamIssueTrackerSettings' for storing team specific settings, or connect to an existing one", TOOLBARNAME)
            End If
120:        CheckIfConnectedToExistingSettings = False
130:        Exit Function
        End If

140:    CheckIfConnectedToExistingSettings = True

160:    Exit Function
ErrorHandler:
170:    Call subGlobalErrorHandler(Err, Erl(), "Main.CheckIfConnectedToExistingSettings", "")
    End Function

    ''' <summary>
    ''' Opens the email-monitoring dialog only when settings are connected, the settings list is
    ''' connected, and at least one mail list is configured. If the settings list is not connected,
    ''' it opens the data-source panel in technician mode or the SharePoint settings section in
    ''' admin mode.
    ''' </summary>
    Public Sub subShowAutomationDialog()
10:     On Error GoTo ErrorHandler
        Dim objForm As fEmailMonitoring

20:     If CheckIfConnectedToExistingSettings() = False Then Exit Sub

30:     If objTeamSettings.blnSettingListConnected Then
40:         If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
50:             objForm = New fEmailMonitoring
60:             objForm.ShowDialog()
70:             objForm = Nothing
            Else
                'Not even any configured lists for monitoring
90:             PopupMessage(LANG_NO_CONFIGURED_LISTS_FOR_AUTOMATION, TOOLBARNAME)
            End If
        Else
120:        If AdminMode() = False Then
130:            LoadTeamDataSourcePanel(eAdminSections.ClientSettingsConnection)
            Else
150:            subLoadSection(eAdminSections.SharePointSettingsList)
            End If
        End If

180:    Exit Sub
ErrorHandler:
190:    Call subGlobalErrorHandler(Err, Erl(), "mMain.subShowAutomationDialog", "")
    End Sub

    ''' <summary>
    ''' Deletes cached per-site entries under HKCU "Software\PeldeNor\TIT\" for the settings site,
    ''' the KB list site and the root site of every configured mail list, each with and without a
    ''' trailing "/". Missing keys are ignored. objTeamSettings must be loaded, otherwise the loop
    ''' raises and the confirmation message is never shown.
    ''' </summary>
    Public Sub subClearUserCredentials()
10:     On Error GoTo ErrorHandler
        Dim objConfiguredList As cConfiguredList
        ' strKey holds the KB list site URL rather than a key name; both values come from the
        ' registry under an empty section argument.
        Dim strKey, strTempURL As String

40:     strTempURL = ReadSettingFromRegistry("", "SharePointSettingsSiteURL", "")
50:     strKey = ReadSettingFromRegistry("", "KBListSiteURL", "")

60:     On Error Resume Next
80:     If strTempURL <> "" Then DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & strTempURL)
90:     If strTempURL <> "" Then DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & strTempURL & "/")

120:    If strKey <> "" Then DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & strKey)
130:    If strKey <> "" Then DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & strKey & "/")
150:    Err.Clear()

160:    On Error GoTo ErrorHandler

190:    For Each objConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values
200:        If Not objConfiguredList Is Nothing Then
210:            If objConfiguredList.ListSiteURL <> "" Then
220:                strTempURL = mFileHandling.GetRootSiteURL(objConfiguredList.ListSiteURL)
230:                On Error Resume Next
240:                DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & strTempURL)

250:                If Right(strTempURL, 1) <> "/" Then DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & strTempURL & "/")

280:                Err.Clear()
                End If
            End If
        Next
320:    PopupMessage(LANG_CACHED_CREDENTIAL_RESET, TOOLBARNAME)

330:    Exit Sub

ErrorHandler:
340:    Call subGlobalErrorHandler(Err, Erl(), "Main.subClearUserCredentials", "")
    End Sub

    ''' <summary>
    ''' Classifies the active window by its TypeName: only "Inspector" gives False, and
    ''' "ExplorerClass" or any other name gives True. If ActiveWindow is Nothing or the call fails,
    ''' nothing is assigned and the default False is returned.
    ''' </summary>
    Public Function IsExplorerWindow() As Boolean
        Dim strTemp As String
        Dim objOutlookCurrentWindow As Object

        'HeyHey... Careful, this thing will fail (on Office 2007 at least) if you try calling an Inspector connected to a proxy windows object
10:     On Error Resume Next
20:     objOutlookCurrentWindow = oua.ActiveWindow
30:     If objOutlookCurrentWindow IsNot Nothing Then
40:         strTemp = Trim(TypeName(objOutlookCurrentWindow))
50:         If strTemp = "ExplorerClass" Then
60:             IsExplorerWindow = True
            ElseIf strTemp = "Inspector" Then
80:             IsExplorerWindow = False
            Else
100:            IsExplorerWindow = True
            End If
        End If
130:    Err.Clear()
140:    objOutlookCurrentWindow = Nothing
    End Function

    ''' <summary>
    ''' Sends the selected mail's changes to its SharePoint issue. Each step must succeed before the
    ''' next: a selected mail item, its Parent folder, an issue ID above 0 parsed from the subject,
    ''' and a valid prefix code that maps to a configured mail list. GetKeyName then builds the full
    ''' list key from that list's site URL and name, and subUpdateSharePointIssueItem does the
    ''' update. If the subject has an ID but no usable prefix, the invalid-prefix popup is shown,
    ''' possibly quoting an empty prefix.
    ''' </summary>
    Public Sub UpdatePublishedItemToSharePoint(ByVal blnExplorer As Boolean)
10:     On Error GoTo ErrorHandler

20:     If CheckIfConnectedToExistingSettings() = False Then Exit Sub

30:     Dim objOutlookItem As Object = Nothing 'Item or collection of items
40:     Dim strFullListName As String = ""
50:     Dim objOutlookCurrentFolder As Outlook.MAPIFolder = Nothing
60:     Dim intIssueID As Integer = 0
70:     Dim blnInvalidPrefixCode As Boolean = False

80:     objOutlookItem = GetSelectedOutlookItem(blnExplorer, False)
90:     If objOutlookItem IsNot Nothing Then
100:        If IsMailItem(objOutlookItem) Then
110:            On Error Resume Next
120:            objOutlookCurrentFolder = objOutlookItem.Parent
130:            Err.Clear()

140:            On Error GoTo ErrorHandler

150:            If Not objOutlookCurrentFolder Is Nothing Then
160:                intIssueID = GetIssueID(objOutlookItem.Subject)
170:                If intIssueID > 0 Then
                        Dim strPrefixCode As String
                        ' Looked up under On Error Resume Next, so a failed lookup leaves the list
                        ' key empty and leads to the popup instead of the error handler.
                        Dim objConfiguredListMail As cConfiguredList

                        'Get the prefix code:
190:                    strPrefixCode = GetIssuePrefixCode(objOutlookItem.Subject, blnInvalidPrefixCode)

200:                    If strPrefixCode <> "" And Not blnInvalidPrefixCode Then
220:                        On Error Resume Next
230:                        objConfiguredListMail = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
240:                        If Not objConfiguredListMail Is Nothing Then
250:                            strFullListName = GetKeyName(objConfiguredListMail.ListSiteURL, objConfiguredListMail.ListName)
                            End If
270:                        objConfiguredListMail = Nothing
                        End If

290:                    If strFullListName = "" Then
300:                        PopupMessage("'" & strPrefixCode & "' prefix code is invalid!", PRODUCTNAME)
                        Else
320:                        subUpdateSharePointIssueItem(objOutlookCurrentFolder, strFullListName, objOutlookItem, intIssueID, Nothing, "")
                        End If


                    End If
                End If

360:            objOutlookCurrentFolder = Nothing
            End If
        End If

        'Cleanup
390:    objOutlookItem = Nothing

400:    Exit Sub
ErrorHandler:
410:    Call subGlobalErrorHandler(Err, Erl(), "Main.UpdatePublishedItemToSharePoint", "")
    End Sub

    ''' <summary>
    ''' Resolves the selected mail to an issue ID and configured list in the same way as
    ''' UpdatePublishedItemToSharePoint, then shows frmMarkResolve set up for that issue, list and
    ''' mode (reject or complete). MarkCompleteTicket2 runs only if the dialog returns OK, using the
    ''' alert options read from the form. The form is closed afterwards whatever the result, with
    ''' errors from Close suppressed.
    ''' </summary>
    Public Sub MarkCompleteTicket(ByVal blnExplorer As Boolean, ByVal blnRejectMode As Boolean)
10:     On Error GoTo ErrorHandler

20:     If CheckIfConnectedToExistingSettings() = False Then Exit Sub

30:     Dim objOutlookItem As Object = Nothing
40:     Dim strFullListName As String = ""
50:     Dim intIssueID As Integer = 0
60:     Dim blnInvalidPrefixCode As Boolean = False
90:     Dim objConfiguredListMail As cConfiguredList = Nothing

100:    objOutlookItem = mOutlookCode.GetSelectedOutlookItem(blnExplorer, False)
110:    If objOutlookItem IsNot Nothing Then
120:        If IsMailItem(objOutlookItem) Then
130:            On Error GoTo ErrorHandler
140:            intIssueID = GetIssueID(objOutlookItem.Subject)
150:            If intIssueID > 0 Then
                    Dim strPrefixCode As String

                    'Get the prefix code:
170:                strPrefixCode = GetIssuePrefixCode(objOutlookItem.Subject, blnInvalidPrefixCode)

180:                If strPrefixCode <> "" And Not blnInvalidPrefixCode Then
190:                    On Error Resume Next
200:                    objConfiguredListMail = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
210:                    If Not objConfiguredListMail Is Nothing Then
220:                        strFullListName = GetKeyName(objConfiguredListMail.ListSiteURL, objConfiguredListMail.ListName)
                        End If
                    End If

250:                If strFullListName = "" Then
260:                    PopupMessage("'" & strPrefixCode & "' prefix code is invalid!", PRODUCTNAME)
                    Else

280:                    Dim objForm As New frmMarkResolve
                        Dim blnSendAlert As Boolean
                        ' Taken as the negation of the "customize alert" checkbox, so ticking
                        ' customize gives False here.
                        Dim blnShowEmailBeforeSending As Boolean
290:                    objForm.Setup(intIssueID, objConfiguredListMail, blnRejectMode)
300:                    If objForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
310:                        blnSendAlert = objForm.chkSendAlert.Checked
320:                        blnShowEmailBeforeSending = Not objForm.chkCustomizeAlert.Checked

330:                        MarkCompleteTicket2(strFullListName, intIssueID, blnSendAlert, blnShowEmailBeforeSending, blnRejectMode)
                        End If
350:                    On Error Resume Next
360:                    objForm.Close()
370:                    Err.Clear()
                    End If

                End If

            End If
        End If

        'Cleanup
420:    objOutlookItem = Nothing
430:    objConfiguredListMail = Nothing

440:    Exit Sub
ErrorHandler:
450:    Call subGlobalErrorHandler(Err, Erl(), "mMain.MarkCompleteTicket", "")
    End Sub

End Module
