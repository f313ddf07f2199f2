' Starts and stops the add-in's mail tracking and folder monitoring inside Outlook, and keeps the
' shared state in module-level fields. subMain runs once at load. It sets up sessions and views,
' caches the draft folder paths, starts Inbox and Sent Items tracking, loads the admin panel and
' arms the timers on the hidden fSilent form. When folders are configured for monitoring, it also
' registers them and publishes the items already waiting there. Tracked folders live in two
' dictionaries keyed by folder path, and monitored folders live in colFolderMonitors keyed the
' same way; a folder that is actively monitored is left out of tracking. subEndClientAddin
' releases all of this at shutdown.
Imports Microsoft.Office.Interop.Outlook
Imports PeldeNor.IssueTrackerHelper

Partial Public Module mMain

    Public objAddinInstance As Object
    Public Const CONST_FOLDER_MODE_TAG As String = "*FOLDER*"
    Public Const CONST_LIST_NAME_RIBBON_INSPECTOR As String = "cmdRibbonButtonSPListI"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER As String = "cmdRibbonButtonSPListE"
    Public Const CONST_LIST_NAME_COMMANDBAR_INSPECTOR As String = "cmdCommandButtonSPListI"
    Public Const CONST_LIST_NAME_COMMANDBAR_EXPLORER As String = "cmdCommandButtonSPListE"
    Public Const CONST_NAVIGATE_TICKETS_LIST_RIBBON_EXPLORER As String = "cmdRibbonButtonNavigateTicketListsE"
    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER As String = "cmdRibbonButtonViewsE"
    Public Const CONST_VIEWS_DROP_DOWN_COMMANDBAR_EXPLORER As String = "cmdCommandButtonViewsI"


    Public SelectedViewID As String = ""
    ''' <summary>
    ''' Created when the module is first used, so ReloadBreachCheck and subMain can switch its
    ''' timerDueDateLapsedCheck and timerUpdateCheck timers without creating it first;
    ''' subEndClientAddin closes it and sets it to Nothing.
    ''' </summary>
    Public fSilentForm As fSilent = New fSilent
    ''' <summary>
    ''' Holds one cMonitoringFolder per monitored folder, keyed by folder path. It stays Nothing
    ''' until subMonitorFolders runs with a valid session.
    ''' </summary>
    Public colFolderMonitors As Collection

    Public Const TOOLBARNAME As String = "PeldeNor Issue Tracker"

    Public Const HELPCHM As String = "IssueTrackerTeamHelp.pdf"

    Public fPopupMessage As frmPopupMessage
    Public iAdminSections As eAdminSections
    Public Const PRODUCTNAME As String = "PeldeNor Issue Tracker"

    Public Const APP_CODE As String = "TIT"

    ''' <summary>
    ''' Both tracking dictionaries are keyed by MAPI FolderPath, so a folder listed twice in the
    ''' settings is tracked only once.
    ''' </summary>
    Public objTrackInboxFolders As Dictionary(Of String, cTrackingFolder) = New Dictionary(Of String, cTrackingFolder)
    Public objTrackSentItemsFolders As Dictionary(Of String, cTrackingFolder) = New Dictionary(Of String, cTrackingFolder)

    Public dicDraftMailsToDelete As Dictionary(Of String, String) = New Dictionary(Of String, String)

    ''' <summary>
    ''' Filled once by subMain from the draft folders and not refreshed later in this module.
    ''' </summary>
    Public strTicketDraftFolderPath As String = ""
    Public strKBDraftFolderPath As String = ""

    'Custom Tag
    Public Const TECHNICIAN_FIELD As String = "Technician"
    Public Const CONST_TECHNICIAN_FIELD_NAME_IN_VIEW As String = "http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/Technician"
       
    Public Sub subEndClientAddin()
        ' Resume Next lets every teardown step run even if an earlier release fails, so the silent
        ' form is still closed after a bad tracking entry.
        On Error Resume Next

        If objTrackInboxFolders IsNot Nothing Then
            If objTrackInboxFolders.Count > 0 Then
             

                ' Clearing ouiMailItems and objFolder on each entry drops the held Outlook
                ' objects; setting the loop variable to Nothing affects only the local copy, and
                ' the dictionary itself is dropped after the loop.
                For Each ofol As cTrackingFolder In objTrackInboxFolders.Values
                    ofol.ouiMailItems = Nothing
                    ofol.objFolder = Nothing
                    ofol = Nothing
                Next

               
            End If
            objTrackInboxFolders = Nothing
        End If

        If objTrackSentItemsFolders IsNot Nothing Then
           
            For Each ofol As cTrackingFolder In objTrackSentItemsFolders.Values
                ofol.ouiMailItems = Nothing
                ofol.objFolder = Nothing
                ofol = Nothing
            Next

          
            objTrackSentItemsFolders = Nothing
        End If

        ' Close then Dispose, and the field is set to Nothing, so a later IsNot Nothing check sees
        ' the form as gone.
        If fSilentForm IsNot Nothing Then
            fSilentForm.Close()
            fSilentForm.Dispose()
            fSilentForm = Nothing
        End If
        fPopupMessage = Nothing

        ' Clears any error swallowed above so it does not reach the caller's Err object.
        Err.Clear()

    End Sub
    Public Sub subMain()

        ' Any startup error jumps to the global handler and skips every later step, including
        ' tracking, monitoring and the timers.
        On Error GoTo LP_Error

        blnAddinMode = True

        Bit64App = IsOutlook64Bit()

        'Validate the session
        blnValidSession = ValidSession.IsValidSession()

        ' The popup form is created hidden here and the silent form is hidden, so neither appears
        ' during startup.
        fPopupMessage = New frmPopupMessage

        fPopupMessage.Visible = False
        If (Not fSilentForm Is Nothing) Then
            fSilentForm.Hide()
        End If


        WriteSettingToRegistry("", "intOutlookVersion", intOutlookVersion)

        funcStartRedemption()
        StartRdoSession()
        GetOutlookCurrentUser()

        PopulateTPOViews()
        ' Draft folder paths are read after the session calls above and cached as strings for the
        ' rest of the session.
        strTicketDraftFolderPath = GetTITDraftFolder(eDraftFolder.Ticket).FolderPath
        strKBDraftFolderPath = GetTITDraftFolder(eDraftFolder.KnowledgeBase).FolderPath

        ' With no settings site configured, the initial Inbox and Sent Items selection is saved
        ' first; StartPersonalEmailTrackings below reads the EmailTrackingInboxes and
        ' EmailTrackingSentItems settings.
        If objTeamSettings.SharePointSettingsSiteURL = "" Then

            subSaveInitialTrackingInboxesSentItems()

        End If


        StartPersonalEmailTrackings()


        ' No settings site and no admin mode opens the client connection section; with admin mode
        ' it opens the list settings section; with a settings site configured it opens the sync
        ' mode section.
        If objTeamSettings.SharePointSettingsSiteURL = "" Then
            'Check if the admin mode is checked. Load the configuration settings if it is checked.
            If AdminMode() = False Then
                LoadTeamDataSourcePanel(eAdminSections.ClientSettingsConnection)

            Else
                subLoadSection(eAdminSections.SharePointSettingsList)
            End If
        Else
            LoadTeamDataSourcePanel(eAdminSections.SyncMode)

        End If

        ' Runs after the panel load so the breach timer reflects the current objTeamSettings
        ' values.
        ReloadBreachCheck()


        'Setup the folder monitoring if there are folders being monitored.
        If objTeamSettings.objMonitoredFolderSettingsList.dicList.Count > 0 Then
            ' Registers the monitors before publishing existing items. Publishing is optional and
            ' runs only when intPublishUnprocessedItemsAtStartup is nonzero.
            subMonitorFolders()
        
            'Publish new items present between the last session start and the new session start.
            If objTeamSettings.intPublishUnprocessedItemsAtStartup <> False Then
                ProcessExistingItemsInMonitoredFolder()
            End If
        End If

        'Check if the add-in update check mode is enabled and start a timer to check for updates if it is so.
        If objTeamSettings.intUpgradeChoice <> False Then
            ' The update check timer is only ever switched on here; nothing in this module turns
            ' it off.
            fSilentForm.timerUpdateCheck.Enabled = True
        End If

        RefreshRibbonControls()

        Exit Sub
