' Drives the ticket-related Outlook commands of the add-in module. ShowFields inspects one mail
' item and sets the visibility, captions, tooltips and link targets of its explorer, context-menu
' and inspector buttons, then invalidates the explorer ribbon tab. The ticket a mail belongs to is
' read first from the item's TicketID, TicketList and TicketSite fields, and otherwise parsed from
' the subject through a configured prefix code. The lifecycle handlers cache the Outlook
' application, MAPI namespace and version on initialize, create and read the personal and team
' settings on startup complete, and tear down on finalize. ShowFields does nothing until startup
' complete has created objTeamSettings.
Option Explicit On

Imports PeldeNor.TeamIssueTrackerHelper

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Starts from a default state, then overrides it case by case. The default hides the update,
    ''' untag, add-to-ticket and comment buttons, shows the knowledge-base buttons, and shows the
    ''' publish menus only when they hold controls. For example, a mail whose TicketID field is 42
    ''' gets reply-to-caller captions with 42 and no add-reply buttons. A mail without that field
    ''' whose subject yields ID 42 and a mapped prefix code also gets add-reply buttons. Any other
    ''' mail ends with ID 0 and shows the add-to-ticket buttons and publish menus instead.
    ''' </summary>
    Private Sub ShowFields(ByVal ouiItem As Object)
        ' q is always True here, so each "q And blnSettingListConnected" expression reduces to the
        ' connection flag alone.
        Dim q As Boolean
        q = True
10:     On Error GoTo ErrorHandler
20:     If objTeamSettings Is Nothing Then Exit Sub

30:     Dim blnTicketFound As Boolean = False
40:     Dim lngTicketID As Integer = 0
50:     Dim strTempTicketList As String = ""
60:     Dim strTempTicketSite As String = ""
70:     Dim blnUntag As Boolean = False
80:     Dim strTicketURL As String = ""
90:     Dim blnOnlyClose As Boolean = False
100:    Dim blnSupportsAttachments As Boolean = False
110:    Dim blnAllowReject As Boolean = False
120:    Dim objPrefixMapping As cConfiguredList = Nothing

130:    Me.cmdUpdate.Visible = False
140:    Me.cmdUpdateE.Visible = False
150:    Me.cmdUpdateC.Visible = False

160:    Me.cmdConvertToKB.Visible = True
170:    Me.cmdConvertToKBC.Visible = True

180:    Me.cmdReplyWithKB.Visible = True
190:    Me.cmdReplyWithKBC.Visible = True

200:    Me.cmdUnTag.Visible = False
210:    Me.cmdUntagC.Visible = False

220:    Me.cmdAddToIssue.Visible = False

230:    Me.cmdAddToTicketE.Visible = False
240:    Me.cmdAddToTicketC.Visible = False

250:    If Me.dnPublishToE.Controls.Count > 0 Then
260:        Me.dnPublishToE.Visible = True
270:    Else
280:        Me.dnPublishToE.Visible = False
290:    End If
300:    If Me.dnPublishToC.Controls.Count > 0 Then
310:        Me.dnPublishToC.Visible = True
320:    Else
330:        Me.dnPublishToC.Visible = False
340:    End If

350:    Me.cmdKBMenuE.Visible = True


360:    Me.sepMail2E.Visible = True
370:    Me.dnPublishTo.Visible = False
380:    Me.dnPublishTo.Visible = True
390:    If Me.dnPublishTo.Controls.Count > 0 Then
400:        Me.dnPublishTo.Visible = True
410:    Else
420:        Me.dnPublishTo.Visible = False
430:    End If


440:    Me.cmdOpenTicketInSharePoint.Visible = False
450:    Me.cmdAddComment.Visible = False
460:    Me.cmdEditMenuE.Visible = False

470:    Me.cmdReplyToCaller.Visible = False

480:    Me.cmdOpenTicketInSharePointC.Visible = False
490:    Me.cmdAddCommentC.Visible = False
500:    Me.cmdReplyToCallerC.Visible = False

