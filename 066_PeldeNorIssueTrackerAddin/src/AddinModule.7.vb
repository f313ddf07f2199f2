' Builds the dynamic menus of an Outlook ticketing add-in and sends each ribbon or command bar
' click to a helper routine that does the actual work. One routine fills a command bar popup with
' one button per configured mail list from the team settings. Another rebuilds a ribbon drop-down
' of views, choosing a fixed set by the current folder's path and then adding that folder's own
' views. InvalidateRibbon drops the cached selected item and re-reads the explorer selection
' through Explorer_Selection_Show, which picks hide, multi-item or single-item display. It then
' invalidates the ribbon controls so they are evaluated again. Every non-trivial routine passes
' its errors, with the failing line from Erl, to modErrorHandling.subGlobalErrorHandler.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports AddinExpress

Imports Microsoft.VisualBasic

Imports System.Xml.Serialization


Imports PeldeNor.IssueTrackerHelper
Imports PeldeNor.IssueTrackerHelper.mVariables


Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule


    Private Sub ListAllSPSitesInCommandBarPopup(ByRef dbPopup As ADXCommandBarPopup, ByVal strName As String, ByVal blnExplorer As Boolean)
10:     On Error GoTo ErrHandler
20:     Dim dbButton As ADXCommandBarButton = Nothing
30:     Dim objConfiguredList As cConfiguredList
40:     Dim strKey As String
50:
60:
70:     If objTeamSettings Is Nothing Then Exit Sub
80:     dbPopup.Controls.Clear()

90:     On Error Resume Next
100:    Dim objConfiguredListAll As cConfiguredLists = objTeamSettings.objConfiguredListsMail
110:    Dim intCount As Integer = 0

120:    On Error GoTo ErrHandler

130:    If objConfiguredListAll.DicList.Count > 0 Then
140:        For Each objConfiguredList In objConfiguredListAll.DicList.Values
150:            If objConfiguredList Is Nothing Then Exit For
160:            intCount += 1
170:            strKey = mCommonCodes.GetKeyFromConfiguredListObject(objConfiguredList)
180:            dbButton = New ADXCommandBarButton(Me.components)
190:            dbPopup.Controls.Add(dbButton)
200:            With dbButton
210:                .ControlTag = strName & intCount
220:                .Caption = mCommonCodes.GetKeyFromConfiguredListObject(objConfiguredList)
230:                .FaceID = 2765
240:                .Style = ADXMsoButtonStyle.adxMsoButtonIconAndCaption
250:                .Tag = strKey
260:                .DescriptionText = "Raise Trouble Tickets from the selected mails to the SharePoint list '" & objConfiguredList.ListName & "' under " & objConfiguredList.ListSiteURL
270:                .Visible = True
280:                .Temporary = True
290:                .UpdateCounter = 10
300:            End With
                'Add a Click event handler to the button at run time

310:            If blnExplorer Then
320:                AddHandler dbButton.Click, AddressOf Me.ExecuteListsCommandBarExplorer
330:            Else
340:                AddHandler dbButton.Click, AddressOf Me.ExecuteListsCommandBarInspector
350:            End If
360:            dbButton.UpdateControlObj(Me)
370:            dbPopup.Visible = True
380:            objConfiguredList = Nothing
390:        Next
400:    End If

410:    Exit Sub
' Reached from any statement run under On Error GoTo ErrHandler; it reports the error with Erl and
' this routine's label, then falls through to End Sub.
ErrHandler:
420:    modErrorHandling.subGlobalErrorHandler(Err(), Erl(), "Toolbar.Explorer.ListAllSPSitesInCommandBarPopup", "")

    End Sub


    ''' <summary>
    ''' Clears the menu in e and fills it again on every call, so nothing from an earlier folder is
    ''' kept. The explorer and folder are fetched under Resume Next. With no active explorer or no
    ''' current folder, objFolder stays Nothing and the menu is left empty. Otherwise the folder
    ''' path picks a fixed group of buttons. After that, one button is added for each of the
    ''' folder's views whose name is not a key in mViews.objViewList.dicList. Added buttons get Ids
    ''' of strName plus a running count, for example "vw1", "vw2", and their Caption is the view
    ''' name; Description is not set on them. Every button, fixed or added, uses ExecuteView as its
    ''' click handler. ReleaseCOM on the explorer runs only when intOutlookVersion is above 14.
    ''' </summary>
    Private Sub ListAllViewsInDropDownRibbon(e As ADXRibbonCreateMenuEventArgs, ByVal strName As String)
        'Reconstruct the Views menu with the available Views that are not imbedded in MailItem List History
