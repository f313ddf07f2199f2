Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The add-in's actions behind the ribbon: publishing, updating, withdrawing and untagging Outlook
''' items (the client program does the SharePoint work, started with its command line), the team
''' and personal settings (the admin and client programs), the publisher's views and help links.
''' </summary>
Public Module mMain

    Public Const VIDEO_TOUR_URL As String = "https://www.peldenor.example/sharepoint-publisher/video-tour/"
    Public Const KB_SITE_URL As String = "https://www.peldenor.example/kb/"

    ''' <summary>
    ''' The publisher's own views (name to view XML), added to a folder by LoadView.
    ''' </summary>
    Public objViewList As cViewList

    ''' <summary>
    ''' Makes the four publisher views: items with a SharePoint ID, and grouped by list, site, or
    ''' site and list.
    ''' </summary>
    Public Sub PopulateTPOViews()
10:     On Error GoTo L0
20:     objViewList = New cViewList
30:     objViewList.Add("Items with SharePoint ID", "", "")
40:     objViewList.Add("Items grouped by SharePoint List", "SharePointList", "")
50:     objViewList.Add("Items grouped by SharePoint Site", "SharePointSite", "")
60:     objViewList.Add("Items grouped by SharePoint Site and List", "SharePointSite", "SharePointList")
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl(), "Views.PopulateTPOViews", "")
    End Sub

    ''' <summary>
    ''' Shows the publisher view strViewName in the folder, adding it to the folder's views first.
    ''' </summary>
    Public Sub LoadView(ByVal oufFolder As Outlook.MAPIFolder, ByVal strViewName As String)
10:     On Error GoTo L0
20:     If Not objViewList.dicList.ContainsKey(strViewName) Then Exit Sub
30:     Dim oView As Outlook.View = Nothing
40:     For Each v As Outlook.View In oufFolder.Views
50:         If v.Name = strViewName Then oView = v
60:     Next
70:     If oView Is Nothing Then oView = oufFolder.Views.Add(strViewName, Outlook.OlViewType.olTableView, Outlook.OlViewSaveOption.olViewSaveOptionThisFolderEveryone)
80:     oView.XML = objViewList.dicList(strViewName)
90:     oView.Filter = "[SharePointItemID] <> ''"
100:    oView.Save()
110:    oView.Apply()
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err, Erl(), "Views.LoadView", strViewName)
    End Sub

    ''' <summary>
    ''' Releases an Outlook COM object; other objects are left to the garbage collector.
    ''' </summary>
    Public Sub ReleaseCOM(ByVal obj As Object)
10:     On Error Resume Next
20:     If Not obj Is Nothing Then
30:         If Runtime.InteropServices.Marshal.IsComObject(obj) Then Runtime.InteropServices.Marshal.ReleaseComObject(obj)
40:     End If
50:     Err.Clear()
    End Sub

    ''' <summary>
    ''' A user property (field) of the Outlook item, converted to the type asked for; the empty value
    ''' of that type when the item lacks it (unless blnCreate adds it).
    ''' </summary>
    Public Function GetFieldValueFromItem(ByVal ouiItem As Object, ByVal strFieldName As String, Optional ByVal intType As VariantType = VariantType.String, Optional ByVal blnCreate As Boolean = False) As Object
10:     On Error GoTo L0
20:     Dim objProperty As Object = ouiItem.UserProperties.Find(strFieldName)
30:     If objProperty Is Nothing Then
40:         If Not blnCreate Then Return fNZ(Nothing, intType)
50:         objProperty = ouiItem.UserProperties.Add(strFieldName, Outlook.OlUserPropertyType.olText)
60:     End If
70:     Return fNZ(objProperty.Value, intType)
L0:
80:     subGlobalErrorHandler(Err, Erl(), "Addin.GetFieldValueFromItem", strFieldName)
        Return fNZ(Nothing, intType)
    End Function

    ''' <summary>
    ''' The address of the SharePoint item ID in the list of the site (its display form).
    ''' </summary>
    Public Function GetTicketURLToEmbedToMail(ByVal strID As String, ByVal strSite As String, ByVal strList As String) As String
10:     On Error GoTo L0
20:     If strID = "" Or strSite = "" Then Return ""
30:     Return fncClearEndSlash(strSite) & "/Lists/" & strList & "/DispForm.aspx?ID=" & strID
L0:
40:     subGlobalErrorHandler(Err, Erl(), "Addin.GetTicketURLToEmbedToMail", "")
        Return ""
    End Function

    ''' <summary>
    ''' The name of the folder's item type (Mail, Appointment, Task, Journal, Contact).
    ''' </summary>
    Public Function GetDefaultFolderTypeName(ByVal oufFolder As Outlook.MAPIFolder) As String