510:    If Not mThreading.IsUnSupportedEmailFormat(ouiItem) Then
            ' Reached when IsUnSupportedEmailFormat returns False; the routine then leaves the
            ' defaults set above in place and returns without invalidating the ribbon tab.
            Exit Sub
        End If

520:    '      Check to see if this is already attached to a ticket
530:    lngTicketID = CInt(mCommonCodes.fncNZ(mRedemption.GetFieldValueFromItem(ouiItem, "TicketID", VariantType.String, False), VariantType.Integer))
540:    If (lngTicketID > 0) Then
550:        blnSupportsAttachments = False

560:        strTempTicketList = Trim(mRedemption.GetFieldValueFromItem(ouiItem, "TicketList", VariantType.String, False))
570:        strTempTicketSite = Trim(mRedemption.GetFieldValueFromItem(ouiItem, "TicketSite", VariantType.String, False))
580:        strTicketURL = mCommonCodes.GetTicketURLToEmbedToMail(lngTicketID, strTempTicketSite, strTempTicketList)

590:        Dim strKey As String = ""
600:        strKey = mVariables.GetKeyName(strTempTicketSite, strTempTicketList)
610:        On Error Resume Next

620:        If Not strKey = "" Then
630:            objPrefixMapping = mVariables.objTeamSettings.GetCommonConfigureListFromKey(strKey)
640:            If Not objPrefixMapping Is Nothing Then
650:                If objPrefixMapping.Mappings.dicList.ContainsKey("Rejected") Then
660:                    blnAllowReject = True
670:                Else
680:                    blnAllowReject = False
690:                End If
700:            End If
710:        End If

720:        blnUntag = False
730:        If mVariables.objTeamSettings.intAllowUntag <> 0 Then
740:            blnUntag = True
750:        End If
760:        Me.dnPublishTo.Visible = False
770:        Me.dnPublishToE.Visible = False
780:        Me.dnPublishToC.Visible = False

790:        blnTicketFound = False
800:        cmdReplyToCallerE.Caption = Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", lngTicketID)
810:        cmdReplyToCallerC.Caption = Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", lngTicketID)
820:        Me.cmdReplyToCaller.Caption = Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", lngTicketID)
830:        Me.cmdReplyToCaller.Visible = True

840:        cmdReplyToCallerC.Visible = True
            ' In this field-tagged branch, the TicketList and TicketSite fields supply the URL and
            ' the configured list whose mappings decide Reject, and the add-reply buttons keep
            ' their hidden default. The On Error Resume Next above stays in force for the rest of
            ' the routine, so later errors are skipped rather than sent to the handler.
            cmdOpenTicketInSharePointC.Visible = q And objTeamSettings.blnSettingListConnected
            Me.cmdOpenTicketInSharePoint.Visible = q And objTeamSettings.blnSettingListConnected
850:    Else
860:        On Error Resume Next
870:        Dim strSubject As String
880:        strSubject = ouiItem.Subject
890:        Err.Clear()
900:        On Error GoTo ErrorHandler

910:        lngTicketID = mCommonCodes.GetIssueID(strSubject)
920:        If lngTicketID > 0 Then
930:            Dim strPrefixCode As String
                'configured list
940:            strPrefixCode = mCommonCodes.GetIssuePrefixCode(strSubject, blnOnlyClose)
950:            If strPrefixCode <> "" Then
960:                On Error Resume Next
970:                objPrefixMapping = mVariables.objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
980:                If Not objPrefixMapping Is Nothing Then
990:                    strTempTicketList = objPrefixMapping.ListName
1000:                   strTempTicketSite = objPrefixMapping.ListSiteURL
1010:                   strTicketURL = mCommonCodes.GetTicketURLToEmbedToMail(lngTicketID, objPrefixMapping.ListSiteURL, objPrefixMapping.ListName)
1020:                   If objPrefixMapping.Mappings.dicList.ContainsKey("Rejected") Then
1030:                       blnAllowReject = True
1040:                   Else
1050:                       blnAllowReject = False
1060:                   End If
1070:               Else
1080:                   lngTicketID = 0
1090:                   GoTo ShowAddToTicket
1100:               End If
                End If
