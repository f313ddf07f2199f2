Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports Microsoft.Office.Interop
Imports PeldeNor.TeamTimeSheetClientAddin.AMTSupportingFunctions
Imports PeldeNor.TeamTimeSheetCommon
Imports System.Globalization
Imports System.Reflection

<Guid("FC173219-7612-45C8-B6AD-1E576E9D1B2A"), ProgId("TeamTimeSheetClientAddin.AddinModule")>
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Ribbon Controls"
#Region "TTO Calendar Explorer"
#End Region

    ' Variable required to open up the events associated with the explorer and inspector windows


    'Variable maintains the instance of the Outlook Explorer Folder which is currently selected
    Public objSelectedItem As Object

    'Variables used to check whether the class module for CalViews have already been instantiated in AddinModule.OnStartupComplete
    Private blnViewsEC_Loaded As Boolean

    'Flag used to ensure the Visible property of the ribbons is set correctly
    Public intUseDedicatedRibbonTabExplorer As Integer
    ''' <summary>
    ''' This is the inspector counterpart of the explorer flag above. The two are separate, so
    ''' explorer and inspector tabs can be shown or hidden independently.
    ''' </summary>
    Public intUseDedicatedRibbonTabInspector As Integer

    ' if using a dedicated ribbon tab, this variable is used determine where the tab is displayed in the ribbons tabs
    Public InspectorRibbonPlacement As Integer
    ''' <summary>
    ''' These placement values matter only when the matching dedicated-tab flag is in use.
    ''' </summary>
    Public ExplorerRibbonPlacement As Integer

    ' record the selected layout for inspector and explorer. set initially and modified if the user elects 
    '   to allow AMT Quick Links to be turned off for Explorer or Inspector
    Public SelectedLayOutIDCalendar As AddinExpress.OL.ADXOlExplorerLayout
    ''' <summary>
    ''' Explorer layouts are typed ADXOlExplorerLayout and the inspector layouts below are typed
    ''' ADXOlInspectorLayout. A value cannot be copied from one kind to the other without
    ''' conversion.
    ''' </summary>
    Public SelectedLayOutIDTask As AddinExpress.OL.ADXOlExplorerLayout
    Public SelectedLayOutIDInspectorAppointment As AddinExpress.OL.ADXOlInspectorLayout
    Public SelectedLayOutIDInspectorTask As AddinExpress.OL.ADXOlInspectorLayout
#Region "TTO Task Explorer"
#End Region
#Region "TTO Appointment Inspector"
#End Region
#Region "TTO Task Inspector"
#End Region

#Region "TTO Calendar Table Explorer"
#End Region
#Region "TTO Calendar Contextual Explorer"
#End Region
#Region "Permanent Elements"
    Friend WithEvents dnViewsET As AddinExpress.MSO.ADXRibbonMenu
#End Region

#Region "Publish Report"
    ''' <summary>
    ''' The four explorer tabs each get a split button, a menu and a set of publish periods. The
    ''' inspector tabs get only the Untag buttons (IC and IT) from this region. The quarter buttons
    ''' for the ECC and ECT tabs are declared further down, at the end of this region, not beside
    ''' the other periods.
    ''' </summary>
    Friend WithEvents cmdReportBatchEC As AddinExpress.MSO.ADXRibbonSplitButton
    Friend WithEvents cmdPublishMenuEC As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdPublishThisWeekEC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishLastWeekEC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishThisMonthEC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishLastMonthEC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishThisQuarterEC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishLastQuarterEC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishThisYearEC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishLastYearEC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdUntagEC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdUntagECC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishTodayEC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishYesterday As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdUntagECT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdReportBatchET As AddinExpress.MSO.ADXRibbonSplitButton
    Friend WithEvents cmdReportMenuET As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdPublishTodayET As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishYesterdayET As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishThisWeekET As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishLastWeekET As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishThisMonthET As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishLastMonthET As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishThisQuarterET As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishLastQuarterET As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishThisYearET As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishLastYearET As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdUntagET As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdUntagIC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdUntagIT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdReportECT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdReportBatchECT As AddinExpress.MSO.ADXRibbonSplitButton
    Friend WithEvents cmdReportBatchMenuECT As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdPublishTodayECT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishYesterdayECT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishThisWeekECT As AddinExpress.MSO.ADXRibbonButton
#End Region

    ''' <summary>
    ''' A Boolean field starts as False until code sets it, so it reads False before the ribbon is
    ''' loaded.
    ''' </summary>
    Private blnRibbonLoaded As Boolean

#End Region

#Region "Form Regions Related"

#End Region

    ''' <summary>
    ''' Required by the Add-in Express MSO Extensibility Module Template
    ''' </summary>
    Private components As System.ComponentModel.IContainer
End Class