10:     On Error GoTo ErrHandler
20:     Dim objVw As Outlook.View = Nothing
30:     Dim intCount As Integer = 0
40:     Dim objFolder As Outlook.MAPIFolder = Nothing
50:     Dim objExplorer As Outlook.Explorer = Nothing
60:     Dim objRibbonButton As ADXRibbonButton = Nothing
        'get current first shown view in selected shared folder
70:     e.Clear()

80:     On Error Resume Next
90:     objExplorer = oua.ActiveExplorer()
100:    objFolder = objExplorer.CurrentFolder
110:    Err.Clear()
120:    On Error GoTo ErrHandler

130:    If Not objFolder Is Nothing Then

140:        Dim strFolderPath As String = ""
150:        strFolderPath = objFolder.FolderPath
160:        Select Case strFolderPath

                ' Ticket draft folder, matched by exact string equality with
                ' mMain.strTicketDraftFolderPath: seven fixed buttons. On each one, the
                ' untranslated view name goes both to GetSelectedViewImage and to Description,
                ' while Caption comes from mLanguages. ExecuteView can therefore read a
                ' language-independent name. The Ids are fixed strings and must not collide with
                ' the strName-plus-count Ids added later.
                Case mMain.strTicketDraftFolderPath

170:                Dim cmdTicketDraftView1 As New ADXRibbonButton
180:                Dim cmdTicketDraftView2 As New ADXRibbonButton
190:                Dim cmdTicketDraftView3 As New ADXRibbonButton
200:                Dim cmdTicketDraftView4 As New ADXRibbonButton
210:                Dim cmdTicketDraftView5 As New ADXRibbonButton
220:                Dim cmdTicketDraftView6 As New ADXRibbonButton
230:                Dim cmdTicketDraftView7 As New ADXRibbonButton

240:                With cmdTicketDraftView1
250:                    .Id = "cmdTicketDraftView1"
260:                    .ImageMso = GetSelectedViewImage("Assigned To")
270:                    .Caption = mLanguages.LANG_VIEW_TICKET_ASSIGNED_TO_DESC
280:                    .Description = "Assigned To"
290:                    AddHandler cmdTicketDraftView1.OnClick, AddressOf Me.ExecuteView
300:                    e.AddControl(cmdTicketDraftView1)
310:                End With

320:                With cmdTicketDraftView2
330:                    .Id = "cmdTicketDraftView2"
340:                    .ImageMso = GetSelectedViewImage("Categories and Types")
350:                    .Caption = mLanguages.LANG_VIEW_TICKET_CATEGORIES_TYPES_DESC
360:                    .Description = "Categories and Types"
370:                    AddHandler cmdTicketDraftView2.OnClick, AddressOf Me.ExecuteView
380:                    e.AddControl(cmdTicketDraftView2)
390:                End With

400:                With cmdTicketDraftView3
410:                    .Id = "cmdTicketDraftView3"
420:                    .ImageMso = GetSelectedViewImage("Companies")
430:                    .Caption = mLanguages.LANG_VIEW_TICKET_COMPANIES_DESC
440:                    .Description = "Companies"
450:                    AddHandler cmdTicketDraftView3.OnClick, AddressOf Me.ExecuteView
460:                    e.AddControl(cmdTicketDraftView3)
470:                End With

