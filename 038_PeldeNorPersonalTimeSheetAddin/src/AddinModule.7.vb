' Ribbon click handlers of the shared add-in module, each forwarding a button press to a routine
' in mActions, mMain, mLicense or mUpgrade. Most buttons come in several copies with different
' suffixes (ECT, ECC, ET, EC, CC, A, AT, T, C, CT), and the copies of one command make the same
' call, so only the Handles clause tells them apart. Batch publish handlers choose their date
' range only through the ePublishDuration member they pass. Untag handlers check the licence
' first, then empty the published tags, then call subSelectionChange; the inspector variants also
' refresh the active inspector's toolbar between those steps. The layout get/set pairs turn a 0/1
' setting into an InspectorLayout on two form regions, and the Quit handler cleans up processes
' when Outlook closes.
Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports PeldeNor.PersonalTimeSheetCommon
Imports System.Runtime.InteropServices
Imports FarPoint.Win.Spread

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ' AddinModule is created in the Shared Add-in context - there is one instance of this class for all hosts

    ' List of Outlook specific actions -----------------------------------------------------------


    ' Outlook Specific Batch Publishing Actions -----------------------------

#Region "Task Publish Actions"

    ''' <summary>
    ''' The ECT buttons handled in this region cover LastMonth through LastYear. The sender, control
    ''' and pressed arguments are ignored, so the period sent to PublishItemsToSharePointBatch comes
    ''' only from the enum member passed here.
    ''' </summary>
    Private Sub cmdPublishLastMonthECT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishLastMonthECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastMonth)
    End Sub

    ''' <summary>
    ''' Each ECT handler differs from its neighbours only in the ePublishDuration member it passes.
    ''' Adding a period means a new ribbon button, a Handles clause and the matching member passed
    ''' in the same way.
    ''' </summary>
    Private Sub cmdPublishThisQuarterECT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishThisQuarterECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisQuarter)
    End Sub

    Private Sub cmdPublishLastQuarterECT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishLastQuarterECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastQuarter)
    End Sub

    Private Sub cmdPublishThisYearECT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishThisYearECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisYear)
    End Sub

    ''' <summary>
    ''' LastYear is the widest fixed period any handler in this file passes.
    ''' </summary>
    Private Sub cmdPublishLastYearECT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishLastYearECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastYear)
    End Sub

#End Region

#Region "Calendar Event Publish Actions"

    ''' <summary>
    ''' This makes the same ReportItemsToDB(True, Nothing) call as cmdReportEC and cmdReportET
    ''' below, so the three report buttons behave the same.
    ''' </summary>
    Private Sub cmdReportECC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReportECC.OnClick
        mActions.ReportItemsToDB(True, Nothing)
    End Sub

    Private Sub cmdReportBatchECC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReportBatchECC.OnClick
        ' The batch report button passes CustomBatch instead of a fixed period.
        ' cmdReportBatchE_Click further down passes the same value.
        mActions.PublishItemsToSharePointBatch(ePublishDuration.CustomBatch)
    End Sub

    Private Sub cmdPublishTodayECC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishTodayECC.OnClick
        ' The ECC group runs from Today through LastYear. Each button maps one to one onto a
        ' member of ePublishDuration.
        mActions.PublishItemsToSharePointBatch(ePublishDuration.Today)
    End Sub

    Private Sub cmdPublishYesterdayECC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishYesterdayECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.Yesterday)
    End Sub

    ''' <summary>
    ''' LastWeek is handled before ThisWeek here, but order in the source has no effect: each
    ''' handler runs only for its own control.
    ''' </summary>
    Private Sub cmdPublishLastWeekECC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishLastWeekECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastWeek)
    End Sub

    Private Sub cmdPublishThisWeekECC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishThisWeekECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisWeek)
    End Sub

    Private Sub cmdPublishThisMonthECC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishThisMonthECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisMonth)
    End Sub

    Private Sub cmdPublishLastMonthECC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishLastMonthECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastMonth)
    End Sub

    Private Sub cmdPublishThisQuarterECC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishThisQuarterECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisQuarter)
    End Sub

    ''' <summary>
    ''' This handler has no ECC suffix, yet it passes LastQuarter just like the suffixed LastQuarter
    ''' handlers in the other groups.
    ''' </summary>
    Private Sub cmdPublishLastQuarter_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishLastQuarter.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastQuarter)
    End Sub

    Private Sub cmdPublishThisYearECC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishThisYearECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisYear)
    End Sub

    Private Sub cmdPublishLastYearECC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishLastYearECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastYear)
    End Sub

#End Region

#Region "Event Publish Actions"

    ''' <summary>
    ''' cmdReportEC and cmdReportET both call ReportItemsToDB with True and Nothing, the same
    ''' arguments as cmdReportECC.
    ''' </summary>
    Private Sub cmdReportEC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReportEC.OnClick
        mActions.ReportItemsToDB(True, Nothing)
    End Sub

    Private Sub cmdReportET_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReportET.OnClick
        mActions.ReportItemsToDB(True, Nothing)
    End Sub

    ''' <summary>
    ''' The ET group repeats the ECC periods from Today to LastYear for another set of ribbon
    ''' controls.
    ''' </summary>
    Private Sub cmdPublishTodayET_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishTodayET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.Today)
    End Sub

    Private Sub cmdPublishYesterdayET_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishYesterdayET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.Yesterday)
    End Sub

    Private Sub cmdPublishThisWeekET_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishThisWeekET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisWeek)
    End Sub

    Private Sub cmdPublishLastWeekET_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishLastWeekET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastWeek)
    End Sub

    Private Sub cmdPublishThisMonthET_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishThisMonthET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisMonth)
    End Sub

    Private Sub cmdPublishLastMonthET_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishLastMonthET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastMonth)
    End Sub

    ''' <summary>
    ''' ThisQuarter and LastQuarter are passed as separate members, so the handler does no quarter
    ''' arithmetic itself.
    ''' </summary>
    Private Sub cmdPublishThisQuarterET_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishThisQuarterET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisQuarter)
    End Sub

    Private Sub cmdPublishLastQuarterET_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishLastQuarterET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastQuarter)
    End Sub

    Private Sub cmdPublishThisYearET_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishThisYearET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisYear)
    End Sub

    Private Sub cmdPublishLastYearET_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishLastYearET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastYear)
    End Sub

#End Region

#Region "Email Event Publish Actions"

    ''' <summary>
    ''' In the email group ThisMonth comes first in the source. As elsewhere, each handler stands
    ''' alone and order does not matter.
    ''' </summary>
    Private Sub cmdPublishThisMonthEC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishThisMonthEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisMonth)
    End Sub

    Private Sub cmdPublishTodayEC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishTodayEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.Today)
    End Sub

    ''' <summary>
    ''' Like cmdPublishLastQuarter, this handler has no group suffix, but it is wired through its
    ''' Handles clause and passes Yesterday.
    ''' </summary>
    Private Sub cmdPublishYesterday_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishYesterday.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.Yesterday)
    End Sub

    Private Sub cmdPublishThisWeekEC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishThisWeekEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisWeek)
    End Sub

    Private Sub cmdPublishLastWeekEC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishLastWeekEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastWeek)
    End Sub

    Private Sub cmdPublishLastMonthEC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishLastMonthEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastMonth)
    End Sub

    Private Sub cmdPublishThisQuarterEC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishThisQuarterEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisQuarter)
    End Sub

    Private Sub cmdPublishLastQuarterEC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishLastQuarterEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastQuarter)
    End Sub

    Private Sub cmdPublishThisYearEC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishThisYearEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ThisYear)
    End Sub

    ''' <summary>
    ''' This is the last of the fixed-period publish handlers. Every one of them makes a single
    ''' forwarding call with no error handling of its own.
    ''' </summary>
    Private Sub cmdPublishLastYearEC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdPublishLastYearEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.LastYear)
    End Sub

#End Region

    ' Outlook Specific Untagging Actions ------------------------------------

    Private Sub cmdUntagECC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdUntagECC.OnClick
        ' Under On Error Resume Next an error in the licence check or the untag call is swallowed,
        ' and execution moves on. A failed untag therefore still reaches subSelectionChange(True).
        ' Only a False result from subGetLicense ends the handler early.
        On Error Resume Next
        ' The licence gate comes before any item is touched, so an unlicensed user never reaches
        ' the untag step.
        If Not mLicense.subGetLicense() Then Exit Sub
10:
        ' The explorer-side untag handlers pass True as the first argument. The inspector-side
        ' ones (IC, IT, I) pass False and also refresh the inspector toolbar.
        mActions.subEmptyPublishedTagsFromOutlookItems(True, Nothing)

20:
        ' This runs after the untag, so whatever subSelectionChange works out from the current
        ' selection sees the items with their tags already emptied.
        subSelectionChange(True)
    End Sub

    Private Sub cmdUntagEC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdUntagEC.OnClick
        ' The EC, ET and ECT untag handlers below repeat the ECC sequence exactly: licence gate,
        ' untag with True, then subSelectionChange(True).
        On Error Resume Next
        If Not mLicense.subGetLicense() Then Exit Sub
10:
        mActions.subEmptyPublishedTagsFromOutlookItems(True, Nothing)

20:
        subSelectionChange(True)
    End Sub

    Private Sub cmdUntagET_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdUntagET.OnClick
        On Error Resume Next
        If Not mLicense.subGetLicense() Then Exit Sub
10:
        mActions.subEmptyPublishedTagsFromOutlookItems(True, Nothing)

20:
        subSelectionChange(True)
    End Sub

    Private Sub cmdUntagECT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdUntagECT.OnClick
        On Error Resume Next
        If Not mLicense.subGetLicense() Then Exit Sub
10:
        mActions.subEmptyPublishedTagsFromOutlookItems(True, Nothing)

20:
        subSelectionChange(True)
    End Sub

    ''' <summary>
    ''' This is the one untag handler that routes errors to the global handler instead of ignoring
    ''' them. With On Error GoTo L0, the first failure jumps to L0 and skips the remaining steps, so
    ''' neither the toolbar refresh nor the selection update runs after a failed untag.
    ''' </summary>
    Private Sub cmdUntagIC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdUntagIC.OnClick
