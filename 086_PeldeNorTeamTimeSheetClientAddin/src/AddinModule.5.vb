' Handles clicks on the add-in's ribbon buttons and routes each one to a shared routine, so the
' buttons hold no logic of their own. Publish buttons call mActions.PublishItemsToSharePointBatch
' with an ePublishDuration period; report, untag and review buttons call other mActions routines;
' admin buttons call subLoadSection with an eAdminSections value or a parameterless helper. The
' same command is wired several times under control names that differ only by suffix (ECT, ECC,
' EC, ET for tagging commands; CC, A, AT, T for admin commands), so changing a command means
' editing every copy of it. Paired set/get layout routines map an Integer onto the InspectorLayout
' of TaskFormSP and AppointmentFormSP: 0 selects InspectorRegion and any other value selects
' BottomSubpane, while the getters return only 0 or 1, so setting 5 and reading it back yields 1.
' FM's initialization seeds a non-public field by reflection, and Outlook's Quit event triggers
' subKillAllTITProcesses.
Option Strict Off
Option Explicit On

Imports AddinExpress.OL
Imports AddinExpress.MSO

Imports PeldeNor.TeamTimeSheetCommon

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region " Task Tagging "
#Region "Event Capture Region"
    ''' <summary>
    ''' The handler passes only a period, so this button makes exactly the same call as the
    ''' ThisMonth buttons in the ECC, ET and EC sets; giving one set different behaviour would need
    ''' a different argument or routine here.
    ''' </summary>
    Private Sub cmdPublishThisMonthECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisMonthECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisMonth)
    End Sub
    ''' <summary>
    ''' LastMonth counterpart of the handler above; the ECT quarter handlers sit further down, after
    ''' the untag handlers, so this set is split across two places in the class.
    ''' </summary>
    Private Sub cmdPublishLastMonthECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastMonthECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastMonth)
    End Sub
    ''' <summary>
    ''' ThisYear and LastYear complete the ECT month and year buttons; no ECT handler here covers
    ''' Today, Yesterday or the week periods.
    ''' </summary>
    Private Sub cmdPublishThisYearECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisYearECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisYear)
    End Sub
    Private Sub cmdPublishLastYearECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastYearECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastYear)
    End Sub
#End Region
#End Region

#Region " Event Tagging "
#Region "Event Capture Region"
    ''' <summary>
    ''' Calls ReportItemsToDB directly instead of the publish routine; cmdReportEC and cmdReportET
    ''' pass the same True and Nothing, so all three report buttons make an identical call and must
    ''' be edited together.
    ''' </summary>
    Private Sub cmdReportECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReportECC.OnClick
        mActions.ReportItemsToDB(True, Nothing)
    End Sub
    ''' <summary>
    ''' This is the only handler here that passes ePublishDuration.BatchReport, so batch reporting
    ''' goes through PublishItemsToSharePointBatch rather than ReportItemsToDB.
    ''' </summary>
    Private Sub cmdReportBatchECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReportBatchECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.BatchReport)
    End Sub
    ''' <summary>
    ''' From here to the end of the region the ECC set covers Today through LastYear; its
    ''' ThisQuarter handler lies later, beside the ECT quarter handlers.
    ''' </summary>
    Private Sub cmdPublishTodayECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishTodayECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.Today)
    End Sub
    Private Sub cmdPublishYesterdayECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishYesterdayECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.Yesterday)
    End Sub
    ''' <summary>
    ''' LastWeek is listed before ThisWeek, but handler order has no effect, because each method is
    ''' bound to its control by its Handles clause.
    ''' </summary>
    Private Sub cmdPublishLastWeekECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastWeekECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastWeek)
    End Sub
    Private Sub cmdPublishThisWeekECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisWeekECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisWeek)
    End Sub
    ''' <summary>
    ''' ThisMonth through LastYear in the ECC set repeat the ECT calls exactly; only the clicked
    ''' control differs.
    ''' </summary>
    Private Sub cmdPublishThisMonthECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisMonthECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisMonth)
    End Sub
    Private Sub cmdPublishLastMonthECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastMonthECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastMonth)
    End Sub
    Private Sub cmdPublishThisYearECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisYearECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisYear)
    End Sub
    Private Sub cmdPublishLastYearECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastYearECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastYear)
    End Sub
    Private Sub cmdReportEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReportEC.OnClick
        mActions.ReportItemsToDB(True, Nothing)
    End Sub
