' Declares the state of an Outlook add-in module built on Add-in Express: the item currently
' selected, four layout references, and the ribbon controls the module exposes. The Guid and
' ProgId attributes fix the identity under which COM registers and creates the class, so changing
' them makes Office see a different add-in. Being Partial, the class lets other declarations of
' AddinModule add methods that work on these fields.
#Region " AddinModule "
<System.Runtime.InteropServices.Guid("FC173289-3499-45C8-B6BD-1E476E9D1B2A"), System.Runtime.InteropServices.ProgId("PersonalTimeSheetAddinSP.AddinModule")>
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule
#Region " Component Designer generated code "
    ''' <summary>
    ''' Typed As Object, so any kind of selected item fits and its members are reached by late
    ''' binding; Dim at class level keeps it private.
    ''' </summary>
    Dim objSelectedItem As Object
    ''' <summary>
    ''' Public, so other code can read or replace the chosen layouts; the first two are explorer
    ''' layouts and the next two inspector layouts.
    ''' </summary>
    Public SelectedLayOutIDCalendar As AddinExpress.OL.ADXOlExplorerLayout
    Public SelectedLayOutIDTask As AddinExpress.OL.ADXOlExplorerLayout
    Public SelectedLayOutIDInspectorAppointment As AddinExpress.OL.ADXOlInspectorLayout
    Public SelectedLayOutIDInspectorTask As AddinExpress.OL.ADXOlInspectorLayout
    ''' <summary>
    ''' WithEvents lets methods subscribe with Handles clauses, and assigning a new instance moves
    ''' those subscriptions to it. Controls sharing a suffix form one set. The EC and ET sets each
    ''' have a split button, a menu, publish buttons for today, yesterday, and this and last week,
    ''' month, quarter and year, plus untag and open buttons.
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
    Friend WithEvents cmdOpenEC As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' The ECC, ECT and IC sets hold only untag and open buttons; IT holds only untag.
    ''' </summary>
    Friend WithEvents cmdUntagECC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdOpenECC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishTodayEC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPublishYesterday As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdUntagECT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdOpenECT As AddinExpress.MSO.ADXRibbonButton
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
    Friend WithEvents cmdOpenET As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdOpenIC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdUntagIC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdUntagIT As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' Container that owns components added to it, so they can be disposed together with the
    ''' module.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
#End Region
End Class
#End Region