LP_Error:

        subGlobalErrorHandler(Err, Erl, "Main.StartingPoint", "")
    End Sub
    Public Sub ReloadBreachCheck()
        'Check if the breach timer should be set depending on the settings
        On Error GoTo LP_Error

        ' Disabled first so that a repeat call after the settings change turns the timer off when
        ' no condition below holds any longer.
        fSilentForm.timerDueDateLapsedCheck.Enabled = False

        ' The timer runs only in admin mode, with the process executable present, and with at
        ' least one of the six due-date or SLA notification flags nonzero. For example, admin mode
        ' with only intNotifySupervisorsOnSLABreachDueDate set still enables it.
        If AdminMode() And TeamIssueTrackerProcessAppExists() Then
            If objTeamSettings.intNotifyTechnicianOnTicketDueDateLapsed <> False Or _
               objTeamSettings.intNotifyTechniciansOnRespondDateLapsed <> False Or _
               objTeamSettings.intNotifyStakeHoldersOnDueDateLapsed <> False Or _
               objTeamSettings.intNotifyStakeHoldersOnRespondDateLapse <> False Or _
               objTeamSettings.intNotifySupervisorsOnSLABreachDueDate <> False Or _
               objTeamSettings.intNotifySupervisorsOnSLABreachRespondDate <> False Then
                fSilentForm.timerDueDateLapsedCheck.Enabled = True
            End If
        End If


        Exit Sub
