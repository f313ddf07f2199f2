Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.SharePointPublisherHelperP

''' <summary>
''' The add-in's start-up and the plumbing it shares with the ribbon: the publisher programs it
''' starts (the client with the publishing command line, the admin with a section), the add-in's
''' version, and the lists configured for a folder.
''' </summary>
Public Module mMain

    Public Const PUBLISHER_CLIENT_EXE As String = "PeldeNor.SharePointPublisherClient"
    Public Const PUBLISHER_ADMIN_EXE As String = "PeldeNor.SharePointPublisherAdmin"
    Public Const PRODUCT_PAGE_URL As String = "https://www.peldenor.example/sharepoint-publisher/"
    Public Const DOWNLOAD_PAGE_URL As String = "https://www.peldenor.example/download/sharepoint-publisher/"

    ''' <summary>
    ''' The notice window of the add-in; made at start-up (subMain), so earlier notices are dropped.
    ''' </summary>
    Public fPopupMessage As frmPopupMessage

    ''' <summary>
    ''' Run once by frmSilent.timerStartup after Outlook has loaded: the popup window, the settings
    ''' kept in the registry (one object for the ribbon and the automation), the team settings and
    ''' licence from the SharePoint settings list, and the monitored folders.
    ''' </summary>
    Public Sub subMain()
10:     On Error GoTo L0
20:     If fPopupMessage Is Nothing Then fPopupMessage = New frmPopupMessage
30:     objMySettings = New cMySettings
40:     objMySettings.ReadSettings()
50:     mAddin.objRegistrySettings = New cGlobalSettings
60:     mAddin.objRegistrySettings.ReadAllSettingsFromRegistry()
70:     objTeamSettings = mAddin.objRegistrySettings
80:     WriteSettingToRegistry("", "intOutlookVersion", intOutlookVersion)
90:     ReadValidSession()
100:    RefreshMonitorMailFolders()
110:    RefreshRibbonControls()
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err, Erl(), "Main.subMain", "")
    End Sub

    ''' <summary>
    ''' Reads the team settings from the settings list when one is configured: the session is valid
    ''' while the licence (or trial) read with them is in force.
    ''' </summary>
    Public Sub ReadValidSession()
10:     On Error GoTo L0
20:     blnValidSession = False
30:     If objMySettings Is Nothing Then
40:         objMySettings = New cMySettings
50:         objMySettings.ReadSettings()
60:     End If
70:     If Trim(objMySettings.SharePointSettingsSiteURL) = "" Then Exit Sub
80:     blnValidSession = mAddin.objRegistrySettings.ReadTeamSettingsFromSharePoint(True)
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl(), "Main.ReadValidSession", "")
    End Sub

    ''' <summary>
    ''' Redraws the add-in's ribbon (AddinModule.InvalidateRibbon).
    ''' </summary>
    Public Sub RefreshRibbonControls()
10:     On Error Resume Next
20:     Dim objModule As Object = AddinExpress.MSO.ADXAddinModule.CurrentInstance
30:     If Not objModule Is Nothing Then objModule.InvalidateRibbon()
40:     Err.Clear()
    End Sub

    ''' <summary>
    ''' The add-in's version as major.minor.build.
    ''' </summary>
    Public Function fncAppVersion() As String
10:     On Error GoTo L0
20:     Dim v As Version = GetType(mMain).Assembly.GetName().Version
30:     Return v.Major & "." & v.Minor & "." & v.Build
L0:
40:     subGlobalErrorHandler(Err, Erl(), "Main.fncAppVersion", "")
        Return ""
    End Function

    ''' <summary>
    ''' The build number of the add-in, as the update file gives the latest build.
    ''' </summary>
    Public Function fileVersionLong() As Long
