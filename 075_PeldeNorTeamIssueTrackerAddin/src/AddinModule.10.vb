Imports System.Globalization.CultureInfo
Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports PeldeNor.TeamIssueTrackerHelper
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region " Add-in Express automatic code "

#End Region
#Region "Ribbon Event Handlers"

#Region "Item"
    ''' <summary>
    ''' Ribbon and command-bar versions of the same command call mMain with identical arguments, so
    ''' a change to one should be mirrored in its pair, here cmdAddCommentIC.
    ''' </summary>
    Private Sub cmdAddCommentI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAddCommentI.OnClick
        mMain.AddCommentToPublishedSharePointItem(False)
    End Sub

    Private Sub cmdAddCommentIC_Click(sender As Object) Handles cmdAddCommentIC.Click
        mMain.AddCommentToPublishedSharePointItem(False)
    End Sub

    Private Sub cmdOpenTicketInSharePointIC_Click(sender As Object) Handles cmdOpenTicketInSharePointIC.Click
        mMain.OpenTicketFromSharePointInWebBrowser(False)
    End Sub

    Private Sub cmdOpenTicketInSharePointI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdOpenTicketInSharePointI.OnClick
        mMain.OpenTicketFromSharePointInWebBrowser(False)
    End Sub

    Private Sub cmdUntagI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdUntagI.OnClick
        mMain.subEmptyPublishedTagsFromOutlookItems(False)
    End Sub

    Private Sub cmdUnTagIC_Click(sender As Object) Handles cmdUnTagIC.Click
        mMain.subEmptyPublishedTagsFromOutlookItems(False)
    End Sub

    Private Sub cmdAddToIssueIC_Click(sender As Object) Handles cmdAddToIssueIC.Click
        ' Passes (False, True), the same arguments as cmdAddToTicketViaSearchI, so both controls
        ' take the same path in AddSelectedItemsToExistingTicket.
        mMain.AddSelectedItemsToExistingTicket(False, True)
    End Sub
    Private Sub cmdNewKBI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdNewKBI.OnClick
        ' CreateNewEmptySharePointKB takes no flag, so cmdNewKBI, cmdNewKBIC and cmdNewKBE all
        ' behave alike.
        mMain.CreateNewEmptySharePointKB()
    End Sub
    Private Sub cmdNewKBIC_Click(sender As Object) Handles cmdNewKBIC.Click
        mMain.CreateNewEmptySharePointKB()
    End Sub
    Private Sub cmdConvertToKBIC_Click(sender As Object) Handles cmdConvertToKBIC.Click
        mMain.ConvertEmailToSharePointKB(False)
    End Sub

    Private Sub cmdConvertToKBI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdConvertToKBI.OnClick
        mMain.ConvertEmailToSharePointKB(False)
    End Sub
    Private Sub cmdReplyWithKBI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBI.OnClick
        mMain.ReplyEmailWithSharePointKB(False)
    End Sub
    Private Sub cmdReplyWithKBIC_Click(sender As Object) Handles cmdReplyWithKBIC.Click
        mMain.ReplyEmailWithSharePointKB(False)
    End Sub

    Private Sub cmdReplyToCallerE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyToCallerE.OnClick
        mMain.ReplyToCallerOfTicket(True)
    End Sub

    Private Sub cmdReplyToCallerC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyToCallerC.OnClick
        mMain.ReplyToCallerOfTicket(True)
    End Sub

    Private Sub cmdReplyToCallerI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyToCallerI.OnClick
        mMain.ReplyToCallerOfTicket(False)
    End Sub
    Private Sub cmdReplyToCaller_Click(sender As Object) Handles cmdReplyToCaller.Click
        mMain.ReplyToCallerOfTicket(True)
    End Sub

    Private Sub cmdReplyToCallerIC_Click(sender As Object) Handles cmdReplyToCallerIC.Click
        mMain.ReplyToCallerOfTicket(False)
    End Sub
#End Region
    Private Sub adxOutlookEvents_Quit(sender As Object, e As System.EventArgs) Handles adxOutlookEvents.Quit
10:     On Error Resume Next
        ' Runs under On Error Resume Next, so an error while killing the processes is cleared and
        ' does not interrupt Outlook's shutdown.
        mMain.subKillAllTITProcesses()

80:     Err.Clear()

90:     Exit Sub

100:    subGlobalErrorHandler(Err, Erl, "AddinModule.Outlook_Quit", "")
    End Sub