#End Region
#End Region

#Region " Event & Task Tagging "
#Region "Event Capture Region"
    Private Sub cmdReportET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReportET.OnClick
        mActions.ReportItemsToDB(True, Nothing)
    End Sub
    ''' <summary>
    ''' The ET set covers ten periods, Today through LastYear including both quarters, and passes
    ''' each one straight through as an ePublishDuration value.
    ''' </summary>
    Private Sub cmdPublishTodayET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishTodayET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.Today)
    End Sub
    Private Sub cmdPublishYesterdayET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishYesterdayET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.Yesterday)
    End Sub
    Private Sub cmdPublishThisWeekET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisWeekET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisWeek)
    End Sub
    Private Sub cmdPublishLastWeekET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastWeekET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastWeek)
    End Sub
    Private Sub cmdPublishThisMonthET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisMonthET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisMonth)
    End Sub
    Private Sub cmdPublishLastMonthET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastMonthET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastMonth)
    End Sub
    ''' <summary>
    ''' The ET and EC sets carry their quarter buttons in this region, while the ECC and ECT quarter
    ''' handlers come after the untag handlers.
    ''' </summary>
    Private Sub cmdPublishThisQuarterET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisQuarterET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisQuarter)
    End Sub
    Private Sub cmdPublishLastQuarterET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastQuarterET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastQuarter)
    End Sub
    Private Sub cmdPublishThisYearET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisYearET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisYear)
    End Sub
    Private Sub cmdPublishLastYearET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastYearET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastYear)
    End Sub
    ''' <summary>
    ''' Start of the EC publish set, which uses the same ten period values as ET; its Yesterday
    ''' handler is bound to cmdPublishYesterday, a control name without the EC suffix.
    ''' </summary>
    Private Sub cmdPublishThisMonthEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisMonthEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisMonth)
    End Sub
    Private Sub cmdPublishTodayEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishTodayEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.Today)
    End Sub
    ''' <summary>
    ''' The Handles clause names cmdPublishYesterday exactly, so renaming the ribbon control to add
    ''' a suffix also requires changing this clause.
    ''' </summary>
    Private Sub cmdPublishYesterday_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishYesterday.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.Yesterday)
    End Sub
    Private Sub cmdPublishThisWeekEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisWeekEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisWeek)
    End Sub
    Private Sub cmdPublishLastWeekEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastWeekEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastWeek)
    End Sub
    Private Sub cmdPublishLastMonthEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastMonthEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastMonth)
    End Sub
    Private Sub cmdPublishThisQuarterEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisQuarterEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisQuarter)
    End Sub
    Private Sub cmdPublishLastQuarterEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastQuarterEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastQuarter)
    End Sub
    Private Sub cmdPublishThisYearEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisYearEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisYear)
    End Sub
    Private Sub cmdPublishLastYearEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastYearEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastYear)
    End Sub
    ''' <summary>
    ''' The untag handlers that pass True (ECC, EC, ET, ECT) share one shape: clear the published
    ''' tags through mActions, then call subSelectionChange(True).
    ''' </summary>
    Private Sub cmdUntagECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagECC.OnClick
        ' With On Error Resume Next, a failure while clearing tags is skipped silently and
        ' subSelectionChange still runs; nothing reaches subGlobalErrorHandler, and the numeric
        ' labels matter only to Erl, which this handler never reads.
        On Error Resume Next
10:     mActions.subEmptyPublishedTagsFromOutlookItems(True, Nothing)
20:     subSelectionChange(True)
    End Sub
    ''' <summary>
    ''' EC copy with an identical body; any change to the untag sequence must be repeated in all
    ''' four True variants.
    ''' </summary>
    Private Sub cmdUntagEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagEC.OnClick
        On Error Resume Next