1110:           blnSupportsAttachments = True

1120:           blnUntag = True
1130:           If Not blnOnlyClose And Not objPrefixMapping Is Nothing Then

1140:               Me.cmdUpdate.Caption = LANG_ADD_REPLY_TO_TICKET & lngTicketID
1150:               cmdUpdateE.Caption = LANG_ADD_REPLY_TO_TICKET & lngTicketID

1160:               Me.cmdUpdate.TooltipText = GetSubtitutedCaption(LANG_ADD_REPLY_TO_TICKET_TT, lngTicketID, strTempTicketList, strTempTicketSite)
1170:               cmdUpdateE.SuperTip = GetSubtitutedCaption(LANG_ADD_REPLY_TO_TICKET_TT, lngTicketID, strTempTicketList, strTempTicketSite)

1180:               Me.cmdUpdate.Visible = q And objTeamSettings.blnSettingListConnected
1190:               cmdUpdateE.Visible = q And objTeamSettings.blnSettingListConnected
1200:               cmdUpdateC.Caption = LANG_ADD_REPLY_TO_TICKET & lngTicketID
1210:               cmdUpdateC.SuperTip = GetSubtitutedCaption(LANG_ADD_REPLY_TO_TICKET_TT, lngTicketID, strTempTicketList, strTempTicketSite)
1220:               cmdUpdateC.Visible = q And objTeamSettings.blnSettingListConnected
1230:           Else
1240:               Me.cmdUpdate.Visible = False
1250:               cmdUpdateE.Visible = False
1260:               cmdUpdateC.Visible = False
1270:           End If
1280:           cmdReplyToCallerE.Caption = Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", lngTicketID)
1290:           cmdReplyToCallerC.Caption = Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", lngTicketID)
1300:           Me.cmdReplyToCaller.Caption = Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", lngTicketID)
1310:           Me.cmdReplyToCaller.Visible = True
1320:           cmdReplyToCallerC.Visible = True
1330:           Me.cmdOpenTicketInSharePoint.Visible = q And objTeamSettings.blnSettingListConnected
1340:           cmdOpenTicketInSharePointC.Visible = q And objTeamSettings.blnSettingListConnected
1350:           Me.dnPublishTo.Visible = False
1360:           dnPublishToE.Visible = False
1370:           dnPublishToC.Visible = False
1380:           blnTicketFound = False
1390:           GoTo SetTicketLinks
            End If

' Reached by falling through when the subject holds no ticket ID, or by the jump above when the
' subject's prefix code maps to no configured list; in that case the ID was reset to 0, so the
' later ticket sections are skipped. The publish menus are forced visible here even if they hold
' no controls, overriding the count check made earlier.
ShowAddToTicket:
1400:       Me.cmdAddToIssue.Visible = q And objTeamSettings.blnSettingListConnected
1410:       Me.cmdAddToTicketE.Visible = q And objTeamSettings.blnSettingListConnected
1420:       Me.cmdAddToTicketC.Visible = q And objTeamSettings.blnSettingListConnected

1430:       Me.cmdOpenTicketInSharePoint.Visible = False
1440:       cmdOpenTicketInSharePointC.Visible = False

1450:       Me.dnPublishTo.Visible = True
1460:       dnPublishToE.Visible = True
1470:       dnPublishToC.Visible = True

' Both subject paths and the field branch converge here. The captions and link targets below are
' written even when the ID is 0, giving captions with 0 and an empty URL in Tag and Description;
' the explorer and context open buttons were hidden on that path. A subject with an ID but no
' prefix code also lands here with no list mapping, so its URL stays empty and its add-reply
' buttons stay hidden.
SetTicketLinks:
1490:   End If