480:                With cmdTicketDraftView4
490:                    .Id = "cmdTicketDraftView4"
500:                    .ImageMso = GetSelectedViewImage("Service Levels")
510:                    .Caption = mLanguages.LANG_VIEW_TICKET_SLAS_DESC
520:                    .Description = "Service Levels"
530:                    AddHandler cmdTicketDraftView4.OnClick, AddressOf Me.ExecuteView
540:                    e.AddControl(cmdTicketDraftView4)
550:                End With

560:                With cmdTicketDraftView5
570:                    .Id = "cmdTicketDraftView5"
580:                    .ImageMso = GetSelectedViewImage("SharePoint Lists")
590:                    .Caption = mLanguages.LANG_VIEW_TICKET_SHAREPOINT_LISTS_DESC
600:                    .Description = "SharePoint Lists"
610:                    AddHandler cmdTicketDraftView5.OnClick, AddressOf Me.ExecuteView
620:                    e.AddControl(cmdTicketDraftView5)
630:                End With

640:                With cmdTicketDraftView6
650:                    .Id = "cmdTicketDraftView6"
660:                    .ImageMso = GetSelectedViewImage("Ticket ID")
670:                    .Caption = mLanguages.LANG_VIEW_TICKET_ID_DESC
680:                    .Description = "Ticket ID"
690:                    AddHandler cmdTicketDraftView6.OnClick, AddressOf Me.ExecuteView
700:                    e.AddControl(cmdTicketDraftView6)
710:                End With

720:                With cmdTicketDraftView7
730:                    .Id = "cmdTicketDraftView7"
740:                    .ImageMso = GetSelectedViewImage("Ticket Status")
750:                    .Caption = mLanguages.LANG_VIEW_TICKET_STATUS_DESC
760:                    .Description = "Ticket Status"
770:                    AddHandler cmdTicketDraftView7.OnClick, AddressOf Me.ExecuteView
780:                    e.AddControl(cmdTicketDraftView7)
790:                End With

800:
                ' Knowledge base draft folder, also matched by exact path: three fixed buttons
                ' built the same way as above, with the untranslated name in Description and the
                ' localized text in Caption.
                Case mMain.strKBDraftFolderPath

810:                Dim cmdKBDraftView1 As New ADXRibbonButton
820:                Dim cmdKBDraftView2 As New ADXRibbonButton
830:                Dim cmdKBDraftView3 As New ADXRibbonButton

840:                With cmdKBDraftView1
850:                    .Id = "cmdKBDraftView1"
860:                    .ImageMso = GetSelectedViewImage("Authors")
870:                    .Caption = mLanguages.LANG_VIEW_KB_AUTHORS_DESC
880:                    .Description = "Authors"
890:                    AddHandler cmdKBDraftView1.OnClick, AddressOf Me.ExecuteView
900:                    e.AddControl(cmdKBDraftView1)
910:                End With

920:                With cmdKBDraftView2
930:                    .Id = "cmdKBDraftView2"
940:                    .ImageMso = GetSelectedViewImage("Categories and Types")
950:                    .Caption = mLanguages.LANG_VIEW_KB_CATEGORIES_TYPES_DESC
960:                    .Description = "Categories and Types"
970:                    AddHandler cmdKBDraftView2.OnClick, AddressOf Me.ExecuteView
980:                    e.AddControl(cmdKBDraftView2)
990:                End With

1000:               With cmdKBDraftView3
1010:                   .Id = "cmdKBDraftView3"
1020:                   .ImageMso = GetSelectedViewImage("KB Articles ID")
1030:                   .Caption = mLanguages.LANG_VIEW_KB_ID_DESC
1040:                   .Description = "KB Articles ID"
1050:                   AddHandler cmdKBDraftView3.OnClick, AddressOf Me.ExecuteView
1060:                   e.AddControl(cmdKBDraftView3)
1070:               End With

1080:
                ' Any other folder, including one whose path matches neither draft folder, gets
                ' these four mail views. So when a folder is present, the menu always starts with
                ' at least four fixed buttons before the folder's own views.
                Case Else

