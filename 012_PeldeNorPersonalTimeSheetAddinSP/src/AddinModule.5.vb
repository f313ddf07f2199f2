' Ribbon and menu clicks in the Outlook add-in are routed to two shared modules. Publish, untag,
' open and review buttons call into mActions, and settings, reporting, help and licensing buttons
' call into mMain. Many buttons with different suffixes trigger the same call, so a feature's
' behaviour lives in the called method rather than in these handlers. The untag handlers run the
' tag removal first and the selection refresh second. The handlers that pass False also refresh
' the active inspector's toolbar in between. Outlook's Quit event stops helper processes, layout
' accessors convert the task and appointment form layouts to and from 0 and 1, and FM's
' initialisation resets a private field through reflection.
#Region "Imports"
Imports Microsoft.Office.Interop.Outlook
Imports AddinExpress.OL
Imports PeldeNor.PersonalTimeSheetCommonSP
#End Region

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Each publish button passes one ePublishDuration member to
    ''' mActions.PublishItemsToSharePointBatch and keeps no state of its own. The batch method alone
    ''' decides which Outlook items fall in the chosen period and how they are sent to SharePoint.
    ''' </summary>
    Private Sub cmdPublishYesterday_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishYesterday.OnClick
        ' Apart from the handler and control names, the enum member is the only thing that differs
        ' between these publish handlers. A new period therefore needs a new button, a new handler
        ' and the matching enum member.
        mActions.PublishItemsToSharePointBatch(PersonalTimeSheetCommonSP.ePublishDuration.sYesterday)
    End Sub

    Private Sub cmdPublishThisWeekEC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisWeekEC.OnClick
        ' sThisWeek is reached only from this button among the handlers shown, while the quarter
        ' periods are requested again by the ECC, ECT and cmdPublishLastQuarter handlers further
        ' down.
        mActions.PublishItemsToSharePointBatch(PersonalTimeSheetCommonSP.ePublishDuration.sThisWeek)
    End Sub

    Private Sub cmdPublishLastWeekEC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastWeekEC.OnClick
        ' Last week, like every other period here, is computed inside the batch method, so this
        ' handler needs no date arithmetic of its own.
        mActions.PublishItemsToSharePointBatch(PersonalTimeSheetCommonSP.ePublishDuration.sLastWeek)
    End Sub

    Private Sub cmdPublishLastMonthEC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastMonthEC.OnClick
        ' The month-based period is passed the same way as the week-based ones, so the batch
        ' method must handle every member listed in these handlers.
        mActions.PublishItemsToSharePointBatch(PersonalTimeSheetCommonSP.ePublishDuration.sLastMonth)
    End Sub

    Private Sub cmdPublishThisQuarterEC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisQuarterEC.OnClick
        ' This duplicates the request made by cmdPublishThisQuarterECC and
        ' cmdPublishThisQuarterECT, so all three buttons publish the same range.
        mActions.PublishItemsToSharePointBatch(PersonalTimeSheetCommonSP.ePublishDuration.sThisQuarter)
    End Sub

    Private Sub cmdPublishLastQuarterEC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastQuarterEC.OnClick
        mActions.PublishItemsToSharePointBatch(PersonalTimeSheetCommonSP.ePublishDuration.sLastQuarter)
    End Sub

    Private Sub cmdPublishThisYearEC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisYearEC.OnClick
        ' The year periods close the set of eight durations offered by this block of handlers.
        mActions.PublishItemsToSharePointBatch(PersonalTimeSheetCommonSP.ePublishDuration.sThisYear)
    End Sub

    Private Sub cmdPublishLastYearEC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastYearEC.OnClick
        mActions.PublishItemsToSharePointBatch(PersonalTimeSheetCommonSP.ePublishDuration.sLastYear)
    End Sub

    ''' <summary>
    ''' The untag handlers in this group pass True and Nothing to
    ''' subEmptyPublishedTagsFromOutlookItems. They then call subSelectionChange(True) only after
    ''' the tag removal has returned, so the selection handling sees the items already untagged.
    ''' </summary>
    Private Sub cmdUntagECC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagECC.OnClick
        ' Swapping this call with the subSelectionChange call below would make the selection
        ' handling run against items whose published tags have not yet been cleared.
        mActions.subEmptyPublishedTagsFromOutlookItems(True, Nothing)
        Call subSelectionChange(True)
    End Sub

    Private Sub cmdUntagEC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagEC.OnClick
        ' Same two calls in the same order as cmdUntagECC_OnClick; the two buttons behave
        ' identically.
        mActions.subEmptyPublishedTagsFromOutlookItems(True, Nothing)
        Call subSelectionChange(True)
    End Sub

    Private Sub cmdUntagET_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagET.OnClick
        ' These handlers have no error trap, so an exception from either call leaves the handler
        ' before the selection refresh runs.
        mActions.subEmptyPublishedTagsFromOutlookItems(True, Nothing)
        Call subSelectionChange(True)
    End Sub

    Private Sub cmdUntagECT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagECT.OnClick
        ' The fourth button with this same True, Nothing pattern; a change to how untagging works
        ' belongs in subEmptyPublishedTagsFromOutlookItems, not here.
        mActions.subEmptyPublishedTagsFromOutlookItems(True, Nothing)
        Call subSelectionChange(True)
    End Sub

    ''' <summary>
    ''' Passes False rather than True as the first argument. Between clearing the tags and the
    ''' selection refresh it also refreshes the toolbar for oua.ActiveInspector, so the toolbar
    ''' reflects the untagged state before the selection handling runs.
    ''' </summary>
    Private Sub cmdUntagIC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagIC.OnClick
10:     On Error GoTo subError
20:     mActions.subEmptyPublishedTagsFromOutlookItems(False, Nothing)
30:     Call RefreshInspectorToolbar(oua.ActiveInspector)
40:     Call subSelectionChange(True)
50:     Exit Sub
' Any error in the labelled statements jumps here. Erl returns the numeric label of the last
' labelled statement reached, for example 30 if the toolbar refresh failed. That value is
' forwarded with the Err object and the handler name to subGlobalErrorHandler, and the sub then
' ends without resuming.
subError:
60:     Call subGlobalErrorHandler(Err, Erl, "Addin.cmdUntagIC_OnClick", "")
    End Sub

    ''' <summary>
    ''' Performs the same three calls as cmdUntagIC_OnClick, in the same order, but without the On
    ''' Error trap. A failure in any of them propagates out of this handler instead of reaching
    ''' subGlobalErrorHandler.
    ''' </summary>
    Private Sub cmdUntagIT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagIT.OnClick
        mActions.subEmptyPublishedTagsFromOutlookItems(False, Nothing)
        ' oua.ActiveInspector is read at click time, so the refresh targets whichever inspector is
        ' active at that moment.
        Call RefreshInspectorToolbar(oua.ActiveInspector)
        Call subSelectionChange(True)
    End Sub

    Private Sub cmdOpenIC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdOpenIC.OnClick
        ' The open handlers differ only in the Boolean passed to OpenTimeSheetInWebBrowser, and
        ' every one passes Nothing as the second argument.
        mActions.OpenTimeSheetInWebBrowser(False, Nothing)
    End Sub

    Private Sub cmdOpenIT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdOpenIT.OnClick
        ' IC and IT are the two open buttons that pass False; they pair with the untag handlers
        ' that also pass False.
        mActions.OpenTimeSheetInWebBrowser(False, Nothing)
    End Sub

    Private Sub cmdOpenECT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdOpenECT.OnClick
        ' ECT, ET, EC and ECC all pass True, matching the True passed by the corresponding untag
        ' buttons.
        mActions.OpenTimeSheetInWebBrowser(True, Nothing)
    End Sub

    Private Sub cmdOpenET_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdOpenET.OnClick
        mActions.OpenTimeSheetInWebBrowser(True, Nothing)
    End Sub

    Private Sub cmdOpenEC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdOpenEC.OnClick
        ' Identical to the other True handlers; the browser target is decided entirely inside
        ' mActions.
        mActions.OpenTimeSheetInWebBrowser(True, Nothing)
    End Sub

    Private Sub cmdOpenECC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdOpenECC.OnClick
        mActions.OpenTimeSheetInWebBrowser(True, Nothing)
    End Sub

    Private Sub cmdPublishThisQuarterECC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisQuarterECC.OnClick
        ' Requests the same sThisQuarter batch as cmdPublishThisQuarterEC_OnClick, so editing one
        ' of these handlers without the others would make buttons for the same period behave
        ' differently.
        mActions.PublishItemsToSharePointBatch(PersonalTimeSheetCommonSP.ePublishDuration.sThisQuarter)
    End Sub

    Private Sub cmdPublishLastQuarter_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastQuarter.OnClick
        ' This handler has no suffix but still asks for sLastQuarter, the same as
        ' cmdPublishLastQuarterEC_OnClick and cmdPublishLastQuarterECT_OnClick.
        mActions.PublishItemsToSharePointBatch(PersonalTimeSheetCommonSP.ePublishDuration.sLastQuarter)
    End Sub

    Private Sub cmdPublishThisQuarterECT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisQuarterECT.OnClick
        mActions.PublishItemsToSharePointBatch(PersonalTimeSheetCommonSP.ePublishDuration.sThisQuarter)
    End Sub

    Private Sub cmdPublishLastQuarterECT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastQuarterECT.OnClick
        mActions.PublishItemsToSharePointBatch(PersonalTimeSheetCommonSP.ePublishDuration.sLastQuarter)
    End Sub

    Private Sub cmdReviewECC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReviewECC.OnClick
        ' ReviewPublishedTimeSheets takes no arguments, so the four review buttons cannot pass any
        ' context about where they were clicked.
        mActions.ReviewPublishedTimeSheets()
    End Sub

    ''' <summary>
    ''' The Handles clause binds to a control field spelled cmdRevewEC. Renaming that field also
    ''' requires changing this clause, because Handles resolves the event source by field name at
    ''' compile time.
    ''' </summary>
    Private Sub cmdRevewEC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdRevewEC.OnClick
        mActions.ReviewPublishedTimeSheets()
    End Sub

    Private Sub cmdReviewECT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReviewECT.OnClick
        mActions.ReviewPublishedTimeSheets()
    End Sub

    Private Sub cmdReviewET_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReviewET.OnClick
        mActions.ReviewPublishedTimeSheets()
    End Sub

    ''' <summary>
    ''' Runs on Outlook's Quit event through adxOutlookEvents. With Resume Next in force, a failure
    ''' while stopping processes is swallowed and the handler still returns normally, so the quit is
    ''' not interrupted by this cleanup.
    ''' </summary>
    Private Sub adxOutlookEvents_Quit(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles adxOutlookEvents.Quit
10:     On Error Resume Next
        ' Err.Clear on the next statement discards any error raised here, leaving no stale Err
        ' state behind once the handler exits.
        mMain.subKillAllTITProcesses()
50:     Err.Clear()
60:     Exit Sub
70:     Call subGlobalErrorHandler(Err, Erl, "AddinModule.Outlook_Quit", "")
    End Sub

    ''' <summary>
    ''' Reporting, statistics, help, video tutorials, update checking, homepage and about each have
    ''' four buttons, suffixed A, AT, CC and T. Each group calls one mMain member, so a feature's
    ''' behaviour is changed once in mMain rather than per button.
    ''' </summary>
    Private Sub cmdSummaryReportsA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSummaryReportsA.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Reporting)
    End Sub

    Private Sub cmdSummaryReportsAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSummaryReportsAT.OnClick
        ' The Reporting member of eAdminSections selects the summary report view inside
        ' subLoadSection.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Reporting)
    End Sub

    Private Sub cmdSummaryReportsCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSummaryReportsCC.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Reporting)
    End Sub

    Private Sub cmdSummaryReportsT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSummaryReportsT.OnClick
        ' The T variant is the last of the four reporting buttons; all four pass the same section.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Reporting)
    End Sub

    Private Sub cmdStatisticsReportedA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStatisticsReportedA.OnClick
        ' Unlike the neighbouring section loaders, subLoadOLAPStatistics receives no
        ' eAdminSections value, so statistics are opened through a separate entry point in mMain.
        mMain.subLoadOLAPStatistics()
    End Sub

    Private Sub cmdStatisticsReportedAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStatisticsReportedAT.OnClick
        mMain.subLoadOLAPStatistics()
    End Sub

    Private Sub cmdStatisticsReportedCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStatisticsReportedCC.OnClick
        mMain.subLoadOLAPStatistics()
    End Sub

    Private Sub cmdStatisticsReportedT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStatisticsReportedT.OnClick
        ' Same parameterless call as the other three statistics buttons.
        mMain.subLoadOLAPStatistics()
    End Sub

    Private Sub cmdHelpTopicsA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdHelpTopicsA.OnClick
        ' OpenHelpFile is called with no topic argument, so every help button opens the same help
        ' content.
        mMain.OpenHelpFile()
    End Sub

    Private Sub cmdHelpTopicsAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdHelpTopicsAT.OnClick
        mMain.OpenHelpFile()
    End Sub

    Private Sub cmdHelpTopicsCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdHelpTopicsCC.OnClick
        mMain.OpenHelpFile()
    End Sub

    Private Sub cmdHelpTopicsT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdHelpTopicsT.OnClick
        mMain.OpenHelpFile()
    End Sub

    Private Sub cmdVideoTutorialsA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVideoTutorialsA.OnClick
        ' The video tutorial buttons likewise pass nothing, so none of them can open a page for a
        ' specific context.
        mMain.VideoTutorialPage()
    End Sub

    Private Sub cmdVideoTutorialsAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVideoTutorialsAT.OnClick
        mMain.VideoTutorialPage()
    End Sub

    Private Sub cmdVideoTutorialsCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVideoTutorialsCC.OnClick
        mMain.VideoTutorialPage()
    End Sub

    Private Sub cmdVideoTutorialsT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVideoTutorialsT.OnClick
        mMain.VideoTutorialPage()
    End Sub

    Private Sub cmdCheckUpdatesA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCheckUpdatesA.OnClick
        ' The update buttons with a pressed parameter call subLoadSectionClient with CheckUpdates
        ' and True. cmdCheckUpdates1_OnClick instead calls subLoadSection with CheckUpdates and no
        ' flag, so the two kinds of button reach different mMain methods.
        mMain.subLoadSectionClient(PersonalTimeSheetCommonSP.eAdminSections.CheckUpdates, True)
    End Sub

    Private Sub cmdCheckUpdatesAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCheckUpdatesAT.OnClick
        mMain.subLoadSectionClient(PersonalTimeSheetCommonSP.eAdminSections.CheckUpdates, True)
    End Sub

    Private Sub cmdCheckUpdatesCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCheckUpdatesCC.OnClick
        mMain.subLoadSectionClient(PersonalTimeSheetCommonSP.eAdminSections.CheckUpdates, True)
    End Sub

    Private Sub cmdCheckUpdatesT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCheckUpdatesT.OnClick
        ' The True flag is passed identically by all four of these update buttons.
        mMain.subLoadSectionClient(PersonalTimeSheetCommonSP.eAdminSections.CheckUpdates, True)
    End Sub

    Private Sub cmdVisitHomepageA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVisitHomepageA.OnClick
        ' HomePage takes no arguments; any change to the address it opens is made in mMain, not
        ' here.
        mMain.HomePage()
    End Sub

    Private Sub cmdVisitHomepageAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVisitHomepageAT.OnClick
        mMain.HomePage()
    End Sub

    Private Sub cmdVisitHomepageCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVisitHomepageCC.OnClick
        mMain.HomePage()
    End Sub

    Private Sub cmdVisitHomepageT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVisitHomepageT.OnClick
        mMain.HomePage()
    End Sub

    Private Sub cmdAboutA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAboutA.OnClick
        ' The about buttons share the parameterless ShowAbout call.
        mMain.ShowAbout()
    End Sub

    Private Sub cmdAboutAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAboutAT.OnClick
        mMain.ShowAbout()
    End Sub

    Private Sub cmdAboutCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAboutCC.OnClick
        mMain.ShowAbout()
    End Sub

    Private Sub cmdAboutT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAboutT.OnClick
        mMain.ShowAbout()
    End Sub

    Private Sub cmdSummaryReports1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl)
        ' The handlers named with a trailing 1 take only sender and control, because their OnClick
        ' event supplies no pressed value, unlike the handlers above.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Reporting)
    End Sub

    Private Sub cmdStatisticsReported1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl)
        ' Another statistics entry point that makes the same parameterless call as the A, AT, CC
        ' and T statistics buttons.
        mMain.subLoadOLAPStatistics()
    End Sub

    Private Sub cmdHelpTopics1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdHelpTopics1.OnClick
        mMain.OpenHelpFile()
    End Sub

    Private Sub cmdVideoTutorials1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdVideoTutorials1.OnClick
        mMain.VideoTutorialPage()
    End Sub

    Private Sub cmdCheckUpdates1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdCheckUpdates1.OnClick
        ' Calls subLoadSection with CheckUpdates and no Boolean flag, unlike the four update
        ' handlers above that call subLoadSectionClient with True.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.CheckUpdates)
    End Sub

    Private Sub cmdVisitHomepage1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdVisitHomepage1.OnClick
        mMain.HomePage()
    End Sub

    Private Sub cmdAbout1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdAbout1.OnClick
        mMain.ShowAbout()
    End Sub


    ''' <summary>
    ''' Maps an integer setting to TaskForm's inspector layout: 0 selects ol1Page and any other
    ''' value, such as 1, 2 or -1, selects ol2Pages. With Resume Next in force and Err.Clear at the
    ''' end, a failed assignment is hidden from the caller, which gets no failure signal.
    ''' </summary>
    Public Sub setTaskFormLayOut(ByVal intLayout As Integer)
10:     On Error Resume Next
        ' - Options 1Page or 2Pages
20:     If intLayout = 0 Then
30:         TaskForm.InspectorLayout = ADXOlInspectorLayout.ol1Page      ' - 1page
40:     Else
50:         TaskForm.InspectorLayout = ADXOlInspectorLayout.ol2Pages     ' - 2pages
60:     End If
70:     Err.Clear()
    End Sub

    ''' <summary>
    ''' The counterpart of setTaskFormLayOut. It returns 0 for ol1Page and 1 for any other layout,
    ''' so after setTaskFormLayOut(5) this returns 1, not 5. Only the one-page or two-page choice
    ''' survives a round trip, not the original integer. The result is preset to 0 before the
    ''' property is read.
    ''' </summary>
    Public Function getTaskFormLayOut() As Integer
10:     On Error Resume Next
        ' - option to get 1 page or 2 pages option for task form
20:     getTaskFormLayOut = 0
30:     If TaskForm.InspectorLayout = ADXOlInspectorLayout.ol1Page Then
40:         getTaskFormLayOut = 0
50:     Else
60:         getTaskFormLayOut = 1
70:     End If
80:     Exit Function
90:     Err.Clear()
    End Function

    ''' <summary>
    ''' Applies the same 0 versus non-zero rule as setTaskFormLayOut, but to AppointmentForm. The
    ''' task and appointment forms keep separate layouts, so setting one does not change the other.
    ''' </summary>
    Public Sub setAppointmentFormLayOut(ByVal intLayout As Integer)
10:     On Error Resume Next
        ' - Options 1Page or 2Pages
20:     If intLayout = 0 Then
30:         AppointmentForm.InspectorLayout = ADXOlInspectorLayout.ol1Page      ' - 1page
40:     Else
50:         AppointmentForm.InspectorLayout = ADXOlInspectorLayout.ol2Pages     ' - 2pages
60:     End If
70:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Reads AppointmentForm's layout back as 0 or 1, the same values setAppointmentFormLayOut
    ''' accepts. A saved result can therefore be passed straight back in to restore the layout, for
    ''' example 1 restoring ol2Pages.
    ''' </summary>
    Public Function getAppointmentFormLayOut() As Integer
10:     On Error Resume Next
        ' - option to get 1 page or 2 pages option for Appointment form
20:     getAppointmentFormLayOut = 0
30:     If AppointmentForm.InspectorLayout = ADXOlInspectorLayout.ol1Page Then
40:         getAppointmentFormLayOut = 0
50:     Else
60:         getAppointmentFormLayOut = 1
70:     End If
80:     Exit Function
90:     Err.Clear()
    End Function

    ''' <summary>
    ''' Search, mapping, projects, tasks, managers, custom fields, form options, reporting options,
    ''' advanced options and templates are each opened by passing the matching eAdminSections member
    ''' to mMain.subLoadSection. The CC, A, AT and T buttons and the numbered ones repeat these same
    ''' calls.
    ''' </summary>
    Private Sub cmdSearchCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSearchCC.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Search)
    End Sub

    Private Sub cmdSearchA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSearchA.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Search)
    End Sub

    Private Sub cmdSearchT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSearchT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Search)
    End Sub

    Private Sub cmdSearchAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSearchAT.OnClick
        ' All four search buttons pass eAdminSections.Search, the same value
        ' cmdSearchCases1_OnClick passes further down.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Search)
    End Sub

    Private Sub cmdMappingAppointmentCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMappingAppointmentCC.OnClick
        ' Appointment mapping and task mapping are two separate sections, MappingAppointment and
        ' MappingTask, not one section with a parameter.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MappingAppointment)
    End Sub

    Private Sub cmdMappingTaskCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMappingTaskCC.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MappingTask)
    End Sub

    Private Sub cmdMyProjectsCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyProjectsCC.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MyProjects)
    End Sub

    Private Sub cmdMyTasksCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyTasksCC.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MyTasks)
    End Sub

    Private Sub cmdManagersListCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdManagersListCC.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Managers)
    End Sub

    Private Sub cmdCustomFieldsCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCustomFieldsCC.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.CustomFields)
    End Sub

    Private Sub cmdFormOptionsCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdFormOptionsCC.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.FormOptions)
    End Sub

    Private Sub cmdMyReportingOptionsCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyReportingOptionsCC.OnClick
        ' Every reporting options button opens the SupportSettings section, not a section named
        ' after reporting. A change to either the enum or these buttons has to keep that pairing.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.SupportSettings)
    End Sub

    Private Sub cmdAdvancedOptionsCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdvancedOptionsCC.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.AdvancedOptions)
    End Sub

    Private Sub cmdTemplatesCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdTemplatesCC.OnClick
        ' AllTemplates is the section loaded by every templates button, including
        ' cmdTemplatesManager1 at the end.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.AllTemplates)
    End Sub

    Private Sub cmdLicenseCC_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdLicenseCC.OnClick
        ' Licensing goes through ShowRegister rather than subLoadSection, so it takes no
        ' eAdminSections value.
        mMain.ShowRegister()
    End Sub

    Private Sub cmdMappingA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMappingA.OnClick
        ' The A-suffixed mapping button has no Appointment in its name yet still opens
        ' MappingAppointment.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MappingAppointment)
    End Sub

    Private Sub cmdMappingTaskA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMappingTaskA.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MappingTask)
    End Sub

    Private Sub cmdMyProjectsA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyProjectsA.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MyProjects)
    End Sub

    Private Sub cmdTasksA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdTasksA.OnClick
        ' cmdTasksA opens MyTasks, the same section as cmdMyTasksCC; the differing names do not
        ' change the section.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MyTasks)
    End Sub

    Private Sub cmdCustomFieldsA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCustomFieldsA.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.CustomFields)
    End Sub

    Private Sub cmdFormOptionsA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdFormOptionsA.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.FormOptions)
    End Sub

    Private Sub cmdManagersListA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdManagersListA.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Managers)
    End Sub

    Private Sub cmdMyReportingOptionsA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyReportingOptionsA.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.SupportSettings)
    End Sub

    Private Sub cmdAdvancedOptionsA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdvancedOptionsA.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.AdvancedOptions)
    End Sub

    Private Sub cmdTemplatesA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdTemplatesA.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.AllTemplates)
    End Sub

    Private Sub cmdLicenseA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdLicenseA.OnClick
        mMain.ShowRegister()
    End Sub

    Private Sub cmdKBA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdKBA.OnClick
        ' subKBSite takes no arguments; the A, AT, T and numbered knowledge-base buttons all make
        ' this same call.
        mMain.subKBSite()
    End Sub

    Private Sub cmdMappingAppointmentAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMappingAppointmentAT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MappingAppointment)
    End Sub

    Private Sub cmdMappingTaskAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMappingTaskAT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MappingTask)
    End Sub

    Private Sub cmdMyProjectsAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyProjectsAT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MyProjects)
    End Sub

    Private Sub cmdMyTasksAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyTasksAT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MyTasks)
    End Sub

    Private Sub cmdCustomFieldsAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCustomFieldsAT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.CustomFields)
    End Sub

    Private Sub cmdManagersAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdManagersAT.OnClick
        ' cmdManagersAT passes Managers, the same section as cmdManagersListCC and
        ' cmdManagersListA despite the shorter name.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Managers)
    End Sub

    Private Sub cmdFormOptionsAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdFormOptionsAT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.FormOptions)
    End Sub

    Private Sub cmdAdvancedOptionsAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdvancedOptionsAT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.AdvancedOptions)
    End Sub

    Private Sub cmdMyReportingOptionsAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyReportingOptionsAT.OnClick
        ' Another reporting options button wired to SupportSettings, consistent with the CC and A
        ' variants.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.SupportSettings)
    End Sub

    Private Sub cmdTemplatesAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdTemplatesAT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.AllTemplates)
    End Sub

    Private Sub cmdLicenseAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdLicenseAT.OnClick
        mMain.ShowRegister()
    End Sub

    Private Sub cmdKBAT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdKBAT.OnClick
        mMain.subKBSite()
    End Sub

    Private Sub cmdMappingAppointmentT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMappingAppointmentT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MappingAppointment)
    End Sub

    Private Sub cmdMappingTasksT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMappingTasksT.OnClick
        ' The control field here is named cmdMappingTasksT, in the plural, and the Handles clause
        ' must match that exact field name.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MappingTask)
    End Sub

    Private Sub cmdMyProjectsT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyProjectsT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MyProjects)
    End Sub

    Private Sub cmdTasksT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdTasksT.OnClick
        ' cmdTasksT opens MyTasks, matching cmdTasksA rather than the cmdMyTasks naming.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MyTasks)
    End Sub

    Private Sub cmdCustomFieldsT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCustomFieldsT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.CustomFields)
    End Sub

    Private Sub cmdManagersT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdManagersT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Managers)
    End Sub

    Private Sub cmdFormOptionsT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdFormOptionsT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.FormOptions)
    End Sub

    Private Sub cmdAdvancedOptionsT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdvancedOptionsT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.AdvancedOptions)
    End Sub

    Private Sub cmdMyReportingOptionsT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMyReportingOptionsT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.SupportSettings)
    End Sub

    Private Sub cmdTemplatesT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdTemplatesT.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.AllTemplates)
    End Sub

    Private Sub cmdLicenseT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdLicenseT.OnClick
        mMain.ShowRegister()
    End Sub

    Private Sub cmdKBT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdKBT.OnClick
        mMain.subKBSite()
    End Sub

    Private Sub cmdAppointmentsReportingSettings1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdAppointmentsReportingSettings1.OnClick
        ' The numbered settings buttons reuse the mapping sections: appointments reporting
        ' settings opens MappingAppointment, and tasks reporting settings, just below, opens
        ' MappingTask.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MappingAppointment)
    End Sub

    Private Sub cmdTasksReportingSettings1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdTasksReportingSettings1.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MappingTask)
    End Sub

    Private Sub cmdProjectsList1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdProjectsList1.OnClick
        ' The projects list button opens the MyProjects section, the same section as the
        ' MyProjects buttons above.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MyProjects)
    End Sub

    Private Sub cmdTasksList1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdTasksList1.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.MyTasks)
    End Sub

    Private Sub cmdCustomFields1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdCustomFields1.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.CustomFields)
    End Sub

    Private Sub cmdManagers_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdManagers.OnClick
        ' cmdManagers has no suffix but opens the same Managers section as the suffixed buttons.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Managers)
    End Sub

    Private Sub cmdFormOptions_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdFormOptions.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.FormOptions)
    End Sub

    Private Sub cmdMyReportingOptions1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdMyReportingOptions1.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.SupportSettings)
    End Sub

    Private Sub cmdAdvancedOptions_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdAdvancedOptions.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.AdvancedOptions)
    End Sub

    Private Sub cmdSearchCases1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdSearchCases1.OnClick
        ' The search cases button passes the same Search member as the four suffixed search
        ' buttons.
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Search)
    End Sub

    Private Sub cmdStatistics1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdStatistics1.OnClick
        ' The numbered statistics button also goes through subLoadOLAPStatistics rather than
        ' subLoadSection.
        mMain.subLoadOLAPStatistics()
    End Sub

    ''' <summary>
    ''' The _1 suffix keeps this handler's name distinct from cmdSummaryReports1_OnClick. Both
    ''' methods call subLoadSection with Reporting.
    ''' </summary>
    Private Sub cmdSummaryReports1_OnClick_1(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdSummaryReports1.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.Reporting)
    End Sub

    Private Sub cmdLicense1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdLicense1.OnClick
        mMain.ShowRegister()
    End Sub

    Private Sub cmdKB1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdKB1.OnClick
        ' The numbered knowledge-base button shares subKBSite with the A, AT and T variants.
        mMain.subKBSite()
    End Sub

    Private Sub cmdTemplatesManager1_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl) Handles cmdTemplatesManager1.OnClick
        mMain.subLoadSection(PersonalTimeSheetCommonSP.eAdminSections.AllTemplates)
    End Sub

    ''' <summary>
    ''' When FM raises OnInitialize, reflection writes -1 into FM's non-public instance field named
    ''' currentViewID. InvokeMember with SetField, Instance and NonPublic looks the field up by that
    ''' exact name at runtime. If the field is renamed or removed, this line throws
    ''' MissingFieldException when the event fires rather than failing at compile time.
    ''' </summary>
    Private Sub FM_OnInitialize() Handles FM.OnInitialize
        ' The Object array carries the single value to store, a boxed Integer -1, and passing
        ' Nothing as the binder selects the default binder. The target is FM itself, so only this
        ' instance's field is changed, and it is reset each time OnInitialize fires.
        FM.GetType().InvokeMember("currentViewID", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.SetField, Nothing, FM, New Object() {-1})
    End Sub

End Class
