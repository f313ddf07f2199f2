Imports AddinExpress.MSO
Imports Microsoft.Office.Core

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Friend WithEvents cmdManagersListCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdCustomFieldsCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdFormOptionsCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdvancedOptionsCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdTemplatesCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonMenuSeparator1 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdLicenseCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdCustomFieldsA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdManagersListA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdFormOptionsA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdvancedOptionsA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdTemplatesA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonMenuSeparator2 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdKBA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdLicenseA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdCustomFieldsAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdManagersAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdFormOptionsAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdvancedOptionsAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdTemplatesAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonMenuSeparator3 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdLicenseAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdKBAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdCustomFieldsT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdManagersT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdFormOptionsT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdvancedOptionsT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdTemplatesT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonMenuSeparator4 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdLicenseT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdKBT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAppointmentsReportingSettings1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdTasksReportingSettings1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdProjectsList1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdTasksList1 As AddinExpress.MSO.ADXBackstageGroupButton
End Class