1500:   Me.cmdOpenTicketInSharePoint.TooltipText = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER_TT, "[TICKET_ID]", lngTicketID)
1510:   Me.cmdOpenTicketInSharePoint.Caption = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER, "[TICKET_ID]", lngTicketID)
1520:   Me.cmdOpenTicketInSharePoint.Tag = strTicketURL
1530:   Me.cmdOpenTicketInSharePointE.SuperTip = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER_TT, "[TICKET_ID]", lngTicketID)
1540:   Me.cmdOpenTicketInSharePointE.Caption = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER, "[TICKET_ID]", lngTicketID)
1550:   Me.cmdOpenTicketInSharePointE.Description = strTicketURL
1560:   cmdOpenTicketInSharePointC.SuperTip = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER_TT, "[TICKET_ID]", lngTicketID)
1570:   cmdOpenTicketInSharePointC.Caption = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER, "[TICKET_ID]", lngTicketID)
1580:   cmdOpenTicketInSharePointC.Description = strTicketURL


        ' only show the buttons if they are underlined to a ticket
1590:   If blnUntag And lngTicketID > 0 Then
1600:       If objTeamSettings.intAllowUntag Then
1610:           Me.cmdUnTag.Caption = LANG_UNTAG & " #" & lngTicketID
1620:           Me.cmdUnTag.TooltipText = Replace(LANG_UNTAG_TT, "[TICKET_ID]", lngTicketID)
1630:           Me.cmdUnTag.Visible = q And objTeamSettings.blnSettingListConnected
1640:           cmdUntagE.Caption = LANG_UNTAG & " #" & lngTicketID
1650:           cmdUntagE.SuperTip = Replace(LANG_UNTAG_TT, "[TICKET_ID]", lngTicketID)
1660:           cmdUntagC.Caption = LANG_UNTAG & " #" & lngTicketID
1670:           cmdUntagC.SuperTip = Replace(LANG_UNTAG_TT, "[TICKET_ID]", lngTicketID)
                ' Untag needs a positive ID, blnUntag and a nonzero intAllowUntag. In the field
                ' branch blnUntag already equals intAllowUntag <> 0; in the subject branch it is
                ' forced True, so the intAllowUntag test above is what gates it. Only the subject
                ' branch sets blnSupportsAttachments, so the icon-only style below applies just to
                ' subject-matched tickets not flagged by blnOnlyClose.
                cmdUntagE.Visible = q And objTeamSettings.blnSettingListConnected
1680:           cmdUntagC.Visible = q And objTeamSettings.blnSettingListConnected
1690:       End If
1700:       If blnSupportsAttachments And Not blnOnlyClose Then
1710:           Me.cmdUnTag.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIcon
1720:       End If
1730:   End If

1740:   If objTeamSettings.intAllowRejectWorkflow <> 0 And blnAllowReject Then
1750:       cmdRejectE.Visible = True
1760:       Me.cmdRejectC.Visible = True
1770:   Else
1780:       cmdRejectE.Visible = False
1790:       Me.cmdRejectC.Visible = False
1800:   End If
1810:   cmdResolvedC.Visible = False
1820:   If lngTicketID > 0 Then
1830:       cmdResolvedE.Caption = LANG_MARK_RESOLVED & " #" & lngTicketID
1840:       cmdRejectE.Caption = LANG_REJECT & " #" & lngTicketID
1850:       cmdResolvedC.Caption = LANG_MARK_RESOLVED & " #" & lngTicketID
1860:       cmdResolvedC.Visible = True
1870:       cmdRejectC.Caption = LANG_REJECT & " #" & lngTicketID
1880:       Me.cmdAddComment.Caption = LANG_COMMENT_EDIT & lngTicketID
1890:       Me.cmdAddComment.TooltipText = GetSubtitutedCaption(LANG_COMMENT_EDIT_TT, lngTicketID, strTempTicketList, strTempTicketSite)
1900:       Me.cmdAddComment.Visible = q And objTeamSettings.blnSettingListConnected
1910:       Me.cmdEditMenuE.Caption = LANG_EDIT & " " & LANG_TICKET & " #" & lngTicketID
1920:       Me.cmdEditMenuE.Visible = q And objTeamSettings.blnSettingListConnected
1930:       cmdAddCommentE.Caption = LANG_COMMENT_EDIT & lngTicketID
1940:       cmdAddCommentE.SuperTip = GetSubtitutedCaption(LANG_COMMENT_EDIT_TT, lngTicketID, strTempTicketList, strTempTicketSite)
1950:       cmdAddCommentC.Caption = LANG_COMMENT_EDIT & lngTicketID
1960:       cmdAddCommentC.SuperTip = GetSubtitutedCaption(LANG_COMMENT_EDIT_TT, lngTicketID, strTempTicketList, strTempTicketSite)
1970:       cmdAddCommentC.Visible = True
1980:   End If