10:
        On Error GoTo L0
        ' A False licence result exits quietly. An error raised inside subGetLicense goes to L0
        ' and is reported.
        If Not mLicense.subGetLicense() Then Exit Sub
20:
        ' False as the first argument marks this as the inspector-side untag, as in cmdUntagIT and
        ' cmdUntagI_Click.
        mActions.subEmptyPublishedTagsFromOutlookItems(False, Nothing)

30:
        ' The toolbar of the current active inspector is refreshed after the untag, so that
        ' inspector's controls are rebuilt from the changed item.
        RefreshInspectorToolbar(mOutlookCode.oua.ActiveInspector())

40:
        subSelectionChange(True)

50:
        ' This exit keeps the success path from falling through into the error block at L0.
        Exit Sub

L0:
60:
        ' Erl returns the most recent numeric label, so a failure in the untag call reports 20 and
        ' a failure in the toolbar refresh reports 30. The handler name string identifies where
        ' the error came from, and the last argument is empty.
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "Addin.cmdUntagIC_OnClick", "")
    End Sub

    Private Sub cmdUntagIT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdUntagIT.OnClick
        ' Same steps as cmdUntagIC, but under Resume Next. A failure in RefreshInspectorToolbar
        ' does not stop subSelectionChange, and nothing is reported.
        On Error Resume Next
        If Not mLicense.subGetLicense() Then Exit Sub