LP_Error:
        subGlobalErrorHandler(Err, Erl, "Main.ReloadBreachCheck", "")
    End Sub
    Public Sub StartPersonalEmailTrackings()

        On Error GoTo LP_Error

        'Set the Folder trackings for Inbox and SentItems
        If objTeamSettings.TrackIncomingReplies <> eEmailTrackingIncoming.Disabled Then
            ' Inbox and Sent Items are enabled independently, and each monitor routine rebuilds
            ' its own dictionary from scratch.
            subMonitorInboxFolder()
        End If
        If objTeamSettings.TrackOutgoingReplies <> eEmailTrackingOutgoing.Disabled Then
            subMonitorSentItemsFolder()
        End If

        Exit Sub
LP_Error:

        subGlobalErrorHandler(Err, Erl, "Main.StartPersonalEmailTrackings", "")
    End Sub
    Public Sub StopMonitoringInbox()
        On Error GoTo LP_Error

        ' After this call objTrackInboxFolders is Nothing, so callers such as
        ' subMonitorInboxFolder must create a new dictionary before adding to it.
        If objTrackInboxFolders IsNot Nothing Then

            If objTrackInboxFolders.Count > 0 Then

                For Each otf As cTrackingFolder In objTrackInboxFolders.Values
                    otf.ouiMailItems = Nothing
                    otf.objFolder = Nothing
                    otf = Nothing
                Next

            End If

            objTrackInboxFolders = Nothing

        End If

        Exit Sub
LP_Error:

        subGlobalErrorHandler(Err, Erl, "mMain.StopMonitoringInbox", "")
    End Sub

    Public Sub StopMonitoringSentItems()
        On Error GoTo LP_Error

        If objTrackSentItemsFolders IsNot Nothing Then
            For Each otf As cTrackingFolder In objTrackSentItemsFolders.Values
                otf.ouiMailItems = Nothing
                otf.objFolder = Nothing
                otf = Nothing
            Next
            ' Same release as for the Inbox, but without the Count check; an empty dictionary
            ' simply skips the loop.
            objTrackSentItemsFolders = Nothing
        End If

        Exit Sub
LP_Error:

        subGlobalErrorHandler(Err, Erl, "mMain.StopMonitoringSentItems", "")
    End Sub

    Public Function TeamIssueTrackerProcessAppExists() As Boolean
        'Check whether the issue tracker process application is installed in the application folder
        On Error GoTo LP_Error

        ' The executable path is the application folder passed through fncClearEndSlash, then a
        ' single backslash and the file name.
        Dim strIssueTrackerProcessFilePath As String = fncClearEndSlash(GetAppFolderPath) & "\PeldeNor.IssueTrackerProcess.exe"

        ' The result is set only when no error occurs; if the path lookup fails, the handler runs
        ' and the function returns its default False.
        If My.Computer.FileSystem.FileExists(strIssueTrackerProcessFilePath) Then

            TeamIssueTrackerProcessAppExists = True

        Else

            TeamIssueTrackerProcessAppExists = False

        End If

        Exit Function
