' Starts and stops the add-in's Outlook-side folder watching and holds the state for it. subMain
' runs the startup sequence: it opens the session helpers, resolves the draft folder paths, starts
' reply tracking, picks the admin panel section and registers the monitored folders. Two kinds of
' watch live in module state: cTrackingFolder entries in the inbox and sent-items dictionaries,
' and cMonitoringFolder entries in colFolderMonitors built from the team settings'
' monitored-folder list, both keyed by Outlook folder path. Reply tracking skips any folder that
' is an active monitored folder, so a folder is never in both sets. Each rebuild routine tears
' down its previous set before building a new one, and errors go to subGlobalErrorHandler with a
' routine label.
Option Strict Off
Option Explicit On

Imports AddinExpress
Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports Outlook = Microsoft.Office.Interop.Outlook

Imports PeldeNor.TeamIssueTrackerHelper
Imports PeldeNor.TeamIssueTrackerHelper.mVariables
Imports PeldeNor.TeamIssueTrackerHelper.modErrorHandling
Imports PeldeNor.TeamIssueTrackerHelper.mCommonCodes
Imports PeldeNor.TeamIssueTrackerHelper.mFileHandling
Imports PeldeNor.TeamIssueTrackerHelper.mOutlookCode
Imports PeldeNor.TeamIssueTrackerHelper.mRedemption


