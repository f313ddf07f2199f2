' Entry points for an Outlook add-in. They open admin and setup dialogs, gather the Outlook items
' to publish, strip ticket links from HTML bodies, rebuild folder monitoring and clear cached
' credentials. Most routines first check module-level objTeamSettings and whether a SharePoint
' settings site URL is set; if not, they route the user to the settings list section through
' subExecute and the shared iAdminSections. Statements carry line numbers so Erl can tell
' subGlobalErrorHandler which step failed.
Imports AddinExpress.MSO
Imports PeldeNor.IssueTrackerHelper
Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Module mMain

    ''' <summary>
    ''' Opens the requested admin section only when a non-blank settings site URL exists (whitespace
    ''' is trimmed). Otherwise it warns the user, unless the settings list itself was requested, and
    ''' forces SharePointSettingsList, so no other section can open before that list is set up. The
    ''' choice is kept in iAdminSections before subExecute runs. It does nothing when
    ''' objTeamSettings is Nothing.
    ''' </summary>
    Public Sub subLoadSection(iLocalAdminSections As eAdminSections)
10:     On Error GoTo ErrorHandler
20:     If objTeamSettings Is Nothing Then Exit Sub
30:     If Trim(objTeamSettings.SharePointSettingsSiteURL) <> "" Then
40:         iAdminSections = iLocalAdminSections
50:     Else
60:         If iLocalAdminSections <> eAdminSections.SharePointSettingsList Then
70:             Call PopupMessage(LANG_WARNING_SETUP_SETTINGS_LIST_FIRST, "PeldeNor Issue Tracker")
80:         End If
90:         iAdminSections = eAdminSections.SharePointSettingsList
100:    End If
110:    Call subExecute("PeldeNor.IssueTrackerAdmin", iAdminSections)
120:    Exit Sub
ErrorHandler:
130:    Call subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub

    ''' <summary>
    ''' Shows the outgoing accounts dialog modally only when a settings site URL is set. Otherwise
    ''' it falls back the same way as subLoadSection: a warning, then the admin opens at the
    ''' settings list section.
    ''' </summary>
    Public Sub SetOutgoingAccounts()
10:     On Error GoTo ErrorHandler
20:     If objTeamSettings Is Nothing Then Exit Sub
30:     If Trim(objTeamSettings.SharePointSettingsSiteURL) <> "" Then
40:         Dim fOutgoingAccounts As New frmOutgoingAccounts
50:         fOutgoingAccounts.ShowDialog()
60:         fOutgoingAccounts = Nothing
70:     Else
80:         Call PopupMessage(LANG_WARNING_SETUP_SETTINGS_LIST_FIRST, "PeldeNor Issue Tracker")
90:         iAdminSections = eAdminSections.SharePointSettingsList
100:        Call subExecute("PeldeNor.IssueTrackerAdmin", iAdminSections)
110:    End If
120:    Exit Sub
ErrorHandler:
130:    Call subGlobalErrorHandler(Err, Erl, "Main.SetOutgoingAccounts", "")
    End Sub

    ''' <summary>
    ''' Same gate and fallback as SetOutgoingAccounts, but it opens the group alerts dialog.
    ''' </summary>
    Public Sub SetGroupAlerts()
10:     On Error GoTo ErrorHandler
20:     If objTeamSettings Is Nothing Then Exit Sub
30:     If Trim(objTeamSettings.SharePointSettingsSiteURL) <> "" Then
40:         Dim fGroupAlerts As New frmGroupAlerts
50:         fGroupAlerts.ShowDialog()
60:         fGroupAlerts = Nothing
70:     Else
80:         Call PopupMessage(LANG_WARNING_SETUP_SETTINGS_LIST_FIRST, "PeldeNor Issue Tracker")
90:         iAdminSections = eAdminSections.SharePointSettingsList
100:        Call subExecute("PeldeNor.IssueTrackerAdmin", iAdminSections)
110:    End If
120:    Exit Sub
ErrorHandler:
130:    Call subGlobalErrorHandler(Err, Erl, "Main.SetGroupAlerts", "")
    End Sub

    ''' <summary>
    ''' Rebuilds folder monitoring from scratch. It refreshes blnValidSession, stops the automated
    ''' monitoring, then clears and discards colFolderMonitors. Only then does it call
    ''' subMonitorFolders, so old monitors are gone before new ones start. With zero
    ''' monitored-folder entries, monitoring stays stopped.
    ''' </summary>
    Public Sub RefreshMonitorMailFolders()
10:     On Error GoTo ErrorHandler
20:     blnValidSession = ValidSession.IsValidSession()
60:     StopAutomatedMonitoring()
70:     If colFolderMonitors IsNot Nothing Then
80:         colFolderMonitors.Clear()
90:     End If
100:    colFolderMonitors = Nothing
110:    If objTeamSettings.objMonitoredFolderSettingsList.dicList.Count > 0 Then
120:        subMonitorFolders()
130:    End If
140:    Exit Sub
ErrorHandler:
150:    Call subGlobalErrorHandler(Err, Erl, "mMain.RefreshMonitorMailFolders", "")
    End Sub

    ''' <summary>
    ''' Returns True for MailItem or PostItem, the same two types whose HTMLBody
    ''' EmptySharePointURLFromOutlookMailItem rewrites. If the handler runs, the function keeps its
    ''' default False.
    ''' </summary>
    Public Function IsMailItem(objEmail As Object) As Boolean
10:     On Error GoTo ErrorHandler
20:     If TypeOf objEmail Is Outlook.MailItem Or TypeOf objEmail Is Outlook.PostItem Then
30:         IsMailItem = True
40:     Else
50:         IsMailItem = False
60:     End If
70:     Exit Function
ErrorHandler:
80:     Call subGlobalErrorHandler(Err, Erl, "mMain.IsMailItem", "")
    End Function

    ''' <summary>
    ''' A key containing CONST_FOLDER_MODE_TAG switches to folder mode, and the tag is removed
    ''' before the key is passed on; for example, key "K" plus the tag gives folder mode with key
    ''' "K". In folder mode the explorer's current folder serves as both folder and item. Otherwise
    ''' the item comes from the inspector's current item and its Parent, or from the explorer
    ''' selection: the single item, or the whole Selection collection when several are selected.
    ''' Publishing happens only when both item and folder were obtained.
    ''' </summary>
    Public Sub PublishItems_Ribbon(blnExplorer As Boolean, strRegistryKey As String)
10:     On Error GoTo ErrorHandler
20:     Dim objOutlookSelectedEmail As Object = Nothing
30:     Dim objOutlookFolder As Outlook.MAPIFolder = Nothing
40:     Dim objInspector As Outlook.Inspector = Nothing
50:     Dim objExplorer As Outlook.Explorer = Nothing
60:     If objTeamSettings Is Nothing Then Exit Sub

70:     Dim blnFolderMode As Boolean
80:     If InStr(strRegistryKey, CONST_FOLDER_MODE_TAG) > 0 Then
90:         blnFolderMode = True
100:    End If
110:    strRegistryKey = Replace(strRegistryKey, CONST_FOLDER_MODE_TAG, "")

120:    If Not blnFolderMode Then
130:        If Not blnExplorer Then
                ' this is an inspector
140:            On Error Resume Next
150:            objInspector = oua.ActiveInspector
160:            objOutlookSelectedEmail = objInspector.CurrentItem
170:            Err.Clear()
180:            objOutlookFolder = objOutlookSelectedEmail.Parent
190:        Else
                ' this is an explorer
200:            objExplorer = oua.ActiveExplorer

210:            If objExplorer.Selection.Count = 1 Then
                    ' only one could be selected
220:                objOutlookSelectedEmail = objExplorer.Selection.Item(1)
230:            Else
240:                objOutlookSelectedEmail = objExplorer.Selection
250:            End If

260:            objOutlookFolder = objExplorer.CurrentFolder
270:        End If
280:    Else
290:        objExplorer = oua.ActiveExplorer
300:        objOutlookFolder = objExplorer.CurrentFolder

310:        objOutlookSelectedEmail = objExplorer.CurrentFolder
320:    End If

330:    If Not objOutlookSelectedEmail Is Nothing And Not objOutlookFolder Is Nothing Then
340:        Call subPublishItems(objOutlookFolder, strRegistryKey, objOutlookSelectedEmail, strRegistryKey, False, Nothing)
350:    End If

360:    Call ReleaseCOM(objOutlookSelectedEmail)
370:    objOutlookSelectedEmail = Nothing
380:    If intOutlookVersion > 14 Then
            ' Inspector and explorer references are released through ReleaseCOM only when the
            ' Outlook version is above 14; on lower versions they are just set to Nothing.
            Call ReleaseCOM(objInspector)
        End If
390:    objInspector = Nothing

410:    objOutlookFolder = Nothing

420:    If intOutlookVersion > 14 Then
            Call ReleaseCOM(objExplorer)
        End If
430:    objExplorer = Nothing

440:    Exit Sub
ErrorHandler:
450:    Call subGlobalErrorHandler(Err, Erl, "mMain.PublishItems_Ribbon", "")
    End Sub

    ''' <summary>
    ''' Returns Nothing when nothing is selected. With one item selected it returns that item. With
    ''' several, it returns the first unless blnAllowSelection is set, in which case it returns the
    ''' whole Selection collection. Errors are suppressed, so a missing explorer also yields
    ''' Nothing. The function has no As clause, so it returns Object.
    ''' </summary>
    Public Function GetCurrentSelectedItemExplorer(Optional blnAllowSelection As Boolean = False)
10:     Dim objOutlookSelectedEmail As Object = Nothing
20:     Dim objExplorer As Object = Nothing

30:     On Error Resume Next
40:     objExplorer = oua.ActiveExplorer
50:     If objExplorer.Selection.Count > 0 Then
60:         If objExplorer.Selection.Count = 1 Then
                ' only one could be selected
70:             objOutlookSelectedEmail = objExplorer.Selection(1)
80:         Else
90:             If Not blnAllowSelection Then
                    ' when cases had been selected anyway the first one will be selected initially
100:                objOutlookSelectedEmail = objExplorer.Selection(1)
110:            Else
120:                objOutlookSelectedEmail = objExplorer.Selection
130:            End If
140:        End If
150:    End If
160:    Err.Clear()

170:    If intOutlookVersion > 14 Then
            ' Same version-dependent release rule as in PublishItems_Ribbon.
            Call ReleaseCOM(objExplorer)
        End If
180:    objExplorer = Nothing

190:    Return objOutlookSelectedEmail
    End Function

    ''' <summary>
    ''' Removes each anchor whose text holds "SharePoint Ticket:", the marker text included. It then
    ''' writes the result back as HTMLBody, only for mail and post items. Each pass cuts back to the
    ''' last "&lt;a" before the first marker and forward past the first "&lt;/a&gt;" after it. For
    ''' example, "x&lt;a href=u&gt;SharePoint Ticket: 5&lt;/a&gt;y" gives strLeft "x" and strRight
    ''' "y", so the result is "xy". If everything is removed, the original body is written back
    ''' unchanged.
    ''' </summary>
    Public Sub EmptySharePointURLFromOutlookMailItem(ByRef objOutlookItem As Object)
        ' decided to remove any html within the html body at least from the ticket link to prevent unwanted styles
10:     On Error GoTo ErrorHandler
20:     Dim html As String
30:     Dim strLeft As String
40:     Dim strRight As String
50:     Dim strHTMLBody As String
60:     Dim posHyperlink As Long
70:     Dim posHyperlinkEnd As Long
80:     Const checkText As String = "SharePoint Ticket:"

90:     strHTMLBody = mRedemption.GetSafeBodyFromOutlookItem(objOutlookItem, False)

        ' using this to remove html styles from ticket number
100:    html = strHTMLBody
        ' From here on, runtime errors are ignored and execution moves to the next statement
        ' instead of the handler.
        On Error Resume Next

110:    If html <> "" Then
            'check if there is such a link in the mail:
120:        While InStr(html, checkText) <> 0
130:            posHyperlink = InStr(html, checkText)

140:            If posHyperlink > 0 Then

                    'in front of link:
150:                strLeft = Left$(html, posHyperlink - 1)
                    ' posA1 is the start of the last opening anchor tag before the marker; the
                    ' search is case-insensitive because both sides are lowered.
                    Dim posA1 As Long
160:                posA1 = InStrRev(LCase(strLeft), "<a")
170:                strLeft = Left$(strLeft, posA1 - 1)

                    'in back of link:
180:                strRight = Right$(html, Len(html) - posHyperlink)
190:                posHyperlinkEnd = InStr(LCase(strRight), "</a>")
200:                strRight = Right$(strRight, (Len(strRight) - posHyperlinkEnd - Len("</a>") + 1))

210:                If posHyperlinkEnd > 0 Then

220:                    html = strLeft & strRight

230:                Else
                        ' Needed because the marker is still in html when no closing tag follows
                        ' it, so the While condition would otherwise stay true forever.
                        Exit While
                    End If
240:            End If
250:        End While

260:        If html = "" Then html = strHTMLBody

270:        On Error Resume Next
280:        If (TypeOf objOutlookItem Is Outlook.MailItem) Or (TypeOf objOutlookItem Is Outlook.PostItem) Then
290:            objOutlookItem.HTMLBody = html
300:        End If

310:        Err.Clear()
320:    End If

330:    Exit Sub
' Unlike the other routines, failures here are cleared and dropped without any report to
' subGlobalErrorHandler.
ErrorHandler:
        Err.Clear()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Sends the admin a "MappingMode" command followed by three delimiters. The empty fields keep
    ''' the same field layout as the command built in subShowMappingForParticularList.
    ''' </summary>
    Public Sub subShowMappingDialog()
10:     On Error GoTo ErrorHandler
20:     Dim strSourceDialog As String

30:     strSourceDialog = "MappingMode" & strDelimeter & strDelimeter & strDelimeter

40:     Call subExecute("PeldeNor.IssueTrackerAdmin", strSourceDialog)

50:     Exit Sub
ErrorHandler:
60:     Call subGlobalErrorHandler(Err, Erl, "mMain.subShowMappingDialog", "")
    End Sub

    ''' <summary>
    ''' The list key and Outlook field go through EncodeValue before being joined, each followed by
    ''' strDelimeter, behind the "OpenMappingsForParticularList" command name.
    ''' </summary>
    Public Sub subShowMappingForParticularList(ListKey As String, OutlookField As String)
10:     On Error GoTo ErrorHandler
20:     Dim strSourceDialog As String

30:     strSourceDialog = "OpenMappingsForParticularList" & strDelimeter & EncodeValue(ListKey) & strDelimeter & EncodeValue(OutlookField) & strDelimeter

40:     Call subExecute("PeldeNor.IssueTrackerAdmin", strSourceDialog)

50:     Exit Sub
ErrorHandler:
60:     Call subGlobalErrorHandler(Err, Erl, "mMain.subShowMappingForParticularList", "")
    End Sub

    ''' <summary>
    ''' Opens the local preferences form through ShowFormModal and drops the reference afterwards.
    ''' </summary>
    Public Sub showMyLocalPreferences()
1:      On Error GoTo ErrorHandler
2:      Dim objSettings As New fSettings
3:      Call ShowFormModal(objSettings)
4:      objSettings = Nothing
5:      Exit Sub
ErrorHandler:
6:      Call subGlobalErrorHandler(Err, Erl, "mMain.cmdSettings_Click", "")
    End Sub

    ''' <summary>
    ''' Creates objTeamSettings from the local cache on first use. It returns True only when the
    ''' settings site URL is non-empty. Otherwise it shows setup instructions worded for technicians
    ''' or admins, depending on AdminMode, and returns False. On error the handler leaves the
    ''' default False.
    ''' </summary>
    Public Function CheckIfConnectedToExistingSettings() As Boolean
10:     On Error GoTo ErrorHandler
20:     If objTeamSettings Is Nothing Then
30:         objTeamSettings = New cTeamSettings()
40:         objTeamSettings.ReadSettingsFromLocalCache()
50:     End If
        ' if SharePointSettingsSiteURL was set to "" somewhere then it seems like that a cached settings file existed, but not any more cached settings, settings have to be reconnected to the SharePoint list
60:     If objTeamSettings.SharePointSettingsSiteURL = "" Then
70:         If AdminMode() = False Then
80:             Call PopupMessage("It seems like you have just installed the Technician part of Issue Tracker or resetted the connection to an earlier helpdesk settings data source." & vbNewLine & vbNewLine & "Now you need to specify the SharePoint site under which your administrator have configured a SharePoint List 'TeamIssueTrackerSettings' that stores all the helpdesk settings." & vbNewLine & vbNewLine & "My Options > Set Helpdesk Settings Data Source...", "PeldeNor Issue Tracker")
90:         Else
100:            Call PopupMessage("It seems like you have just installed the Admin part of Issue Tracker or resetted the connection to an earlier helpdesk settings data source." & vbNewLine & vbNewLine & "Please go to 'Team Settings menu > Configure Helpdesk Settings Data Source' and either configure a newSharePoint list 'TeamIssueTrackerSettings' for storing team specific settings, or connect to an existing one", "PeldeNor Issue Tracker")
110:        End If
120:        CheckIfConnectedToExistingSettings = False
130:    Else
140:        CheckIfConnectedToExistingSettings = True
150:    End If

160:    Exit Function
ErrorHandler:
170:    Call subGlobalErrorHandler(Err, Erl, "Main.CheckIfConnectedToExistingSettings", "")
    End Function

    ''' <summary>
    ''' Requires the connection check first. With the settings list connected and at least one
    ''' configured mail list, it shows the email monitoring dialog; with zero lists it shows a
    ''' message instead. When the list is not connected, technicians get the client connection panel
    ''' and admins the settings list section.
    ''' </summary>
    Public Sub subShowAutomationDialog()
10:     On Error GoTo ErrorHandler

20:     If CheckIfConnectedToExistingSettings() = False Then Exit Sub

30:     If objTeamSettings.blnSettingListConnected = True Then
40:         If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
50:             Dim fEmailMonitoring As New fEmailMonitoring
60:             fEmailMonitoring.ShowDialog()
70:             fEmailMonitoring = Nothing
80:         Else
90:             Call PopupMessage(LANG_NO_CONFIGURED_LISTS_FOR_AUTOMATION, "PeldeNor Issue Tracker")
100:        End If
110:    Else
120:        If AdminMode() = False Then
130:            Call LoadTeamDataSourcePanel(eAdminSections.ClientSettingsConnection)
140:        Else
150:            Call subLoadSection(eAdminSections.SharePointSettingsList)
160:        End If
170:    End If
180:    Exit Sub
ErrorHandler:
190:    Call subGlobalErrorHandler(Err, Erl, "mMain.subShowAutomationDialog", "")
    End Sub

    ''' <summary>
    ''' Clears cached credentials by deleting HKCU subkeys under Software\PeldeNor\TIT, each named
    ''' after a site URL. For the settings and KB sites read from the registry, it deletes both the
    ''' bare and the slash-terminated key names. For each configured mail list it uses the root site
    ''' URL, and adds the slash variant only when that URL does not already end in "/". Deletion
    ''' errors are ignored, so absent keys do not stop the loop.
    ''' </summary>
    Public Sub subClearUserCredentials()
10:     On Error GoTo ErrorHandler
20:     Dim SharePointSettingsSiteURL As String
30:     Dim KBListSiteURL As String

40:     SharePointSettingsSiteURL = ReadSettingFromRegistry("", "SharePointSettingsSiteURL", "")
50:     KBListSiteURL = ReadSettingFromRegistry("", "KBListSiteURL", "")

60:     On Error Resume Next
70:     If SharePointSettingsSiteURL <> "" Then
80:         mRegistry.DeleteKey(RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & SharePointSettingsSiteURL)
90:         mRegistry.DeleteKey(RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & SharePointSettingsSiteURL & "/")
100:    End If
110:    If KBListSiteURL <> "" Then
120:        mRegistry.DeleteKey(RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & KBListSiteURL)
130:        mRegistry.DeleteKey(RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & KBListSiteURL & "/")
140:    End If
150:    Err.Clear()

160:    On Error GoTo ErrorHandler

170:    Dim rootSiteURL As String
180:    Dim objConfiguredList As cConfiguredList
190:    For Each objConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values
200:        If Not objConfiguredList Is Nothing Then
210:            If objConfiguredList.ListSiteURL <> "" Then
220:                rootSiteURL = mFileHandling.GetRootSiteURL(objConfiguredList.ListSiteURL)
230:                On Error Resume Next
240:                mRegistry.DeleteKey(RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & rootSiteURL)
250:                If Right(rootSiteURL, 1) <> "/" Then
260:                    mRegistry.DeleteKey(RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & rootSiteURL & "/")
270:                End If
280:                Err.Clear()
290:            End If
300:        End If
310:    Next
320:    Call PopupMessage(LANG_CACHED_CREDENTIAL_RESET, "PeldeNor Issue Tracker")
330:    Exit Sub
ErrorHandler:
340:    Call subGlobalErrorHandler(Err, Erl, "Main.subClearUserCredentials", "")
    End Sub

    ''' <summary>
    ''' Decides by the TypeName of the active window: "Inspector" gives False, and any other type,
    ''' "ExplorerClass" included, gives True. With no active window, or on error, the default False
    ''' is returned.
    ''' </summary>
    Public Function IsExplorerWindow() As Boolean
10:     On Error Resume Next

20:     Dim objActiveWindow As Object = oua.ActiveWindow()
30:     If Not objActiveWindow Is Nothing Then
40:         Dim strTypeName = Trim(TypeName(objActiveWindow))
50:         If strTypeName = "ExplorerClass" Then
60:             IsExplorerWindow = True
70:         ElseIf strTypeName = "Inspector" Then
80:             IsExplorerWindow = False
90:         Else
100:            IsExplorerWindow = True
110:        End If
120:    End If

130:    Err.Clear()

140:    objActiveWindow = Nothing
    End Function
End Module
