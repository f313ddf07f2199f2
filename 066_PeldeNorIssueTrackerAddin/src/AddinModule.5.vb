' Sets up and drives the issue-tracking ribbon and context-menu commands of an Outlook add-in
' built on Add-in Express. ShowFields inspects the selected item and toggles and captions paired
' explorer ("E") and context ("C") controls, then invalidates the ribbon tab. AddinInitialize
' captures the Outlook application, MAPI namespace, version and language phrases.
' AddinStartupComplete then loads personal and team settings and starts fSilentForm's startup
' timer. ShowFields returns at once while objTeamSettings is Nothing, so no command state is
' computed until startup completion has built it.
Imports AddinExpress.MSO
Imports PeldeNor.IssueTrackerHelper
Imports Microsoft.VisualBasic.ControlChars
Partial Public Class AddinModule
    Inherits ADXAddinModule

#Region " Component Designer generated code "

#End Region

    ''' <summary>
    ''' Recomputes command state for ouiItem in three stages. First it resets to an un-ticketed
    ''' default: update, add-to-ticket, untag, edit and open are hidden, and each publish drop-down
    ''' shows only if it has child controls. Next it looks for a ticket. A TicketID field above 0
    ''' means the list name and site come from the item's own fields. Otherwise the ticket number
    ''' and prefix code are parsed from the subject, and the prefix selects the configured list.
    ''' Last, shared code captions and shows the open, untag, reject, resolve, edit and comment
    ''' commands for the ticket found.
    ''' </summary>
    Private Sub ShowFields(ByVal ouiItem As Object)
        ' Nothing in this method sets this to False, so every "(blnVisible) And
        ' blnSettingListConnected" reduces to whether the settings list is connected.
        Dim blnVisible As Boolean = True
10:     On Error GoTo subError
20:     If objTeamSettings Is Nothing Then Exit Sub

30:     Dim blnUnTicketedEmail As Boolean = False
40:     Dim intTicketID As Integer = 0
50:     Dim strTicketListName As String = ""
60:     Dim strTicketListSite As String = ""
70:     Dim blnAllowUntag As Boolean = False
80:     Dim ticketURLTooltip As String = ""
90:     Dim blnIsAttachmentAllowed As Boolean = False
100:    Dim blnIsRejectedStatusAvailableInList As Boolean = False
110:    Dim blnMultiTicketEmailThread As Boolean = False
120:    Dim objCurrInstance As cConfiguredList = Nothing

140:    cmdUpdateE.Visible = False
150:    cmdUpdateC.Visible = False

170:    cmdConvertToKBC.Visible = True

190:    cmdReplyWithKBC.Visible = True

210:    cmdUntagC.Visible = False
230:    cmdAddToTicketE.Visible = False

240:    cmdAddToTicketC.Visible = False

250:    If dnPublishToE.Controls.Count > 0 Then
260:        dnPublishToE.Visible = True
270:    Else
280:        dnPublishToE.Visible = False
290:    End If
300:    If dnPublishToC.Controls.Count > 0 Then
310:        dnPublishToC.Visible = True
320:    Else
330:        dnPublishToC.Visible = False
340:    End If
350:    cmdKBMenuE.Visible = True
360:    sepMail2E.Visible = True

460:    cmdEditMenuE.Visible = False

480:    cmdOpenTicketInSharePointC.Visible = False
490:    cmdAddCommentC.Visible = False
500:    cmdReplyToCallerC.Visible = False
510:    If IsUnSupportedEmailFormat(ouiItem) = False Then Exit Sub
530:    intTicketID = fncNZ(GetFieldValueFromItem(ouiItem, "TicketID", VariantType.String, False), VariantType.Integer)
540:    If intTicketID > 0 Then
            ' TICKET IS AVAILABLE
550:        blnIsAttachmentAllowed = False
560:        strTicketListName = Trim(GetFieldValueFromItem(ouiItem, "TicketList", VariantType.String, False))
570:        strTicketListSite = Trim(GetFieldValueFromItem(ouiItem, "TicketSite", VariantType.String, False))
            ' Get the URL of the ticket
580:        ticketURLTooltip = GetTicketURLToEmbedToMail(intTicketID, strTicketListSite, strTicketListName)
590:        Dim strKey As String = ""
600:        strKey = GetKeyName(strTicketListSite, strTicketListName)
610:        On Error Resume Next


620:        If strKey <> "" Then
630:            objCurrInstance = objTeamSettings.GetCommonConfigureListFromKey(strKey)
640:            If objCurrInstance IsNot Nothing Then
650:                If objCurrInstance.Mappings.dicList.ContainsKey("Rejected") = True Then
660:                    blnIsRejectedStatusAvailableInList = True
670:                Else
680:                    blnIsRejectedStatusAvailableInList = False
690:                End If
700:            End If
710:        End If

720:        blnAllowUntag = False
730:        If objTeamSettings.intAllowUntag Then
740:            blnAllowUntag = True
750:        End If
770:        dnPublishToE.Visible = False
780:        dnPublishToC.Visible = False
790:        blnUnTicketedEmail = False
800:        cmdReplyToCallerE.Caption = Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", intTicketID)
810:        cmdReplyToCallerC.Caption = Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", intTicketID)
840:        cmdReplyToCallerC.Visible = True
            ' In the stored-TicketID path, the update commands stay hidden and only reply and open
            ' are offered. On Error Resume Next from the key lookup is still active here, so a
            ' failure in this branch is skipped rather than reaching subError.
            cmdOpenTicketInSharePointC.Visible = (blnVisible) And objTeamSettings.blnSettingListConnected
850:    Else
            ' TICKET IS NOT AVAILABLE
860:        On Error Resume Next
880:        Dim strItemSubject As String = ouiItem.Subject
            ' -------------- Check Threading -------------
890:        Err.Clear()
900:        On Error GoTo subError

910:        intTicketID = GetIssueID(strItemSubject)
920:        If intTicketID > 0 Then
                '   Initialize Prefix based settings
940:            Dim strPrefixCode As String = GetIssuePrefixCode(strItemSubject, blnMultiTicketEmailThread)
950:            If strPrefixCode <> "" Then
960:                On Error Resume Next
970:                objCurrInstance = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
980:                If objCurrInstance IsNot Nothing Then

990:                    strTicketListName = objCurrInstance.ListName
1000:                   strTicketListSite = objCurrInstance.ListSiteURL
                        ' Get the URL of the ticket
1010:                   ticketURLTooltip = GetTicketURLToEmbedToMail(intTicketID, objCurrInstance.ListSiteURL, objCurrInstance.ListName)
1020:                   If objCurrInstance.Mappings.dicList.ContainsKey("Rejected") = True Then
1030:                       blnIsRejectedStatusAvailableInList = True
1040:                   Else
1050:                       blnIsRejectedStatusAvailableInList = False
1060:                   End If
1070:               Else
1080:                   intTicketID = 0
1090:                   GoTo PassHere
1100:               End If
                End If
1110:           blnIsAttachmentAllowed = True
1120:           blnAllowUntag = True
1130:           If blnMultiTicketEmailThread = False And objCurrInstance IsNot Nothing Then
1150:               cmdUpdateE.Caption = LANG_ADD_REPLY_TO_TICKET & intTicketID
1170:               cmdUpdateE.SuperTip = GetSubtitutedCaption(LANG_ADD_REPLY_TO_TICKET_TT, intTicketID, strTicketListName, strTicketListSite)
1190:               cmdUpdateE.Visible = (blnVisible) And objTeamSettings.blnSettingListConnected
1200:               cmdUpdateC.Caption = LANG_ADD_REPLY_TO_TICKET & intTicketID
1210:               cmdUpdateC.SuperTip = GetSubtitutedCaption(LANG_ADD_REPLY_TO_TICKET_TT, intTicketID, strTicketListName, strTicketListSite)
1220:               cmdUpdateC.Visible = (blnVisible) And objTeamSettings.blnSettingListConnected
1230:           Else
1250:               cmdUpdateE.Visible = False
1260:               cmdUpdateC.Visible = False
1270:           End If
1280:           cmdReplyToCallerE.Caption = Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", intTicketID)
1290:           cmdReplyToCallerC.Caption = Replace(LANG_REPLY_TO_CALLER_OF_TICKET, "[TICKET_ID]", intTicketID)
1320:           cmdReplyToCallerC.Visible = True
1340:           cmdOpenTicketInSharePointC.Visible = (blnVisible) And objTeamSettings.blnSettingListConnected
1360:           dnPublishToE.Visible = False
1370:           dnPublishToC.Visible = False

1380:           blnUnTicketedEmail = False
1390:       Else
' Reached when the subject yields no ticket number, or by GoTo when a non-empty prefix code
' matches no configured list (intTicketID is reset to 0 first). A ticket number with an empty
' prefix code does not come here: objCurrInstance stays Nothing, so reply and open appear but the
' update commands are hidden. With intTicketID at 0, the later ticket-specific captions and untag
' are skipped.
PassHere:
1410:           cmdAddToTicketE.Visible = (blnVisible) And objTeamSettings.blnSettingListConnected
1420:           cmdAddToTicketC.Visible = (blnVisible) And objTeamSettings.blnSettingListConnected
1440:           cmdOpenTicketInSharePointC.Visible = False
1460:           dnPublishToE.Visible = True
1470:           dnPublishToC.Visible = True
1480:       End If
1490:   End If

1530:   cmdOpenTicketInSharePointE.SuperTip = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER_TT, "[TICKET_ID]", intTicketID)
1540:   cmdOpenTicketInSharePointE.Caption = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER, "[TICKET_ID]", intTicketID)
1550:   cmdOpenTicketInSharePointE.Description = ticketURLTooltip


1560:   cmdOpenTicketInSharePointC.SuperTip = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER_TT, "[TICKET_ID]", intTicketID)
1570:   cmdOpenTicketInSharePointC.Caption = Replace(LANG_OPEN_TICKET_IN_WEBBROWSER, "[TICKET_ID]", intTicketID)
1580:   cmdOpenTicketInSharePointC.Description = ticketURLTooltip
1590:   If blnAllowUntag = True And intTicketID > 0 Then
1600:       If objTeamSettings.intAllowUntag Then
1640:           cmdUntagE.Caption = LANG_UNTAG & " #" & intTicketID
1650:           cmdUntagE.SuperTip = Replace(LANG_UNTAG_TT, "[TICKET_ID]", intTicketID)

1660:           cmdUntagC.Caption = LANG_UNTAG & " #" & intTicketID
1670:           cmdUntagC.SuperTip = Replace(LANG_UNTAG_TT, "[TICKET_ID]", intTicketID)

                ' Untag needs three things: blnAllowUntag (copied from intAllowUntag for stored
                ' tickets, forced True for subject-parsed ones), a ticket ID above 0, and
                ' intAllowUntag checked again. For example, subject-parsed ticket 42 with
                ' intAllowUntag 0 passes the outer test but not the inner one, so untag is not
                ' shown. When it does show, the caption reads LANG_UNTAG & " #42".
                cmdUntagE.Visible = (blnVisible) And objTeamSettings.blnSettingListConnected
1680:           cmdUntagC.Visible = (blnVisible) And objTeamSettings.blnSettingListConnected
1690:       End If
1700:       If blnIsAttachmentAllowed And Not blnMultiTicketEmailThread Then
1730:       End If
        End If

1740:   If objTeamSettings.intAllowRejectWorkflow And blnIsRejectedStatusAvailableInList = True Then
1750:       cmdRejectE.Visible = True
1760:       cmdRejectC.Visible = True
1770:   Else
1780:       cmdRejectE.Visible = False
1790:       cmdRejectC.Visible = False
1800:   End If

1810:   cmdResolvedC.Visible = False
1820:   If intTicketID > 0 Then
1830:       cmdResolvedE.Caption = LANG_MARK_RESOLVED & " #" & intTicketID
1840:       cmdRejectE.Caption = LANG_REJECT & " #" & intTicketID
1850:       cmdResolvedC.Caption = LANG_MARK_RESOLVED & " #" & intTicketID
1860:       cmdResolvedC.Visible = True
1870:       cmdRejectC.Caption = LANG_REJECT & " #" & intTicketID
1910:       cmdEditMenuE.Caption = LANG_EDIT & " " & LANG_TICKET & " #" & intTicketID
1920:       cmdEditMenuE.Visible = (blnVisible) And objTeamSettings.blnSettingListConnected

1930:       cmdAddCommentE.Caption = LANG_COMMENT_EDIT & intTicketID
1940:       cmdAddCommentE.SuperTip = GetSubtitutedCaption(LANG_COMMENT_EDIT_TT, intTicketID, strTicketListName, strTicketListSite)
1950:       cmdAddCommentC.Caption = LANG_COMMENT_EDIT & intTicketID
1960:       cmdAddCommentC.SuperTip = GetSubtitutedCaption(LANG_COMMENT_EDIT_TT, intTicketID, strTicketListName, strTicketListSite)
1970:       cmdAddCommentC.Visible = True

1980:   End If
1990:   objExplorerRibbonTab.Invalidate()
2000:   objCurrInstance = Nothing
2010:   Exit Sub
' Reports the failure with Erl, the numbered label of the failing statement, and the routine name.
' objExplorerRibbonTab.Invalidate is not reached on this path.
subError:
2020:   subGlobalErrorHandler(Err, Erl, "Addin.ShowFields", "")
    End Sub

    ''' <summary>
    ''' Shutdown hook that runs subEnd and then subEndClientAddin.
    ''' </summary>
    Private Sub AddinModule_AddinFinalize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinFinalize
        ' With Resume Next, subEndClientAddin still runs if subEnd raises.
        On Error Resume Next