10:     On Error GoTo L0
20:     Select Case oufFolder.DefaultItemType
            Case Outlook.OlItemType.olAppointmentItem : Return LANG_APPOINTMENT
            Case Outlook.OlItemType.olTaskItem : Return LANG_TASK
            Case Outlook.OlItemType.olJournalItem : Return LANG_JOURNAL
            Case Outlook.OlItemType.olContactItem : Return LANG_CONTACT
            Case Else : Return LANG_MAIL
        End Select
L0:
30:     subGlobalErrorHandler(Err, Erl(), "Addin.GetDefaultFolderTypeName", "")
        Return ""
    End Function

    ''' <summary>
    ''' How many SharePoint lists the folder can publish to: its own lists and the common lists of
    ''' its item type.
    ''' </summary>
    Public Function GetAllConfiguredSharePointListsCountForOutlookFolder(ByVal oufFolder As Outlook.MAPIFolder) As Long
10:     On Error GoTo L0
20:     If oufFolder Is Nothing Or objTeamSettings Is Nothing Then Return 0
30:     Dim lngCount As Long = 0
40:     Dim objLists As cConfiguredLists = objTeamSettings.GetConfiguredListsForFolder(oufFolder)
50:     If Not objLists Is Nothing Then lngCount = objLists.DicList.Count
60:     objLists = GetCommonConfiguredListsForThisOutlook(oufFolder)
70:     If Not objLists Is Nothing Then lngCount += objLists.DicList.Count
80:     Return lngCount
L0:
90:     subGlobalErrorHandler(Err, Erl(), "Addin.GetAllConfiguredSharePointListsCountForOutlookFolder", "")
        Return 0
    End Function

    ''' <summary>
    ''' The same count for the folder of an item (a new item counts for the default folder of its
    ''' type).
    ''' </summary>
    Public Function GetAllConfiguredSharePointListsCountForThisItem(ByVal ouiItem As Object) As Long
10:     On Error GoTo L0
20:     Return GetAllConfiguredSharePointListsCountForOutlookFolder(GetFolderOfItem(ouiItem))
L0:
30:     subGlobalErrorHandler(Err, Erl(), "Addin.GetAllConfiguredSharePointListsCountForThisItem", "")
        Return 0
    End Function

    Private Function GetFolderOfItem(ByVal ouiItem As Object) As Outlook.MAPIFolder
10:     On Error Resume Next
20:     Dim oufFolder As Outlook.MAPIFolder = Nothing
30:     If ouiItem.EntryID <> "" Then oufFolder = ouiItem.Parent
40:     Err.Clear()
50:     If Not oufFolder Is Nothing Then Return oufFolder
60:     Dim intType As Outlook.OlDefaultFolders = Outlook.OlDefaultFolders.olFolderDrafts
70:     If TypeOf ouiItem Is Outlook.AppointmentItem Then intType = Outlook.OlDefaultFolders.olFolderCalendar
80:     If TypeOf ouiItem Is Outlook.TaskItem Then intType = Outlook.OlDefaultFolders.olFolderTasks
90:     If TypeOf ouiItem Is Outlook.ContactItem Then intType = Outlook.OlDefaultFolders.olFolderContacts
100:    If TypeOf ouiItem Is Outlook.JournalItem Then intType = Outlook.OlDefaultFolders.olFolderJournal
110:    Return ounCurrNameSpace.GetDefaultFolder(intType)
    End Function

    ''' <summary>
    ''' The team administrator's installation holds the admin program beside the add-in.
    ''' </summary>
    Public Function AdminMode() As Boolean
10:     On Error GoTo L0
20:     Return System.IO.File.Exists(System.IO.Path.Combine(GetAppFolderPath(), PUBLISHER_ADMIN_EXE & ".exe"))
L0:
30:     subGlobalErrorHandler(Err, Erl(), "Addin.AdminMode", "")
        Return False
    End Function

    ''' <summary>
    ''' The explorer's selection: the item when one is selected, the Selection when several are,
    ''' Nothing when none.
    ''' </summary>
    Public Function GetCurrentSelectedItemExplorer(Optional ByVal blnAllowMultiple As Boolean = True) As Object
10:     On Error GoTo L0
20:     Dim oExp As Outlook.Explorer = oua.ActiveExplorer
30:     If oExp Is Nothing Then Return Nothing
40:     Dim oSel As Outlook.Selection = oExp.Selection
50:     If oSel.Count = 0 Then Return Nothing
60:     If oSel.Count = 1 Or Not blnAllowMultiple Then Return oSel.Item(1)
70:     Return oSel
L0:
80:     subGlobalErrorHandler(Err, Erl(), "Addin.GetCurrentSelectedItemExplorer", "")
        Return Nothing
    End Function

    ''' <summary>
    ''' The selected items: the open item for the item window, else the explorer's selection.
    ''' </summary>
    Private Function GetSelectedItems(ByVal blnExplorer As Boolean) As List(Of Object)
10:     On Error Resume Next
20:     Dim colItems As New List(Of Object)
30:     If blnExplorer = False Then
40:         Dim oItem As Object = oua.ActiveInspector.CurrentItem
50:         If Not oItem Is Nothing Then colItems.Add(oItem)
60:     Else
70:         For Each oItem As Object In oua.ActiveExplorer.Selection
80:             colItems.Add(oItem)
90:         Next
100:    End If
110:    Err.Clear()
120:    Return colItems
    End Function

    ''' <summary>
    ''' Publishes to the list of the ribbon key: the selected items (or the open item), or with the
    ''' folder tag the whole folder. The client program is started with the items' entry IDs.
    ''' </summary>
    Public Sub PublishItems_Ribbon(ByVal blnExplorer As Boolean, ByVal strRegistryKey As String)
10:     On Error GoTo L0
20:     If objTeamSettings Is Nothing Then Exit Sub
30:     Dim oufFolder As Outlook.MAPIFolder = Nothing
40:     If InStr(strRegistryKey, mAddin.CONST_FOLDER_MODE_TAG) > 0 Then
50:         oufFolder = oua.ActiveExplorer.CurrentFolder
60:         If oufFolder Is Nothing Then Exit Sub
70:         subRunPublisherClient(EnActionMode.PublishedWholeFolder, oufFolder, "", strRegistryKey)
80:         Exit Sub
90:     End If
100:    Dim colItems As List(Of Object) = GetSelectedItems(blnExplorer)
110:    If colItems.Count = 0 Then Exit Sub
120:    If objTeamSettings.intDontAllowMultipleItems <> 0 And objTeamSettings.intDontAllowMultipleItems <> -1 And colItems.Count > 1 Then
130:        PopupMessage("Select one item to publish.")
140:        Exit Sub
150:    End If
160:    oufFolder = GetFolderOfItem(colItems(0))
170:    Dim strEntryIDs As String = ""
180:    For Each oItem As Object In colItems
190:        If oItem.EntryID = "" Then oItem.Save()
200:        strEntryIDs = strEntryIDs & oItem.EntryID & vbCrLf
210:    Next
220:    subRunPublisherClient(EnActionMode.PublishToSharePoint, oufFolder, strEntryIDs, strRegistryKey)
230:    Exit Sub
L0:
240:    subGlobalErrorHandler(Err, Erl(), "Addin.PublishItems_Ribbon", strRegistryKey)
    End Sub

    ''' <summary>
    ''' The ribbon key of the list an item was published to (from its SharePointSite and
    ''' SharePointList fields): the folder's list first, else the common list of its type.
    ''' </summary>
    Public Function GetPublishedListKey(ByVal ouiItem As Object, ByVal oufFolder As Outlook.MAPIFolder) As String
10:     On Error GoTo L0
20:     Dim strSite As String = GetFieldValueFromItem(ouiItem, "SharePointSite")
30:     Dim strList As String = GetFieldValueFromItem(ouiItem, "SharePointList")
40:     Dim strKey As String = GetKeyNameFolder(oufFolder.EntryID, strSite, strList)
50:     If Not GetConfigureObjectFromDictionary(strKey, objTeamSettings.objConfiguredLists) Is Nothing Then Return strKey
60:     Return mAddin.CONST_COMMON_LIST_MODE_TAG & GetKeyName(strSite, strList)
L0:
70:     subGlobalErrorHandler(Err, Erl(), "Addin.GetPublishedListKey", "")
        Return ""
    End Function

    ''' <summary>
    ''' Publishes the selected (or open) published item again, to the list it was published to.
    ''' </summary>
    Public Sub UpdatePublishedItemToSharePoint()
10:     On Error GoTo L0
20:     For Each oItem As Object In GetSelectedItemsOfActiveWindow()
30:         If GetFieldValueFromItem(oItem, "SharePointItemID") <> "" Then
40:             Dim oufFolder As Outlook.MAPIFolder = GetFolderOfItem(oItem)
50:             subRunPublisherClient(EnActionMode.PublishToSharePoint, oufFolder, oItem.EntryID, GetPublishedListKey(oItem, oufFolder))
60:         End If
70:     Next
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl(), "Addin.UpdatePublishedItemToSharePoint", "")
    End Sub

    ''' <summary>
    ''' Withdraws the selected published item: the client program deletes its SharePoint item.
    ''' </summary>
    Public Sub DeleteItems_Ribbon()
10:     On Error GoTo L0
20:     For Each oItem As Object In GetSelectedItemsOfActiveWindow()
30:         Dim intID As Integer = GetFieldValueFromItem(oItem, "SharePointItemID", VariantType.Integer)
40:         If intID > 0 Then
50:             Dim oufFolder As Outlook.MAPIFolder = GetFolderOfItem(oItem)
60:             subRunPublisherClient(EnActionMode.DeleteItemFromSharePoint, oufFolder, oItem.EntryID, GetPublishedListKey(oItem, oufFolder), intID)
70:         End If
80:     Next
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl(), "Addin.DeleteItems_Ribbon", "")
    End Sub

    ''' <summary>
    ''' Removes the published tags (SharePoint ID, site, list, address) from the selected items, so
    ''' they count as never published.
    ''' </summary>
    Public Sub subEmptyPublishedTagsFromOutlookItems()
10:     On Error GoTo L0
20:     For Each oItem As Object In GetSelectedItemsOfActiveWindow()
30:         For Each strField As String In {"SharePointItemID", "SharePointSite", "SharePointList", "SharePointURL"}
40:             Dim objProperty As Object = oItem.UserProperties.Find(strField)
50:             If Not objProperty Is Nothing Then objProperty.Delete()
60:         Next
70:         oItem.Save()
80:     Next
90:     RefreshRibbonControls()
100:    Exit Sub
L0:
110:    subGlobalErrorHandler(Err, Erl(), "Addin.subEmptyPublishedTagsFromOutlookItems", "")
    End Sub

    ''' <summary>
    ''' Opens the selected published item's SharePoint page in the web browser.
    ''' </summary>
    Public Sub OpenTicketFromSharePointInWebBrowser()
10:     On Error GoTo L0
20:     For Each oItem As Object In GetSelectedItemsOfActiveWindow()
30:         Dim strURL As String = GetTicketURLToEmbedToMail(GetFieldValueFromItem(oItem, "SharePointItemID"), GetFieldValueFromItem(oItem, "SharePointSite"), GetFieldValueFromItem(oItem, "SharePointList"))
40:         If strURL <> "" Then OpenUrl(strURL)
50:         Exit For
60:     Next
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl(), "Addin.OpenTicketFromSharePointInWebBrowser", "")
    End Sub

    ''' <summary>
    ''' The item of the active item window, else the explorer's selection.
    ''' </summary>
    Private Function GetSelectedItemsOfActiveWindow() As List(Of Object)
        Dim colItems As List(Of Object) = GetSelectedItems(False)
        If colItems.Count = 0 Then colItems = GetSelectedItems(True)
        Return colItems
    End Function

    ''' <summary>
    ''' The command line of the admin and client programs: the request, then the user's name and
    ''' e-mail.
    ''' </summary>
    Private Function UserCommandLine(ByVal strRequest As String) As String
10:     On Error Resume Next
20:     If OutlookCurrentUserName = "" Then
30:         OutlookCurrentUserName = ounCurrNameSpace.CurrentUser.Name
40:         OutlookCurrentUserEmail = ounCurrNameSpace.CurrentUser.Address
50:     End If
60:     Err.Clear()
70:     Return Replace(strRequest & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail), " ", "*")
    End Function

    ''' <summary>
    ''' Opens a section of the admin program: the settings data source or the team options.
    ''' </summary>
    Public Sub subLoadSection(ByVal iSection As eAdminSections)
10:     On Error GoTo L0
20:     iAdminSections = iSection
30:     subExecute(PUBLISHER_ADMIN_EXE, """" & UserCommandLine(CInt(iSection)) & """")
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl(), "Addin.subLoadSection", "")
    End Sub

    ''' <summary>
    ''' The admin program's list mappings: for the current folder (its path and IDs are passed), or
    ''' the common lists of each item type.
    ''' </summary>
    Public Sub subShowMappingDialog(ByVal blnFolder As Boolean)
10:     On Error GoTo L0
20:     Dim strCLine As String = UserCommandLine("MappingMode")
30:     If blnFolder Then
40:         Dim oufFolder As Outlook.MAPIFolder = oua.ActiveExplorer.CurrentFolder
50:         If oufFolder Is Nothing Then Exit Sub
60:         strCLine = strCLine & "|" & Replace(oufFolder.FolderPath, " ", "*") & "|" & oufFolder.StoreID & "|" & oufFolder.EntryID
70:     End If
80:     subExecute(PUBLISHER_ADMIN_EXE, """" & strCLine & """")
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl(), "Addin.subShowMappingDialog", "")
    End Sub

    ''' <summary>
    ''' The client program's settings data-source panel (ClientSettingsConnection) or its sync of the
    ''' team settings from the settings list (SyncMode).
    ''' </summary>
    Public Sub LoadTeamDataSourcePanel(ByVal iSection As eAdminSections)
10:     On Error GoTo L0
20:     Dim strKeyword As String = IIf(iSection = eAdminSections.SyncMode, "SyncMode", "TeamDataSource")
30:     subExecute(PUBLISHER_CLIENT_EXE, """" & UserCommandLine(CInt(iSection)) & "|" & strKeyword & """")
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl(), "Addin.LoadTeamDataSourcePanel", "")
    End Sub

    ''' <summary>
    ''' Forgets the SharePoint sign-in kept for this session; the next request signs in again.
    ''' </summary>
    Public Sub subClearUserCredentials()