1090:               Dim cmdDefinedView1 As New ADXRibbonButton
1100:               Dim cmdDefinedView2 As New ADXRibbonButton
1110:               Dim cmdDefinedView3 As New ADXRibbonButton
1120:               Dim cmdDefinedView4 As New ADXRibbonButton

1130:               With cmdDefinedView1
1140:                   .Id = "cmdDefinedView1"
1150:                   .ImageMso = GetSelectedViewImage("Mails with SharePoint Ticket ID")
1160:                   .Caption = mLanguages.LANG_VIEW_ID_DESC
1170:                   .Description = "Mails with SharePoint Ticket ID"
1180:                   AddHandler cmdDefinedView1.OnClick, AddressOf Me.ExecuteView
1190:                   e.AddControl(cmdDefinedView1)
1200:               End With

1210:               With cmdDefinedView2
1220:                   .Id = "cmdDefinedView2"
1230:                   .ImageMso = GetSelectedViewImage("Mails grouped by SharePoint Ticket List")
1240:                   .Caption = mLanguages.LANG_VIEW_LIST_DESC
1250:                   .Description = "Mails grouped by SharePoint Ticket List"
1260:                   AddHandler cmdDefinedView2.OnClick, AddressOf Me.ExecuteView
1270:                   e.AddControl(cmdDefinedView2)
1280:               End With

1290:               With cmdDefinedView3
1300:                   .Id = "cmdDefinedView3"
1310:                   .ImageMso = GetSelectedViewImage("Mails grouped by SharePoint Ticket Site")
1320:                   .Caption = mLanguages.LANG_VIEW_SITE_DESC
1330:                   .Description = "Mails grouped by SharePoint Ticket Site"
1340:                   AddHandler cmdDefinedView3.OnClick, AddressOf Me.ExecuteView
1350:                   e.AddControl(cmdDefinedView3)
1360:               End With

1370:               With cmdDefinedView4
1380:                   .Id = "cmdDefinedView4"
1390:                   .ImageMso = GetSelectedViewImage("Mails grouped by SharePoint Ticket Site and List")
1400:                   .Caption = mLanguages.LANG_VIEW_SITE_LIST_DESC
1410:                   .Description = "Mails grouped by SharePoint Ticket Site and List"
1420:                   AddHandler cmdDefinedView4.OnClick, AddressOf Me.ExecuteView
1430:                   e.AddControl(cmdDefinedView4)
1440:               End With

1450:       End Select


1460:       For Each objVw In objFolder.Views
1470:           If Not mViews.objViewList.dicList.ContainsKey(objVw.Name) Then
1480:               intCount += 1
1490:               objRibbonButton = New ADXRibbonButton
1500:               With objRibbonButton
1510:                   .Id = strName & intCount
1520:                   .ImageMso = GetSelectedViewImage(objVw.Name)
1530:                   .Caption = objVw.Name
1540:                   AddHandler objRibbonButton.OnClick, AddressOf Me.ExecuteView
1550:                   e.AddControl(objRibbonButton)
1560:               End With
                End If
1570:       Next
1580:       objVw = Nothing
1590:   End If


1600:   If intOutlookVersion > 14 Then ReleaseCOM(objExplorer)
1610:   objExplorer = Nothing

1630:   objFolder = Nothing
        ' Only clears the local variable that pointed to the last added view button.
        objRibbonButton = Nothing