10:     Call subEnd()
20:     Call subEndClientAddin()
    End Sub

    ''' <summary>
    ''' Runs before startup completes and stores the shared Outlook objects: the add-in instance,
    ''' the typed Application, the MAPI namespace and the version. Language phrases are initialized
    ''' last.
    ''' </summary>
    Private Sub AddinModule_AddinInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinInitialize
        ' Any failing step skips the remaining ones. For example, an error getting the namespace
        ' leaves the version unset and InitializeLanguagePhrases uncalled.
        On Error GoTo subError
30:     objAddinInstance = CurrentInstance
40:     oua = CType(OutlookApp, Microsoft.Office.Interop.Outlook.Application)
50:     ounCurrNameSpace = OutlookApp.GetNamespace("MAPI")

70:     intOutlookVersion = OutlookVersion2(OutlookApp)
80:     Call InitializeLanguagePhrases()
90:     Exit Sub
' Passes Err and the failing label to the global handler under this routine's name.
subError:
100:    subGlobalErrorHandler(Err, Erl, "Main.AddinModule_AddinInitialize", "")
    End Sub

    ''' <summary>
    ''' Builds the settings objects in order: cMySettings from its stored settings, then
    ''' cTeamSettings from the local cache. Assigning objTeamSettings is what lets ShowFields
    ''' proceed past its first check. fSilentForm is then shown topmost and its timerStartup
    ''' enabled.
    ''' </summary>
    Private Sub AddinModule_AddinStartupComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinStartupComplete
50:     On Error GoTo subError
3001:   objMySettings = New cMySettings
3101:   objMySettings.ReadSettings()
140:    objTeamSettings = New cTeamSettings
150:    objTeamSettings.ReadSettingsFromLocalCache()
60:     fSilentForm.TopMost = True
70:     fSilentForm.Show()
80:     fSilentForm.timerStartup.Enabled = True
90:     Exit Sub
' An error while reading personal settings skips creation of objTeamSettings, so ShowFields keeps
' returning early. The numbered labels, such as 3001 and 3101, identify the failing step through
' Erl.
subError:
100:    subGlobalErrorHandler(Err, Erl, "Main.AddinModule_AddinStartupComplete", "")
    End Sub

    ''' <summary>
    ''' Reads intContextMenuOnTop from the registry, defaulting to "1", and converts it to Boolean.
    ''' A non-zero value such as "1" sets InsertBeforeId "Copy" on every context item and separator,
    ''' placing the add-in's block above the built-in Copy entry. A value of "0" leaves their
    ''' default position. Both ribbon groups are then captioned with the product name and
    ''' fncAppVersion().
    ''' </summary>
    Private Sub AddinModule_OnRibbonBeforeCreate(ByVal sender As Object, ByVal ribbonId As String) Handles Me.OnRibbonBeforeCreate