10:     On Error GoTo L0
20:     PeldeNor.Core.SP.mSharePoint.UserName = ""
30:     PeldeNor.Core.SP.mSharePoint.Password = ""
40:     PeldeNor.Core.SP.mSharePoint.Domain = ""
50:     objSettingsDataSharePoint = Nothing
60:     objSharePoint = Nothing
70:     PopupMessage("The SharePoint credential cache has been cleared.")
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl(), "Addin.subClearUserCredentials", "")
    End Sub

    ''' <summary>
    ''' The automatic publishing window (monitored folders and their lists).
    ''' </summary>
    Public Sub subShowAutomationDialog()
10:     On Error GoTo L0
20:     If PeldeNor.SharePointPublisherHelperP.mAddin.objRegistrySettings Is Nothing Then subMain()
30:     Dim frm As New frmAuto
40:     frm.ShowDialog()
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl(), "Addin.subShowAutomationDialog", "")
    End Sub

    ''' <summary>
    ''' The user's own options: the progress window and opening a published folder's list.
    ''' </summary>
    Public Sub showPersonalSettings()
10:     On Error GoTo L0
20:     Dim frm As New frmPersonalSettings
30:     frm.ShowDialog()
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl(), "Addin.showPersonalSettings", "")
    End Sub

    ''' <summary>
    ''' Opens the help file installed beside the add-in.
    ''' </summary>
    Public Sub OpenHelpFile()
10:     On Error GoTo L0
20:     Dim strFile As String = System.IO.Path.Combine(GetAppFolderPath(), HELPCHM)
30:     If Not System.IO.File.Exists(strFile) Then
40:         PopupMessage("The help file " & HELPCHM & " is not installed.")
50:         Exit Sub
60:     End If
70:     Process.Start(strFile)
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl(), "Addin.OpenHelpFile", "")
    End Sub

    Private Sub OpenUrl(ByVal strURL As String)
10:     On Error GoTo L0
20:     Process.Start(strURL)
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err, Erl(), "Addin.OpenUrl", strURL)
    End Sub

    Public Sub OpenVideoTour()
        OpenUrl(VIDEO_TOUR_URL)
    End Sub

    Public Sub subVisitProductPage()
        OpenUrl(PRODUCT_PAGE_URL)
    End Sub

    Public Sub subKBSite()
        OpenUrl(KB_SITE_URL)
    End Sub

    Public Sub subCheckSupportSubscription()
        ShowSupportSubscription()
    End Sub

    ''' <summary>
    ''' The licence window of the admin program.
    ''' </summary>
    Public Sub subLicenseInformation()