1640:   Exit Sub
' Reports the error with this routine's label; the ReleaseCOM and Nothing assignments above are
' skipped on this path.
ErrHandler:
1650:   modErrorHandling.subGlobalErrorHandler(Err(), Erl(), "Toolbar.Explorer.ListAllViewsInDropDownRibbon", "")

    End Sub

    ''' <summary>
    ''' The admin buttons from here on each pass a single eAdminSections value to subLoadSection, or
    ''' to LoadTeamDataSourcePanel for the team ones. They hold no logic of their own, so changing
    ''' what a button opens means changing the enum value passed.
    ''' </summary>
    Private Sub cmdAdminSettingsDataSourceE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminSettingsDataSourceE.OnClick
        subLoadSection(eAdminSections.SharePointSettingsList)
    End Sub

    Private Sub cmdAdminConfigureCommonListsE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureCommonListsE.OnClick
        subShowMappingDialog()
    End Sub

    Private Sub cmdKBMappingsE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdKBMappingsE.OnClick
        subLoadSection(eAdminSections.MappingKB)
    End Sub

    Private Sub cmdAdminProblemsListE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminProblemsListE.OnClick
        subLoadSection(eAdminSections.ProblemsList)
    End Sub

    Private Sub cmdAdminProblemsStatusesE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminProblemsStatusesE.OnClick
        subLoadSection(eAdminSections.StausesList)
    End Sub

    Private Sub cmdAdminTechniciansListE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminTechniciansListE.OnClick
        subLoadSection(eAdminSections.TechniciansList)
    End Sub

    Private Sub cmdAdminCustomListsE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminCustomListsE.OnClick
        subLoadSection(eAdminSections.CustomLists)
    End Sub

    Private Sub cmdAdminCustomFieldsE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminCustomFieldsE.OnClick
        subLoadSection(eAdminSections.CustomFields)
    End Sub

    Private Sub cmdAdminTemplatesManagerE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminTemplatesManagerE.OnClick
        subLoadSection(eAdminSections.TemplatesManager)
    End Sub

    Private Sub cmdAdminConfigureSettingsE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureSettingsE.OnClick
        subLoadSection(eAdminSections.OtherSettings)
    End Sub

    Private Sub cmdTeamSettingsDataSourceE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdTeamSettingsDataSourceE.OnClick
        LoadTeamDataSourcePanel(eAdminSections.ClientSettingsConnection)
    End Sub

    Private Sub cmdSyncSettingsE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSyncSettingsE.OnClick
        LoadTeamDataSourcePanel(eAdminSections.SyncMode)
    End Sub

    Private Sub cmdSettingsE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSettingsE.OnClick
        showMyLocalPreferences()
    End Sub

    Private Sub cmdAutomationE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAutomationE.OnClick
        subShowAutomationDialog()
    End Sub

    Private Sub cmdTemplatesE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdTemplatesE.OnClick
        LoadTeamDataSourcePanel(eAdminSections.ReplyTemplates)
    End Sub

    Private Sub cmdClearCredentialsE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdClearCredentialsE.OnClick
        subClearUserCredentials()
    End Sub

    ''' <summary>
    ''' The empty string passed to subGenerateNewEmptyTicket is the same argument used by
    ''' cmdNewIssueI below.
    ''' </summary>
    Private Sub cmdNewIssueE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdNewIssueE.OnClick
        subGenerateNewEmptyTicket("")
    End Sub

    ''' <summary>
    ''' cmdUpdateE and cmdUpdateC both pass True, while cmdUpdateI at the end passes False. The
    ''' Open, AddComment and Untag pairs below likewise pass True for both variants.
    ''' </summary>
    Private Sub cmdUpdateE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUpdateE.OnClick
        UpdatePublishedItemToSharePoint(True)
    End Sub

    Private Sub cmdUpdateC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUpdateC.OnClick
        UpdatePublishedItemToSharePoint(True)
    End Sub

    Private Sub cmdOpenTicketInSharePointE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdOpenTicketInSharePointE.OnClick
        OpenTicketFromSharePointInWebBrowser(True)
    End Sub

    Private Sub cmdOpenTicketInSharePointC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdOpenTicketInSharePointC.OnClick
        OpenTicketFromSharePointInWebBrowser(True)
    End Sub

    Private Sub cmdAddCommentE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAddCommentE.OnClick
        AddCommentToPublishedSharePointItem(True)
    End Sub

    Private Sub cmdAddCommentC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAddCommentC.OnClick
        AddCommentToPublishedSharePointItem(True)
    End Sub

    Private Sub cmdUntagE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagE.OnClick
        subEmptyPublishedTagsFromOutlookItems(True)
    End Sub

    Private Sub cmdUntagC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagC.OnClick
        subEmptyPublishedTagsFromOutlookItems(True)
    End Sub

    ''' <summary>
    ''' Each search, report and statistics pair calls the same parameterless routine, so both
    ''' buttons behave identically.
    ''' </summary>
    Private Sub cmdSearchCasesE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSearchCasesE.OnClick
        SearchSharePointTickets()
    End Sub

    Private Sub cmdSearchCasesEE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSearchCasesEE.OnClick
        SearchSharePointTickets()
    End Sub

    Private Sub cmdSummaryReportsE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSummaryReportsE.OnClick
        ShowSummaryReportsFromSharePointTickets()
    End Sub

    Private Sub cmdSummaryReportsEE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSummaryReportsEE.OnClick
        ShowSummaryReportsFromSharePointTickets()
    End Sub

    Private Sub cmdStatisticsE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStatisticsE.OnClick
        ShowOLAPSharePointTickets()
    End Sub

    Private Sub cmdStatisticsEE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStatisticsEE.OnClick
        ShowOLAPSharePointTickets()
    End Sub

    Private Sub cmdHelpTopicsE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdHelpTopicsE.OnClick
        OpenHelpManual()
    End Sub

    Private Sub cmdRegisterE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdRegisterE.OnClick
        subLicenseInformation()
    End Sub

    Private Sub cmdVideoTourE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVideoTourE.OnClick
        subVideoTours()
    End Sub

    Private Sub cmdProductPageE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdProductPageE.OnClick
        subVisitProductPage()
    End Sub

    Private Sub cmdAboutE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAboutE.OnClick
        showAboutDialog()
    End Sub

    ''' <summary>
    ''' Clears objSelectedItem first, so the selection is re-read instead of reused. The active
    ''' explorer is fetched and Explorer_Selection_Show runs under Resume Next; a failure there is
    ''' cleared and does not stop the invalidation. Invalidate on the two publish drop-downs,
    ''' dnTicketLists and the explorer tab makes the ribbon evaluate those controls again.
    ''' RibbonInspectorTab is only invalidated when it exists. The explorer is released only when
    ''' intOutlookVersion is above 14, as in ListAllViewsInDropDownRibbon.
    ''' </summary>
    Public Sub InvalidateRibbon()
10:     On Error Resume Next
20:     objSelectedItem = Nothing

30:     Dim objExplorer As Outlook.Explorer = Nothing

40:     objExplorer = oua.ActiveExplorer()
50:     Explorer_Selection_Show(objExplorer)
60:     Err.Clear()
70:     On Error GoTo ErrHandler
80:     Me.dnPublishToE.Invalidate()
90:     Me.dnPublishToC.Invalidate()
100:    Me.dnTicketLists.Invalidate()
110:    Me.objExplorerRibbonTab.Invalidate()
120:    If Not RibbonInspectorTab Is Nothing Then
130:        RibbonInspectorTab.Invalidate()
140:    End If
150:    If intOutlookVersion > 14 Then ReleaseCOM(objExplorer)
160:    objExplorer = Nothing

170:    Exit Sub
' Errors raised by the Invalidate calls or ReleaseCOM land here; earlier ones were cleared under
' Resume Next.
ErrHandler:
180:    modErrorHandling.subGlobalErrorHandler(Err(), Erl(), "Addin.InvalidateRibbon", "")

    End Sub

    ''' <summary>
    ''' Acts only when e.PropertyType is 0. The current item is read late-bound from
    ''' e.Context.currentitem under Resume Next. If the context has no such member or the read
    ''' fails, objMailItem stays Nothing and ShowFieldsInspector is not called. Resume Next remains
    ''' in effect after Err.Clear for the rest of this branch.
    ''' </summary>
    Private Sub RibbonInspectorTab_PropertyChanging(sender As Object, e As ADXRibbonPropertyChangingEventArgs) Handles RibbonInspectorTab.PropertyChanging
10:     On Error GoTo ErrHandler

20:     If e.PropertyType = 0 Then
30:         Dim objMailItem As Object = Nothing
40:         On Error Resume Next
50:         objMailItem = e.Context.currentitem
60:         Err.Clear()
70:         If Not objMailItem Is Nothing Then
80:             ShowFieldsInspector(objMailItem)
90:         End If
            ' Clears the local reference to the item whether or not ShowFieldsInspector was
            ' called.
            objMailItem = Nothing
100:    End If

110:    Exit Sub
' Reports errors with this handler's label.
ErrHandler:
120:    modErrorHandling.subGlobalErrorHandler(Err(), Erl(), "Toolbar.RibbonInspectorTab_PropertyChanging", "")

    End Sub

    ''' <summary>
    ''' Shows or hides the add-in's fields to match the explorer selection, and looks only at the
    ''' first selected item. With no explorer, an empty selection, or a failed read, objSelection
    ''' stays Nothing and HideAll runs. If that first item is itself an Outlook.Selection with
    ''' items, ShowMultipleItemsMode runs. Any other item goes to ShowFields, so with several mails
    ''' selected the first one's fields are shown. From the Resume Next statement on, errors in
    ''' these calls are skipped rather than sent to ErrHandler.
    ''' </summary>
    Private Sub Explorer_Selection_Show(objExplorerObject As Object)
10:     On Error GoTo ErrHandler

20:     Dim objOutlookExplorer As Outlook.Explorer
        ' Implicit conversion from Object to Outlook.Explorer. It happens before Resume Next is
        ' set, so an object that cannot convert goes straight to ErrHandler; Nothing converts to
        ' Nothing and ends in HideAll.
        objOutlookExplorer = objExplorerObject

30:     Dim objSelection As Object = Nothing

40:     On Error Resume Next
50:     If Not objOutlookExplorer Is Nothing Then
60:         If objOutlookExplorer.Selection.Count > 0 Then
70:             objSelection = objOutlookExplorer.Selection.Item(1)
80:         End If
90:     End If

100:    If objSelection Is Nothing Then
110:        HideAll()
120:    ElseIf TypeOf (objSelection) Is Outlook.Selection Then
            'Multiple mail items
130:        If objSelection.Count > 0 Then
140:            ShowMultipleItemsMode()
150:        End If
160:    Else
170:        ShowFields(objSelection)
180:    End If

190:    objOutlookExplorer = Nothing
200:    objSelection = Nothing
210:    Err.Clear()

220:    Exit Sub
' Only errors raised before Resume Next reach here, such as the conversion above.
ErrHandler:
230:    modErrorHandling.subGlobalErrorHandler(Err(), Erl(), "Addin.Explorer_Selection_Show", "")

    End Sub

    Private Sub objExplorerRibbonTab_PropertyChanging(sender As Object, e As ADXRibbonPropertyChangingEventArgs) Handles objExplorerRibbonTab.PropertyChanging
10:     On Error GoTo ErrHandler
20:
30:
40:

50:     Exit Sub
ErrHandler:
60:     modErrorHandling.subGlobalErrorHandler(Err(), Erl(), "Addin.objExplorerRibbonTab_PropertyChanging", "")

    End Sub

    ''' <summary>
    ''' Same call as cmdNewIssueE_OnClick, so a new ticket from the inspector ribbon starts the same
    ''' way as one from the explorer ribbon.
    ''' </summary>
    Private Sub cmdNewIssueI_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdNewIssueI.OnClick
        subGenerateNewEmptyTicket("")
    End Sub

    ''' <summary>
    ''' Passes False to UpdatePublishedItemToSharePoint, unlike the E and C update buttons, which
    ''' pass True.
    ''' </summary>
    Private Sub cmdUpdateI_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUpdateI.OnClick
        UpdatePublishedItemToSharePoint(False)
    End Sub

End Class