LP_Error:

        subGlobalErrorHandler(Err, Erl, "Addin.TeamIssueTrackerProcessAppExists", "")
    End Function
    Public Sub subMonitorFolders()
        Dim oFolder As MAPIFolder

        Dim objMonitoredFolderData As cMonitoredFolderData

        On Error GoTo LP_Error

        ' Existing monitors are released and the collection is emptied before rebuilding, so
        ' calling this again after a settings change does not leave duplicate or stale monitors.
        If Not colFolderMonitors Is Nothing Then
            StopAutomatedMonitoring()
            colFolderMonitors.Clear()
        End If

        ' Without a valid session, no new collection is created and no folder is registered.
        If blnValidSession = True Then
            colFolderMonitors = New Collection

            If objTeamSettings.objMonitoredFolderSettingsList.dicList.Count > 0 Then

                For Each objMonitoredFolderData In objTeamSettings.objMonitoredFolderSettingsList.dicList.Values

                    ' Only active entries that name a list are considered. A path that
                    ' funcFolderFromPath cannot resolve is skipped without an error.
                    If objMonitoredFolderData.Active <> False And objMonitoredFolderData.SharePointList <> "" Then
                        oFolder = funcFolderFromPath(objMonitoredFolderData.FolderPath, False)

                        If oFolder IsNot Nothing Then

                            SetupFolderMonitoring(oFolder, objMonitoredFolderData)
                        End If
                    End If
                Next
            End If
        End If


LP_Exit:
        oFolder = Nothing
        objMonitoredFolderData = Nothing

        Exit Sub

' After reporting, execution resumes at LP_Exit so the local references are still released.
LP_Error:
        subGlobalErrorHandler(Err, Erl, "mMain.subMonitorFolders", "")
        Resume LP_Exit
    End Sub

    Public Sub ProcessExistingItemsInMonitoredFolder()
        Dim oFolder As MAPIFolder

        Dim objMonitoredFolderData As cMonitoredFolderData
  
        On Error GoTo LP_Error

        If objTeamSettings.objMonitoredFolderSettingsList.dicList.Count > 0 Then

            On Error GoTo LP_Error

            ' Uses the same filter as subMonitorFolders, so items are published only from folders
            ' that would also be monitored.
            For Each objMonitoredFolderData In objTeamSettings.objMonitoredFolderSettingsList.dicList.Values
                If objMonitoredFolderData IsNot Nothing Then

                    If objMonitoredFolderData.Active <> False And objMonitoredFolderData.SharePointList <> "" Then
                        oFolder = funcFolderFromPath(objMonitoredFolderData.FolderPath, False)

                        If oFolder IsNot Nothing Then

                            Dim strConfiguredListForFolder As String
                            strConfiguredListForFolder = objMonitoredFolderData.SharePointList

                            If strConfiguredListForFolder <> "" Then

                                ' The folder is passed as both the source and the second folder
                                ' argument, with an empty string and True, together with its
                                ' settings entry.
                                subPublishItems(oFolder, strConfiguredListForFolder, oFolder, "", True, objMonitoredFolderData)
                            End If
                        End If
                    End If

                End If
            Next
        End If


       
LP_Exit:
        oFolder = Nothing
        objMonitoredFolderData = Nothing

        Exit Sub

LP_Error:
        subGlobalErrorHandler(Err, Erl, "mMain.ProcessExistingItemsInMonitoredFolder", "")
    End Sub


    Public Function SetupFolderMonitoring(ByVal oufFolder As MAPIFolder, ByVal objMonitoredFolderData As cMonitoredFolderData) As Boolean
        'monitor the specified folder for any processed mail arrivals
        On Error GoTo LP_Error

        Dim strFolderPath As String
        Dim objMonFolder As cMonitoringFolder

        ' Returns True only when a new monitor was added; every early exit below leaves it False.
        SetupFolderMonitoring = False

        If Not oufFolder Is Nothing Then


            'validate for list and configured list
            On Error Resume Next

            ' Errors are suppressed in this block. Missing settings, a missing configured list, an
            ' empty list name or an unreadable or empty FolderPath each end the function with
            ' False.
            If objMonitoredFolderData Is Nothing Then
                Exit Function
            End If

            Dim objConfiguredList As cConfiguredList = objMonitoredFolderData.objConfiguredList

            If objConfiguredList Is Nothing Then
                Exit Function
            End If

            If objMonitoredFolderData.SharePointList = "" Then
                Exit Function
            End If

            Err.Clear()
            On Error Resume Next

            ' Reading FolderPath can fail on an inaccessible folder; the error is cleared and the
            ' empty path then causes the exit below.
            strFolderPath = oufFolder.FolderPath

            Err.Clear()

            If strFolderPath = "" Then
                Exit Function
            End If


            On Error GoTo LP_Error

            objMonFolder = New cMonitoringFolder

            With objMonFolder
                ' The monitor's key is built from the configured list's site URL and list name,
                ' the same GetKeyName form used by GetConfiguredSharePointListKeyFromItemSubject.
                .strKey = GetKeyName(objMonitoredFolderData.objConfiguredList.ListSiteURL, objMonitoredFolderData.objConfiguredList.ListName)
                .ouiMailItems = oufFolder.Items
                .objMonitoredFolderData = objMonitoredFolderData
            End With

            ' Collection keys are folder paths, so a second settings entry for the same folder is
            ' not added and returns False; the first registration wins.
            If Not colFolderMonitors.Contains(strFolderPath) Then
                colFolderMonitors.Add(objMonFolder, strFolderPath)
                SetupFolderMonitoring = True
            End If
        End If