#Region "Upgrade"

    Private Sub cmdCheckUpdate_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdCheckUpdate.OnClick
        ' The ribbon button and the cmdCheckUpdateC control both call subCheckUpgrade with False.
        mUpgrade.subCheckUpgrade(False)
    End Sub

    Private Sub cmdCheckUpdateC_Click(sender As Object) Handles cmdCheckUpdateC.Click
        mUpgrade.subCheckUpgrade(False)
    End Sub

#End Region


#Region "Admin"
    Private Sub cmdAdminParentChildFieldsE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAdminParentChildFieldsE.OnClick

        ' The eAdminSections value picks the admin section; both the ribbon button and the
        ' cmdAdminParentChildFields control open ParentChildLists.
        mMain.subLoadSection(mMain.eAdminSections.ParentChildLists)

    End Sub

    Private Sub cmdAdminCustomListsParent_Click(sender As Object) Handles cmdAdminParentChildFields.Click

        mMain.subLoadSection(mMain.eAdminSections.ParentChildLists)


    End Sub


#Region "SLA"
    ''' <summary>
    ''' The same ServiceLevel section is opened by the cmdSLACB control further down.
    ''' </summary>
    Private Sub cmdSLA_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdSLA.OnClick
        mMain.subLoadSection(mMain.eAdminSections.ServiceLevel)
    End Sub

#End Region

#Region "Company List"

    ''' <summary>
    ''' Matches cmdCompaniesList_Click, which opens the same CompaniesList section.
    ''' </summary>
    Private Sub cmdCompaniesListE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdCompaniesListE.OnClick
        mMain.subLoadSection(mMain.eAdminSections.CompaniesList)
    End Sub
#End Region

#End Region


#End Region

#Region "Namespace Events"


#End Region

#Region "Application Events"

    ''' <summary>
    ''' Under Resume Next, a DirectCast failure (the inspector holding something other than a
    ''' MailItem) leaves olMailItem as Nothing, and the whole check is skipped. An empty EntryID
    ''' means the item was never saved, so it is skipped too. A folder match needs both EntryID and
    ''' StoreID to equal the default Drafts folder's, which keeps a Drafts folder in another store
    ''' from matching. Only after BillingInformation equals TIT_REPLY does error handling switch
    ''' back to CatchErr.
    ''' </summary>
    Private Sub adxOutlookEvents_InspectorClose(sender As Object, inspector As Object, folderName As String) Handles adxOutlookEvents.InspectorClose
10:     On Error GoTo CatchErr
20:     Dim strMessageID As String = ""

40:     Dim strTag As String
        ' Starting at Nothing lets the following Is Nothing test detect a failed cast.
        Dim olMailItem As Outlook.MailItem = Nothing
50:     Dim olDraftFolder As Outlook.MAPIFolder = Nothing
60:     Dim olItemFolder As Outlook.MAPIFolder = Nothing


70:     On Error Resume Next

80:     olMailItem = DirectCast(inspector.currentitem, Outlook.MailItem)
90:     If Not olMailItem Is Nothing Then
100:        strMessageID = olMailItem.EntryID
110:        If strMessageID <> "" Then


120:            olDraftFolder = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)

130:            olItemFolder = olMailItem.Parent
140:            If olItemFolder.EntryID = olDraftFolder.EntryID And olItemFolder.StoreID = olDraftFolder.StoreID Then
150:                strTag = olMailItem.BillingInformation

160:                If strTag = "TIT_REPLY" Then
170:                    On Error GoTo CatchErr
                        ' Only drafts with unsaved changes that have not been sent are queued.
                        ' ContainsKey guards Add, because Add on a key already present would raise
                        ' an error, so closing the same draft twice still queues it once.
                        If Not olMailItem.Saved Then
180:                        If Not olMailItem.Sent Then
190:                            If dicDraftMailsToDelete.ContainsKey(strMessageID) = False Then
200:                                dicDraftMailsToDelete.Add(strMessageID, strMessageID)
                                    ' The timer is enabled only when a new EntryID was queued, so
                                    ' closing inspectors that fail any check never starts it.
                                    fSilentForm.timerDraftMonitor.Enabled = True
                                End If
230:                            olMailItem = Nothing

                            End If

                        End If
                    End If

                End If
270:            olDraftFolder = Nothing
280:            olItemFolder = Nothing
            End If
            ' Reached for any inspector whose item cast to a MailItem, whether or not the draft
            ' checks matched.
            mRedemption.ReleaseCOM(olMailItem)
        End If

310:    Exit Sub