Partial Public Module mMain

    ''' <summary>
    ''' Created when the module loads and holds the timers that subMain and ReloadBreachCheck switch
    ''' on. subEndClientAddin closes and disposes it and sets it to Nothing, so any timer access
    ''' after shutdown would find no form.
    ''' </summary>
    Public fSilentForm As fSilent = New fSilent
    Public objAddinInstance As Object

    Public Const CONST_LIST_NAME_RIBBON_INSPECTOR = "cmdRibbonButtonSPListI"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER = "cmdRibbonButtonSPListE"
    Public Const CONST_LIST_NAME_COMMANDBAR_INSPECTOR = "cmdCommandButtonSPListI"
    Public Const CONST_LIST_NAME_COMMANDBAR_EXPLORER = "cmdCommandButtonSPListE"

    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER = "cmdRibbonButtonViewsE"
    Public Const CONST_VIEWS_DROP_DOWN_COMMANDBAR_EXPLORER = "cmdCommandButtonViewsI"

    Public Const HELPCHM = "IssueTrackerTeamHelp.pdf"

    Public Const TECHNICIAN_FIELD = "Technician"

    ''' <summary>
    ''' Named-property form of the Technician field for use in views; its last segment is the same
    ''' name as TECHNICIAN_FIELD.
    ''' </summary>
    Public Const CONST_TECHNICIAN_FIELD_NAME_IN_VIEW = "http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/Technician"

    ''' <summary>
    ''' Set True in subMain; subMonitorFolders builds new monitors only while this is True.
    ''' </summary>
    Public blnValidSession As Boolean

    ''' <summary>
    ''' Nothing until subMonitorFolders first runs. It then holds cMonitoringFolder objects keyed by
    ''' folder path, which allows one monitor per folder.
    ''' </summary>
    Public colFolderMonitors As Collection

    Public SelectedViewID As String = ""

    ' eAdminSections: one declaration, in mMain.6.vb (the admin's section numbers, as 093 reads them).


    Public Const APP_CODE = "TIT"
    Public Const PRODUCT_SITE = "IssueTrackerSP"

    ''' <summary>
    ''' Reply-tracking watches keyed by resolved FolderPath. StopMonitoringInbox and
    ''' subEndClientAddin set this to Nothing, and it stays Nothing until subMonitorInboxFolder
    ''' recreates it.
    ''' </summary>
    Public objTrackInboxFolders As Dictionary(Of String, cTrackingFolder) = New Dictionary(Of String, cTrackingFolder)
    Public objTrackSentItemsFolders As Dictionary(Of String, cTrackingFolder) = New Dictionary(Of String, cTrackingFolder)

    Public dicDraftMailsToDelete As New Dictionary(Of String, String)

    Public fPopupMessage As frmPopupMessage

    Public iAdminSections As mMain.eAdminSections

    ''' <summary>
    ''' Filled in by subMain from GetTITDraftFolder; both paths stay empty until startup reaches
    ''' that step.
    ''' </summary>
    Public strTicketDraftFolderPath As String = ""
    Public strKBDraftFolderPath As String = ""

    ''' <summary>
    ''' Shutdown release of both tracking dictionaries and the silent form. On Error Resume Next
    ''' lets every later step run even when an earlier release raises, and Err.Clear leaves no
    ''' pending error for the caller.
    ''' </summary>
    Public Sub subEndClientAddin()

        On Error Resume Next

        If Not objTrackInboxFolders Is Nothing Then
            If objTrackInboxFolders.Count > 0 Then
                For Each objFolder As cTrackingFolder In objTrackInboxFolders.Values
                    ' Drops the folder's Items collection, which was assigned when the tracking
                    ' entry was built, along with the folder reference.
                    objFolder.ouiMailItems = Nothing
                    objFolder.objFolder = Nothing
                    objFolder = Nothing
                Next
            End If

            objTrackInboxFolders = Nothing
        End If

        If Not objTrackSentItemsFolders Is Nothing Then
            For Each objFolder As cTrackingFolder In objTrackSentItemsFolders.Values
                objFolder.ouiMailItems = Nothing
                objFolder.objFolder = Nothing
                objFolder = Nothing
            Next

            objTrackSentItemsFolders = Nothing
        End If

        If Not fSilentForm Is Nothing Then
            fSilentForm.Close()
            fSilentForm.Dispose()
            fSilentForm = Nothing
        End If

        fPopupMessage = Nothing
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Steps run in a fixed order: session and current user first, then views, draft folder paths,
    ''' reply tracking, the panel choice, the breach timer, folder monitors and the update timer.
    ''' Any error jumps to L0 and ends startup there, so every step after the failing one is
    ''' skipped.
    ''' </summary>
    Public Sub subMain()

        On Error GoTo L0

        blnAddinMode = True

        blnValidSession = True

        Bit64App = IsOutlook64Bit()

        ' The popup form is created hidden here and released in subEndClientAddin.
        fPopupMessage = New frmPopupMessage
        fPopupMessage.Visible = False

        If Not fSilentForm Is Nothing Then
            fSilentForm.Hide()
        End If

        funcStartRedemption()

        StartRdoSession()

        GetOutlookCurrentUser()

        mViews.PopulateTPOViews()

        ' If GetTITDraftFolder returns Nothing, reading FolderPath raises an error, and startup
        ' goes to the handler before any tracking begins.
        strTicketDraftFolderPath = GetTITDraftFolder(eDraftFolder.Tickets).FolderPath
        strKBDraftFolderPath = GetTITDraftFolder(eDraftFolder.KB).FolderPath

        StartPersonalEmailTrackings()

        ' With no SharePoint settings site URL, a non-admin user gets the client connection
        ' section and an admin gets the SharePoint settings list section. Once a URL is set, the
        ' sync mode section is shown.
        If objTeamSettings.SharePointSettingsSiteURL = "" Then
            If Not AdminMode() Then
                Call LoadTeamDataSourcePanel(eAdminSections.ClientSettingsConnection)
            Else
                subLoadSection(eAdminSections.SharePointSettingsList)
            End If
        Else
            Call LoadTeamDataSourcePanel(eAdminSections.SyncMode)
        End If

        Call ReloadBreachCheck()

        ' Monitors are registered only when the list has entries. Items already in those folders
        ' are published once at startup, and only when intPublishUnprocessedItemsAtStartup is
        ' nonzero.
        If objTeamSettings.objMonitoredFolderSettingsList.dicList.Count > 0 Then
            Call subMonitorFolders()
            If objTeamSettings.intPublishUnprocessedItemsAtStartup <> 0 Then
                Call ProcessExistingItemsInMonitoredFolder()
            End If
        End If

        ' The update-check timer on fSilentForm runs only when intUpgradeChoice is nonzero.
        If objTeamSettings.intUpgradeChoice <> 0 Then
            fSilentForm.timerUpdateCheck.Enabled = True
        End If

        Call RefreshRibbonControls()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Main.StartingPoint", "")

    End Sub


    ''' <summary>
    ''' Turns the due-date timer off first and then back on only when all three hold: admin mode,
    ''' the process executable is present, and at least one of the six notify flags is nonzero.
    ''' Calling this again after settings change switches the timer off if those conditions no
    ''' longer hold. Example: admin, executable present, only intNotifySupervisorsOnSLABreachDueDate
    ''' = 1 gives a running timer; the same settings without the executable give a stopped one. VB's
    ''' And does not short-circuit, so the file check runs even when AdminMode() is False.
    ''' </summary>
    Sub ReloadBreachCheck()
        On Error GoTo L0

        fSilentForm.timerDueDateLapsedCheck.Enabled = False
        If AdminMode() And TeamIssueTrackerProcessAppExists() Then
            If objTeamSettings.intNotifyTechnicianOnTicketDueDateLapsed <> 0 Or _
        objTeamSettings.intNotifyTechniciansOnRespondDateLapsed <> 0 Or _
        objTeamSettings.intNotifyStakeHoldersOnDueDateLapsed <> 0 Or _
        objTeamSettings.intNotifyStakeHoldersOnRespondDateLapse <> 0 Or _
        objTeamSettings.intNotifySupervisorsOnSLABreachDueDate <> 0 Or _
        objTeamSettings.intNotifySupervisorsOnSLABreachRespondDate <> 0 Then
                fSilentForm.timerDueDateLapsedCheck.Enabled = True
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Main.ReloadBreachCheck", "")

    End Sub

    ''' <summary>
    ''' Incoming and outgoing tracking start independently, each when its own setting is nonzero.
    ''' </summary>
    Sub StartPersonalEmailTrackings()

        On Error GoTo L0


        If objTeamSettings.TrackIncomingReplies <> 0 Then
            Call subMonitorInboxFolder()
        End If

        If objTeamSettings.TrackOutgoingReplies <> 0 Then
            Call subMonitorSentItemsFolder()
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Main.StartPersonalEmailTrackings", "")
    End Sub

    ''' <summary>
    ''' Leaves objTrackInboxFolders as Nothing, not empty, so any code that reads it afterwards must
    ''' test for Nothing.
    ''' </summary>
    Public Sub StopMonitoringInbox()

        On Error GoTo L0

        If Not objTrackInboxFolders Is Nothing Then
            If objTrackInboxFolders.Count > 0 Then
                For Each objFolder As cTrackingFolder In objTrackInboxFolders.Values
                    objFolder.ouiMailItems = Nothing
                    objFolder.objFolder = Nothing
                    objFolder = Nothing
                Next
            End If

            objTrackInboxFolders = Nothing
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.StopMonitoringInbox", "")
    End Sub

    Public Sub StopMonitoringSentItems()

        On Error GoTo L0

        If Not objTrackSentItemsFolders Is Nothing Then
            For Each objFolder As cTrackingFolder In objTrackSentItemsFolders.Values
                objFolder.ouiMailItems = Nothing
                objFolder.objFolder = Nothing
                objFolder = Nothing
            Next

            objTrackSentItemsFolders = Nothing
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.StopMonitoringSentItems", "")
    End Sub

    ''' <summary>
    ''' Joins GetAppFolderPath, after fncClearEndSlash, with the executable name. If anything
    ''' raises, the handler logs it and the function returns the Boolean default, False.
    ''' </summary>
    Public Function TeamIssueTrackerProcessAppExists() As Boolean

        On Error GoTo L0

        Dim TeamIssueTrackerProcessApp As String = fncClearEndSlash(GetAppFolderPath) & "\" & "PeldeNor.TeamIssueTrackerProcess.exe"

        If My.Computer.FileSystem.FileExists(TeamIssueTrackerProcessApp) Then
            TeamIssueTrackerProcessAppExists = True
        Else
            TeamIssueTrackerProcessAppExists = False
        End If

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "Addin.TeamIssueTrackerProcessAppExists", "")
    End Function

    ''' <summary>
    ''' Rebuilds folder monitors from scratch. A monitor is created only for entries with Active
    ''' nonzero and a nonempty SharePointList whose path resolves to a folder. On error, the handler
    ''' logs and Resume L0 releases the locals.
    ''' </summary>
    Public Sub subMonitorFolders()

        Dim omTrackedFolder As Outlook.MAPIFolder
        Dim objMonitoredFolderData As cMonitoredFolderData

        On Error GoTo L1

        ' Old monitors lose their Items references before the collection is emptied. When
        ' blnValidSession is False, the collection is left cleared and no new one is built.
        If Not colFolderMonitors Is Nothing Then
            Call StopAutomatedMonitoring()
            colFolderMonitors.Clear()
        End If

        If blnValidSession Then

            colFolderMonitors = New Collection
            If objTeamSettings.objMonitoredFolderSettingsList.dicList.Count > 0 Then
                For Each objMonitoredFolderData In objTeamSettings.objMonitoredFolderSettingsList.dicList.Values

                    If objMonitoredFolderData.Active <> 0 And objMonitoredFolderData.SharePointList <> "" Then

                        omTrackedFolder = funcFolderFromPath(objMonitoredFolderData.FolderPath, False)
                        If Not omTrackedFolder Is Nothing Then
                            Call SetupFolderMonitoring(omTrackedFolder, objMonitoredFolderData)
                        End If

                    End If
                Next
            End If
        End If
