Imports System.Runtime.CompilerServices
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports FarPoint.Win.Spread
Imports PeldeNor.SharePointPublisherHelperP

''' <summary>
''' Automatic publishing: each active monitored folder (frmAuto) is watched, and an item that
''' arrives in it is published to the folder's SharePoint list by the client program.
''' </summary>
Public Module mFolderMonitoring

    ''' <summary>
    ''' Starts watching the active monitored folders of the settings (again).
    ''' </summary>
    Public Sub RefreshMonitorMailFolders()
10:     On Error GoTo L0
20:     StopAutomatedMonitoring()
30:     colFolderMonitors = New Microsoft.VisualBasic.Collection
40:     If mAddin.objRegistrySettings Is Nothing Then Exit Sub
50:     If mAddin.objRegistrySettings.objMonitoredFolderSettingsList Is Nothing Then Exit Sub
60:     For Each objData As cMonitoredFolderData In mAddin.objRegistrySettings.objMonitoredFolderSettingsList.dicList.Values
70:         If objData.blnActive And objData.ListKey <> "" Then
80:             Dim objMonitor As New cFolderMonitor
90:             If objMonitor.StartMonitoring(objData) Then colFolderMonitors.Add(objMonitor)
100:        End If
110:    Next
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err, Erl(), "Monitoring.RefreshMonitorMailFolders", "")
    End Sub

    Public Sub StopAutomatedMonitoring()
10:     On Error Resume Next
20:     If Not colFolderMonitors Is Nothing Then
30:         For Each objMonitor As cFolderMonitor In colFolderMonitors
40:             objMonitor.StopMonitoring()
50:         Next
60:     End If
70:     colFolderMonitors = Nothing
80:     Err.Clear()
    End Sub

    ''' <summary>
    ''' The folder of a monitored folder row: by its IDs, else by its path.
    ''' </summary>
    Public Function GetMonitoredFolder(ByVal objData As cMonitoredFolderData) As Outlook.MAPIFolder