10:
        mActions.subEmptyPublishedTagsFromOutlookItems(False, Nothing)
20:
        RefreshInspectorToolbar(mOutlookCode.oua.ActiveInspector())

30:
        subSelectionChange(True)
    End Sub

    ''' <summary>
    ''' Maps an integer setting onto TaskFormSP.InspectorLayout. 0 selects layout value 4, and every
    ''' other value (1, 2, -1, and so on) selects layout value 3. The raw numbers are cast straight
    ''' to ADXOlInspectorLayout.
    ''' </summary>
    Public Sub setTaskFormLayOut(intLayout As Integer)
10:
        ' Resume Next keeps a failed assignment from reaching the caller. The setting is simply
        ' left unchanged in that case.
        On Error Resume Next
20:
        If intLayout = 0 Then
30:
            TaskFormSP.InspectorLayout = CType(4, ADXOlInspectorLayout)
40:
        Else
50:
            TaskFormSP.InspectorLayout = CType(3, ADXOlInspectorLayout)
60:
        End If

70:
        ' Clears any error the ignored assignment left in Err before returning.
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The inverse of setTaskFormLayOut: a layout equal to 4 reads back as 0, and any other layout
    ''' reads back as 1. For example, setTaskFormLayOut(0) then get returns 0, while
    ''' setTaskFormLayOut(2) stores 3 and get returns 1. Any non-zero setting therefore comes back
    ''' as 1.
    ''' </summary>
    Public Function getTaskFormLayOut() As Integer
10:
        On Error Resume Next
20:
        ' The return value starts as 0, so 0 is the result whenever neither branch assigns it.
        getTaskFormLayOut = 0
30:
        If TaskFormSP.InspectorLayout = CType(4, ADXOlInspectorLayout) Then
40:
            getTaskFormLayOut = 0
50:
        Else
60:
            getTaskFormLayOut = 1
70:
        End If

80:
        ' The function returns here with the value set by the branch above.
        Exit Function
90:
        Err.Clear()
    End Function

    ''' <summary>
    ''' Same mapping as setTaskFormLayOut, but on AppointmentFormSP. The two form regions keep their
    ''' layouts independently, so setting one does not change the other.
    ''' </summary>
    Public Sub setAppointmentFormLayOut(intLayout As Integer)
10:
        On Error Resume Next
20:
        If intLayout = 0 Then
30:
            ' 0 selects layout value 4 here as well, keeping the integer convention the same for
            ' task and appointment forms.
            AppointmentFormSP.InspectorLayout = CType(4, ADXOlInspectorLayout)
40:
        Else
50:
            AppointmentFormSP.InspectorLayout = CType(3, ADXOlInspectorLayout)
60:
        End If

70:
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Reads AppointmentFormSP back with the same rule: 4 gives 0, and anything else gives 1.
    ''' </summary>
    Public Function getAppointmentFormLayOut() As Integer
