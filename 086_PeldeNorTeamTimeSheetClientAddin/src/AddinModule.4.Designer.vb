#Region "Usings"
Imports AddinExpress.MSO
Imports AddinExpress.OL
#End Region

Partial Public Class AddinModule
    Inherits ADXAddinModule

#Region "Designer"
    Friend WithEvents cmdMyReportingOptionsT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSummaryReportsT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdStatisticsReportedT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSeptT2 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdHelpTopicsT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdVideoTutorialsT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdCheckUpdatesT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdVisitHomepageT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAboutT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents FM As ADXOlFormsManager
    Friend WithEvents AppointmentFormSP As ADXOlFormsCollectionItem
    Friend WithEvents TaskFormSP As ADXOlFormsCollectionItem
    Friend WithEvents AppointmentPreviewFormSP As ADXOlFormsCollectionItem
    Friend WithEvents TaskPreviewFormSP As ADXOlFormsCollectionItem
    Friend WithEvents cmdKBSiteA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdKBSiteT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdKBSiteAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdKBSiteCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSearchA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSearchT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSearchAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSearchCC As AddinExpress.MSO.ADXRibbonButton
#End Region
End Class