' Receives errors raised before line label 70 or after label 170. Erl passes the numbered label of
' the failing line, for example 200 if the dictionary Add fails.
CatchErr:
320:    subGlobalErrorHandler(Err, Erl, "Addin.adxOutlookEvents_InspectorClose", "")
    End Sub

    ''' <summary>
    ''' Editing a KB article and editing a ticket in Outlook each have only this ribbon entry point
    ''' here.
    ''' </summary>
    Private Sub cmdOpenKBIDToEditE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdOpenKBIDToEditE.OnClick
        mMain.EditKBArticleInOutlook()
    End Sub

    Private Sub cmdOpenTicketIDToEditE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdOpenTicketIDToEditE.OnClick
        mMain.EditTicketInOutlook()
    End Sub

#End Region

#Region "Context Menu"

#Region "Issue Tracker"

    ''' <summary>
    ''' In AddSelectedItemsToExistingTicket, the first argument is True for the E and C variants.
    ''' The second is True only for the ViaSearch variants and for cmdAddToIssueIC.
    ''' </summary>
    Private Sub cmdAddToTicketIDE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAddToTicketIDE.OnClick
        mMain.AddSelectedItemsToExistingTicket(True, False)
    End Sub

    Private Sub cmdAddToTicketIDC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAddToTicketIDC.OnClick
        mMain.AddSelectedItemsToExistingTicket(True, False)
    End Sub

    Private Sub cmdAddToTicketViaSearchE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAddToTicketViaSearchE.OnClick
        mMain.AddSelectedItemsToExistingTicket(True, True)
    End Sub

    Private Sub cmdAddToTicketViaSearchC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAddToTicketViaSearchC.OnClick
        mMain.AddSelectedItemsToExistingTicket(True, True)
    End Sub

    Private Sub cmdAddToTicketViaSearchI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAddToTicketViaSearchI.OnClick
        mMain.AddSelectedItemsToExistingTicket(False, True)
    End Sub
    Private Sub cmdAddToTicketIDI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAddToTicketIDI.OnClick
        mMain.AddSelectedItemsToExistingTicket(False, False)
    End Sub
#End Region

#End Region


#Region "Misc page"

    ''' <summary>
    ''' The mOutlookCode.eDraftFolder value picks which draft folder NavigateToDraftFolder opens:
    ''' Tickets here, KB in the next handler.
    ''' </summary>
    Private Sub cmdDraftFolderTickets_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdDraftFolderTickets.OnClick
        mMain.NavigateToDraftFolder(mOutlookCode.eDraftFolder.Tickets)

    End Sub

    Private Sub cmdDraftFolderKB_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdDraftFolderKB.OnClick
        mMain.NavigateToDraftFolder(mOutlookCode.eDraftFolder.KB)

    End Sub
    Private Sub cmdSLACB_Click(sender As Object) Handles cmdSLACB.Click
        mMain.subLoadSection(mMain.eAdminSections.ServiceLevel)
    End Sub

    Private Sub cmdCompaniesList_Click(sender As Object) Handles cmdCompaniesList.Click
        mMain.subLoadSection(mMain.eAdminSections.CompaniesList)
    End Sub

#End Region
    ''' <summary>
    ''' Only 0 selects the ribbon layout; any other value, such as 1 or -1, selects auto-detect.
    ''' Errors while setting the layout are ignored.
    ''' </summary>
    Public Sub setTicketFormLayOut(intLayout As Integer)
10:     On Error Resume Next
20:     If intLayout = 0 Then
30:         TicketForm.InspectorLayout = AddinExpress.OL.ADXOlInspectorLayout.adxInspectorLayoutRibbon
        Else
50:         TicketForm.InspectorLayout = AddinExpress.OL.ADXOlInspectorLayout.adxInspectorLayoutAutoDetect
        End If
70:     Err.Clear()
    End Sub
    ''' <summary>
    ''' Returns 0 for the ribbon layout and 1 for any other layout, so setTicketFormLayOut(5)
    ''' followed by this call yields 1, not 5.
    ''' </summary>
    Public Function getTicketFormLayOut() As Integer
10:     On Error Resume Next
20:     Dim intResult As Integer = 0
30:     If TicketForm.InspectorLayout = AddinExpress.OL.ADXOlInspectorLayout.adxInspectorLayoutRibbon Then
40:         intResult = 0
        Else
60:         intResult = 1
        End If