10:
        On Error Resume Next
20:
        getAppointmentFormLayOut = 0
30:
        ' Because only 4 is tested, a layout value set by other code (for example 2) also reads
        ' back as 1.
        If AppointmentFormSP.InspectorLayout = CType(4, ADXOlInspectorLayout) Then
40:
            getAppointmentFormLayOut = 0
50:
        Else
60:
            getAppointmentFormLayOut = 1
70:
        End If

80:
        Exit Function
90:
        Err.Clear()
    End Function

#Region "Tagged Item Actions"

    'Review the Outlook Items that have been posted to Sharepoint ----------

    Private Sub cmdReviewECC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReviewECC.OnClick
        ' All four review buttons, and cmdReviewE_Click further down, call
        ' ReviewPublishedTimeSheets with no arguments. The selection or period it works on is
        ' decided inside that routine.
        mActions.ReviewPublishedTimeSheets()
    End Sub

    Private Sub cmdRevewEC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdRevewEC.OnClick
        ' cmdRevewEC is spelled as it stands. Renaming it here without renaming the ribbon control
        ' would break the Handles clause.
        mActions.ReviewPublishedTimeSheets()
    End Sub

    Private Sub cmdReviewECT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReviewECT.OnClick
        mActions.ReviewPublishedTimeSheets()
    End Sub

    Private Sub cmdReviewET_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReviewET.OnClick
        mActions.ReviewPublishedTimeSheets()
    End Sub

#End Region

    ''' <summary>
    ''' Runs when the Outlook Quit event fires and calls mMain.subKillAllTITProcesses. Resume Next
    ''' keeps any error during shutdown from reaching Outlook.
    ''' </summary>
    Private Sub adxOutlookEvents_Quit(sender As Object, e As EventArgs) Handles adxOutlookEvents.Quit
10:
        On Error Resume Next
        mMain.subKillAllTITProcesses()
50:
        ' Clears any error left by the process cleanup, so the handler always ends without
        ' raising.
        Err.Clear()

60:
        Exit Sub
70:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "AddinModule.Outlook_Quit", "")
    End Sub

    ''' <summary>
    ''' This method has no Handles clause and takes only sender. It runs only if it is attached to
    ''' an event elsewhere or called directly, and it makes the same call as the ribbon review
    ''' buttons.
    ''' </summary>
    Private Sub cmdReviewE_Click(sender As Object)
        mActions.ReviewPublishedTimeSheets()
    End Sub

    ''' <summary>
    ''' Passes CustomBatch, the same value as the cmdReportBatchECC ribbon button.
    ''' </summary>
    Private Sub cmdReportBatchE_Click(sender As Object)
        mActions.PublishItemsToSharePointBatch(ePublishDuration.CustomBatch)
    End Sub

    ''' <summary>
    ''' Follows the explorer-side untag sequence (True, then subSelectionChange), but with no
    ''' licence check before it.
    ''' </summary>
    Private Sub cmdUntagE_Click(sender As Object)
        On Error Resume Next