10:     On Error GoTo L0
20:     subExecute(PUBLISHER_ADMIN_EXE, """" & UserCommandLine("Register") & """")
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err, Erl(), "Addin.subLicenseInformation", "")
    End Sub

    Public Sub showAboutDialog()
        MsgBox(PeldeNor.SharePointPublisherAddinP.mVariables.PRODUCTNAME & vbNewLine & "Version " & fncAppVersion(), MsgBoxStyle.Information, "About")
    End Sub

    ''' <summary>
    ''' Ends the publisher programs still running when Outlook quits.
    ''' </summary>
    Public Sub subKillAllTITProcesses()
10:     On Error GoTo L0
20:     KillAllProcesses(PUBLISHER_CLIENT_EXE)
30:     KillAllProcesses(PUBLISHER_ADMIN_EXE)
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl(), "StandardTB.subKillAllTITProcesses", "")
    End Sub

    ''' <summary>
    ''' The add-in's part of Outlook's shutdown: no folder is watched any more and its windows close.
    ''' </summary>
    Public Sub subEndClientAddin()
10:     On Error Resume Next
20:     StopAutomatedMonitoring()
30:     If Not fPopupMessage Is Nothing Then fPopupMessage.Close()
40:     fPopupMessage = Nothing
50:     fSilentForm.Close()
60:     Err.Clear()
    End Sub

End Module

''' <summary>
''' The publisher's views by name, with their view XML (a table of the items with a SharePoint ID,
''' grouped by up to two of the publisher's fields).
''' </summary>
Public Class cViewList
    Public dicList As New Dictionary(Of String, String)

    Public Sub Add(ByVal strName As String, ByVal strGroupBy1 As String, ByVal strGroupBy2 As String)
        Dim strGroup As String = ""
        For Each strField As String In {strGroupBy1, strGroupBy2}
            If strField <> "" Then strGroup &= "<groupby><order><heading>" & strField & "</heading><prop>http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/" & strField & "</prop><type>string</type><sort>asc</sort></order></groupby>"
        Next
        dicList(strName) = "<?xml version=""1.0""?><view type=""table""><viewname>" & strName & "</viewname>" &
            "<column><heading>Subject</heading><prop>urn:schemas:httpmail:subject</prop></column>" &
            "<column><heading>SharePointItemID</heading><prop>http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/SharePointItemID</prop></column>" &
            "<column><heading>SharePointList</heading><prop>http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/SharePointList</prop></column>" &
            "<column><heading>SharePointSite</heading><prop>http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/SharePointSite</prop></column>" &
            strGroup & "</view>"
    End Sub
End Class
