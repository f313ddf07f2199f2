' Partial AddinModule code that configures the Outlook ribbon and context-menu items of the ticket
' add-in and keeps them in step with the mail item being viewed. OnRibbonBeforeCreate reads
' placement flags from the registry into module-level fields. It uses them to position the context
' items and the explorer group, and NewInspector later reads the inspector placement fields again.
' When an inspector opens on a supported message, NewInspector sets the static captions, fills the
' publish popup with SharePoint sites and then calls ShowFieldsInspector. ShowFieldsInspector
' resolves the ticket for that item and shows, hides or relabels each command. Errors in every
' handler go to subGlobalErrorHandler with the numeric line label from Erl().
Imports AddinExpress.MSO
Imports AddinExpress.OL

Imports PeldeNor.TeamIssueTrackerHelper

Imports Microsoft.Office.Interop.Outlook
Imports System.Windows.Forms.Application

Partial Public Class AddinModule
    Inherits ADXAddinModule

#Region "Form and Commandbar ribbons"

    ''' <summary>
    ''' Each registry read returns a string that CInt converts, defaulting to "0" except the
    ''' context-menu flag, which defaults to "1". When intContextMenuOnTop is nonzero, every context
    ''' item and separator is inserted before the built-in "Copy" entry. With no dedicated explorer
    ''' tab, the group joins the built-in TabMail tab. A placement of 0 puts it before GroupMailNew,
    ''' and any other value clears InsertBeforeIdMso so the group is appended. With a dedicated tab,
    ''' IdMso is cleared so the tab becomes a custom one. For example, dedicated=1 and placement=0
    ''' places the custom tab before TabMail. Both group captions include fncAppVersion().
    ''' </summary>
    Private Sub AddinModule_OnRibbonBeforeCreate(sender As Object, ribbonId As String) Handles Me.OnRibbonBeforeCreate
10:         On Error GoTo ErrorHandler

20:         InspectorRibbonPlacement = CInt(mCommonCodes.ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0"))
30:         intUseDedicatedRibbonTabInspector = CInt(mCommonCodes.ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0"))
40:         intUseDedicatedRibbonTabExplorer = CInt(mCommonCodes.ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0"))
50:         ExplorerRibbonPlacement = CInt(mCommonCodes.ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0"))

60:         ContextMenuOnTop = CInt(mCommonCodes.ReadSettingFromRegistry("", "intContextMenuOnTop", "1"))
70:         If ContextMenuOnTop Then
80:             cmdSepContext1.InsertBeforeId = "Copy"
90:             dnPublishToC.InsertBeforeId = "Copy"
100:            cmdAddToTicketC.InsertBeforeId = "Copy"
110:            cmdUpdateC.InsertBeforeId = "Copy"
120:            cmdAddCommentC.InsertBeforeId = "Copy"
130:            cmdReplyToCallerC.InsertBeforeId = "Copy"
140:            cmdOpenTicketInSharePointC.InsertBeforeId = "Copy"
150:            cmdUntagC.InsertBeforeId = "Copy"
160:            cmdResolvedC.InsertBeforeId = "Copy"
170:            cmdRejectC.InsertBeforeId = "Copy"
180:            cmdSepContext2.InsertBeforeId = "Copy"
190:            cmdConvertToKBC.InsertBeforeId = "Copy"
200:            cmdReplyWithKBC.InsertBeforeId = "Copy"
210:            cmdSepContext3.InsertBeforeId = "Copy"
220:        End If

230:        If intUseDedicatedRibbonTabExplorer = 0 Then
240:            objExplorerRibbonTab.IdMso = "TabMail"
250:            If ExplorerRibbonPlacement = 0 Then
260:                objExplorerRibbonTabGroup.InsertBeforeIdMso = "GroupMailNew"
270:            Else
280:                objExplorerRibbonTabGroup.InsertBeforeIdMso = ""
290:            End If
300:        Else
310:            objExplorerRibbonTab.IdMso = ""
320:            If ExplorerRibbonPlacement = 0 Then
330:                objExplorerRibbonTab.InsertBeforeIdMso = "TabMail"
340:            Else
350:                objExplorerRibbonTab.InsertBeforeIdMso = ""
360:            End If
370:        End If

380:
390:        objExplorerRibbonTabGroup.Caption = "Team Issue Tracker (" & fncAppVersion() & ")"
400:        RibbonInspectorTabGroup.Caption = "Team Issue Tracker (" & fncAppVersion() & ")"
410:
420:        Exit Sub

' Erl() returns the last numeric line label passed, so the labels must stay in place for the
' report to locate the failure; the handler reports and then leaves the sub.
ErrorHandler:
430:        Call subGlobalErrorHandler(Err, Erl(), "AddinModule_OnRibbonBeforeCreate", "")
    End Sub

    ''' <summary>
    ''' The method first resets the inspector commands to a baseline. It then takes one of two
    ''' paths: a TicketID field above 0 marks a tagged item, and the list and site come from its
    ''' fields. Otherwise the subject is parsed for an issue ID and a prefix code that selects a
    ''' configured list. For example, a subject giving ID 42 on a non-initial version shows "add
    ''' reply" commands labelled with 42. It also sets the untag captions but hides cmdUnTagIC,
    ''' because direct replies are allowed. Reject shows only when intAllowRejectWorkflow is nonzero
    ''' and the list mappings contain "Rejected". The method ends by invalidating the inspector tab
    ''' so the ribbon redraws with these values.
    ''' </summary>
    Private Sub ShowFieldsInspector(ByVal ouiItem As Object)
        ' Declared before error handling starts and never changed here, so every "enabled And
        ' connected" visibility test reduces to objTeamSettings.blnSettingListConnected. The
        ' method continues past the format check only when IsUnSupportedEmailFormat returns True.
        Dim blnSharePointEnabled As Boolean = True

10:         On Error GoTo ErrorHandler

20:         Dim blnUseSubfolderInitialStore As Boolean = False
30:         Dim intTicketID As Integer = 0
40:         Dim strTicketList As String = ""
50:         Dim strTicketSite As String = ""
60:         Dim blnAllowUntag As Boolean = False
70:         Dim strTicketURL As String = ""
80:         Dim blnIsInitialVersion As Boolean = False
90:         Dim blnAllowInsetDirectReply As Boolean = False
100:        Dim blnShowRejected As Boolean = False
110:
120:        If objTeamSettings Is Nothing Then Exit Sub

130:        If cmdAddToTicketI Is Nothing Then Exit Sub

140:        cmdUpdateI.Visible = False
150:        cmdUpdateIC.Visible = False
160:        cmdConvertToKBI.Visible = True
170:        cmdConvertToKBIC.Visible = True
180:        cmdReplyWithKBI.Visible = True
190:        cmdReplyWithKBIC.Visible = True
200:        cmdUpdateIC.Visible = False
210:        cmdUnTagIC.Visible = False
220:        cmdAddToIssueIC.Visible = False
230:        If dnPublishToI.Controls.Count > 0 Then
240:            dnPublishToI.Visible = True
250:        Else
260:            dnPublishToI.Visible = False
270:        End If
280:        If dnPublishToIC.Controls.Count > 0 Then
290:            dnPublishToIC.Visible = True
300:        Else
310:            dnPublishToIC.Visible = False
320:        End If
330:        cmdOpenTicketInSharePointIC.Visible = False
340:        cmdEditMenuI.Visible = False

350:        cmdAddCommentIC.Visible = False

360:        cmdReplyToCallerIC.Visible = False

370:        If IsUnSupportedEmailFormat(ouiItem) = False Then Exit Sub

380:        Dim objConfigList As cConfiguredList
390:        intTicketID = mCommonCodes.fncNZ(GetFieldValueFromItem(ouiItem, "TicketID", VariantType.String, False), VariantType.Integer)

400:        If intTicketID > 0 Then
410:            blnAllowInsetDirectReply = False

420:            strTicketList = Trim(CStr(GetFieldValueFromItem(ouiItem, "TicketList", VariantType.String, False)))
430:            strTicketSite = Trim(CStr(GetFieldValueFromItem(ouiItem, "TicketSite", VariantType.String, False)))

440:            strTicketURL = GetTicketURLToEmbedToMail(intTicketID, strTicketSite, strTicketList)
450:            Dim strKeyName As String = ""
460:            strKeyName = GetKeyName(strTicketSite, strTicketList)
470:            On Error Resume Next
480:            If strKeyName <> "" Then
490:                objConfigList = objTeamSettings.GetCommonConfigureListFromKey(strKeyName)
500:                If Not objConfigList Is Nothing Then
510:                    If objConfigList.Mappings.dicList.ContainsKey("Rejected") = True Then
520:                        blnShowRejected = True
530:                    Else
540:                        blnShowRejected = False
550:                    End If
560:                End If
570:            End If

580:            blnAllowUntag = False

590:            cmdOpenTicketInSharePointIC.Visible = blnSharePointEnabled And objTeamSettings.blnSettingListConnected
600:            If objTeamSettings.intAllowUntag <> 0 Then
610:                blnAllowUntag = True
620:            End If
630:            dnPublishToI.Visible = False
640:            dnPublishToIC.Visible = False

650:            blnUseSubfolderInitialStore = False

660:            cmdReplyToCallerI.Caption = Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", intTicketID)
670:            cmdReplyToCallerIC.Caption = Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", intTicketID)
680:            cmdReplyToCallerIC.Visible = True
690:        Else
700:            On Error Resume Next
710:            Dim strSubject As String
720:            strSubject = CStr(ouiItem.Subject)
730:            Err.Clear()
740:            On Error GoTo ErrorHandler
750:            intTicketID = GetIssueID(strSubject)
760:            If intTicketID > 0 Then
770:                blnAllowInsetDirectReply = True
780:                blnAllowUntag = True

790:                Dim strIssuePrefixCode As String
800:                strIssuePrefixCode = GetIssuePrefixCode(strSubject, blnIsInitialVersion)
810:                If strIssuePrefixCode <> "" Then
820:                    On Error Resume Next
830:                    objConfigList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strIssuePrefixCode)
840:                    If objConfigList Is Nothing = False Then
850:                        strTicketList = objConfigList.ListName
860:                        strTicketSite = objConfigList.ListSiteURL
870:                        strTicketURL = GetTicketURLToEmbedToMail(intTicketID, objConfigList.ListSiteURL, objConfigList.ListName)
880:                        If objConfigList.Mappings.dicList.ContainsKey("Rejected") = True Then
890:                            blnShowRejected = True
900:                        Else
910:                            blnShowRejected = False
920:                        End If
930:                    End If
940:                End If
950:                If blnIsInitialVersion = False Then
960:                    cmdUpdateI.Caption = LANG_ADD_REPLY_TO_TICKET & CStr(intTicketID)
970:                    cmdUpdateIC.Caption = LANG_ADD_REPLY_TO_TICKET & CStr(intTicketID)
980:                    cmdUpdateIC.TooltipText = GetSubtitutedCaption(LANG_ADD_REPLY_TO_TICKET_TT, intTicketID, strTicketList, strTicketSite)
990:                    cmdUpdateI.SuperTip = GetSubtitutedCaption(LANG_ADD_REPLY_TO_TICKET_TT, intTicketID, strTicketList, strTicketSite)
1000:                   cmdUpdateI.Visible = blnSharePointEnabled And objTeamSettings.blnSettingListConnected
1010:                   cmdUpdateIC.Visible = blnSharePointEnabled And objTeamSettings.blnSettingListConnected
1020:               Else
1030:                   cmdUpdateI.Visible = False
1040:                   cmdUpdateIC.Visible = False
1050:               End If
1060:               cmdReplyToCallerI.Caption = Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", intTicketID)
1070:               cmdReplyToCallerIC.Caption = Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", intTicketID)
1080:               cmdReplyToCallerIC.Visible = True


1090:               cmdOpenTicketInSharePointIC.Visible = blnSharePointEnabled And objTeamSettings.blnSettingListConnected
1100:               dnPublishToI.Visible = False
1110:               dnPublishToIC.Visible = False

1120:               blnUseSubfolderInitialStore = False

1130:           Else
1140:               cmdAddToIssueIC.Visible = blnSharePointEnabled And objTeamSettings.blnSettingListConnected
1150:               cmdOpenTicketInSharePointIC.Visible = False

1160:               dnPublishToI.Visible = True
1170:               dnPublishToIC.Visible = True


1180:           End If
1190:       End If

1200:       cmdOpenTicketInSharePointIC.TooltipText = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER_TT, "[TICKET_ID]", intTicketID)
1210:       cmdOpenTicketInSharePointIC.Caption = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER, "[TICKET_ID]", intTicketID)
1220:       cmdOpenTicketInSharePointIC.Tag = strTicketURL
1230:       cmdOpenTicketInSharePointI.SuperTip = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER_TT, "[TICKET_ID]", intTicketID)
1240:       cmdOpenTicketInSharePointI.Caption = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER, "[TICKET_ID]", intTicketID)
1250:       cmdOpenTicketInSharePointI.Description = strTicketURL

1260:       If blnAllowUntag And intTicketID > 0 Then
1270:           If objTeamSettings.intAllowUntag <> 0 Then
1280:               cmdUnTagIC.Caption = LANG_UNTAG & " #" & CStr(intTicketID)
1290:               cmdUnTagIC.TooltipText = Replace(LANG_UNTAG_TT, "[TICKET_ID]", intTicketID)
1300:               cmdUnTagIC.Visible = blnSharePointEnabled And objTeamSettings.blnSettingListConnected
1310:               cmdUntagI.Caption = LANG_UNTAG & " #" & CStr(intTicketID)
1320:               cmdUntagI.SuperTip = Replace(LANG_UNTAG_TT, "[TICKET_ID]", intTicketID)
1330:           End If
1340:           If blnAllowInsetDirectReply And blnIsInitialVersion = False Then
1350:               cmdUnTagIC.Visible = False
1360:           End If

1370:       End If

1380:       If intTicketID > 0 Then
1390:           cmdResolvedI.Caption = LANG_MARK_RESOLVED & " #" & CStr(intTicketID)
1400:           cmdRejectI.Caption = LANG_REJECT & " #" & CStr(intTicketID)
1410:           cmdAddCommentIC.Caption = LANG_COMMENT_EDIT & CStr(intTicketID)
1420:           cmdAddCommentIC.TooltipText = GetSubtitutedCaption(LANG_COMMENT_EDIT_TT, intTicketID, strTicketList, strTicketSite)
1430:           cmdAddCommentIC.Visible = blnSharePointEnabled And objTeamSettings.blnSettingListConnected

1440:           cmdAddCommentI.Caption = LANG_COMMENT_EDIT & " #" & CStr(intTicketID)
1450:           cmdAddCommentI.SuperTip = GetSubtitutedCaption(LANG_COMMENT_EDIT_TT, intTicketID, strTicketList, strTicketSite)
1460:           cmdEditMenuI.Caption = LANG_EDIT & " " & LANG_TICKET & " #" & CStr(intTicketID)
1470:           cmdEditMenuI.SuperTip = GetSubtitutedCaption(LANG_COMMENT_EDIT_TT, intTicketID, strTicketList, strTicketSite)
1480:           cmdEditMenuI.Visible = blnSharePointEnabled And objTeamSettings.blnSettingListConnected
1490:       End If

1500:       If objTeamSettings.intAllowRejectWorkflow <> 0 And blnShowRejected = True Then
1510:           cmdRejectI.Visible = True
1520:       Else
1530:           cmdRejectI.Visible = False
1540:       End If

1550:       Me.RibbonInspectorTab.Invalidate()

1560:       objConfigList = Nothing

1570:       Exit Sub
' Only errors raised while On Error GoTo is active reach this handler. The tagged-item path
' switches to Resume Next at label 470 and never switches back, so later errors on that path are
' passed over. The subject path does the same when a prefix code is found.
ErrorHandler:
1580:       Call subGlobalErrorHandler(Err, Erl(), "Addin.ShowFieldsInspector", "")
    End Sub

    ''' <summary>
    ''' Fills the three placeholders of a language template. For example, "Comment on [TICKET_ID] in
    ''' [LIST_NAME]" with 42 and "Issues" becomes "Comment on 42 in Issues". Any placeholder missing
    ''' from the template is simply left out, and unknown tokens stay as they are.
    ''' </summary>
    Private Function GetSubtitutedCaption(strRaw As String, ByVal TicketID As Integer, ByVal strListName As String, ByVal strSiteURL As String) As String
        ' The integer ticket ID is turned into text implicitly when passed to Replace.
        Dim strNew As String = Replace(strRaw, "[TICKET_ID]", TicketID)
        strNew = Replace(strNew, "[LIST_NAME]", strListName)
        ' [LIST_URL] receives the site URL passed in, not the per-ticket URL built by
        ' GetTicketURLToEmbedToMail.
        strNew = Replace(strNew, "[LIST_URL]", strSiteURL)
        Return strNew
    End Function

    ''' <summary>
    ''' Runs for every opened inspector, but only items whose upper-cased MessageClass passes
    ''' IsSupportedMailMessageClass are set up. Without a dedicated inspector tab, the group goes
    ''' into the built-in TabReadMessage tab. With placement 0 it sits before GroupRespond when
    ''' OutlookVersion() is 12 or more, and before GroupMailDelete otherwise. For example, version
    ''' 16 with placement 0 gives GroupRespond. With a dedicated tab, the tab and group anchors are
    ''' left as they already are.
    ''' </summary>
    Private Sub adxOutlookEvents_NewInspector(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.NewInspector

10:         On Error GoTo ErrorHandler
20:         Dim strType As String
        ' The item is late bound, so MessageClass and, later, Subject are resolved at run time; an
        ' item lacking MessageClass raises an error that goes to the handler.
        Dim ouiItem As Object
30:         ouiItem = inspector.CurrentItem

40:         If Not (ouiItem Is Nothing) Then
50:             strType = UCase(ouiItem.MessageClass)
60:             If IsSupportedMailMessageClass(strType) Then
70:                 If intUseDedicatedRibbonTabInspector = 0 Then
80:                     RibbonInspectorTab.IdMso = "TabReadMessage"
90:                     If InspectorRibbonPlacement = 0 Then
100:                        If OutlookVersion() >= 12 Then
110:                            RibbonInspectorTabGroup.InsertBeforeIdMso = "GroupRespond"
120:                        Else
130:                            RibbonInspectorTabGroup.InsertBeforeIdMso = "GroupMailDelete"
140:                        End If
150:                    Else
160:                        RibbonInspectorTabGroup.InsertBeforeIdMso = ""
170:                    End If
180:                End If

                ' Captions are reassigned from the language constants on each open. The popup is
                ' filled before ShowFieldsInspector is called, because that method reads
                ' dnPublishToIC.Controls.Count to decide whether the popup is visible.
                dnPublishToI.Caption = LANG_RAISE_TICKET_IN
190:                dnPublishToIC.Caption = LANG_RAISE_TICKET_IN
200:                dnPublishToI.SuperTip = LANG_RAISE_TO_TT
210:                dnPublishToIC.TooltipText = LANG_RAISE_TO_TT

220:                cmdNewIssueI.Caption = LANG_NEW_EMPTY_TICKET
230:                cmdNewIssueIC.Caption = LANG_NEW_EMPTY_TICKET
240:                cmdNewKBI.Caption = LANG_NEW_KB
250:                cmdNewKBIC.Caption = LANG_NEW_KB
260:                cmdConvertToKBI.Caption = LANG_CONVERT_TO_KB
270:                cmdConvertToKBIC.Caption = LANG_CONVERT_TO_KB
280:                cmdReplyWithKBI.Caption = LANG_REPLY_WITH_KB
290:                cmdReplyWithKBIC.Caption = LANG_REPLY_WITH_KB
300:                cmdAddToTicketI.Caption = LANG_ADD_TO_TICKET
310:                cmdAddToIssueIC.Caption = LANG_ADD_TO_TICKET


320:                ListAllSPSitesInCommandBarPopup(dnPublishToIC, "cmdCommandButtonSPListI", False)
330:                ShowFieldsInspector(ouiItem)
340:            End If

            ' Released for any non-Nothing item, supported or not, after ShowFieldsInspector has
            ' finished with it; a jump to the handler leaves this call unreached.
            ReleaseCOM(ouiItem)
350:        End If
360:        Exit Sub
' Reports under the "Addin.NewInspector" tag with the label of the failing step.
ErrorHandler:
370:        Call subGlobalErrorHandler(Err, Erl(), "Addin.NewInspector", "")
    End Sub

#End Region
End Class