L0:
        omTrackedFolder = Nothing
        objMonitoredFolderData = Nothing
        Exit Sub

L1:
        subGlobalErrorHandler(Err, Erl, "mMain.subMonitorFolders", "")
        Resume L0
    End Sub

    ''' <summary>
    ''' Publishes what is already in each active monitored folder that has a list set, one
    ''' subPublishItems call per entry. An error on any entry logs it and ends the whole loop, so
    ''' the remaining entries are not processed.
    ''' </summary>
    Public Sub ProcessExistingItemsInMonitoredFolder()
        Dim omTrackedFolder As Outlook.MAPIFolder
        Dim objMonitoredFolderData As cMonitoredFolderData
        Dim strSharePointConfiguredListKey As String

        On Error GoTo L0

        If objTeamSettings.objMonitoredFolderSettingsList.dicList.Count > 0 Then

            On Error GoTo L0

            For Each objMonitoredFolderData In objTeamSettings.objMonitoredFolderSettingsList.dicList.Values

                If Not objMonitoredFolderData Is Nothing Then
                    If objMonitoredFolderData.Active <> 0 And objMonitoredFolderData.SharePointList <> "" Then
                        omTrackedFolder = funcFolderFromPath(objMonitoredFolderData.FolderPath, False)
                        If Not omTrackedFolder Is Nothing Then
                            strSharePointConfiguredListKey = objMonitoredFolderData.SharePointList
                            If strSharePointConfiguredListKey <> "" Then
                                Call subPublishItems(omTrackedFolder, strSharePointConfiguredListKey, omTrackedFolder, "", True, objMonitoredFolderData)
                            End If
                        End If
                    End If
                End If
            Next
        End If

        omTrackedFolder = Nothing
        objMonitoredFolderData = Nothing
        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "mMain.ProcessExistingItemsInMonitoredFolder", "")

    End Sub

    ''' <summary>
    ''' Returns True only when a new monitor was added to colFolderMonitors, which subMonitorFolders
    ''' must already have created. It returns False when the folder, the data or its configured list
    ''' is missing, when SharePointList is empty, when FolderPath cannot be read or is empty, or
    ''' when the path is already registered, in which case the first registration is kept.
    ''' </summary>
    Public Function SetupFolderMonitoring(ByVal oufFolder As Outlook.MAPIFolder, _
                                        ByVal objMonitoredFolderData As cMonitoredFolderData) As Boolean

        Dim strFolderPath As String
        Dim objMonitoringFolderClass As cMonitoringFolder
        Dim objConfiguredList As cConfiguredList
        Dim blnAdded As Boolean = False

        On Error GoTo L1

        If Not oufFolder Is Nothing Then
            On Error Resume Next

            If objMonitoredFolderData Is Nothing Then Exit Function
            objConfiguredList = objMonitoredFolderData.objConfiguredList
            If objConfiguredList Is Nothing Then Exit Function
            If objMonitoredFolderData.SharePointList = "" Then Exit Function

            Err.Clear()
            On Error Resume Next
            ' Under Resume Next, a failed read leaves strFolderPath empty, and the next check then
            ' exits without adding anything.
            strFolderPath = oufFolder.FolderPath

            Err.Clear()

            If strFolderPath = "" Then Exit Function

            On Error GoTo L1

            objMonitoringFolderClass = New cMonitoringFolder
            With objMonitoringFolderClass
                ' Key built by GetKeyname from list site URL and list name, the same form
                ' GetConfiguredSharePointListKeyFromItemSubject returns.
                .strKey = GetKeyname(objMonitoredFolderData.objConfiguredList.ListSiteURL, objMonitoredFolderData.objConfiguredList.ListName)
                .ouiMailItems = oufFolder.Items
                .objMonitoredFolderData = objMonitoredFolderData
            End With


            If Not colFolderMonitors.Contains(strFolderPath) Then

                colFolderMonitors.Add(objMonitoringFolderClass, strFolderPath)

                blnAdded = True

            End If
        End If

        objMonitoringFolderClass = Nothing
        Return blnAdded
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "mMain.SetupFolderMonitoring", "")

    End Function

    ''' <summary>
    ''' Releases each monitor's Items reference but leaves the entries in place; subMonitorFolders
    ''' clears the collection afterwards.
    ''' </summary>
    Public Sub StopAutomatedMonitoring()
        Dim objMonitoringFolderClass As cMonitoringFolder

        On Error GoTo L0

        If Not colFolderMonitors Is Nothing Then
            If colFolderMonitors.Count > 0 Then
                For Each objMonitoringFolderClass In colFolderMonitors
                    objMonitoringFolderClass.ouiMailItems = Nothing
                    objMonitoringFolderClass = Nothing
                Next
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.StopAutomatedMonitoring", "")
    End Sub

    ''' <summary>
    ''' Rebuilds inbox tracking from the EmailTrackingInboxes string, as parsed by
    ''' cFoldersList.FromString. Paths that fail to resolve are skipped, and so are active monitored
    ''' folders. Entries are keyed by the resolved FolderPath rather than the configured text, so
    ''' two configured strings that resolve to the same folder produce a single entry.
    ''' </summary>
    Public Sub subMonitorInboxFolder()

        Dim omTrackedFolder As Outlook.MAPIFolder = Nothing
        Dim objTrackingFolderClass As cTrackingFolder
        Dim strFolderPath As String
        Dim objFoldersList As cFoldersList
        Dim strFolderKey As String = ""

        StopMonitoringInbox()

        objTrackInboxFolders = New Dictionary(Of String, cTrackingFolder)
        objFoldersList = New cFoldersList
        objFoldersList.FromString(objTeamSettings.EmailTrackingInboxes)

        If objFoldersList.dicList.Count > 0 Then
            For Each strFolderPath In objFoldersList.dicList.Values
                On Error Resume Next
                ' Resume Next covers only the lookup. A failure there leaves omTrackedFolder
                ' unchanged, which is why it is reset to Nothing after each handled folder.
                omTrackedFolder = funcFolderFromPath(strFolderPath, False)
                On Error GoTo L0
                If Not omTrackedFolder Is Nothing Then
                    If Not IsFolderIncludedinMonitoredList(omTrackedFolder.FolderPath) Then
                        'check that the folder is not a monitoring folder
                        On Error GoTo L0
                        objTrackingFolderClass = New cTrackingFolder

                        With objTrackingFolderClass
                            .objFolder = omTrackedFolder
                            .ouiMailItems = omTrackedFolder.Items
                            strFolderKey = omTrackedFolder.FolderPath
                            If Not objTrackInboxFolders.ContainsKey(strFolderKey) Then
                                objTrackInboxFolders.Add(strFolderKey, objTrackingFolderClass)
                            End If
                        End With

                    End If
                    omTrackedFolder = Nothing

                End If
            Next
        End If
        omTrackedFolder = Nothing
        objFoldersList = Nothing
        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "mMain.subMonitorInboxFolder", "")
    End Sub

    ''' <summary>
    ''' Works like subMonitorInboxFolder for EmailTrackingSentItems, and also marks each entry with
    ''' blnSentItemFolder. Reading Items and FolderPath runs under Resume Next, and an entry is
    ''' added only when Err.Number is still 0. The On Error GoTo L0 at the top of each pass restores
    ''' error trapping and clears Err.
    ''' </summary>
    Public Sub subMonitorSentItemsFolder()
        Dim omTrackedFolder As Outlook.MAPIFolder = Nothing
        Dim objTrackingFolderClass As cTrackingFolder
        Dim strFolderPath As String
        Dim objFoldersList As cFoldersList
        Dim strFolderKey As String = ""

        On Error GoTo L0

        StopMonitoringSentItems()
        objTrackSentItemsFolders = New Dictionary(Of String, cTrackingFolder)
        objFoldersList = New cFoldersList
        objFoldersList.FromString(objTeamSettings.EmailTrackingSentItems)

        If objFoldersList.dicList.Count > 0 Then
            For Each strFolderPath In objFoldersList.dicList.Values
                omTrackedFolder = funcFolderFromPath(strFolderPath, False)

                On Error GoTo L0

                If Not omTrackedFolder Is Nothing Then
                    If Not IsFolderIncludedinMonitoredList(omTrackedFolder.FolderPath) Then
                        'check that the folder is not a monitoring folder
                        objTrackingFolderClass = New cTrackingFolder

                        With objTrackingFolderClass
                            .objFolder = omTrackedFolder
                            On Error Resume Next
                            .ouiMailItems = omTrackedFolder.Items
                            strFolderKey = omTrackedFolder.FolderPath
                            .blnSentItemFolder = True
                            If Err.Number = 0 Then
                                If Not objTrackSentItemsFolders.ContainsKey(strFolderKey) Then
                                    objTrackSentItemsFolders.Add(strFolderKey, objTrackingFolderClass)
                                End If
                            End If
                        End With

                    End If
                    omTrackedFolder = Nothing
                End If
            Next
        End If
        objFoldersList = Nothing
        omTrackedFolder = Nothing

        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "mMain.subMonitorSentItemsFolder", "")

    End Sub

    ''' <summary>
    ''' Compares paths case-insensitively through UCase and counts only active entries. Example: a
    ''' configured path differing from strFolderPath only in letter case, with Active = 1, gives
    ''' True. An empty list or an error gives False.
    ''' </summary>
    Public Function IsFolderIncludedinMonitoredList(ByVal strFolderPath As String) As Boolean

        Dim objMonitoredFolderData As cMonitoredFolderData

        On Error GoTo L1

        If objTeamSettings.objMonitoredFolderSettingsList.dicList.Count > 0 Then
            For Each objMonitoredFolderData In objTeamSettings.objMonitoredFolderSettingsList.dicList.Values

                If UCase(objMonitoredFolderData.FolderPath) = UCase(strFolderPath) And objMonitoredFolderData.Active <> 0 Then
                    IsFolderIncludedinMonitoredList = True
                    Exit For
                End If

            Next
        End If