1990:   objExplorerRibbonTab.Invalidate()
2000:   objPrefixMapping = Nothing
2010:   Exit Sub
' Erl returns the numeric label of the failing line, which is why every statement carries one.
' Only errors raised while On Error GoTo is active arrive here; once either On Error Resume Next
' in the ticket branches runs, it stays in force to the end of the routine.
ErrorHandler:
2020:   subGlobalErrorHandler(Err, Erl(), "Addin.ShowFields", "")
    End Sub

    ''' <summary>
    ''' Runs teardown in a fixed order, subEnd before subEndClientAddin.
    ''' </summary>
    Private Sub AddinModule_AddinFinalize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinFinalize
        ' Resume Next lets subEndClientAddin run even when subEnd fails, and keeps any error from
        ' escaping to the host during shutdown.
        On Error Resume Next
10:     subEnd()
20:     subEndClientAddin()
        ' Clears any error recorded by either call, so none is left pending when the handler
        ' returns.
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Caches the current instance, the Outlook application, its MAPI namespace and its version in
    ''' shared variables, then loads the language phrases. Settings are not created here;
    ''' objTeamSettings stays Nothing until startup complete, so ShowFields returns at once if
    ''' called before then.
    ''' </summary>
    Private Sub AddinModule_AddinInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinInitialize
20:     On Error GoTo ErrorHandler

30:     objAddinInstance = CurrentInstance
40:     oua = Me.OutlookApp
50:     ounCurrNameSpace = Me.OutlookApp.GetNamespace("MAPI")

70:     intOutlookVersion = OutlookVersion2(Me.OutlookApp)
80:     mGenericLang.InitializeLanguagePhrases()

90:     Exit Sub

' Reports under the name Main.AddinModule_AddinInitialize. A failure skips the remaining steps, so
' a namespace error, for example, leaves the version and phrases unset.
ErrorHandler:
100:    subGlobalErrorHandler(Err, Erl(), "Main.AddinModule_AddinInitialize", "")
    End Sub

    ''' <summary>
    ''' Creates and reads the personal settings, then the team settings from the local cache, before
    ''' showing the silent form and enabling its startup timer. Both settings objects therefore
    ''' already exist when the timer is enabled. TopMost is set before Show.
    ''' </summary>
    Private Sub AddinModule_AddinStartupComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinStartupComplete
50:     On Error GoTo ErrorHandler

3001:   objMySettings = New cMySettings
3101:   objMySettings.ReadSettings()

140:    objTeamSettings = New cTeamSettings
150:    objTeamSettings.ReadSettingsFromLocalCache()

60:     fSilentForm.TopMost = True
70:     fSilentForm.Show()
80:     fSilentForm.timerStartup.Enabled = True
90:     Exit Sub
' Any failure above jumps here. If reading settings fails, the silent form is neither shown nor
' its timer enabled, though any settings object created before the failure stays assigned.
ErrorHandler:
100:    subGlobalErrorHandler(Err, Erl(), "Main.AddinModule_AddinStartupComplete", "")
    End Sub

End Class