10:
        mActions.subEmptyPublishedTagsFromOutlookItems(True, Nothing)

20:
        subSelectionChange(True)
    End Sub

    ''' <summary>
    ''' Mirrors cmdUntagIT (False, toolbar refresh, selection change), again with no licence check.
    ''' </summary>
    Private Sub cmdUntagI_Click(sender As Object)
        On Error Resume Next
10:
        mActions.subEmptyPublishedTagsFromOutlookItems(False, Nothing)
20:
        ' ActiveInspector is read at call time, so the refresh applies to whichever inspector is
        ' active when the click is handled.
        RefreshInspectorToolbar(mOutlookCode.oua.ActiveInspector())

30:
        subSelectionChange(True)
    End Sub

    ''' <summary>
    ''' The project data source command exists as CC, A, AT and T buttons, and each one loads the
    ''' same admin section.
    ''' </summary>
    Private Sub cmdProjectDataSourceCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdProjectDataSourceCC.OnClick
        mMain.subLoadSection(eAdminSections.OptionsProjectDataSource)
    End Sub

    Private Sub cmdProjectDataSourceA_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdProjectDataSourceA.OnClick
        mMain.subLoadSection(eAdminSections.OptionsProjectDataSource)
    End Sub

    Private Sub cmdProjectDataSourceAT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdProjectDataSourceAT.OnClick
        mMain.subLoadSection(eAdminSections.OptionsProjectDataSource)
    End Sub

    Private Sub cmdProjectDataSourceT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdProjectDataSourceT.OnClick
        mMain.subLoadSection(eAdminSections.OptionsProjectDataSource)
    End Sub

    ''' <summary>
    ''' The four summary report buttons all load eAdminSections.SummaryReports through
    ''' subLoadSection.
    ''' </summary>
    Private Sub cmdSummaryReportsCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSummaryReportsCC.OnClick
        mMain.subLoadSection(eAdminSections.SummaryReports)
    End Sub

    Private Sub cmdSummaryReportsA_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSummaryReportsA.OnClick
        mMain.subLoadSection(eAdminSections.SummaryReports)
    End Sub

    Private Sub cmdSummaryReportsAT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSummaryReportsAT.OnClick
        mMain.subLoadSection(eAdminSections.SummaryReports)
    End Sub

    Private Sub cmdSummaryReportsT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSummaryReportsT.OnClick
        mMain.subLoadSection(eAdminSections.SummaryReports)
    End Sub

    Private Sub cmdStatisticsReportedCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdStatisticsReportedCC.OnClick
        ' Statistics open through subLoadOLAPStatistics instead of subLoadSection, so they do not
        ' go through an eAdminSections member.
        mMain.subLoadOLAPStatistics()
    End Sub

    Private Sub cmdStatisticsReportedA_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdStatisticsReportedA.OnClick
        mMain.subLoadOLAPStatistics()
    End Sub

    Private Sub cmdStatisticsReportedAT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdStatisticsReportedAT.OnClick
        mMain.subLoadOLAPStatistics()
    End Sub

    Private Sub cmdStatisticsReportedT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdStatisticsReportedT.OnClick
        mMain.subLoadOLAPStatistics()
    End Sub

    Private Sub cmdHelpTopicsCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdHelpTopicsCC.OnClick
        ' The four help buttons share OpenHelpFile, which takes no arguments.
        mMain.OpenHelpFile()
    End Sub

    Private Sub cmdHelpTopicsA_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdHelpTopicsA.OnClick
        mMain.OpenHelpFile()
    End Sub

    Private Sub cmdHelpTopicsAT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdHelpTopicsAT.OnClick
        mMain.OpenHelpFile()
    End Sub

    Private Sub cmdHelpTopicsT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdHelpTopicsT.OnClick
        mMain.OpenHelpFile()
    End Sub

    Private Sub cmdVideoTutorialsCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdVideoTutorialsCC.OnClick
        ' The four video tutorial buttons share VideoTutorialPage.
        mMain.VideoTutorialPage()
    End Sub

    Private Sub cmdVideoTutorialsA_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdVideoTutorialsA.OnClick
        mMain.VideoTutorialPage()
    End Sub

    Private Sub cmdVideoTutorialsAT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdVideoTutorialsAT.OnClick
        mMain.VideoTutorialPage()
    End Sub

    Private Sub cmdVideoTutorialsT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdVideoTutorialsT.OnClick
        mMain.VideoTutorialPage()
    End Sub

    Private Sub cmdCheckUpdatesCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdCheckUpdatesCC.OnClick
        ' Every update check from the ribbon passes False to subCheckUpgrade. All four copies are
        ' identical, so changing the flag means changing each of them.
        mUpgrade.subCheckUpgrade(False)
    End Sub

    Private Sub cmdCheckUpdatesA_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdCheckUpdatesA.OnClick
        mUpgrade.subCheckUpgrade(False)
    End Sub

    Private Sub cmdCheckUpdatesAT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdCheckUpdatesAT.OnClick
        mUpgrade.subCheckUpgrade(False)
    End Sub

    Private Sub cmdCheckUpdatesT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdCheckUpdatesT.OnClick
        mUpgrade.subCheckUpgrade(False)
    End Sub

    Private Sub cmdVisitHomepageCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdVisitHomepageCC.OnClick
        ' The four homepage buttons share mMain.HomePage.
        mMain.HomePage()
    End Sub

    Private Sub cmdVisitHomepageA_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdVisitHomepageA.OnClick
        mMain.HomePage()
    End Sub

    Private Sub cmdVisitHomepageAT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdVisitHomepageAT.OnClick
        mMain.HomePage()
    End Sub

    Private Sub cmdVisitHomepageT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdVisitHomepageT.OnClick
        mMain.HomePage()
    End Sub

    Private Sub cmdAboutCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdAboutCC.OnClick
        ' The four About buttons share mMain.ShowAbout.
        mMain.ShowAbout()
    End Sub

    Private Sub cmdAboutA_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdAboutA.OnClick
        mMain.ShowAbout()
    End Sub

    Private Sub cmdAboutAT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdAboutAT.OnClick
        mMain.ShowAbout()
    End Sub

    Private Sub cmdAboutT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdAboutT.OnClick
        mMain.ShowAbout()
    End Sub

#Region "Launch Web Pages"

    Private Sub cmdKBSiteCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdKBSiteCC.OnClick
        ' The knowledge-base buttons call subKBSite. In this region the T copy comes before AT,
        ' which has no effect on behaviour.
        mMain.subKBSite()
    End Sub

    Private Sub cmdKBSiteA_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdKBSiteA.OnClick
        mMain.subKBSite()
    End Sub

    Private Sub cmdKBSiteT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdKBSiteT.OnClick
        mMain.subKBSite()
    End Sub

    Private Sub cmdKBSiteAT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdKBSiteAT.OnClick
        mMain.subKBSite()
    End Sub

    Private Sub cmdSearchCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSearchCC.OnClick
        ' Search opens as an admin section through subLoadSection, not as a web page, even though
        ' it sits in the web page region.
        mMain.subLoadSection(eAdminSections.Search)
    End Sub

    Private Sub cmdSearchA_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSearchA.OnClick
        mMain.subLoadSection(eAdminSections.Search)
    End Sub

    Private Sub cmdSearchT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSearchT.OnClick
        mMain.subLoadSection(eAdminSections.Search)
    End Sub

    Private Sub cmdSearchAT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSearchAT.OnClick
        mMain.subLoadSection(eAdminSections.Search)
    End Sub

#End Region

#Region "Launch Administration Pages"

    Private Sub cmdMyProjectsA_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdMyProjectsA.OnClick
        ' From here on, each administration button loads one eAdminSections member. The same
        ' member is reached from several suffixed copies of a button (A, CC, T, CT, C, AT).
        mMain.subLoadSection(eAdminSections.Projects)
    End Sub

    Private Sub cmdMyActivitiesA_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdMyActivitiesA.OnClick
        mMain.subLoadSection(eAdminSections.Activities)
    End Sub

    Private Sub cmdMyReportingOptionsA_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdMyReportingOptionsA.OnClick
        mMain.subLoadSection(eAdminSections.OptionsReporting)
    End Sub

    Private Sub cmdManagerListC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdManagerListC.OnClick
        ' The manager list buttons load eAdminSections.Users.
        mMain.subLoadSection(eAdminSections.Users)
    End Sub

    Private Sub cmdFormOptionsC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdFormOptionsC.OnClick
        ' The C suffix appears only on some admin buttons here (manager list, form options, custom
        ' fields, templates), and each has a CC and a T counterpart that loads the same section.
        mMain.subLoadSection(eAdminSections.FormOptions)
    End Sub

    Private Sub cmdCustomFieldsC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdCustomFieldsC.OnClick
        mMain.subLoadSection(eAdminSections.CustomFields)
    End Sub

    Private Sub cmdTemplatesC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdTemplatesC.OnClick
        mMain.subLoadSection(eAdminSections.Templates)
    End Sub

    Private Sub cmdMyProjectsCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdMyProjectsCC.OnClick
        mMain.subLoadSection(eAdminSections.Projects)
    End Sub

    Private Sub cmdMyActivitiesCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdMyActivitiesCC.OnClick
        mMain.subLoadSection(eAdminSections.Activities)
    End Sub

    Private Sub cmdManagerListCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdManagerListCC.OnClick
        mMain.subLoadSection(eAdminSections.Users)
    End Sub

    Private Sub cmdCustomFieldsCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdCustomFieldsCC.OnClick
        mMain.subLoadSection(eAdminSections.CustomFields)
    End Sub

    Private Sub cmdMyReportingOptionsCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdMyReportingOptionsCC.OnClick
        mMain.subLoadSection(eAdminSections.OptionsReporting)
    End Sub

    Private Sub cmdTemplatesCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdTemplatesCC.OnClick
        mMain.subLoadSection(eAdminSections.Templates)
    End Sub

    Private Sub cmdFormOptionsCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdFormOptionsCC.OnClick
        mMain.subLoadSection(eAdminSections.FormOptions)
    End Sub

    Private Sub cmdAdvancedOptionsCC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdAdvancedOptionsCC.OnClick
        ' Advanced options exists as CC, A and T copies, all loading OptionsAdvanced.
        mMain.subLoadSection(eAdminSections.OptionsAdvanced)
    End Sub

    Private Sub cmdAdvancedOptionsA_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdAdvancedOptionsA.OnClick
        mMain.subLoadSection(eAdminSections.OptionsAdvanced)
    End Sub

    Private Sub cmdMyProjectsT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdMyProjectsT.OnClick
        mMain.subLoadSection(eAdminSections.Projects)
    End Sub

    Private Sub cmdMyActivitiesT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdMyActivitiesT.OnClick
        mMain.subLoadSection(eAdminSections.Activities)
    End Sub

    Private Sub cmdMyReportingOptionsT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdMyReportingOptionsT.OnClick
        mMain.subLoadSection(eAdminSections.OptionsReporting)
    End Sub

    Private Sub cmdAdvancedOptionsT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdAdvancedOptionsT.OnClick
        mMain.subLoadSection(eAdminSections.OptionsAdvanced)
    End Sub

    Private Sub cmdManagerListT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdManagerListT.OnClick
        mMain.subLoadSection(eAdminSections.Users)
    End Sub

    Private Sub cmdCustomFieldsT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdCustomFieldsT.OnClick
        mMain.subLoadSection(eAdminSections.CustomFields)
    End Sub

    Private Sub cmdFormOptionsT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdFormOptionsT.OnClick
        mMain.subLoadSection(eAdminSections.FormOptions)
    End Sub

    Private Sub cmdTemplatesT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdTemplatesT.OnClick
        mMain.subLoadSection(eAdminSections.Templates)
    End Sub

    Private Sub cmdMyProjectsCT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdMyProjectsCT.OnClick
        ' The CT copies of My Projects and My Activities load the same sections as their A, CC and
        ' T counterparts.
        mMain.subLoadSection(eAdminSections.Projects)
    End Sub

    Private Sub cmdMyActivitiesCT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdMyActivitiesCT.OnClick
        mMain.subLoadSection(eAdminSections.Activities)
    End Sub

    Private Sub cmdMyReportingOptionsAT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdMyReportingOptionsAT.OnClick
        ' The AT copy of reporting options loads OptionsReporting, matching the A, CC and T
        ' buttons. All copies must be kept in step if the section changes.
        mMain.subLoadSection(eAdminSections.OptionsReporting)
    End Sub

#End Region

End Class