L0:
        objMonitoredFolderData = Nothing
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "mMain.IsFolderIncludedinMonitoredList", "")
        Resume L0
    End Function

    ''' <summary>
    ''' Takes the issue prefix from the subject, finds the mail configured list registered for that
    ''' prefix, and returns its GetKeyname key. An empty subject, no prefix, no matching list or a
    ''' failed lookup all return an empty string.
    ''' </summary>
    Public Function GetConfiguredSharePointListKeyFromItemSubject(ByVal strSubject As String) As String

        On Error GoTo L1

        If strSubject = "" Then
            Return ""
        End If

        Dim strConfiguredSharePointListKey As String = ""
        Dim objSharePointConfiguredList As cConfiguredList
        Dim strPrefixCode As String = ""

        strPrefixCode = mCommonCodes.GetIssuePrefixCode(strSubject, False)

        If strPrefixCode <> "" Then

            'check if we have a configured list for  the issue prefix
            On Error Resume Next
            ' Under Resume Next, a failing lookup leaves the list variable at Nothing, so no key
            ' is built.
            objSharePointConfiguredList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
            If Not objSharePointConfiguredList Is Nothing Then
                strConfiguredSharePointListKey = GetKeyname(objSharePointConfiguredList.ListSiteURL, objSharePointConfiguredList.ListName)
            End If
            objSharePointConfiguredList = Nothing
        End If

        Return strConfiguredSharePointListKey

        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "mMain.GetConfiguredSharePointListKeyFromItemSubject", "")


    End Function
End Module
