' Acts as the add-in's entry point: it registers itself with COM, builds a backstage tab holding
' two button groups, and links host lifecycle events to shared module-level state and helper
' routines. AddinInitialize stores the host application, its MAPI namespace and the version number
' in shared variables. AddinStartupComplete then starts a session, reads settings into
' objMySettings, and shows fSilentForm with its startup timer running. UpdateRibbons relies on
' objMySettings already existing. Every button click goes to one helper call, and most of those
' pass an eAdminSections value to subLoadSection.
Imports AddinExpress.MSO
Imports System.Runtime.InteropServices
Imports PeldeNor.TeamTimeSheetCommon
Imports PeldeNor.TeamTimeSheetManagerAddin.mMain
Imports Microsoft.Office.Interop

''' <summary>
''' The Guid and ProgId are the COM identity used when this class is registered, so changing either
''' one registers it as a different add-in.
''' </summary>
<Guid("C464CD8E-E803-4439-93FB-DA828EC8D678"), _
ProgId("TeamTimeSheetManagerAddin.AddinModule")> _
Public Class AddinModule
	Inherits AddinExpress.MSO.ADXAddinModule

	''' <summary>
	''' Root backstage view, which holds the single TTOManagerSettingsTab.
	''' </summary>
	Friend WithEvents TTOManagerSettingsMenu As AddinExpress.MSO.ADXBackstageView
	''' <summary>
	''' The tab places GroupSettingsToolsCategory1 in its first column and
	''' GroupTTOMangerialToolsCategory2 in its second.
	''' </summary>
	Friend WithEvents TTOManagerSettingsTab As AddinExpress.MSO.ADXBackstageTab
	Friend WithEvents adxOutlookEvents As AddinExpress.MSO.ADXOutlookAppEvents
	Friend WithEvents GroupSettingsToolsCategory1 As AddinExpress.MSO.ADXBackstageGroup
	Friend WithEvents cmdAccessControl1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdTemplatesManager1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdNotificationOptions1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdReportingOptions1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdAdvancedOptions1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdUpgradeOptions1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdReviewAndAudit1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdFormOptions1 As AddinExpress.MSO.ADXBackstageGroupButton
	''' <summary>
	''' This is the only regular button; it is the PrimaryItem of the first group, while the other
	''' commands are group buttons in its top or bottom lists.
	''' </summary>
	Friend WithEvents cmdProjectDatabase1 As AddinExpress.MSO.ADXBackstageRegularButton
	Friend WithEvents cmdMembersList1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdProjectsList1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdTasksList1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdCustomFields1 As AddinExpress.MSO.ADXBackstageGroupButton
	''' <summary>
	''' Second group, whose top list holds the search, statistics, summary and audit commands and
	''' whose bottom list holds the help, licence, web and about commands.
	''' </summary>
	Friend WithEvents GroupTTOMangerialToolsCategory2 As AddinExpress.MSO.ADXBackstageGroup
	Friend WithEvents cmdHelpTopics1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdVideoTutorials1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdLicense1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdVisitHomepage1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdCheckUpdate1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdAbout1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdSearchCases1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdStatistics1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdSummaryReports1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdAuditManager1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdKBSite1 As AddinExpress.MSO.ADXBackstageGroupButton
	Friend WithEvents cmdSupportSubscription1 As AddinExpress.MSO.ADXBackstageGroupButton

	''' <summary>
	''' Container that owns every backstage control, since each constructor in InitializeComponent
	''' receives it.
	''' </summary>
	Private components As System.ComponentModel.IContainer

	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.TTOManagerSettingsMenu = New AddinExpress.MSO.ADXBackstageView(Me.components)
		Me.TTOManagerSettingsTab = New AddinExpress.MSO.ADXBackstageTab(Me.components)
		Me.GroupSettingsToolsCategory1 = New AddinExpress.MSO.ADXBackstageGroup(Me.components)
		Me.cmdAccessControl1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdAdvancedOptions1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdReviewAndAudit1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdFormOptions1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdNotificationOptions1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdReportingOptions1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdTemplatesManager1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdUpgradeOptions1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdProjectDatabase1 = New AddinExpress.MSO.ADXBackstageRegularButton(Me.components)
		Me.cmdMembersList1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdProjectsList1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdTasksList1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdCustomFields1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.GroupTTOMangerialToolsCategory2 = New AddinExpress.MSO.ADXBackstageGroup(Me.components)
		Me.cmdHelpTopics1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdVideoTutorials1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdLicense1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdVisitHomepage1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdCheckUpdate1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdKBSite1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdSupportSubscription1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdAbout1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdSearchCases1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdStatistics1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdSummaryReports1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdAuditManager1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
		Me.TTOManagerSettingsMenu.Controls.Add(Me.TTOManagerSettingsTab)
		Me.TTOManagerSettingsMenu.Id = "adxBackstageView_28175e5c97b143a381213b250f00ceff"
		Me.TTOManagerSettingsMenu.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.TTOManagerSettingsTab.Caption = "Team TimeSheet Manager"
		Me.TTOManagerSettingsTab.ColumnWidthPercent = 30
		Me.TTOManagerSettingsTab.FirstColumn.Add(Me.GroupSettingsToolsCategory1)
		Me.TTOManagerSettingsTab.Id = "adxBackstageTab_d472c5b98f3e4e04bc6b1750ebce3003"
		Me.TTOManagerSettingsTab.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.TTOManagerSettingsTab.SecondColumn.Add(Me.GroupTTOMangerialToolsCategory2)
		Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdAccessControl1)
		Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdAdvancedOptions1)
		Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdReviewAndAudit1)
		Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdFormOptions1)
		Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdNotificationOptions1)
		Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdReportingOptions1)
		Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdTemplatesManager1)
		Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdUpgradeOptions1)
		Me.GroupSettingsToolsCategory1.Caption = "Managerial Settings"
		Me.GroupSettingsToolsCategory1.Id = "adxBackstageGroup_e0ba6e5728a144579dd5972ba403dab6"
		Me.GroupSettingsToolsCategory1.PrimaryItem.Add(Me.cmdProjectDatabase1)
		Me.GroupSettingsToolsCategory1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.GroupSettingsToolsCategory1.TopItems.Add(Me.cmdMembersList1)
		Me.GroupSettingsToolsCategory1.TopItems.Add(Me.cmdProjectsList1)
		Me.GroupSettingsToolsCategory1.TopItems.Add(Me.cmdTasksList1)
		Me.GroupSettingsToolsCategory1.TopItems.Add(Me.cmdCustomFields1)
		Me.cmdAccessControl1.Caption = "Access Control"
		Me.cmdAccessControl1.Id = "adxBackstageGroupButton_ce52194bb02f4543bca540d84f4523da"
		Me.cmdAccessControl1.ImageMso = "SiteCollectionAdmins"
		Me.cmdAccessControl1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdAccessControl1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdAccessControl1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdAdvancedOptions1.Caption = "Advanced Options"
		Me.cmdAdvancedOptions1.Id = "adxBackstageGroupButton_d3d65a8b5acf41d2be2a869901b6ff6a"
		Me.cmdAdvancedOptions1.ImageMso = "ControlSetControlDefaults"
		Me.cmdAdvancedOptions1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdAdvancedOptions1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdAdvancedOptions1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdReviewAndAudit1.Caption = "Audit Options"
		Me.cmdReviewAndAudit1.Id = "adxBackstageGroupButton_c576d33cde11405aa00c3cee1a59181a"
		Me.cmdReviewAndAudit1.ImageMso = "GroupResolveConflictsAndErrors"
		Me.cmdReviewAndAudit1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdReviewAndAudit1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdReviewAndAudit1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdFormOptions1.Caption = "Form Options"
		Me.cmdFormOptions1.Id = "adxBackstageGroupButton_b175c1baddcc49a185f2bd303f85bf67"
		Me.cmdFormOptions1.ImageMso = "AccessFormWizard"
		Me.cmdFormOptions1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdFormOptions1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdFormOptions1.Style = CType(2, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdNotificationOptions1.Caption = "Notification Options"
		Me.cmdNotificationOptions1.Id = "adxBackstageGroupButton_837eda17c9a6441c8213b555a11a11cd"
		Me.cmdNotificationOptions1.ImageMso = "RoutingSlip"
		Me.cmdNotificationOptions1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdNotificationOptions1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdNotificationOptions1.Style = CType(2, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdReportingOptions1.Caption = "Reporting Options"
		Me.cmdReportingOptions1.Id = "adxBackstageGroupButton_2e79c13fa0dc490183a3485675189da9"
		Me.cmdReportingOptions1.ImageMso = "GanttDataImport"
		Me.cmdReportingOptions1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdReportingOptions1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdReportingOptions1.Style = CType(2, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdTemplatesManager1.Caption = "Templates Manager"
		Me.cmdTemplatesManager1.Id = "adxBackstageGroupButton_35fca013844b4d7ab174073b0fddd0f1"
		Me.cmdTemplatesManager1.ImageMso = "RmsSendBizcardDesign"
		Me.cmdTemplatesManager1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdTemplatesManager1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdTemplatesManager1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdUpgradeOptions1.Caption = "Upgrade Options"
		Me.cmdUpgradeOptions1.Id = "adxBackstageGroupButton_63f084efeade46c5aac7219ea2d2c443"
		Me.cmdUpgradeOptions1.ImageMso = "PreviousUnread"
		Me.cmdUpgradeOptions1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdUpgradeOptions1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdUpgradeOptions1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdProjectDatabase1.Caption = "Project Data Source"
		Me.cmdProjectDatabase1.Id = "adxBackstageRegularButton_8e01377b8efa4ffc85baf4c83990150c"
		Me.cmdProjectDatabase1.ImageMso = "DataAutomaticallyLink"
		Me.cmdProjectDatabase1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdProjectDatabase1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdMembersList1.Caption = "Team Members List"
		Me.cmdMembersList1.Id = "adxBackstageGroupButton_1845e4b27a5e4e819d4fce4c4597f428"
		Me.cmdMembersList1.ImageMso = "AddOrRemoveAttendees"
		Me.cmdMembersList1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdMembersList1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdMembersList1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdProjectsList1.Caption = "Projects List"
		Me.cmdProjectsList1.Id = "adxBackstageGroupButton_88c416f311f24e419e7b4b4dfa486285"
		Me.cmdProjectsList1.ImageMso = "GroupProjectMove"
		Me.cmdProjectsList1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdProjectsList1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdProjectsList1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdTasksList1.Caption = "Activities List"
		Me.cmdTasksList1.Id = "adxBackstageGroupButton_da339968ef684f6083b715ba49d25328"
		Me.cmdTasksList1.ImageMso = "NewTasksCurrentDate"
		Me.cmdTasksList1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdTasksList1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdTasksList1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdCustomFields1.Caption = "Custom Fields"
		Me.cmdCustomFields1.Id = "adxBackstageGroupButton_f8a968c7601a4942bbda9da5fdcb21e1"
		Me.cmdCustomFields1.ImageMso = "FieldsManage"
		Me.cmdCustomFields1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdCustomFields1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdCustomFields1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.GroupTTOMangerialToolsCategory2.BottomItems.Add(Me.cmdHelpTopics1)
		Me.GroupTTOMangerialToolsCategory2.BottomItems.Add(Me.cmdVideoTutorials1)
		Me.GroupTTOMangerialToolsCategory2.BottomItems.Add(Me.cmdLicense1)
		Me.GroupTTOMangerialToolsCategory2.BottomItems.Add(Me.cmdVisitHomepage1)
		Me.GroupTTOMangerialToolsCategory2.BottomItems.Add(Me.cmdCheckUpdate1)
		Me.GroupTTOMangerialToolsCategory2.BottomItems.Add(Me.cmdKBSite1)
		Me.GroupTTOMangerialToolsCategory2.BottomItems.Add(Me.cmdSupportSubscription1)
		Me.GroupTTOMangerialToolsCategory2.BottomItems.Add(Me.cmdAbout1)
		Me.GroupTTOMangerialToolsCategory2.Caption = "Managerial Tools"
		Me.GroupTTOMangerialToolsCategory2.Id = "adxBackstageGroup_6095dc43c50e455d8549f18172f08608"
		Me.GroupTTOMangerialToolsCategory2.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.GroupTTOMangerialToolsCategory2.TopItems.Add(Me.cmdSearchCases1)
		Me.GroupTTOMangerialToolsCategory2.TopItems.Add(Me.cmdStatistics1)
		Me.GroupTTOMangerialToolsCategory2.TopItems.Add(Me.cmdSummaryReports1)
		Me.GroupTTOMangerialToolsCategory2.TopItems.Add(Me.cmdAuditManager1)
		Me.cmdHelpTopics1.Caption = "Help Topics"
		Me.cmdHelpTopics1.Id = "adxBackstageGroupButton_9f1910c9eedf47a39aa84043e94f7d08"
		Me.cmdHelpTopics1.ImageMso = "Help"
		Me.cmdHelpTopics1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdHelpTopics1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdHelpTopics1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdVideoTutorials1.Caption = "Video Tutorials"
		Me.cmdVideoTutorials1.Id = "adxBackstageGroupButton_b78062588bc046c4b1601741e77b61a4"
		Me.cmdVideoTutorials1.ImageMso = "MovieFromFileInsert"
		Me.cmdVideoTutorials1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdVideoTutorials1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdVideoTutorials1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdLicense1.Caption = "License"
		Me.cmdLicense1.Id = "adxBackstageGroupButton_2f58b135bb814b7c9f33a99a8514405f"
		Me.cmdLicense1.ImageMso = "NeedPassword"
		Me.cmdLicense1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdLicense1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdLicense1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdVisitHomepage1.Caption = "Visit Product Home Page"
		Me.cmdVisitHomepage1.Id = "adxBackstageGroupButton_514c5eef1ed6470986c353e85e2d7806"
		Me.cmdVisitHomepage1.ImageMso = "HyperlinkInsert"
		Me.cmdVisitHomepage1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdVisitHomepage1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdVisitHomepage1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdCheckUpdate1.Caption = "Check for New Version"
		Me.cmdCheckUpdate1.Id = "adxBackstageGroupButton_227207dbaa0a412fadb23dee5f9c2024"
		Me.cmdCheckUpdate1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdCheckUpdate1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdCheckUpdate1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdKBSite1.Caption = "Knowledge Base"
		Me.cmdKBSite1.Id = "adxBackstageGroupButton_c36e1eced4a74237b1b5e43b5185a20b"
		Me.cmdKBSite1.ImageMso = "HyperlinkInsert"
		Me.cmdKBSite1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdKBSite1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdSupportSubscription1.Caption = "Check validity of Support Subscription"
		Me.cmdSupportSubscription1.Id = "adxBackstageGroupButton_f674c39455684cf791e54ecb22c0f98b"
		Me.cmdSupportSubscription1.ImageMso = "HyperlinkInsert"
		Me.cmdSupportSubscription1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdSupportSubscription1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdAbout1.Caption = "About Team TimeSheet"
		Me.cmdAbout1.Id = "adxBackstageGroupButton_6393bc88f94d4f17822033147c123e5d"
		Me.cmdAbout1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdAbout1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdAbout1.Style = CType(2, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdSearchCases1.Caption = "Search TimeSheet Data"
		Me.cmdSearchCases1.Id = "adxBackstageGroupButton_75f91e4c2e094a2a938cd3bc2848d0b9"
		Me.cmdSearchCases1.ImageMso = "RulesInspector"
		Me.cmdSearchCases1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdSearchCases1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdSearchCases1.Style = CType(2, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdStatistics1.Caption = "TimeSheet OLAP Statistics"
		Me.cmdStatistics1.Id = "adxBackstageGroupButton_f20a1d32b2d24f879412df5f2e9f2eab"
		Me.cmdStatistics1.ImageMso = "Chart3DColumnChart"
		Me.cmdStatistics1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdStatistics1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdStatistics1.Style = CType(2, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdSummaryReports1.Caption = "TimeSheet Summary Reports"
		Me.cmdSummaryReports1.Id = "adxBackstageGroupButton_4268ff322a94482a8207b2e7aed5df4b"
		Me.cmdSummaryReports1.ImageMso = "SignatureLineInsert"
		Me.cmdSummaryReports1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdSummaryReports1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdSummaryReports1.Style = CType(2, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.cmdAuditManager1.Caption = "Audit Manager"
		Me.cmdAuditManager1.Id = "adxBackstageGroupButton_939bfbb4369f4ad69bd5cbaf081a0705"
		Me.cmdAuditManager1.ImageMso = "UseVotingButtonsMenu"
		Me.cmdAuditManager1.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdAuditManager1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdAuditManager1.Style = CType(2, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
		Me.AddinName = "PeldeNor Team TimeSheet Manager Add-in"
		Me.Description = "Managerial tool to administer Projects and Activities in Outlook"
		Me.DisplayAlerts = False
		Me.SupportedApps = CType(4, AddinExpress.MSO.ADXOfficeHostApp)

	End Sub
	''' <summary>
	''' Returns the same container the controls were built with, and creates an empty one first if
	''' it is still Nothing, so the caller never gets Nothing.
	''' </summary>
	Public Overrides Function GetContainer() As System.ComponentModel.IContainer
		If components Is Nothing Then
			components = New System.ComponentModel.Container
		End If
		Return components
	End Function
	''' <summary>
	''' COM registration hook, which hands all work to ADXRegister for this type.
	''' </summary>
	<System.Runtime.InteropServices.ComRegisterFunction()> _
	Public Shared Sub AddinRegister(ByVal t As System.Type)
		AddinExpress.MSO.ADXAddinModule.ADXRegister(t)
	End Sub
	''' <summary>
	''' Matching unregistration hook, which hands work to ADXUnregister.
	''' </summary>
	<System.Runtime.InteropServices.ComUnregisterFunction()> _
	Public Shared Sub AddinUnregister(ByVal t As System.Type)
		AddinExpress.MSO.ADXAddinModule.ADXUnregister(t)
	End Sub
	''' <summary>
	''' Adds no cleanup of its own beyond the base implementation.
	''' </summary>
	Public Overrides Sub UninstallControls()
		MyBase.UninstallControls()
	End Sub

	Public Sub New()
		MyBase.New()
		' Visual styles are turned on before InitializeComponent creates any control, so later
		' Windows Forms get the themed look.
		System.Windows.Forms.Application.EnableVisualStyles()
		InitializeComponent()
	End Sub

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' Use the CurrentInstance property to get 
	' an instance of this Add-in module from other project items. 
	' For example:
	' Dim myAddinModule As AddinModule 
	' myAddinModule = AddinModule.CurrentInstance
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
		Get
			' Shadows the base property so callers get a typed AddinModule without casting it
			' themselves.
			Return CType(AddinExpress.MSO.ADXAddinModule.CurrentInstance, AddinModule)
		End Get
	End Property
	Public ReadOnly Property OutlookApp() As Outlook._Application
		Get
			' The host object is cast to the Outlook interface, so this throws if the module runs
			' in any other host.
			Return CType(Me.HostApplication, Outlook._Application)
		End Get
	End Property

	Private Sub AddinModule_AddinFinalize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinFinalize
		' Resume Next lets subEnd still run if subEndClientAddin raises an error; the numeric
		' labels are what Erl reports.
		On Error Resume Next

		20: subEndClientAddin()
		10: subEnd()
		Err.Clear()
	End Sub

	''' <summary>
	''' Fills the shared variables other code reads later: the module instance, the application as
	''' Outlook.Application, the MAPI namespace and the version. Under Resume Next, a failed step
	''' leaves its variable unset and execution continues with the next step.
	''' </summary>
	Private Sub AddinModule_AddinInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinInitialize
		10: On Error Resume Next

		20: objAddinInstance = CurrentInstance
		30: oua = CType(Me.OutlookApp, Outlook.Application)
		40: ounCurrNameSpace = Me.OutlookApp.GetNamespace("MAPI")
		50: intOutlookVersion = OutlookVersion2(Me.OutlookApp)
		60: Err.Clear()
	End Sub

	''' <summary>
	''' Order matters here: the session starts first, then settings are read into a new cMySettings,
	''' and only then is fSilentForm shown top-most with timerStartup enabled. Whatever that timer
	''' does therefore runs only after this handler has returned.
	''' </summary>
	Private Sub AddinModule_AddinStartupComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinStartupComplete
		10: On Error Resume Next

		' This is the one unlabelled step, so an error here would be reported with the previous
		' label in Erl.
		Call StartRdoSession(True)
		20: objMySettings = New cMySettings
		30: objMySettings.ReadSettings(False)
		40: fSilentForm.TopMost = True
		50: fSilentForm.Show()
		60: fSilentForm.timerStartup.Enabled = True
		70: Err.Clear()
	End Sub

	''' <summary>
	''' Runs before the ribbon is built. It refreshes intOutlookVersion and hides the License button
	''' for enterprise setups, so cmdLicense1_OnClick cannot be reached there.
	''' </summary>
	Private Sub AddinModule_OnRibbonBeforeCreate(ByVal sender As Object, ByVal ribbonId As String) Handles Me.OnRibbonBeforeCreate
		10: On Error GoTo L0

		intOutlookVersion = OutlookVersion2(Me.OutlookApp)
		20: If (IsEnterpriseSetup) Then
			30: cmdLicense1.Visible = False
			40:
		End If
		50: Exit Sub
		' Any error is passed to subGlobalErrorHandler along with the last line label (Erl) and
		' this procedure's name.
		L0:
		60: Call subGlobalErrorHandler(Err, Erl, "TeamTimeSheetManager.AddinModule_OnRibbonBeforeCreate", "")
	End Sub

	''' <summary>
	''' Renames the project and activity list buttons from the user-configurable titles in
	''' objMySettings. It needs AddinStartupComplete to have created objMySettings; if that has not
	''' happened, the error goes to L0.
	''' </summary>
	Public Sub UpdateRibbons()
		10: On Error GoTo L0

		20: Dim strProjectTitle As String

		30: strProjectTitle = Trim(objMySettings.ProjectTitle)
		40: If (strProjectTitle = "") Then
			' A blank or all-space title falls back to the default caption.
			strProjectTitle = "Projects List"
		Else
			' For example, a ProjectTitle of "  Jobs " is trimmed and becomes "Jobs List".
			strProjectTitle = strProjectTitle & " List"
		End If
		50: cmdProjectsList1.Caption = strProjectTitle
		60: Dim strActivityTitle As String

		70: strActivityTitle = Trim(objMySettings.ActivityTitle)
		80: If (strActivityTitle = "") Then
			' Same fallback rule as for projects.
			strActivityTitle = "Activities List"
		Else
			' For example, an ActivityTitle of "Step" becomes "Step List".
			strActivityTitle = strActivityTitle & " List"
		End If
		90: cmdTasksList1.Caption = strActivityTitle
		100:
		110: cmdProjectsList1.Invalidate()
		120: cmdTasksList1.Invalidate()
		130: Err.Clear()
		140: Exit Sub
		' Errors go to the shared handler with the label number from Erl.
		L0:
		150: Call subGlobalErrorHandler(Err, Erl, "AddinModule.UpdateRibbons", "")
	End Sub

	''' <summary>
	''' Runs when Outlook quits, with errors ignored, so shutdown continues no matter what.
	''' </summary>
	Private Sub adxOutlookEvents_Quit(ByVal sender As Object, ByVal e As System.EventArgs) Handles adxOutlookEvents.Quit
		10: On Error Resume Next

		' Ends the helper processes through subKillAllTITProcesses.
		subKillAllTITProcesses()

		50: Err.Clear()
		60: Exit Sub
	End Sub

	''' <summary>
	''' Each settings button maps to exactly one eAdminSections value, and subLoadSection opens the
	''' matching screen.
	''' </summary>
	Private Sub cmdProjectDatabase1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdProjectDatabase1.OnClick
		subLoadSection(eAdminSections.scrProjDataSource)
	End Sub

	Private Sub cmdMembersList1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdMembersList1.OnClick
		subLoadSection(eAdminSections.scrMembersList)
	End Sub

	Private Sub cmdProjectsList1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdProjectsList1.OnClick
		subLoadSection(eAdminSections.scrProjectsList)
	End Sub

	Private Sub cmdTasksList1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdTasksList1.OnClick
		subLoadSection(eAdminSections.scrTasksList)
	End Sub

	Private Sub cmdCustomFields1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdCustomFields1.OnClick
		subLoadSection(eAdminSections.scrCustomFields)
	End Sub

	''' <summary>
	''' The Access Control button opens the project member groups section.
	''' </summary>
	Private Sub cmdAccessControl1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdAccessControl1.OnClick
		subLoadSection(eAdminSections.scrProjMemberGroups)
	End Sub

	''' <summary>
	''' The Templates Manager button opens scrTemplateManuals.
	''' </summary>
	Private Sub cmdTemplatesManager1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdTemplatesManager1.OnClick
		subLoadSection(eAdminSections.scrTemplateManuals)
	End Sub

	''' <summary>
	''' The Notification Options button opens scrEmailTagSections.
	''' </summary>
	Private Sub cmdNotificationOptions1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdNotificationOptions1.OnClick
		subLoadSection(eAdminSections.scrEmailTagSections)
	End Sub

	''' <summary>
	''' The Reporting Options button opens scrReportIntegratedSegment.
	''' </summary>
	Private Sub cmdReportingOptions1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdReportingOptions1.OnClick
		subLoadSection(eAdminSections.scrReportIntegratedSegment)
	End Sub

	Private Sub cmdAdvancedOptions1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdAdvancedOptions1.OnClick
		subLoadSection(eAdminSections.scrAdvancedOptions)
	End Sub

	Private Sub cmdUpgradeOptions1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdUpgradeOptions1.OnClick
		subLoadSection(eAdminSections.scrUpgradeManager)
	End Sub

	Private Sub cmdReviewAndAudit1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdReviewAndAudit1.OnClick
		subLoadSection(eAdminSections.scrAuditOptions)
	End Sub

	Private Sub cmdFormOptions1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdFormOptions1.OnClick
		subLoadSection(eAdminSections.scrFormOptions)
	End Sub

	''' <summary>
	''' The Search button opens the scrSearchTSV1 section.
	''' </summary>
	Private Sub cmdSearchCases1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdSearchCases1.OnClick
		subLoadSection(eAdminSections.scrSearchTSV1)
	End Sub

	''' <summary>
	''' This is the only tools button that skips subLoadSection; it calls subLoadOLAPStatistics with
	''' the argument 1.
	''' </summary>
	Private Sub cmdStatistics1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdStatistics1.OnClick
		subLoadOLAPStatistics(1)
	End Sub

	''' <summary>
	''' The Summary Reports button opens the OLAP graphic summary section, which is separate from
	''' the statistics handler above.
	''' </summary>
	Private Sub cmdSummaryReports1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdSummaryReports1.OnClick
		subLoadSection(eAdminSections.scrOLAPGraphicSummary)
	End Sub

	Private Sub cmdAuditManager1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdAuditManager1.OnClick
		subLoadSection(eAdminSections.scrAuditManager)
	End Sub

	''' <summary>
	''' The help, video, update-check and homepage buttons each call one helper that takes no
	''' arguments.
	''' </summary>
	Private Sub cmdHelpTopics1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdHelpTopics1.OnClick
		OpenHelpFile()
	End Sub

	Private Sub cmdVideoTutorials1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdVideoTutorials1.OnClick
		VideoUrl()
	End Sub

	Private Sub cmdCheckUpdate1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdCheckUpdate1.OnClick
		subCheckUpgradeManager()
	End Sub

	Private Sub cmdVisitHomepage1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdVisitHomepage1.OnClick
		ProductUrl()
	End Sub

	Private Sub cmdAbout1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdAbout1.OnClick
		' Shows a new About form as a modal dialog, so the click handler does not return until the
		' form closes.
		Dim frmForm As frmAbout

		frmForm = New frmAbout
		frmForm.ShowDialog()
	End Sub

	''' <summary>
	''' Runs only where OnRibbonBeforeCreate left the License button visible.
	''' </summary>
	Private Sub cmdLicense1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdLicense1.OnClick
		subLoadSection(eAdminSections.scrLicenseOptions)
	End Sub

	''' <summary>
	''' The Knowledge Base and Support Subscription buttons each call one helper that takes no
	''' arguments.
	''' </summary>
	Private Sub cmdKBSite1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdKBSite1.OnClick
		subKBSite()
	End Sub

	Private Sub cmdSupportSubscription1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdSupportSubscription1.OnClick
		subCheckSupportSubscription()
	End Sub
End Class
