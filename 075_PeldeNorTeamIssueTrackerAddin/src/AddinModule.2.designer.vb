Partial Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Friend WithEvents cmdRegisterE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdVideoTourE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdProductPageE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAboutE As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents il16 As ImageList
    Friend WithEvents il32 As ImageList

    Friend WithEvents RibbonInspectorTabGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents cmdNewIssueI As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnPublishToI As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdUpdateI As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAddCommentI As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdOpenTicketInSharePointI As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdUntagI As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdNewKBI As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdConvertToKBI As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdReplyWithKBI As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents adxOutlookEvents As AddinExpress.MSO.ADXOutlookAppEvents
    Friend WithEvents objInspectorToolbar As AddinExpress.MSO.ADXOlInspectorCommandBar
    Friend WithEvents cmdTitleIC As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdNewIssueIC As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdUpdateIC As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdOpenTicketInSharePointIC As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdAddCommentIC As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdUnTagIC As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents dnPublishToIC As AddinExpress.MSO.ADXCommandBarPopup
    Friend WithEvents cmdAddToIssueIC As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdKBIC As AddinExpress.MSO.ADXCommandBarPopup
    Friend WithEvents cmdNewKBIC As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdConvertToKBIC As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdReplyWithKBIC As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdReplyToCallerE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdReplyToCallerI As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdReplyToCaller As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdReplyToCallerIC As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdCheckUpdate As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdCheckUpdateC As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdAdminParentChildFieldsE As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdAdminParentChildFields As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdSLA As AddinExpress.MSO.ADXRibbonButton
End Class