10:     mActions.subEmptyPublishedTagsFromOutlookItems(True, Nothing)
20:     subSelectionChange(True)
    End Sub
    Private Sub cmdUntagET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagET.OnClick
        On Error Resume Next
10:     mActions.subEmptyPublishedTagsFromOutlookItems(True, Nothing)
20:     subSelectionChange(True)
    End Sub
    Private Sub cmdUntagECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagECT.OnClick
        On Error Resume Next
10:     mActions.subEmptyPublishedTagsFromOutlookItems(True, Nothing)
20:     subSelectionChange(True)
    End Sub

    '#############################################################################
    Private Sub cmdUntagIC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagIC.OnClick
10:     On Error GoTo L0
20:     Call mActions.subEmptyPublishedTagsFromOutlookItems(False, Nothing)
30:     Call RefreshInspectorToolbar(mOutlookCode.oua.ActiveInspector)
40:     subSelectionChange(True)
50:     Exit Sub
' Any error on labels 10 to 40 jumps here, and Erl() gives subGlobalErrorHandler the label of the
' failing line, for example 30 when RefreshInspectorToolbar throws; Exit Sub at label 50 keeps a
' successful run from falling into this block.
L0:
60:     Call subGlobalErrorHandler(Err, Erl(), "Addin.cmdUntagIC_OnClick", "")
    End Sub

    '#############################################################################
    Private Sub cmdUntagIT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagIT.OnClick
        ' Same steps as cmdUntagIC, passing False to the tag routine and refreshing the toolbar of
        ' mOutlookCode.oua.ActiveInspector, but errors are skipped instead of reported: if the
        ' toolbar refresh fails, subSelectionChange(True) still runs and no message is shown.
        On Error Resume Next