10:     On Error Resume Next
20:     Dim oufFolder As Outlook.MAPIFolder = Nothing
30:     If objData.EntryID <> "" Then oufFolder = ounCurrNameSpace.GetFolderFromID(objData.EntryID, objData.StoreID)
40:     Err.Clear()
50:     If oufFolder Is Nothing Then oufFolder = funcFolderFromPath(objData.FolderPath, False)
60:     Err.Clear()
70:     Return oufFolder
    End Function

    ''' <summary>
    ''' 1 when the monitored folder is active, else 0 (the Active column of frmAuto).
    ''' </summary>
    <Extension()>
    Public Function Active(ByVal objData As cMonitoredFolderData) As Integer
        Return IIf(objData.blnActive, 1, 0)
    End Function

    ''' <summary>
    ''' The caption of the folder's SharePoint list as frmAuto's drop-down shows it: "List (site)"
    ''' for a list of the folder, "Common List - List (site)" for a common list.
    ''' </summary>
    <Extension()>
    Public Function SharePointList(ByVal objData As cMonitoredFolderData) As String
10:     On Error GoTo L0
20:     Dim strKey As String = objData.ListKey
30:     Dim objList As cConfiguredList
40:     If InStr(strKey, mAddin.CONST_COMMON_LIST_MODE_TAG) > 0 Then
50:         strKey = Replace(strKey, mAddin.CONST_COMMON_LIST_MODE_TAG, "")
60:         For Each objLists As cConfiguredLists In {mAddin.objRegistrySettings.objConfiguredListsMail, mAddin.objRegistrySettings.objConfiguredListsAppointment, mAddin.objRegistrySettings.objConfiguredListsTask, mAddin.objRegistrySettings.objConfiguredListsJournal, mAddin.objRegistrySettings.objConfiguredListsContact}
70:             objList = GetConfigureObjectFromDictionary(strKey, objLists)
80:             If Not objList Is Nothing Then Return mAddin.CONST_COMMON_LIST & objList.ListName & " (" & objList.ListSiteURL & ")"
90:         Next
100:    Else
110:        objList = GetConfigureObjectFromDictionary(strKey, mAddin.objRegistrySettings.objConfiguredLists)
120:        If Not objList Is Nothing Then Return objList.ListName & " (" & objList.ListSiteURL & ")"
130:    End If
140:    Return ""
L0:
150:    subGlobalErrorHandler(Err, Erl(), "Monitoring.SharePointList", "")
        Return ""
    End Function

    ''' <summary>
    ''' Fills the list from frmAuto's grid (folder path, list caption, active): each row's folder
    ''' IDs and the key of the chosen list are looked up.
    ''' </summary>
    <Extension()>
    Public Sub FromFPS(ByVal objList As cMonitoredFolderDataList, ByVal FPS As FpSpread)
10:     On Error GoTo L0
20:     objList.dicList.Clear()
30:     With FPS.ActiveSheet
40:         For intRow As Integer = 0 To .RowCount - 1
50:             Dim objData As New cMonitoredFolderData
60:             objData.FolderPath = Trim(.GetText(intRow, 0))
70:             If objData.FolderPath = "" Then Continue For
80:             Dim strCaption As String = Trim(.GetText(intRow, 1))
90:             objData.blnActive = Val(.GetText(intRow, 2)) <> 0 Or LCase(.GetText(intRow, 2)) = "true"
100:            Dim oufFolder As Outlook.MAPIFolder = funcFolderFromPath(objData.FolderPath, False)
110:            If Not oufFolder Is Nothing Then
120:                objData.EntryID = oufFolder.EntryID
130:                objData.StoreID = oufFolder.StoreID
140:                If Left(strCaption, Len(mAddin.CONST_COMMON_LIST)) = mAddin.CONST_COMMON_LIST Then
150:                    Dim strKey As String = mAddin.GetKeyFromCommonLists(oufFolder, strCaption)
160:                    If strKey <> "" Then objData.ListKey = mAddin.CONST_COMMON_LIST_MODE_TAG & strKey
170:                Else
180:                    For Each objConfigured As cConfiguredList In mAddin.objRegistrySettings.objConfiguredLists.DicList.Values
190:                        If objConfigured.ListName & " (" & objConfigured.ListSiteURL & ")" = strCaption And Trim(objConfigured.EntryID) = Trim(oufFolder.EntryID) Then
200:                            objData.ListKey = GetKeyNameFolder(objConfigured.EntryID, objConfigured.ListSiteURL, objConfigured.ListName)
210:                        End If
220:                    Next
230:                End If
240:            End If
250:            objList.dicList(objData.FolderPath) = objData
260:        Next
        End With
270:    Exit Sub
L0:
280:    subGlobalErrorHandler(Err, Erl(), "Monitoring.FromFPS", "")
    End Sub

    ''' <summary>
    ''' Reads the add-in's settings again: from the registry, or (blnFromSharePoint) from the team
    ''' settings list first.
    ''' </summary>
    <Extension()>
    Public Sub ReadSettings(ByVal objSettings As cGlobalSettings, ByVal blnFromSharePoint As Boolean)
10:     On Error GoTo L0
20:     If blnFromSharePoint Then objSettings.ReadTeamSettingsFromSharePoint(True)
30:     objSettings.ReadAllSettingsFromRegistry()
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl(), "Settings.ReadSettings", "")
    End Sub

End Module

''' <summary>
''' Watches one monitored folder: a new item is handed to the client program with the folder's
''' list.
''' </summary>
Public Class cFolderMonitor
    Private WithEvents objItems As Outlook.Items
    Private oufFolder As Outlook.MAPIFolder
    Private strListKey As String = ""

    Public Function StartMonitoring(ByVal objData As cMonitoredFolderData) As Boolean
10:     On Error GoTo L0
20:     oufFolder = GetMonitoredFolder(objData)
30:     If oufFolder Is Nothing Then Return False
40:     strListKey = objData.ListKey
50:     objItems = oufFolder.Items
60:     Return True
L0:
70:     subGlobalErrorHandler(Err, Erl(), "FolderMonitor.StartMonitoring", objData.FolderPath)
        Return False
    End Function

    Public Sub StopMonitoring()
        objItems = Nothing
        oufFolder = Nothing
    End Sub

    Private Sub objItems_ItemAdd(ByVal Item As Object) Handles objItems.ItemAdd
10:     On Error GoTo L0
20:     If Not blnValidSession Then Exit Sub
30:     subRunPublisherClient(EnActionMode.PublishToSharePoint, oufFolder, Item.EntryID, strListKey)
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl(), "FolderMonitor.ItemAdd", "")
    End Sub
End Class