80:     Return intResult
90:     Err.Clear()
    End Function

    ''' <summary>
    ''' Same 0-to-ribbon mapping as setTicketFormLayOut, applied to KBForm.
    ''' </summary>
    Public Sub setKBFormLayOut(intLayout As Integer)
10:     On Error Resume Next
20:     If intLayout = 0 Then
30:         KBForm.InspectorLayout = AddinExpress.OL.ADXOlInspectorLayout.adxInspectorLayoutRibbon
        Else
50:         KBForm.InspectorLayout = AddinExpress.OL.ADXOlInspectorLayout.adxInspectorLayoutAutoDetect
        End If
70:     Err.Clear()
    End Sub
    ''' <summary>
    ''' Same 0 or 1 encoding as getTicketFormLayOut, read from KBForm, so its result can be fed
    ''' straight back into setKBFormLayOut.
    ''' </summary>
    Public Function getKBFormLayOut() As Integer
10:     On Error Resume Next
20:     Dim intResult As Integer = 0
30:     If KBForm.InspectorLayout = AddinExpress.OL.ADXOlInspectorLayout.adxInspectorLayoutRibbon Then
40:         intResult = 0
        Else
60:         intResult = 1
        End If
80:     Return intResult
90:     Err.Clear()
    End Function

    Private Sub cmdNewKBE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdNewKBE.OnClick
        mMain.CreateNewEmptySharePointKB()
    End Sub

    ''' <summary>
    ''' The E and C convert handlers pass True, while cmdConvertToKBI and cmdConvertToKBIC pass
    ''' False.
    ''' </summary>
    Private Sub cmdConvertToKBE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdConvertToKBE.OnClick
        mMain.ConvertEmailToSharePointKB(True)
    End Sub
    Private Sub cmdConvertToKBC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdConvertToKBC.OnClick
        mMain.ConvertEmailToSharePointKB(True)
    End Sub

    Private Sub cmdReplyWithKBE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBE.OnClick
        mMain.ReplyEmailWithSharePointKB(True)
    End Sub

    Private Sub cmdReplyWithKBC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBC.OnClick
        mMain.ReplyEmailWithSharePointKB(True)
    End Sub
    Private Sub cmdResolvedE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdResolvedE.OnClick
        mMain.MarkCompleteTicket(True, False)
    End Sub
    Private Sub cmdResolvedC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdResolvedC.OnClick
        mMain.MarkCompleteTicket(True, False)
    End Sub
    Private Sub cmdRejectE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdRejectE.OnClick
        ' Reject from the E surface: (True, True).
        mMain.MarkCompleteTicket(True, True)
    End Sub

    Private Sub cmdRejectC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdRejectC.OnClick
        ' Reject from the C surface, identical to cmdRejectE.
        mMain.MarkCompleteTicket(True, True)
    End Sub

    Private Sub cmdResolvedI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdResolvedI.OnClick
        mMain.MarkCompleteTicket(False, False)
    End Sub

    Private Sub cmdRejectI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdRejectI.OnClick
        mMain.MarkCompleteTicket(False, True)
    End Sub

    Private Sub cmdKBSiteE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdKBSiteE.OnClick
        ' Takes no arguments, and only this E ribbon button calls it.
        mMain.subKBSite()
    End Sub

    Private Sub cmdSupportSubscriptionE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdSupportSubscriptionE.OnClick
        ' Another argument-free call with a single E entry point.
        mMain.subCheckSupportSubscription()
    End Sub


    Private Sub cmdKBMenuE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdKBMenuE.OnClick
        ' A second entry point to ReplyEmailWithSharePointKB(True), identical to cmdReplyWithKBE.
        mMain.ReplyEmailWithSharePointKB(True)
    End Sub

    Private Sub cmdNewE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdNewE.OnClick
        ' subGenerateNewEmptyTicket takes no flag, and only this E button reaches it here.
        mMain.subGenerateNewEmptyTicket()
    End Sub


    Private Sub cmdEditMenuE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdEditMenuE.OnClick
        mMain.AddCommentToPublishedSharePointItem(True)

    End Sub

    Private Sub cmdEditMenuI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdEditMenuI.OnClick
        mMain.AddCommentToPublishedSharePointItem(False)

    End Sub


    Private Sub cmdOutgoingAccounts_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdOutgoingAccounts.OnClick
        ' The ribbon button and cmdOutgoingAccountsC call the same argument-free
        ' SetOutgoingAccounts.
        mMain.SetOutgoingAccounts()

    End Sub

    Private Sub cmdOutgoingAccountsC_Click(sender As Object) Handles cmdOutgoingAccountsC.Click
        mMain.SetOutgoingAccounts()

    End Sub
End Class