10:     Call mActions.subEmptyPublishedTagsFromOutlookItems(False, Nothing)
20:     Call RefreshInspectorToolbar(mOutlookCode.oua.ActiveInspector)
30:     subSelectionChange(True)
    End Sub

    ''' <summary>
    ''' ECC ThisQuarter handler, placed apart from the rest of the ECC set; the next handler, bound
    ''' to cmdPublishLastQuarter with no suffix, makes the LastQuarter call beside it.
    ''' </summary>
    Private Sub cmdPublishThisQuarterECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisQuarterECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisQuarter)
    End Sub
    Private Sub cmdPublishLastQuarter_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastQuarter.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastQuarter)
    End Sub
    ''' <summary>
    ''' ECT quarter handlers; together with the four ECT handlers at the top they give that set six
    ''' periods.
    ''' </summary>
    Private Sub cmdPublishThisQuarterECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisQuarterECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisQuarter)
    End Sub
    Private Sub cmdPublishLastQuarterECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastQuarterECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastQuarter)
    End Sub
    ''' <summary>
    ''' The four review buttons (ECC, EC, ECT, ET) call ReviewPublishedTimeSheets with no arguments,
    ''' so their behaviour cannot differ; the EC handler and its control are named cmdRevewEC
    ''' exactly as written.
    ''' </summary>
    Private Sub cmdReviewECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReviewECC.OnClick
        mActions.ReviewPublishedTimeSheets()
    End Sub
    Private Sub cmdRevewEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdRevewEC.OnClick
        mActions.ReviewPublishedTimeSheets()
    End Sub
    Private Sub cmdReviewECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReviewECT.OnClick
        mActions.ReviewPublishedTimeSheets()
    End Sub

    Private Sub cmdReviewET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReviewET.OnClick
        mActions.ReviewPublishedTimeSheets()
    End Sub
#End Region
#End Region

#Region "Addin Command Handler Region "
    '###############################################################################################
    Private Sub adxOutlookEvents_Quit(ByVal sender As Object, ByVal e As System.EventArgs) Handles adxOutlookEvents.Quit
        '###############################################################################################

10:     On Error Resume Next
        ' Runs when Outlook quits; errors from subKillAllTITProcesses are skipped and then
        ' cleared, so shutdown continues whatever that routine raises, and the handler leaves at
        ' label 60.
        Call subKillAllTITProcesses()
50:     Err.Clear()
60:     Exit Sub
70:     Call subGlobalErrorHandler(Err, Erl(), "AddinModule.Outlook_Quit", "")
    End Sub
    ''' <summary>
    ''' Admin commands come in CC, A, AT and T copies that pass the same eAdminSections value to
    ''' subLoadSection; the value alone picks the section, so the four copies make the same call.
    ''' </summary>
    Private Sub cmdProjectDataSourceCC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdProjectDataSourceCC.OnClick
        subLoadSection(eAdminSections.ProjectDataSource)
    End Sub
    Private Sub cmdProjectDataSourceA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdProjectDataSourceA.OnClick
        subLoadSection(eAdminSections.ProjectDataSource)
    End Sub
    Private Sub cmdProjectDataSourceAT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdProjectDataSourceAT.OnClick
        subLoadSection(eAdminSections.ProjectDataSource)
    End Sub
    Private Sub cmdProjectDataSourceT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdProjectDataSourceT.OnClick
        subLoadSection(eAdminSections.ProjectDataSource)
    End Sub
    Private Sub cmdSyncProjectSettingsCC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSyncProjectSettingsCC.OnClick
        subLoadSection(eAdminSections.ProjectsSync)
    End Sub
    Private Sub cmdSyncProjectSettingsA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSyncProjectSettingsA.OnClick
        subLoadSection(eAdminSections.ProjectsSync)
    End Sub

    Private Sub cmdSyncProjectSettingsAT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSyncProjectSettingsAT.OnClick
        subLoadSection(eAdminSections.ProjectsSync)
    End Sub
    Private Sub cmdSyncProjectSettingsT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSyncProjectSettingsT.OnClick
        subLoadSection(eAdminSections.ProjectsSync)
    End Sub
    ''' <summary>
    ''' The My Projects Tasks buttons pass MapProjectTasks, a value whose name differs from the
    ''' control's, so trace a section by the enum value rather than the button name.
    ''' </summary>
    Private Sub cmdMyProjectsTasksCC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyProjectsTasksCC.OnClick
        subLoadSection(eAdminSections.MapProjectTasks)
    End Sub
    Private Sub cmdMyProjectsTasksA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyProjectsTasksA.OnClick
        subLoadSection(eAdminSections.MapProjectTasks)
    End Sub
    Private Sub cmdMyProjectsTasksAT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyProjectsTasksAT.OnClick
        subLoadSection(eAdminSections.MapProjectTasks)
    End Sub

    Private Sub cmdMyProjectsTasksT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyProjectsTasksT.OnClick
        subLoadSection(eAdminSections.MapProjectTasks)
    End Sub
    Private Sub cmdMyLocalSettingsCC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyLocalSettingsCC.OnClick
        subLoadSection(eAdminSections.LocalConfig)
    End Sub
    Private Sub cmdMyLocalSettingsA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyLocalSettingsA.OnClick
        subLoadSection(eAdminSections.LocalConfig)
    End Sub
    Private Sub cmdMyLocalSettingsAT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyLocalSettingsAT.OnClick
        subLoadSection(eAdminSections.LocalConfig)
    End Sub
    Private Sub cmdMyLocalSettingsT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyLocalSettingsT.OnClick
        subLoadSection(eAdminSections.LocalConfig)
    End Sub
    ''' <summary>
    ''' Reporting options buttons load the ReportCategory section, another case where the section
    ''' name does not follow the button name.
    ''' </summary>
    Private Sub cmdMyReportingOptionsCC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyReportingOptionsCC.OnClick
        subLoadSection(eAdminSections.ReportCategory)
    End Sub
    Private Sub cmdMyReportingOptionsA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyReportingOptionsA.OnClick
        subLoadSection(eAdminSections.ReportCategory)
    End Sub
    Private Sub cmdMyReportingOptionsAT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyReportingOptionsAT.OnClick
        subLoadSection(eAdminSections.ReportCategory)
    End Sub
    Private Sub cmdMyReportingOptionsT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyReportingOptionsT.OnClick
        subLoadSection(eAdminSections.ReportCategory)
    End Sub
    Private Sub cmdSummaryReportsCC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSummaryReportsCC.OnClick
        subLoadSection(eAdminSections.SummaryReports)
    End Sub
    Private Sub cmdSummaryReportsA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSummaryReportsA.OnClick
        subLoadSection(eAdminSections.SummaryReports)
    End Sub
    Private Sub cmdSummaryReportsAT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSummaryReportsAT.OnClick
        subLoadSection(eAdminSections.SummaryReports)
    End Sub
    Private Sub cmdSummaryReportsT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSummaryReportsT.OnClick
        subLoadSection(eAdminSections.SummaryReports)
    End Sub
    ''' <summary>
    ''' Statistics buttons bypass subLoadSection and call subLoadOLAPStatistics with the fixed
    ''' argument 0; all four copies pass the same value.
    ''' </summary>
    Private Sub cmdStatisticsReportedCC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStatisticsReportedCC.OnClick
        subLoadOLAPStatistics(0)
    End Sub
    Private Sub cmdStatisticsReportedA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStatisticsReportedA.OnClick
        subLoadOLAPStatistics(0)
    End Sub
    Private Sub cmdStatisticsReportedAT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStatisticsReportedAT.OnClick
        subLoadOLAPStatistics(0)
    End Sub
    Private Sub cmdStatisticsReportedT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStatisticsReportedT.OnClick
        subLoadOLAPStatistics(0)
    End Sub
    ''' <summary>
    ''' Help, video, homepage, about and knowledge-base buttons call parameterless helpers, so
    ''' nothing distinguishes the CC, A, AT and T copies of each command.
    ''' </summary>
    Private Sub cmdHelpTopicsCC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdHelpTopicsCC.OnClick
        OpenHelpFile()
    End Sub
    Private Sub cmdHelpTopicsA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdHelpTopicsA.OnClick
        OpenHelpFile()
    End Sub
    Private Sub cmdHelpTopicsAT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdHelpTopicsAT.OnClick
        OpenHelpFile()
    End Sub
    Private Sub cmdHelpTopicsT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdHelpTopicsT.OnClick
        OpenHelpFile()
    End Sub
    Private Sub cmdVideoTutorialsCC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVideoTutorialsCC.OnClick
        VideoTutorialPage()
    End Sub
    Private Sub cmdVideoTutorialsA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVideoTutorialsA.OnClick
        VideoTutorialPage()
    End Sub
    Private Sub cmdVideoTutorialsAT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVideoTutorialsAT.OnClick
        VideoTutorialPage()
    End Sub
    Private Sub cmdVideoTutorialsT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVideoTutorialsT.OnClick
        VideoTutorialPage()
    End Sub
    ''' <summary>
    ''' Check-for-updates buttons load the UpdateEmail admin section through subLoadSection rather
    ''' than calling a separate update routine.
    ''' </summary>
    Private Sub cmdCheckUpdatesCC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCheckUpdatesCC.OnClick
        subLoadSection(eAdminSections.UpdateEmail)
    End Sub
    Private Sub cmdCheckUpdatesA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCheckUpdatesA.OnClick
        subLoadSection(eAdminSections.UpdateEmail)
    End Sub
    Private Sub cmdCheckUpdatesAT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCheckUpdatesAT.OnClick
        subLoadSection(eAdminSections.UpdateEmail)
    End Sub
    Private Sub cmdCheckUpdatesT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCheckUpdatesT.OnClick
        subLoadSection(eAdminSections.UpdateEmail)
    End Sub
    Private Sub cmdVisitHomepageCC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVisitHomepageCC.OnClick
        HomePage()
    End Sub
    Private Sub cmdVisitHomepageA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVisitHomepageA.OnClick
        HomePage()
    End Sub
    Private Sub cmdVisitHomepageAT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVisitHomepageAT.OnClick
        HomePage()
    End Sub
    Private Sub cmdVisitHomepageT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVisitHomepageT.OnClick
        HomePage()
    End Sub
    Private Sub cmdAboutCC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAboutCC.OnClick
        ShowAbout()
    End Sub
    Private Sub cmdAboutA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAboutA.OnClick
        ShowAbout()
    End Sub
    Private Sub cmdAboutAT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAboutAT.OnClick
        ShowAbout()
    End Sub
    Private Sub cmdAboutT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAboutT.OnClick
        ShowAbout()
    End Sub

    '#############################################################################################
    Public Sub setTaskFormLayOut(ByVal intLayout As Integer)
        '#############################################################################################
10:     On Error Resume Next
20:     If intLayout = 0 Then
30:         TaskFormSP.InspectorLayout = ADXOlInspectorLayout.InspectorRegion
40:
        Else
50:         TaskFormSP.InspectorLayout = ADXOlInspectorLayout.BottomSubpane
60:
        End If
70:     Err.Clear()
    End Sub

    '#############################################################################################
    Public Function getTaskFormLayOut() As Integer
        '#############################################################################################
10:     On Error Resume Next
20:     Dim intReturn As Integer = 0
30:     If TaskFormSP.InspectorLayout = ADXOlInspectorLayout.InspectorRegion Then
40:         intReturn = 0
50:
        Else
60:         intReturn = 1
70:
        End If
80:     Return intReturn
90:     Err.Clear()
    End Function

    '#############################################################################################
    Public Sub setAppointmentFormLayOut(ByVal intLayout As Integer)
        '#############################################################################################
10:     On Error Resume Next
20:     If intLayout = 0 Then
30:         AppointmentFormSP.InspectorLayout = ADXOlInspectorLayout.InspectorRegion
40:
        Else
50:         AppointmentFormSP.InspectorLayout = ADXOlInspectorLayout.BottomSubpane
60:
        End If
70:     Err.Clear()
    End Sub

    '#############################################################################################
    Public Function getAppointmentFormLayOut() As Integer
        '#############################################################################################
10:     On Error Resume Next
20:     Dim intReturn As Integer = 0
30:     If AppointmentFormSP.InspectorLayout = ADXOlInspectorLayout.InspectorRegion Then
40:         intReturn = 0
50:
        Else
60:         intReturn = 1
70:
        End If
80:     Return intReturn
90:     Err.Clear()
    End Function

    ''' <summary>
    ''' Knowledge-base handlers are listed in CC, A, T, AT order, unlike the other admin groups; the
    ''' order is irrelevant because Handles binds each one to its control.
    ''' </summary>
    Private Sub cmdKBSiteCC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdKBSiteCC.OnClick
        subKBSite()
    End Sub

    Private Sub cmdKBSiteA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdKBSiteA.OnClick
        subKBSite()
    End Sub

    Private Sub cmdKBSiteT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdKBSiteT.OnClick
        subKBSite()
    End Sub

    Private Sub cmdKBSiteAT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdKBSiteAT.OnClick
        subKBSite()
    End Sub

    ''' <summary>
    ''' Search buttons load the SearchExchange section through the same subLoadSection path as the
    ''' other admin commands.
    ''' </summary>
    Private Sub cmdSearchCC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSearchCC.OnClick
        subLoadSection(eAdminSections.SearchExchange)
    End Sub

    Private Sub cmdSearchA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSearchA.OnClick
        subLoadSection(eAdminSections.SearchExchange)
    End Sub

    Private Sub cmdSearchT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSearchT.OnClick
        subLoadSection(eAdminSections.SearchExchange)
    End Sub

    Private Sub cmdSearchAT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSearchAT.OnClick
        subLoadSection(eAdminSections.SearchExchange)
    End Sub
#End Region

#Region "Outlook Form Regions "

    ''' <summary>
    ''' Each time FM raises OnInitialize, this writes -1 into the non-public instance field
    ''' currentViewID of FM's runtime type through reflection; there is no error handling, so a
    ''' reflection failure propagates out of the event.
    ''' </summary>
    Private Sub FM_OnInitialize() Handles FM.OnInitialize
        ' InvokeMember with SetField looks the field up by exact name on FM.GetType(), so it
        ' throws MissingFieldException if no such field exists, and the boxed Integer -1 must be
        ' assignable to the field's type.
        FM.GetType().InvokeMember("currentViewID", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.SetField, Nothing, FM, New Object() {-1})
    End Sub
#End Region

End Class
