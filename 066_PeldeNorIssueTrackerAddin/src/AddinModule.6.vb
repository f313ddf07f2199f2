' Drives the Outlook inspector ribbon and the handling of outgoing ticket mail. When an inspector
' opens on a supported message class, NewInspector sets fixed captions and passes the item to
' ShowFieldsInspector. ShowFieldsInspector finds a ticket ID from the item's user properties or
' else from its subject, looks up the configured list, and sets button captions, supertips and
' visibility before invalidating the ribbon tab. ItemSend reads each outgoing subject and, for
' ticket-tagged mail, saves the item and blanks its ticket user fields. The OnCreate handlers
' rebuild the drop-downs from the team settings' configured mail lists, and most handlers return
' early while objTeamSettings is Nothing.
Imports System.Resources
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop
Imports PeldeNor.IssueTrackerAddin.mMain
Imports PeldeNor.IssueTrackerHelper

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region " Member Declarations "

#End Region

#Region "Properties "

#End Region

#Region " Procedures "


    ''' <summary>
    ''' Resolves the ticket for the item in one of two ways. A positive TicketID user property wins,
    ''' with site and list read from the TicketSite and TicketList properties. Otherwise the ID and
    ''' prefix code are parsed from the subject and the configured list is looked up by prefix. Both
    ''' paths feed the shared caption and visibility block below, and intTicketID stays 0 when
    ''' neither finds a ticket.
    ''' </summary>
    Private Sub ShowFieldsInspector(ByVal ouiItem As Object)

        On Error GoTo ErrorHandler

        '
        ' If there is no Item, disable all controls and get out of
        ' Here
        '

        Dim blnAllowUpdate As Boolean = True
        Dim blnTicketAttached As Boolean = False
        Dim intTicketID As Integer = 0
        Dim strTicketAttachedList As String = ""
        Dim strTicketAttachedSite As String = ""
        Dim blnAllowUntag As Boolean = False
        Dim strLinkURL As String = ""
        Dim blnPrefixUsed As Boolean = False
        Dim blnAllowCommentEditTicket As Boolean = False 'This track wheter the prefix used is of type List Name like Tickets: etc
        Dim blnAllowRejectWorkflowEnabled As Boolean = False
        Dim objList As cConfiguredList

        'This call can occur in Outlook Inspector and Explorer
        'We will handle for inspector here

        If objTeamSettings Is Nothing Then Exit Sub

        '
        ' Set the state of our controls based on
        ' the prefix of the selected item.
        '
        '
        ' If there aren't any items, then just disable all menubar items.
        '

        If cmdAddToTicketI Is Nothing Then Exit Sub
        ' The inspector controls are shared fields, so they are reset on every call; update and
        ' edit stay hidden until a ticket is found below.
        cmdUpdateI.Visible = False
        cmdConvertToKBI.Visible = True
        cmdReplyWithKBI.Visible = True

        ' The publish drop-down starts visible only when it already holds list buttons; the ticket
        ' branches below override this.
        If dnPublishToI.Controls.Count > 0 Then
            dnPublishToI.Visible = True
        Else
            dnPublishToI.Visible = False
        End If

        cmdEditMenuI.Visible = False
        '
        ' Things we want to do no matter what
        '
        If Not (IsUnSupportedEmailFormat(ouiItem)) Then
            Exit Sub
        End If
        '
        ' Get the ticket number
        '
        intTicketID = fncNZ(GetFieldValueFromItem(ouiItem, "TicketID", VariantType.String, False), VariantType.Integer)
        If intTicketID > 0 Then
            blnTicketAttached = False
            strTicketAttachedList = Trim(GetFieldValueFromItem(ouiItem, "TicketList", VariantType.String, False))
            strTicketAttachedSite = Trim(GetFieldValueFromItem(ouiItem, "TicketSite", VariantType.String, False))
            strLinkURL = GetTicketURLToEmbedToMail(intTicketID, strTicketAttachedSite, strTicketAttachedList)
            Dim strKeyName As String = ""
            ' The site and list pair becomes a key into the team settings' common configured
            ' lists; an empty key skips the lookup and leaves the reject workflow disabled.
            strKeyName = GetKeyName(strTicketAttachedSite, strTicketAttachedList)
            ' Errors are skipped from here to the end of the procedure rather than sent to
            ' ErrorHandler, so a failing lookup leaves objList as Nothing and the reject flag
            ' False.
            On Error Resume Next
            If strKeyName <> "" Then
                objList = objTeamSettings.GetCommonConfigureListFromKey(strKeyName)
                If Not objList Is Nothing Then
                    ' The reject workflow is offered only when the list's mappings contain a
                    ' "Rejected" key; the team setting is checked again near the end.
                    If objList.Mappings.dicList.ContainsKey("Rejected") Then
                        blnAllowRejectWorkflowEnabled = True
                    Else
                        blnAllowRejectWorkflowEnabled = False
                    End If
                End If
            End If
            blnAllowUntag = False
            ' On this path untagging depends on the team setting; on the subject path it is
            ' allowed outright, but the untag captions below are still gated by the same setting.
            If objTeamSettings.intAllowUntag <> 0 Then
                blnAllowUntag = True
            End If
            dnPublishToI.Visible = False
            blnPrefixUsed = False
            ' Literal placeholder replacement: for ID 42, a template containing "#[TICKET_ID]"
            ' becomes "#42".
            cmdReplyToCallerI.Caption = Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", CStr(intTicketID))
        Else
            'No details in Item.UserProperties.
            'Get details from mail subject
            On Error Resume Next
            Dim objMailSubject As String
            objMailSubject = ouiItem.Subject
            Err.Clear()
            On Error GoTo ErrorHandler
            intTicketID = GetIssueID(objMailSubject)

            If intTicketID > 0 Then
                'We have ticket details here
                blnTicketAttached = True
                blnAllowUntag = True
                Dim strMailPrefixCode As String
                ' blnAllowCommentEditTicket is passed in here and tested afterwards to choose
                ' between showing the reply-to-ticket button and hiding it.
                strMailPrefixCode = GetIssuePrefixCode(objMailSubject, blnAllowCommentEditTicket)
                If strMailPrefixCode <> "" Then
                    ' Errors are suppressed again through the rest of the procedure, so an unknown
                    ' prefix leaves the list name, site and link empty.
                    On Error Resume Next
                    objList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strMailPrefixCode)

                    If Not objList Is Nothing Then
                        strTicketAttachedList = objList.ListName
                        strTicketAttachedSite = objList.ListSiteURL
                        strLinkURL = GetTicketURLToEmbedToMail(intTicketID, objList.ListSiteURL, objList.ListName)
                        If objList.Mappings.dicList.ContainsKey("Rejected") Then
                            blnAllowRejectWorkflowEnabled = True
                        Else
                            blnAllowRejectWorkflowEnabled = False
                        End If
                    End If
                End If

                ' With the flag off, the update button offers to add a reply to the ticket and
                ' shows only while the team settings report a connected list.
                If blnAllowCommentEditTicket = False Then
                    cmdUpdateI.Caption = LANG_ADD_REPLY_TO_TICKET & intTicketID
                    ' Fills the ID, list name and site URL into the tooltip template.
                    cmdUpdateI.SuperTip = (GetSubtitutedCaption(LANG_ADD_REPLY_TO_TICKET_TT, intTicketID, strTicketAttachedList, strTicketAttachedSite))
                    cmdUpdateI.Visible = blnAllowUpdate And objTeamSettings.blnSettingListConnected
                Else
                    cmdUpdateI.Visible = False
                End If

                cmdReplyToCallerI.Caption = (Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", CStr(intTicketID)))
                dnPublishToI.Visible = False
                blnPrefixUsed = False
            Else
                'Mail does not contain any ticket ID
                dnPublishToI.Visible = True
            End If

        End If
        ' These run for every item that gets this far, so with no ticket the captions carry ID 0
        ' and the description is empty.
        cmdOpenTicketInSharePointI.SuperTip = (Replace(LANG_OPEN_TICKET_IN_WEBBROWSER_TT, "[TICKET_ID]", CStr(intTicketID)))
        cmdOpenTicketInSharePointI.Caption = (Replace(LANG_OPEN_TICKET_IN_WEBBROWSER, "[TICKET_ID]", CStr(intTicketID)))
        cmdOpenTicketInSharePointI.Description = strLinkURL
        ' The untag captions need both the local flag and the team setting; the untag button's
        ' visibility is not changed here.
        If blnAllowUntag And intTicketID > 0 Then
            If objTeamSettings.intAllowUntag <> 0 Then
                cmdUntagI.Caption = LANG_UNTAG & " #" & CStr(intTicketID)
                cmdUntagI.SuperTip = Replace(LANG_UNTAG_TT, "[TICKET_ID]", CStr(intTicketID))
            End If

            If blnTicketAttached And blnAllowCommentEditTicket = False Then
            End If
        End If


        ' ID-specific captions are refreshed only for a positive ID; with no ticket they keep
        ' whatever text was last set on them.
        If intTicketID > 0 Then
            cmdResolvedI.Caption = LANG_MARK_RESOLVED & " #" & CStr(intTicketID)
            cmdRejectI.Caption = LANG_REJECT & " #" & CStr(intTicketID)
            cmdAddCommentI.Caption = LANG_COMMENT_EDIT & " #" & CStr(intTicketID)
            cmdAddCommentI.SuperTip = (GetSubtitutedCaption(LANG_COMMENT_EDIT_TT, intTicketID, strTicketAttachedList, strTicketAttachedSite))
            cmdEditMenuI.Caption = LANG_EDIT & " " & LANG_TICKET & " #" & CStr(intTicketID)
            cmdEditMenuI.SuperTip = (GetSubtitutedCaption(LANG_COMMENT_EDIT_TT, intTicketID, strTicketAttachedList, strTicketAttachedSite))
            cmdEditMenuI.Visible = blnAllowUpdate And objTeamSettings.blnSettingListConnected
        End If

        '
        ' Allow Reject Workflow
        '
        If objTeamSettings.intAllowRejectWorkflow <> 0 And blnAllowRejectWorkflowEnabled Then
            cmdRejectI.Visible = True
        Else
            cmdRejectI.Visible = False
        End If

        ' Invalidate makes the ribbon query the tab again so the new captions and visibility take
        ' effect.
        RibbonInspectorTab.Invalidate()
        objList = Nothing
        Exit Sub
ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "Addin.ShowFieldsInspector", "")

    End Sub

    ''' <summary>
    ''' Replaces the three placeholders in turn and leaves any absent one alone; "Edit #[TICKET_ID]
    ''' in [LIST_NAME]" with 7 and "Tickets" gives "Edit #7 in Tickets".
    ''' </summary>
    Private Function GetSubtitutedCaption(ByVal strRaw As String, ByVal TicketID As Integer, ByVal strListName As String, ByVal strSiteURL As String) As String
        Dim strTemp As String = Replace(strRaw, "[TICKET_ID]", CStr(TicketID))
        strTemp = Replace(strTemp, "[LIST_NAME]", strListName)
        strTemp = Replace(strTemp, "[LIST_URL]", strSiteURL)
        Return strTemp
    End Function

#End Region

#Region " Event Procedures "


    ''' <summary>
    ''' Runs when Outlook opens an inspector. Only message classes accepted by
    ''' IsSupportedMailMessageClass, compared upper-cased, get captions and go through
    ''' ShowFieldsInspector. The item reference is released after the check whether or not the class
    ''' is supported.
    ''' </summary>
    Private Sub adxOutlookEvents_NewInspector(sender As Object, inspector As Object, folderName As String) Handles adxOutlookEvents.NewInspector

        On Error GoTo ErrorHandler

        Dim objTempMessageClass As String

        Dim Item As Object = inspector.CurrentItem

        'This will trigger for ItemSend (New Mail Compose depends on this to set the field values)

        If Not Item Is Nothing Then
            ' Upper-casing lets the class check ignore the casing Outlook reports.
            objTempMessageClass = UCase(Item.MessageClass)
            If IsSupportedMailMessageClass(objTempMessageClass) Then

                dnPublishToI.Caption = LANG_RAISE_TICKET_IN
                dnPublishToI.SuperTip = LANG_RAISE_TO_TT

                cmdNewIssueI.Caption = LANG_NEW_EMPTY_TICKET
                cmdNewKBI.Caption = LANG_NEW_KB
                cmdConvertToKBI.Caption = LANG_CONVERT_TO_KB
                cmdReplyWithKBI.Caption = LANG_REPLY_WITH_KB
                cmdAddToTicketI.Caption = LANG_ADD_TO_TICKET

                'Set the appropriate flags
                Call ShowFieldsInspector(Item)
            End If

            ReleaseCOM(Item)
        End If

        Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "Addin.NewInspector", "")

    End Sub

    ''' <summary>
    ''' Runs just before Outlook sends an item. Only a subject carrying both a positive ticket ID
    ''' and a non-empty prefix code triggers the save, the field clearing and the optional sender
    ''' and URL changes.
    ''' </summary>
    Private Sub adxOutlookEvents_ItemSend(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXOlItemSendEventArgs) Handles adxOutlookEvents.ItemSend
        On Error GoTo ErrorHandler
        '
        ' All this does is turn off the history
        ' and name a new envelope
        '
        Dim strSubject As String = ""
        Dim intTicketID As Integer = 0
        Dim strPrefix As String = ""
        Dim blnOverride As Boolean = False
        Dim strUserIDOverride As String = ""
        Dim blnAllowCommentEdit As Boolean = False
        Dim objItem As Object = Nothing
        Dim objProperties As Outlook.UserProperties = Nothing
        blnOverride = False
        If objTeamSettings Is Nothing Then Exit Sub

        ' A setting of 1 with a non-empty common account makes ticket mail go out on behalf of
        ' that account.
        If objTeamSettings.intAccountOutgoingMails = 1 Then
            strUserIDOverride = Trim(objTeamSettings.strCommonAccount)
            If strUserIDOverride <> "" Then
                blnOverride = True
            End If
        End If
        ' From here every error is skipped, so one failing property does not stop the send or the
        ' remaining cleanup.
        On Error Resume Next

        objItem = e.Item
        If Not objItem Is Nothing Then

            objProperties = objItem.UserProperties

            strSubject = objItem.subject

            intTicketID = GetIssueID(strSubject)
            strPrefix = GetIssuePrefixCode(strSubject, blnAllowCommentEdit)

            ' Turning off history field which was causing duplications of attachments.
            If intTicketID > 0 And strPrefix <> "" Then
                On Error Resume Next
                ' The item is saved before its four ticket user fields are set to empty strings.
                objItem.save()
                subSetUserDefinedFieldValue(objProperties, "TicketSite", "", VariantType.String, True, False)
                subSetUserDefinedFieldValue(objProperties, "TicketList", "", VariantType.String, True, False)
                subSetUserDefinedFieldValue(objProperties, "TicketList2", "", VariantType.String, True, False)
                subSetUserDefinedFieldValue(objProperties, "TicketID", "", VariantType.String, True, False)
                If blnOverride Then
                    objItem.SentOnBehalfOfName = strUserIDOverride
                End If
                ' Any nonzero setting counts as True here.
                If objTeamSettings.intRemoveTickerURLFromOutgoingMail Then
                    EmptySharePointURLFromOutlookMailItem(objProperties)
                End If

            End If
        End If
        ' Err is cleared so a suppressed error is not left set after the handler returns.
        Err.Clear()
        ReleaseCOM(objProperties)
        objProperties = Nothing
        objItem = Nothing

        Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "Explorer.ouaMonitorApp_ItemSend", "")

    End Sub

    ''' <summary>
    ''' Explorer menus get the "E" button id prefix and the explorer click handler.
    ''' </summary>
    Private Sub dnPublishToE_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnPublishToE.OnCreate
        ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListE", True)
    End Sub

    ''' <summary>
    ''' Built the same way as the explorer drop-down, with the same id prefix and click handler.
    ''' </summary>
    Private Sub dnPublishToC_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnPublishToC.OnCreate
        ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListE", True)
    End Sub

    ''' <summary>
    ''' The inspector menu gets its own id prefix and routes clicks to the inspector handler.
    ''' </summary>
    Private Sub dnPublishToI_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnPublishToI.OnCreate
        ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListI", False)
    End Sub

    ''' <summary>
    ''' Views menu buttons are built by ListAllViewsInDropDownRibbon under the
    ''' "cmdRibbonButtonViewsE" id prefix.
    ''' </summary>
    Private Sub dnViewsE_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnViewsE.OnCreate
        ListAllViewsInDropDownRibbon(e, "cmdRibbonButtonViewsE")
    End Sub


    ''' <summary>
    ''' Clears the menu and adds one button per configured mail list, in dictionary order. Ids are
    ''' strName plus a 1-based counter, such as cmdRibbonButtonSPListI1 and cmdRibbonButtonSPListI2,
    ''' so they stay unique within one menu. The first Nothing entry ends the loop and hides any
    ''' later lists.
    ''' </summary>
    Private Sub ListAllSPSitesInDropDownRibbon(ByRef e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String, ByVal blnExplorer As Boolean)
        On Error GoTo ErrorHandler

        Dim NewButton As AddinExpress.MSO.ADXRibbonButton = Nothing
        '
        ' Loop through all of our site urls
        '
        '
        'WARNING!!! Do not rearrange the order of these Dim statements!!! This causes
        'CTD in VBA
        'Delete the existing buttons
        e.Clear()
        Dim objList As issuetrackerhelper.cConfiguredList
        ' objTeamSettings is not checked here; if it is Nothing, the error goes to ErrorHandler
        ' and the cleared menu stays empty.
        Dim objLists As issuetrackerhelper.cConfiguredLists = objTeamSettings.objConfiguredListsMail
        Dim intSiteCtr As Integer = 0
        On Error GoTo ErrorHandler
        '
        If objLists.DicList.Count > 0 Then

            For Each objList In objLists.DicList.Values
                If objList Is Nothing Then
                    Exit For
                Else
                    intSiteCtr = intSiteCtr + 1
                    Dim strKeyName As String
                    strKeyName = GetKeyFromConfiguredListObject(objList)
                    ' Buttons are created inside the module's components container.
                    NewButton = New AddinExpress.MSO.ADXRibbonButton(components)
                    With NewButton
                        .Caption = GetKeyFromConfiguredListObject(objList)
                        .ImageMso = "AccessListCustom"
                        .Id = strName & CStr(intSiteCtr)
                        .SuperTip = (strKeyName)
                        .Description = ("Raise Trouble Tickets from the selected mails to the SharePoint list '" & objList.ListName & "' under " & objList.ListSiteURL)
                    End With
                    If blnExplorer Then
                        ' The click handler is chosen by the caller's flag, so explorer and
                        ' inspector menus reach different execution paths.
                        AddHandler NewButton.OnClick, AddressOf ExecuteListsExplorerRibbon
                    Else
                        AddHandler NewButton.OnClick, AddressOf ExecuteListsInspectorRibbon
                    End If

                    e.AddControl(NewButton)
                End If

            Next


        End If

        Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllSPSitesInDropDownRibbon", "")


    End Sub

    Private Sub ListAllSPSitesInDropDownRibbon1(ByRef e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String, ByVal blnExplorer As Boolean)
        On Error GoTo ErrorHandler

        Dim NewButton As AddinExpress.MSO.ADXRibbonButton = Nothing
        '
        ' Loop through all of our site urls
        '
        '
        'WARNING!!! Do not rearrange the order of these Dim statements!!! This causes
        'CTD in VBA
        'Delete the existing buttons
        e.Clear()
        Dim objDic As New Dictionary(Of String, String)
        Dim objList As String
        Dim intSiteCtr As Integer = 0
        On Error GoTo ErrorHandler
        '
        For Each objList In objDic.Values

            intSiteCtr = intSiteCtr + 1
            NewButton = New AddinExpress.MSO.ADXRibbonButton()
            With NewButton
                .Caption = objList
                .Id = objList & CStr(intSiteCtr)
            End With

            AddHandler NewButton.OnClick, AddressOf ExecuteListsExplorerRibbon
            e.AddControl(NewButton)

        Next

        Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllSPSitesInDropDownRibbon", "")


    End Sub

    ''' <summary>
    ''' Rebuilds an existing menu's Controls collection instead of create-time event args, using the
    ''' same list order, id scheme, captions and click-handler choice. Buttons here are created
    ''' without the components container.
    ''' </summary>
    Private Sub ListAllSPSitesInDropDownRibbon_Refresh(ByRef e As AddinExpress.MSO.ADXRibbonMenu, ByVal strName As String, ByVal blnExplorer As Boolean)
        On Error GoTo ErrorHandler

        Dim NewButton As AddinExpress.MSO.ADXRibbonButton = Nothing
        '
        ' Loop through all of our site urls
        '
        '
        'WARNING!!! Do not rearrange the order of these Dim statements!!! This causes
        'CTD in VBA
        'Delete the existing buttons
        e.Controls.Clear()
        Dim objList As issuetrackerhelper.cConfiguredList
        Dim objLists As issuetrackerhelper.cConfiguredLists = objTeamSettings.objConfiguredListsMail
        Dim intSiteCtr As Integer = 0
        On Error GoTo ErrorHandler
        '
        If objLists.DicList.Count > 0 Then

            For Each objList In objLists.DicList.Values
                If objList Is Nothing Then
                    Exit For
                Else
                    intSiteCtr = intSiteCtr + 1
                    Dim strKeyName As String
                    strKeyName = GetKeyFromConfiguredListObject(objList)
                    NewButton = New AddinExpress.MSO.ADXRibbonButton()
                    With NewButton
                        .Caption = GetKeyFromConfiguredListObject(objList)
                        .ImageMso = "AccessListCustom"
                        .Id = strName & CStr(intSiteCtr)
                        .SuperTip = (strKeyName)
                        .Description = ("Raise Trouble Tickets from the selected mails to the SharePoint list '" & objList.ListName & "' under " & objList.ListSiteURL)
                    End With
                    If blnExplorer Then
                        AddHandler NewButton.OnClick, AddressOf ExecuteListsExplorerRibbon
                    Else
                        AddHandler NewButton.OnClick, AddressOf ExecuteListsInspectorRibbon
                    End If

                    e.Controls.Add(NewButton)
                End If

            Next


        End If

        Exit Sub

ErrorHandler:
        Call subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllSPSitesInDropDownRibbon_Refresh", "")


    End Sub

#End Region

End Class
