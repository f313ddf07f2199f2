Imports System.ComponentModel
Imports AddinExpress.MSO

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region " ribbon-Companies "
    Friend WithEvents cmdCompaniesListE As AddinExpress.MSO.ADXRibbonButton
#End Region

#Region " Forms "
    Private WithEvents FM As AddinExpress.OL.ADXOlFormsManager

    Friend WithEvents KBForm As AddinExpress.OL.ADXOlFormsCollectionItem
    Friend WithEvents TicketForm As AddinExpress.OL.ADXOlFormsCollectionItem
#End Region

#Region " ribbon-Other"
    Friend WithEvents cmdOtherActionsE As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdOpenTicketIDToEditE As ADXRibbonButton
    Friend WithEvents cmdOpenKBIDToEditE As ADXRibbonButton
#End Region

#Region " ribbon-Edit"
    Friend WithEvents cmdAddToTicketE As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdAddToTicketViaSearchE As ADXRibbonButton
    Friend WithEvents cmdAddToTicketIDE As ADXRibbonButton
#End Region

#Region " ribbon-Inspector"
    Friend WithEvents cmdAddToTicketI As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdAddToTicketViaSearchI As ADXRibbonButton
    Friend WithEvents cmdAddToTicketIDI As ADXRibbonButton
#End Region

#Region " ribbon-Folder"
    Friend WithEvents ddNavigateTo As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdDraftFolderTickets As ADXRibbonButton
    Friend WithEvents cmdDraftFolderKB As ADXRibbonButton
#End Region

#Region " ribbon-Mail Explorer"
    Friend WithEvents sepMail4E As ADXRibbonSeparator
    Friend WithEvents cmdCompaniesList As ADXCommandBarButton
    Friend WithEvents cmdSLACB As ADXCommandBarButton
    Friend WithEvents cmdEditMenuE As ADXRibbonSplitButton
    Friend WithEvents AdxRibbonMenu1 As ADXRibbonMenu
    Friend WithEvents cmdResolvedE As ADXRibbonButton
    Friend WithEvents cmdViewE As ADXRibbonMenu
    Friend WithEvents cmdKBMenuE As ADXRibbonSplitButton
    Friend WithEvents cmdKBMenuDrops As ADXRibbonMenu
    Friend WithEvents cmdNewKBE As ADXRibbonButton
    Friend WithEvents cmdConvertToKBE As ADXRibbonButton
    Friend WithEvents cmdReplyWithKBE As ADXRibbonButton
    Friend WithEvents cmdRejectE As ADXRibbonButton
#End Region

#Region " ribbon-Mail Inspector"
    Friend WithEvents cmdEditMenuI As ADXRibbonSplitButton
    Friend WithEvents AdxRibbonMenu2 As ADXRibbonMenu
    Friend WithEvents cmdResolvedI As ADXRibbonButton
    Friend WithEvents cmdRejectI As ADXRibbonButton
    Friend WithEvents cmdKBSiteE As ADXRibbonButton
#End Region

#Region " Editor "
    Private WithEvents TITContextMail As ADXRibbonContextMenu
    Friend WithEvents cmdSepContext1 As ADXRibbonMenuSeparator
    Friend WithEvents dnPublishToC As ADXRibbonMenu
    Friend WithEvents cmdAddToTicketC As ADXRibbonMenu
    Friend WithEvents cmdAddToTicketViaSearchC As ADXRibbonButton
    Friend WithEvents cmdAddToTicketIDC As ADXRibbonButton
    Friend WithEvents cmdUpdateC As ADXRibbonButton
    Friend WithEvents cmdAddCommentC As ADXRibbonButton
    Friend WithEvents cmdReplyToCallerC As ADXRibbonButton
    Friend WithEvents cmdOpenTicketInSharePointC As ADXRibbonButton
#End Region

End Class
