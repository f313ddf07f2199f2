''' <summary>
''' Start of the team KB client: the add-in (027) runs it with "mode|user|e-mail|…" (spaces sent
''' as "*", values EncodeValue'd); the team settings are read from the settings list, then the
''' mode's job runs: publish mails or a folder as KBs, publish a KB draft, delete a KB, reply with
''' a KB, search, licence, support subscription, sync, the team's data source.
''' </summary>
Public Module mMain

    <STAThread>
    Public Sub Main()
        RunCommand(Command())
    End Sub

    ''' <summary>Runs one command line of the add-in (the program's own, or one handed over in the same process).</summary>
    Public Sub RunCommand(ByVal strCommandLine As String)
10:     On Error GoTo L0
        Dim af() As String
        Dim strCommand As String

20:     strCommand = Trim(Replace(strCommandLine, "*", " "))
30:     If strCommand = "" Then
40:         MsgBox("This application is designed to be executed from Outlook!", vbCritical, "Team Knowledgebase SP")
50:         Exit Sub
60:     End If

70:     Application.EnableVisualStyles()
80:     af = Split(strCommand, "|")
90:     If UBound(af) >= 2 Then
100:        OutlookCurrentUserName = DecodeValue(af(1))
110:        OutlookCurrentUserEmail = DecodeValue(af(2))
120:    End If

        ' The team's data source is asked for before any settings can be read from it.
125:    If af(0) = "TeamDataSource" Then
126:        Dim fDataSource As New frmManagerSettings
127:        fDataSource.ShowDialog()
128:        Exit Sub
129:    End If

130:    objMySettings = New cMySettings
140:    objMySettings.ReadSettings()
150:    objTeamSettings = New cTeamSettings
160:    objUISettings = New cUISettings
170:    ShareSettingsWithTeamHelper()
180:    blnValidSession = objTeamSettings.ReadSettingsData()
190:    If Not blnValidSession Then
200:        subSendMessage(LANG_UNEXPECTED_ERROR_SYNC)
210:        Exit Sub
220:    End If

230:    Select Case CInt(Val(af(0)))
            Case eAddInModes.LicenceInformation
231:            Dim fLic As New PeldeNor.TeamIssueTrackerHelper.fLicense
232:            fLic.ShowDialog()
233:            Exit Sub
234:        Case eAddInModes.CheckSupportSubscription
235:            PeldeNor.TeamIssueTrackerHelper.mLicense.ShowSupportSubscription()
236:            Exit Sub
237:        Case eAddInModes.SyncMode
                ' the settings just read from the team's list become the add-in's local cache (lists,
                ' options), which the add-in re-reads on "1"
238:            objTeamSettings.SaveTeamSettingsToRegistry()
239:            subSendMessage("1")
240:            Exit Sub
241:    End Select

        ' Licence and trial are checked before any job on the KB lists (the user is told when over).
242:    If Not PeldeNor.TeamIssueTrackerHelper.mLicense.subGetLicense() Then Exit Sub

243:    Select Case CInt(Val(af(0)))
            Case eAddInModes.ReplyTemplates
                ' the member's reply templates are kept in the local cache; the team client's
                ' template editor shows them and saves them back there
2410:           objTeamSettings.strReplyTemplates = ReadSettingFromRegistry("", "ReplyTemplates", "")
2420:           Dim fTemplates As New PeldeNor.TeamIssueTrackerClient.frmTemplates
2430:           fTemplates.ShowDialog()
            Case eAddInModes.SearchForSharePointTickets
244:            Dim fSearch As New frmSearch
250:            fSearch.ShowDialog()
            Case eAddInModes.PublishItem
                ' mode|user|e-mail|folder path|store|entry|mail entry IDs (one a line)|list key
251:            If Not SelectListFromKey(FieldOf(af, 7)) Then Exit Sub
252:            funcStartRedemption()
253:            For Each strEntryID As String In Split(FieldOf(af, 6), vbNewLine)
254:                If Trim(strEntryID) <> "" Then PublishItemAsKB(GetItemFromID_RDO(Trim(strEntryID), af(4)))
255:            Next
            Case eAddInModes.PublishItems
                ' mode|user|e-mail|folder path|store|entry||list key||skip flag|||
256:            If Not SelectListFromKey(FieldOf(af, 7)) Then Exit Sub
257:            funcStartRedemption()
258:            StartRdoSession()
259:            Dim objFolder As Object = objRdoSession.GetFolderFromID(af(5), af(4))
260:            For Each objItem As Object In objFolder.Items
261:                PublishItemAsKB(objItem)
262:            Next
            Case eAddInModes.CreateNewTicket
                ' mode|user|e-mail|KB draft store|KB draft entry|mail store|mail entry|list key|
263:            If Not SelectListFromKey(FieldOf(af, 7)) Then Exit Sub
264:            funcStartRedemption()
265:            mKB.CreateKBToSharePoint(af(3), af(4))
            Case eAddInModes.DeleteTicket
                ' mode|user|e-mail|||||list key|KB ID|
266:            If Not SelectListFromKey(FieldOf(af, 7)) Then Exit Sub
267:            If CInt(Val(FieldOf(af, 8))) > 0 AndAlso DeleteItemFromSharePoint(CInt(Val(FieldOf(af, 8)))) Then subSendMessage("0")
            Case eAddInModes.InitiateContextualReply
                ' mode|user|e-mail|store|entry|
                ' the member's reply templates (template editor) and whether to use them (add-in's
                ' options) are kept in the local cache, not in the team's settings list
2675:           objTeamSettings.intUseReplyTemplate = CInt(ReadSettingFromRegistry("", "intUseReplyTemplate", "-1"))
2676:           objTeamSettings.ReplyTemplates.FromString(ReadSettingFromRegistry("", "ReplyTemplates", ""))
2677:           PeldeNor.TeamIssueTrackerHelper.mReplyNotifications.subLoadDefaultReplyTemplates(objTeamSettings.ReplyTemplates)
268:            funcStartRedemption()
269:            ReplyEmailWithKB(af(3), af(4))
270:    End Select
        Exit Sub
L0:
280:    subGlobalErrorHandler(Err, Erl, "Client.Main", strCommand)
    End Sub

    ''' <summary>Field n of the command line, decoded ("" when the line is shorter).</summary>
    Private Function FieldOf(ByVal af() As String, ByVal n As Integer) As String
        If UBound(af) < n Then Return ""
        Return DecodeValue(af(n))
    End Function

    ''' <summary>Makes the configured KB list of that key the list in use; False (the add-in told) when unknown.</summary>
    Private Function SelectListFromKey(ByVal strKey As String) As Boolean
10:     On Error GoTo L0
20:     objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(Replace(strKey, "*", " "))
30:     If objSelectedConfigureList Is Nothing Then
40:         subSendMessage("70001")
50:         Return False
60:     End If
70:     ShareSettingsWithTeamHelper()
80:     Return True
L0:
90:     subGlobalErrorHandler(Err, Erl, "Client.SelectListFromKey", strKey)
        Return False
    End Function

    ''' <summary>
    ''' Publishes one mail as a new KB of the list in use (its mapped fields and attachments) and
    ''' tells the add-in the new KB's number ("9500" and the ID).
    ''' </summary>
    Private Sub PublishItemAsKB(ByVal objItem As Object)
10:     On Error GoTo L0
        Dim objKB As New cKB
        Dim intNewID As Integer
20:     If objItem Is Nothing Then Exit Sub
30:     objKB.FromItem(objItem)
40:     intNewID = objKB.ToSharePoint(mSharePoint.SharePointActionMode.NewLisItem, True, objItem)
50:     If intNewID > 0 Then subSendMessage("9500" & intNewID)
        Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "Client.PublishItemAsKB", "")
    End Sub

    ''' <summary>
    ''' Lets the user pick a KB and answers the mail with it (embedded or attached as chosen in the
    ''' picker); the reply is sent, or saved and shown as a draft by the add-in.
    ''' </summary>
    Public Sub ReplyEmailWithKB(ByVal StoreID As String, ByVal EntryID As String)
10:     On Error GoTo L0
        Dim objMail As Object
        Dim objReply As Object
        Dim objKB As New cKB
20:     objMail = GetItemFromID_RDO(EntryID, StoreID)
30:     If objMail Is Nothing Then Exit Sub
40:     Dim frmP As New frmSelectKB
50:     If frmP.ShowDialog() <> DialogResult.OK Or frmP.SelectedID <= 0 Then Exit Sub
60:     If Not SelectListFromKey(frmP.strListKey) Then Exit Sub
70:     objKB.ID = frmP.SelectedID
80:     objKB.Subject = frmP.KBSubject
90:     objReply = objMail.Reply()
100:    objKB.ReplyKBToEmail(objReply, CStr(objKB.ID), frmP.intSelectedFormatEmbed, objMail)
110:    If frmP.blnSendDirectly Then
120:        objReply.Send()
130:    Else
140:        objReply.Save()
150:        subSendMessage(enPostProcessing.enDisplayDraftMailItem & "|" & objReply.EntryID & "|")
160:    End If
        Exit Sub
L0:
170:    subGlobalErrorHandler(Err, Erl, "Client.ReplyEmailWithKB", EntryID)
    End Sub

    ''' <summary>Opens the KB of that ID from the list in use as a draft in Outlook for editing.</summary>
    Public Sub subEditTicket(ByVal intKBID As Integer)
10:     On Error GoTo L0
        Dim objKB As New cKB
20:     objKB.ID = intKBID
30:     objKB.GetEditedPostItemKBFromSharePoint()
        Exit Sub
L0:
40:     subGlobalErrorHandler(Err, Erl, "Client.subEditTicket", CStr(intKBID))
    End Sub

End Module