LP_Exit:
        objMonFolder = Nothing
        Exit Function

LP_Error:
        subGlobalErrorHandler(Err, Erl, "mMain.SetupFolderMonitoring", "")
    End Function

    Public Sub StopAutomatedMonitoring()
        Dim objMonFolder As cMonitoringFolder
        'change the monitoring flag for the class
        'didn't raise an event for this because of an overhead
        On Error GoTo LP_Error

        If Not colFolderMonitors Is Nothing Then
            If colFolderMonitors.Count > 0 Then
                ' Only each monitor's item collection reference is released; the entries stay in
                ' the collection until the caller clears it.
                For Each objMonFolder In colFolderMonitors
                    objMonFolder.ouiMailItems = Nothing
                    objMonFolder = Nothing
                Next
            End If
        End If

        Exit Sub
LP_Error:

        subGlobalErrorHandler(Err, Erl, "mMain.StopAutomatedMonitoring", "")
    End Sub

    Public Sub subMonitorInboxFolder()
        'Starts monitoring inbox folder for mail arrivals

        Dim ofol As MAPIFolder = Nothing
        Dim otrackfol As cTrackingFolder
        Dim strWatchIt As String
        Dim strFolderPath As String = ""
        Dim objFolderList As cFoldersList

        'Scenario when add-in is loading
        StopMonitoringInbox()
        ' A new dictionary is needed because StopMonitoringInbox leaves the field as Nothing.
        objTrackInboxFolders = New Dictionary(Of String, cTrackingFolder)

        objFolderList = New cFoldersList
        ' The Inbox list is parsed from the EmailTrackingInboxes setting string, and each parsed
        ' value is a folder path.
        objFolderList.FromString(objTeamSettings.EmailTrackingInboxes)
        If objFolderList.dicList.Count > 0 Then

           
            For Each strWatchIt In objFolderList.dicList.Values
                On Error Resume Next
                ' Lookup errors are ignored. Because ofol is reset to Nothing after each resolved
                ' folder, a failed lookup leaves it Nothing and the path is skipped.
                ofol = funcFolderFromPath(strWatchIt, False)

                On Error GoTo LP_Error
                If Not ofol Is Nothing Then
                    ' A folder that is actively monitored for publishing is not also tracked for
                    ' replies.
                    If IsFolderIncludedinMonitoredList(ofol.FolderPath) = False Then

                        On Error GoTo LP_Error
                        otrackfol = New cTrackingFolder

                        With otrackfol


                            .objFolder = ofol
                            .ouiMailItems = ofol.Items

                            strFolderPath = ofol.FolderPath

                            ' Keyed by the resolved FolderPath rather than the settings string, so
                            ' two settings values that resolve to the same folder give one entry.
                            If Not objTrackInboxFolders.ContainsKey(strFolderPath) Then
                                objTrackInboxFolders.Add(strFolderPath, otrackfol)
                            End If

                        End With

                    End If

                    ' Reset so that the next iteration starts with Nothing, which the
                    ' failed-lookup check above relies on.
                    ofol = Nothing
                End If
            Next
        End If

LP_Exit:
        ofol = Nothing
        objFolderList = Nothing
        Exit Sub
