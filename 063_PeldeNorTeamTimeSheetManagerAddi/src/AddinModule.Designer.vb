Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Friend WithEvents TTSManagerSettingsMenu As AddinExpress.MSO.ADXBackstageView
    Friend WithEvents TTSManagerSettingsTab As AddinExpress.MSO.ADXBackstageTab
    Friend WithEvents adxOutlookEvents As AddinExpress.MSO.ADXOutlookAppEvents
    Friend WithEvents GroupSettingsToolsCategory1 As AddinExpress.MSO.ADXBackstageGroup
    Friend WithEvents cmdMembersList1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdProjectsList1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdTasksList1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdCustomFields1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdAccessControl1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdTemplatesManager1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdNotificationOptions1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdReportingOptions1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdAdvancedOptions1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdUpgradeOptions1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdReviewAndAudit1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdFormOptions1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdSharePointSettingsData1 As AddinExpress.MSO.ADXBackstageRegularButton
    Friend WithEvents cmdAppointmentsReportingSettings1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdTasksReportingSettings1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents GroupTTSMangerialToolsCategory1 As AddinExpress.MSO.ADXBackstageGroup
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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the component model
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TTSManagerSettingsMenu = New AddinExpress.MSO.ADXBackstageView(Me.components)
        Me.TTSManagerSettingsTab = New AddinExpress.MSO.ADXBackstageTab(Me.components)
        Me.GroupSettingsToolsCategory1 = New AddinExpress.MSO.ADXBackstageGroup(Me.components)
        Me.cmdMembersList1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdProjectsList1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdTasksList1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdCustomFields1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdAccessControl1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdTemplatesManager1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdNotificationOptions1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdReportingOptions1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdAdvancedOptions1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdUpgradeOptions1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdReviewAndAudit1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdFormOptions1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdSharePointSettingsData1 = New AddinExpress.MSO.ADXBackstageRegularButton(Me.components)
        Me.cmdAppointmentsReportingSettings1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdTasksReportingSettings1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.GroupTTSMangerialToolsCategory1 = New AddinExpress.MSO.ADXBackstageGroup(Me.components)
        Me.cmdHelpTopics1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdVideoTutorials1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdLicense1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdVisitHomepage1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdCheckUpdate1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdAbout1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdSearchCases1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdStatistics1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdSummaryReports1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdAuditManager1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
        '
        'TTSManagerSettingsMenu
        '
        Me.TTSManagerSettingsMenu.Controls.Add(Me.TTSManagerSettingsTab)
        Me.TTSManagerSettingsMenu.Id = "adxBackstageView_28175e5c97b143a381213b250f00ceff"
        Me.TTSManagerSettingsMenu.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'TTSManagerSettingsTab
        '
        Me.TTSManagerSettingsTab.Caption = "Team TimeSheet Manager SP"
        Me.TTSManagerSettingsTab.FirstColumn.Add(Me.GroupSettingsToolsCategory1)
        Me.TTSManagerSettingsTab.Id = "adxBackstageTab_d472c5b98f3e4e04bc6b1750ebce3003"
        Me.TTSManagerSettingsTab.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.TTSManagerSettingsTab.SecondColumn.Add(Me.GroupTTSMangerialToolsCategory1)
        '
        'GroupSettingsToolsCategory1
        '
        Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdMembersList1)
        Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdProjectsList1)
        Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdTasksList1)
        Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdCustomFields1)
        Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdAccessControl1)
        Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdTemplatesManager1)
        Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdNotificationOptions1)
        Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdReportingOptions1)
        Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdAdvancedOptions1)
        Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdUpgradeOptions1)
        Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdReviewAndAudit1)
        Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdFormOptions1)
        Me.GroupSettingsToolsCategory1.Caption = "Managerial Settings"
        Me.GroupSettingsToolsCategory1.Id = "adxBackstageGroup_b5b5c7aee7684a01bd00d68813987adc"
        Me.GroupSettingsToolsCategory1.PrimaryItem.Add(Me.cmdSharePointSettingsData1)
        Me.GroupSettingsToolsCategory1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.GroupSettingsToolsCategory1.TopItems.Add(Me.cmdAppointmentsReportingSettings1)
        Me.GroupSettingsToolsCategory1.TopItems.Add(Me.cmdTasksReportingSettings1)
        '
        'cmdMembersList1
        '
        Me.cmdMembersList1.Caption = "Team Members List"
        Me.cmdMembersList1.Id = "adxBackstageGroupButton_40bb0c48a1274ec69935f57e0db23208"
        Me.cmdMembersList1.ImageMso = "AddOrRemoveAttendees"
        Me.cmdMembersList1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMembersList1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdMembersList1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'cmdProjectsList1
        '
        Me.cmdProjectsList1.Caption = "Projects List"
        Me.cmdProjectsList1.Id = "adxBackstageGroupButton_0299fc3932ba4413a3213a317a220d81"
        Me.cmdProjectsList1.ImageMso = "GroupProjectMove"
        Me.cmdProjectsList1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProjectsList1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdProjectsList1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'cmdTasksList1
        '
        Me.cmdTasksList1.Caption = "Activities List"
        Me.cmdTasksList1.Id = "adxBackstageGroupButton_30c2850520214c73b6329b1369daf664"
        Me.cmdTasksList1.ImageMso = "NewTasksCurrentDate"
        Me.cmdTasksList1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTasksList1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdTasksList1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'cmdCustomFields1
        '
        Me.cmdCustomFields1.Caption = "Custom Fields"
        Me.cmdCustomFields1.Id = "adxBackstageGroupButton_010fc85944cf4ae9ac7a775551a13042"
        Me.cmdCustomFields1.ImageMso = "FieldsManage"
        Me.cmdCustomFields1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCustomFields1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdCustomFields1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'cmdAccessControl1
        '
        Me.cmdAccessControl1.Caption = "Access Control"
        Me.cmdAccessControl1.Id = "adxBackstageGroupButton_dcd91cae64d747a8b09d727efbe460e8"
        Me.cmdAccessControl1.ImageMso = "SiteCollectionAdmins"
        Me.cmdAccessControl1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAccessControl1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdAccessControl1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'cmdTemplatesManager1
        '
        Me.cmdTemplatesManager1.Caption = "Templates Manager"
        Me.cmdTemplatesManager1.Id = "adxBackstageGroupButton_e13e59e7f3f9432d90e552fd0f2eefbb"
        Me.cmdTemplatesManager1.ImageMso = "RmsSendBizcardDesign"
        Me.cmdTemplatesManager1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTemplatesManager1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdTemplatesManager1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'cmdNotificationOptions1
        '
        Me.cmdNotificationOptions1.Caption = "Notification Options"
        Me.cmdNotificationOptions1.Id = "adxBackstageGroupButton_6257ef94fe9342f9b0d6a2c1467b547b"
        Me.cmdNotificationOptions1.ImageMso = "RoutingSlip"
        Me.cmdNotificationOptions1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNotificationOptions1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdNotificationOptions1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonSizeBig
        '
        'cmdReportingOptions1
        '
        Me.cmdReportingOptions1.Caption = "Reporting Options"
        Me.cmdReportingOptions1.Id = "adxBackstageGroupButton_aa9704c1a4bb4845bd9a809c4ee11d40"
        Me.cmdReportingOptions1.ImageMso = "GanttDataImport"
        Me.cmdReportingOptions1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportingOptions1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdReportingOptions1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonSizeBig
        '
        'cmdAdvancedOptions1
        '
        Me.cmdAdvancedOptions1.Caption = "Advanced Options"
        Me.cmdAdvancedOptions1.Id = "adxBackstageGroupButton_25c7d29a0716496daac5a55fbebf4b06"
        Me.cmdAdvancedOptions1.ImageMso = "ControlSetControlDefaults"
        Me.cmdAdvancedOptions1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdvancedOptions1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdAdvancedOptions1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonSizeBig
        '
        'cmdUpgradeOptions1
        '
        Me.cmdUpgradeOptions1.Caption = "Upgrade Options"
        Me.cmdUpgradeOptions1.Id = "adxBackstageGroupButton_a6b1121be6c34d4496b6c5edbfb9ffc3"
        Me.cmdUpgradeOptions1.ImageMso = "PreviousUnread"
        Me.cmdUpgradeOptions1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpgradeOptions1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdUpgradeOptions1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'cmdReviewAndAudit1
        '
        Me.cmdReviewAndAudit1.Caption = "Audit Options"
        Me.cmdReviewAndAudit1.Id = "adxBackstageGroupButton_e7a192b4c6034f3fb630ae579cf38a2e"
        Me.cmdReviewAndAudit1.ImageMso = "GroupResolveConflictsAndErrors"
        Me.cmdReviewAndAudit1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReviewAndAudit1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdReviewAndAudit1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'cmdFormOptions1
        '
        Me.cmdFormOptions1.Caption = "Form Options"
        Me.cmdFormOptions1.Id = "adxBackstageGroupButton_b67e245c2eb64436b71a8a589c909528"
        Me.cmdFormOptions1.ImageMso = "AccessFormWizard"
        Me.cmdFormOptions1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdFormOptions1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdFormOptions1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'cmdSharePointSettingsData1
        '
        Me.cmdSharePointSettingsData1.Caption = "SharePoint Project Data Source"
        Me.cmdSharePointSettingsData1.Id = "adxBackstageRegularButton_416f63fb21824bd8ad4d1e24ee9a9b05"
        Me.cmdSharePointSettingsData1.ImageMso = "DataAutomaticallyLink"
        Me.cmdSharePointSettingsData1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSharePointSettingsData1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAppointmentsReportingSettings1
        '
        Me.cmdAppointmentsReportingSettings1.Caption = "SharePoint Mapping - Appointment Fields"
        Me.cmdAppointmentsReportingSettings1.Id = "adxBackstageGroupButton_50b79952e6044252a0fe9e1acbc198e5"
        Me.cmdAppointmentsReportingSettings1.ImageMso = "DesignXml"
        Me.cmdAppointmentsReportingSettings1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAppointmentsReportingSettings1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdAppointmentsReportingSettings1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'cmdTasksReportingSettings1
        '
        Me.cmdTasksReportingSettings1.Caption = "SharePoint Mapping - Task Fields"
        Me.cmdTasksReportingSettings1.Id = "adxBackstageGroupButton_2a52dc9ff47b440f8bfa02548581a671"
        Me.cmdTasksReportingSettings1.ImageMso = "DesignXml"
        Me.cmdTasksReportingSettings1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTasksReportingSettings1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdTasksReportingSettings1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'GroupTTSMangerialToolsCategory1
        '
        Me.GroupTTSMangerialToolsCategory1.BottomItems.Add(Me.cmdHelpTopics1)
        Me.GroupTTSMangerialToolsCategory1.BottomItems.Add(Me.cmdVideoTutorials1)
        Me.GroupTTSMangerialToolsCategory1.BottomItems.Add(Me.cmdLicense1)
        Me.GroupTTSMangerialToolsCategory1.BottomItems.Add(Me.cmdVisitHomepage1)
        Me.GroupTTSMangerialToolsCategory1.BottomItems.Add(Me.cmdCheckUpdate1)
        Me.GroupTTSMangerialToolsCategory1.BottomItems.Add(Me.cmdAbout1)
        Me.GroupTTSMangerialToolsCategory1.Caption = "Managerial Tools"
        Me.GroupTTSMangerialToolsCategory1.Id = "adxBackstageGroup_f83d6e5d95384cfa8770ca40aa8d08f1"
        Me.GroupTTSMangerialToolsCategory1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.GroupTTSMangerialToolsCategory1.TopItems.Add(Me.cmdSearchCases1)
        Me.GroupTTSMangerialToolsCategory1.TopItems.Add(Me.cmdStatistics1)
        Me.GroupTTSMangerialToolsCategory1.TopItems.Add(Me.cmdSummaryReports1)
        Me.GroupTTSMangerialToolsCategory1.TopItems.Add(Me.cmdAuditManager1)
        '
        'cmdHelpTopics1
        '
        Me.cmdHelpTopics1.Caption = "Help Topics"
        Me.cmdHelpTopics1.Id = "adxBackstageGroupButton_12f57397691a4ff69215ca06bd89e44b"
        Me.cmdHelpTopics1.ImageMso = "Help"
        Me.cmdHelpTopics1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopics1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdHelpTopics1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'cmdVideoTutorials1
        '
        Me.cmdVideoTutorials1.Caption = "Video Tutorials"
        Me.cmdVideoTutorials1.Id = "adxBackstageGroupButton_0bb9208557474319a372434b9ebf7faa"
        Me.cmdVideoTutorials1.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTutorials1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTutorials1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdVideoTutorials1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'cmdLicense1
        '
        Me.cmdLicense1.Caption = "License"
        Me.cmdLicense1.Id = "adxBackstageGroupButton_ffea5d6d9b504922bf254119a0fe0a30"
        Me.cmdLicense1.ImageMso = "NeedPassword"
        Me.cmdLicense1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdLicense1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdLicense1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'cmdVisitHomepage1
        '
        Me.cmdVisitHomepage1.Caption = "Visit Product Home Page"
        Me.cmdVisitHomepage1.Id = "adxBackstageGroupButton_faf7dd10cf7747eca23912d6d1054c77"
        Me.cmdVisitHomepage1.ImageMso = "HyperlinkInsert"
        Me.cmdVisitHomepage1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVisitHomepage1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdVisitHomepage1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'cmdCheckUpdate1
        '
        Me.cmdCheckUpdate1.Caption = "Check for New Version"
        Me.cmdCheckUpdate1.Id = "adxBackstageGroupButton_fa47200ddfab418e921043957eae9092"
        Me.cmdCheckUpdate1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdate1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdCheckUpdate1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonNormal
        '
        'cmdAbout1
        '
        Me.cmdAbout1.Caption = "About Team TimeSheet"
        Me.cmdAbout1.Id = "adxBackstageGroupButton_81f0309407814de0bd3c51f8dc69a639"
        Me.cmdAbout1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAbout1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdAbout1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonSizeBig
        '
        'cmdSearchCases1
        '
        Me.cmdSearchCases1.Caption = "Search TimeSheet Data"
        Me.cmdSearchCases1.Id = "adxBackstageGroupButton_f7c11085adfa41bda2f0e6ac1eb220e1"
        Me.cmdSearchCases1.ImageMso = "RulesInspector"
        Me.cmdSearchCases1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchCases1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdSearchCases1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonSizeBig
        '
        'cmdStatistics1
        '
        Me.cmdStatistics1.Caption = "TimeSheet OLAP Statistics"
        Me.cmdStatistics1.Id = "adxBackstageGroupButton_4e792be73dfd4b178355152b8e245e7e"
        Me.cmdStatistics1.ImageMso = "Chart3DColumnChart"
        Me.cmdStatistics1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatistics1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdStatistics1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonSizeBig
        '
        'cmdSummaryReports1
        '
        Me.cmdSummaryReports1.Caption = "TimeSheet Summary Reports"
        Me.cmdSummaryReports1.Id = "adxBackstageGroupButton_84606d17e9b04e62847bd230ef0d9d16"
        Me.cmdSummaryReports1.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReports1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReports1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdSummaryReports1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonSizeBig
        '
        'cmdAuditManager1
        '
        Me.cmdAuditManager1.Caption = "Audit Manager"
        Me.cmdAuditManager1.Id = "adxBackstageGroupButton_8d5bef7df58743cfa8dcd41fdd303d82"
        Me.cmdAuditManager1.ImageMso = "UseVotingButtonsMenu"
        Me.cmdAuditManager1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAuditManager1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdAuditManager1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.adxBackstageGroupButtonSizeBig
        '
        'adxOutlookEvents
        '
        '
        'AddinModule
        '
        Me.AddinName = "PeldeNor Team TimeSheet Manager SP Add-in"
        Me.Description = "Managerial tool to administer Projects and Activities in Outlook"
        Me.DisplayAlerts = False
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook

    End Sub

    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
        GetContainer = components
    End Function

    <System.Runtime.InteropServices.ComRegisterFunctionAttribute()> _
    Public Shared Sub AddinRegister(ByVal t As System.Type)
        AddinExpress.MSO.ADXAddinModule.ADXRegister(t)
    End Sub

    <System.Runtime.InteropServices.ComUnregisterFunctionAttribute()> _
    Public Shared Sub AddinUnregister(ByVal t As System.Type)
        AddinExpress.MSO.ADXAddinModule.ADXUnregister(t)
    End Sub

    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub

End Class