10:     On Error GoTo L0
20:     Dim v As Version = GetType(mMain).Assembly.GetName().Version
30:     Return CLng(v.Major) * 1000000 + CLng(v.Minor) * 10000 + v.Build
L0:
40:     subGlobalErrorHandler(Err, Erl(), "Main.fileVersionLong", "")
        Return 0
    End Function

    ''' <summary>
    ''' The common lists configured for the item type of the folder (mail and post folders share the
    ''' mail lists); Nothing for other folders.
    ''' </summary>
    Public Function GetCommonConfiguredListsForThisOutlook(ByVal oufFolder As Outlook.MAPIFolder) As cConfiguredLists
10:     On Error GoTo L0
20:     Dim objSettings As cTeamSettings = mAddin.objRegistrySettings
30:     If objSettings Is Nothing Then objSettings = objTeamSettings
40:     If objSettings Is Nothing Or oufFolder Is Nothing Then Return Nothing
50:     Select Case oufFolder.DefaultItemType
            Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
60:             Return objSettings.objConfiguredListsMail
70:         Case Outlook.OlItemType.olAppointmentItem
80:             Return objSettings.objConfiguredListsAppointment
90:         Case Outlook.OlItemType.olTaskItem
100:            Return objSettings.objConfiguredListsTask
110:        Case Outlook.OlItemType.olJournalItem
120:            Return objSettings.objConfiguredListsJournal
130:        Case Outlook.OlItemType.olContactItem
140:            Return objSettings.objConfiguredListsContact
        End Select
150:    Return Nothing
L0:
160:    subGlobalErrorHandler(Err, Erl(), "Main.GetCommonConfiguredListsForThisOutlook", "")
        Return Nothing
    End Function

    ''' <summary>
    ''' Outlook's folder picker; Nothing when cancelled.
    ''' </summary>
    Public Function funcPickOutlookFolder(ByVal objOwner As Form) As Outlook.MAPIFolder
10:     On Error GoTo L0
20:     If ounCurrNameSpace Is Nothing Then subGetRootCurrent(Outlook.OlDefaultFolders.olFolderInbox)
30:     Return ounCurrNameSpace.PickFolder()
L0:
40:     subGlobalErrorHandler(Err, Erl(), "Main.funcPickOutlookFolder", "")
        Return Nothing
    End Function

    ''' <summary>
    ''' The folder's path as Outlook shows it ("\\Mailbox\Inbox\Orders").
    ''' </summary>
    Public Function funcGetFullFolderPath(ByVal oufFolder As Outlook.MAPIFolder, ByVal objNameSpace As Outlook.NameSpace) As String
10:     On Error GoTo L0
20:     Return oufFolder.FolderPath
L0:
30:     subGlobalErrorHandler(Err, Erl(), "Main.funcGetFullFolderPath", "")
        Return ""
    End Function

    ''' <summary>
    ''' Opens the download page of the add-in in the web browser.
    ''' </summary>
    Public Sub DownloadUrl()
10:     On Error GoTo L0
20:     Process.Start(DOWNLOAD_PAGE_URL)
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err, Erl(), "Upgrade.DownloadUrl", DOWNLOAD_PAGE_URL)
    End Sub

    ''' <summary>
    ''' Tells the user which build is available and where its setup file is, and offers the
    ''' download page.
    ''' </summary>
    Public Sub ShowHTMLUpgradeContent(ByVal strBuild As String, ByVal strDate As String, ByVal strFileName As String)
10:     On Error GoTo L0
20:     If MsgBox("A new version of SharePoint Publisher Addin is available (Build: " & strBuild & " " & CONST_DATE & ": " & strDate & ")." & vbNewLine & vbNewLine & "Setup file: " & strFileName & vbNewLine & "Open the download page now?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "PeldeNor SharePoint Publisher Addin") = MsgBoxResult.Yes Then
30:         DownloadUrl()
40:     End If
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl(), "Upgrade.ShowHTMLUpgradeContent", "")
    End Sub

    ''' <summary>
    ''' The folder the add-in's assembly lies in; the publisher programs are installed beside it.
    ''' </summary>
    Public Function GetAppFolderPath() As String
10:     On Error GoTo L0
20:     Return System.IO.Path.GetDirectoryName(New Uri(GetType(mMain).Assembly.CodeBase).LocalPath)
L0:
30:     subGlobalErrorHandler(Err, Erl(), "FileModule.GetAppFolderPath", "")
        Return ""
    End Function

    ''' <summary>
    ''' Starts the program strApp (strApp.exe beside the add-in) with the command line strCommand.
    ''' </summary>
    Public Function subExecute(ByVal strApp As String, ByVal strCommand As String) As Process
10:     On Error GoTo L0
20:     Dim strFile As String = System.IO.Path.Combine(GetAppFolderPath(), strApp & ".exe")
30:     Return Process.Start(strFile, strCommand)
L0:
40:     subGlobalErrorHandler(Err, Erl(), "FileModule.subExecute", strApp)
        Return Nothing
    End Function

    ''' <summary>
    ''' Ends every running instance of the program strApp (not Outlook itself).
    ''' </summary>
    Public Sub KillAllProcesses(ByVal strApp As String)
10:     On Error Resume Next
20:     For Each objProcess As Process In Process.GetProcessesByName(strApp)
30:         If objProcess.Id <> Process.GetCurrentProcess.Id Then objProcess.Kill()
40:     Next
50:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Starts the client program on Outlook items: the command line is the action, the user's name
    ''' and e-mail, the folder (path, store, entry ID), the items' entry IDs (one a line), the key of
    ''' the configured list, whether it is a common list, the SharePoint ID published before, the
    ''' skip-published flag and the Outlook item type. Spaces are sent as "*".
    ''' </summary>
    Public Function subRunPublisherClient(ByVal intAction As Integer, ByVal oufFolder As Outlook.MAPIFolder, ByVal strItemEntryIDs As String, ByVal strListKey As String, Optional ByVal intOldPublishedID As Integer = 0, Optional ByVal blnSkipProcessedItem As Boolean = False) As Process
10:     On Error GoTo L0
20:     Dim blnCommon As Boolean = InStr(strListKey, mAddin.CONST_COMMON_LIST_MODE_TAG) > 0
30:     strListKey = Replace(Replace(strListKey, mAddin.CONST_COMMON_LIST_MODE_TAG, ""), mAddin.CONST_FOLDER_MODE_TAG, "")
40:     If OutlookCurrentUserName = "" Then
50:         On Error Resume Next
60:         OutlookCurrentUserName = ounCurrNameSpace.CurrentUser.Name
70:         OutlookCurrentUserEmail = ounCurrNameSpace.CurrentUser.Address
80:         Err.Clear()
90:         On Error GoTo L0
100:    End If
110:    Dim strCLine As String = intAction & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" &
            oufFolder.FolderPath & "|" & oufFolder.StoreID & "|" & oufFolder.EntryID & "|" & strItemEntryIDs & "|" &
            strListKey & "|" & blnCommon & "|" & intOldPublishedID & "|" & Math.Abs(CInt(blnSkipProcessedItem)) & "|" & CInt(oufFolder.DefaultItemType)
120:    Return subExecute(PUBLISHER_CLIENT_EXE, """" & Replace(strCLine, " ", "*") & """")
L0:
130:    subGlobalErrorHandler(Err, Erl(), "Main.subRunPublisherClient", "")
        Return Nothing
    End Function

End Module