LP_Error:
        subGlobalErrorHandler(Err, Erl, "mMain.subMonitorInboxFolder", "")
    End Sub

    Public Sub subMonitorSentItemsFolder()
        'starts monitoring sent items folder for mail arrivals
        Dim ofol As MAPIFolder = Nothing
        Dim otrackfol As cTrackingFolder
        Dim strFolderPath As String = ""

        Dim objFolderList As cFoldersList
        Dim strWatchIt As String

        On Error GoTo LP_Error

        'Scenario when add-in is loading
        StopMonitoringSentItems()
        objTrackSentItemsFolders = New Dictionary(Of String, cTrackingFolder)

        objFolderList = New cFoldersList
        ' Same procedure as the Inbox, but the list comes from EmailTrackingSentItems and each
        ' entry is flagged as a sent-items folder.
        objFolderList.FromString(objTeamSettings.EmailTrackingSentItems)
        If objFolderList.dicList.Count > 0 Then

          
            For Each strWatchIt In objFolderList.dicList.Values

                ofol = funcFolderFromPath(strWatchIt, False)

                On Error GoTo LP_Error
                If Not ofol Is Nothing Then
                    If IsFolderIncludedinMonitoredList(ofol.FolderPath) = False Then
                        otrackfol = New cTrackingFolder

                        With otrackfol
                            .objFolder = ofol
                            ' Errors while reading Items or FolderPath are suppressed, and Resume
                            ' Next stays in effect until the next lookup.
                            On Error Resume Next
                            .ouiMailItems = ofol.Items
                            strFolderPath = ofol.FolderPath

                            .blnSentItemFolder = True

                            ' Err.Number = False means the error number is 0. An entry whose Items
                            ' or FolderPath read failed is therefore not added.
                            If Err.Number = False Then
                                If Not objTrackSentItemsFolders.ContainsKey(strFolderPath) Then
                                    objTrackSentItemsFolders.Add(strFolderPath, otrackfol)
                                End If
                            End If

                        End With

                    End If

                    ofol = Nothing
                End If
            Next
        End If

LP_Exit:
        objFolderList = Nothing
        ofol = Nothing

        Exit Sub
LP_Error:

        subGlobalErrorHandler(Err, Erl, "mMain.subMonitorSentItemsFolder", "")
    End Sub
    Public Function IsFolderIncludedinMonitoredList(ByVal strFolderPath As String) As Boolean
        'Checks whether this folder is present in the list of folders to be monitored for arriving items

        On Error GoTo LP_Error

        Dim objMonitoredFolderData As cMonitoredFolderData

        If objTeamSettings.objMonitoredFolderSettingsList.dicList.Count > 0 Then

            For Each objMonitoredFolderData In objTeamSettings.objMonitoredFolderSettingsList.dicList.Values
                ' The comparison is case-insensitive through UCase, so "\\Mailbox\Inbox" matches
                ' "\\MAILBOX\INBOX". Inactive entries never match, and an empty list returns
                ' False.
                If UCase(objMonitoredFolderData.FolderPath) = UCase(strFolderPath) And objMonitoredFolderData.Active <> False Then
                    IsFolderIncludedinMonitoredList = True
                    Exit For
                End If
            Next
        End If

LP_Exit:
        objMonitoredFolderData = Nothing

        Exit Function
LP_Error:

        subGlobalErrorHandler(Err, Erl, "mMain.IsFolderIncludedinMonitoredList", "")
        Resume LP_Exit

    End Function

    Public Function GetConfiguredSharePointListKeyFromItemSubject(ByVal strSubject As String) As String
        'Gets configuration to teh list to publish based on subject heck or no check
        On Error GoTo LP_Error

        ' An empty subject returns an empty key without looking up a prefix.
        If strSubject = "" Then
            GetConfiguredSharePointListKeyFromItemSubject = ""
            Exit Function
        End If

        Dim strFoundPrefix As String = ""
        Dim strConfiguredListForFolder = ""

        Dim oListToReturn As cConfiguredList
        'If the user has chosen a list for mails then, check for prefix code to see if the list matches the folder, else search for prefix code in subject.

        'Get the prefix code present in the item subject to find which list it belongs to
        strFoundPrefix = GetIssuePrefixCode(strSubject, False)

        'Check what is the configuration set for this list so that set the unique id for the prefix type
        If strFoundPrefix <> "" Then

            On Error Resume Next

            ' Only mail-configured lists are searched. If no list is configured for the prefix,
            ' the key stays empty.
            oListToReturn = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strFoundPrefix)

            If Not oListToReturn Is Nothing Then
                ' For example, a subject whose prefix maps to a configured list returns GetKeyName
                ' of that list's site URL and name. This is the same key form that
                ' SetupFolderMonitoring stores in strKey.
                strConfiguredListForFolder = GetKeyName(oListToReturn.ListSiteURL, oListToReturn.ListName)
            End If

            oListToReturn = Nothing
        End If

        GetConfiguredSharePointListKeyFromItemSubject = strConfiguredListForFolder

        Exit Function
LP_Error:

        subGlobalErrorHandler(Err, Erl, "mMain.GetConfiguredSharePointListKeyFromItemSubject", "")

    End Function

End Module