10:     On Error GoTo subError

60:     ContextMenuOnTop = ReadSettingFromRegistry("", "intContextMenuOnTop", "1")
70:     If ContextMenuOnTop Then
80:         cmdSepContext1.InsertBeforeId = "Copy"
90:         dnPublishToC.InsertBeforeId = "Copy"
100:        cmdAddToTicketC.InsertBeforeId = "Copy"
110:        cmdUpdateC.InsertBeforeId = "Copy"
120:        cmdAddCommentC.InsertBeforeId = "Copy"
130:        cmdReplyToCallerC.InsertBeforeId = "Copy"
140:        cmdOpenTicketInSharePointC.InsertBeforeId = "Copy"
150:        cmdUntagC.InsertBeforeId = "Copy"
160:        cmdResolvedC.InsertBeforeId = "Copy"
170:        cmdRejectC.InsertBeforeId = "Copy"
180:        cmdSepContext2.InsertBeforeId = "Copy"
190:        cmdConvertToKBC.InsertBeforeId = "Copy"
200:        cmdReplyWithKBC.InsertBeforeId = "Copy"
210:        cmdSepContext3.InsertBeforeId = "Copy"
220:    End If
390:    objExplorerRibbonTabGroup.Caption = "PeldeNor Issue Tracker (" & fncAppVersion() & ")"
400:    RibbonInspectorTabGroup.Caption = "PeldeNor Issue Tracker (" & fncAppVersion() & ")"
420:    Exit Sub
' A failed registry read or conversion is reported here, and the group captions are not set.
subError:
430:    subGlobalErrorHandler(Err, Erl, "AddinModule_OnRibbonBeforeCreate", "")
    End Sub

End Class
