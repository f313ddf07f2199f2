' Runs one command of the issue tracker client and carries it through to SharePoint. RunCommand
' takes a pipe-separated command line from its argument, from parameters.txt in the Windows temp
' folder, or from the ProcessParameters registry value. It decodes the fields into module-wide
' state such as SelectedKey, RootFolderStoreID, ThreadEntry and strActionMode, then branches on
' the action mode in field 0. The workers load Outlook items from .msg files through mRedemption,
' fill a cDataEmpty, create or update the SharePoint list item and then send notifications.
' Results go back through subSendMessage, often as a numeric code plus the path of a temp text
' file. objTeamSettings must be loaded, and most workers also need objSelectedConfigureList to be
' resolved, before any SharePoint work starts.
Imports PeldeNor.IssueTrackerHelper.mVariables
Imports PeldeNor.IssueTrackerHelper.mCommonCodes
Imports PeldeNor.IssueTrackerHelper.modErrorHandling
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports PeldeNor.IssueTrackerHelper

Public Module mMain
    ''' <summary>
    ''' Holds the decoded value of field 10 of the command line. The UpdateExistingIssueItem calls
    ''' in RunCommand and AddEmailToExistingTicket share it, and the EditTicket handling sets it
    ''' back to 0 before it opens a ticket.
    ''' </summary>
    Private ThreadEntry As IssueTrackerHelper.mThreading.EmailThreadEntries

    ''' <summary>
    ''' Returns False only when team settings are loaded and their mail configured-list dictionary
    ''' is empty. In that case it first sends the admin message. When objTeamSettings is Nothing the
    ''' check passes, so callers go on as if lists exist.
    ''' </summary>
    Public Function CheckIfSharePointListsConfigured() As Boolean
        On Error GoTo L0

        ' The result is set to True before any test, so the Nothing case and the normal path both
        ' return True. An error caught at L0 also leaves the result True.
        CheckIfSharePointListsConfigured = True
        If Not objTeamSettings Is Nothing Then
            If objTeamSettings.objConfiguredListsMail.DicList.Count = 0 Then
                subSendMessage(mLanguages.LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN)
                CheckIfSharePointListsConfigured = False
                Exit Function
            End If
        End If

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "SharePointObject.CheckIfSharePointListsConfigured", "")
    End Function

    ''' <summary>
    ''' Entry point for a standalone launch. It hands the raw process arguments to RunCommand, so
    ''' launching with no arguments makes RunCommand fall back to the parameter file or the
    ''' registry.
    ''' </summary>
    Sub Main()
        RunCommand(Command())
    End Sub

    ''' <summary>Runs one command line of the add-in (the program's own, or one handed over in the same process).</summary>
    Public Sub RunCommand(ByVal strCommandLine As String)
        ' Any error not caught locally jumps to L6 and is reported under the name "Client.Main".
        ' That path runs after Exit Sub, so subEnd at L5 is not called when an error occurs.
        On Error GoTo L6

        ' Holds the pipe-split fields. Several branches split varInput again and read positions
        ' their own way; for example, ReplyWithKB reads the store ID from field 3, while the
        ' generic decode reads field 3 as the root folder path.
        Dim objReqItems
        Dim varInput As String = ""
        Dim vstrEmailItems
        Dim vstrAttachmentEmails
        ' Filled from field 0. The whole dispatch below compares it against enActionMode members;
        ' a value matching none of them reaches the final Else group.
        Dim enCurrentActionMode As mVariables.enActionMode = 0
        Dim strCurrentCommand As String = ""
        Dim strItem As String
        Dim strSubject = ""
        Dim intTicketID As Integer = 0
        Dim intTicketType As String = ""
        ' Field 9 is converted to an integer once and used twice: as the skip flag passed to
        ' PublishWholeFolder and as intDirectMode, which makes the comment-adding branch open the
        ' ticket in a browser.
        Dim intThreadEntry As Integer = 0
        Dim intDirectMode As Integer = 0
        ' Defaults to True and stays so unless the NewTicketFromDraft, ResolvedItem or
        ' RejectTicket branch reads it from the command line.
        Dim blnSendAlertOnTicketCompletionToSupervisors As Boolean = True
        Dim blnDirectResolvedMode As Boolean = False
        Dim blnAllowEmailNotificationToRequester As Boolean = False
        Dim blnRejectedMode As Boolean = False
        Dim strServiceLevel As String = ""
        Dim strProblemCategory As String = ""
        Dim strProblemType As String = ""
        Dim strProblemStatus As String = ""
        Dim strTechnicians As String = ""
        Dim strWorkFlowAppointmentEntry As String = ""

        ' The module-wide flag is reset on every call, because RunCommand can be called again in
        ' the same process and an earlier run may have changed shared state.
        blnAddinMode = False
        Application.EnableVisualStyles()
        Application.DoEvents()

        ' Enables TLS 1.0, 1.1 and 1.2 together for every later HTTPS request in the process. It
        ' is set before any SharePoint call is made.
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12
        ' The language phrases are loaded before any branch can send a message.
        mGenericLang.InitializeLanguagePhrases()

        varInput = strCommandLine

        ' An empty command line falls back in a fixed order. First comes parameters.txt in the
        ' Windows temp folder, which is read and then deleted so it is not reused next time. Next
        ' comes the ProcessParameters registry value. If both give nothing, the process stops with
        ' a message box.
        If varInput = "" Then
            Dim strFilePath As String = ""

            ' fncClearEndSlash strips a trailing backslash from the temp folder, so joining
            ' "\parameters.txt" gives exactly one separator.
            strFilePath = fncClearEndSlash(mDownloadFilesFromWWW.GetWindowsTempFolder) & "\parameters.txt"
            If My.Computer.FileSystem.FileExists(strFilePath) Then
                varInput = My.Computer.FileSystem.ReadAllText(strFilePath)
                On Error Resume Next
                My.Computer.FileSystem.DeleteFile(strFilePath) ' one argument: Mono's three-argument DeleteFile looks for a directory and fails
                ' A parameter file that exists but is empty is treated like a missing one, so the
                ' registry value is tried next.
                If varInput = "" Then
                    varInput = VB.Trim(ReadSettingFromRegistry("", "ProcessParameters", ""))
                    If varInput = "" Then
                        ' The End statement after the message box stops the whole process at once.
                        ' It does not go through subEnd or the error handler.
                        MsgBox("Invalid command!" & vbCrLf & "Empty Parameter File", MsgBoxStyle.Critical, "PeldeNor Issue Tracker Helper")
                        End
                    End If
                End If
            Else
                varInput = VB.Trim(ReadSettingFromRegistry("", "ProcessParameters", ""))
                If varInput = "" Then
                    MsgBox("Invalid command!" & vbCrLf & "Parameter File Exist Not", MsgBoxStyle.Critical, "PeldeNor Issue Tracker Helper")
                    End
                End If
            End If
        End If
        ' Normal error handling is restored here, after the Resume Next that began with the file
        ' delete.
        On Error GoTo L6

        ' The Outlook version is read from the registry, with "0" as the default. The bitness
        ' check sets mRedemption.Bit64App before the RDO session is started further down.
        intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")
        mRedemption.Bit64App = IsOutlook64Bit()
        ' Asterisks become spaces, the whole string is trimmed at both ends, and then it is split
        ' on "|". For example, "3|John*Doe|..." gives field 1 as "John Doe" before DecodeValue
        ' runs on it.
        varInput = VB.Trim(Replace(varInput, "*", " "))
        objReqItems = Split(varInput, "|")
        ' Local user settings are read first because their SharePoint settings site URL decides
        ' between the setup form and normal command handling.
        objMySettings = New cMySettings
        objMySettings.ReadSettings()
        showProgressDialog("")
        ' The setup path runs when no settings site URL is stored, or when the input contains
        ' "TeamDataSource" anywhere. Fresh team and UI settings objects are created and the
        ' manager settings form is shown modally. No command fields are decoded on this path.
        If VB.Trim(objMySettings.SharePointSettingsSiteURL) = "" Or InStr(varInput, "TeamDataSource") > 0 Then
            objTeamSettings = New cTeamSettings
            objUISettings = New cUISettings
            ' The progress dialog is closed before the modal form opens and shown again after it.
            ' It is then closed once more at the common exit.
            EndProgressDialog()
            Dim objForm As New frmManagerSettings

            objForm.TopMost = True
            objForm.ShowDialog()
            showProgressDialog("")
        Else
            ' Resume Next covers the decoding of optional fields. A command line with fewer fields
            ' skips the assignments it cannot index, so a variable like SelectedKey keeps its
            ' earlier module-wide value instead of raising.
            On Error Resume Next
            enCurrentActionMode = objReqItems(0)
            OutlookCurrentUserName = DecodeValue(objReqItems(1))
            OutlookCurrentUserEmail = DecodeValue(objReqItems(2))
            On Error Resume Next
            ' Field 3 is the root folder path. It is also kept as strWorkFlowAppointmentEntry,
            ' which the EditTicket handling in the final Else group passes as the .msg path to
            ' UpdateExistingIssueItem.
            strRootFolderPath = DecodeValue(objReqItems(3))
            strWorkFlowAppointmentEntry = strRootFolderPath
            RootFolderStoreID = DecodeValue(objReqItems(4))
            RootFolderEntryID = DecodeValue(objReqItems(5))
            ' Field 6 can carry several Outlook entry IDs, separated by CRLF. The later branches
            ' pair them by position with a matching CRLF list of .msg paths.
            strCurrentCommand = DecodeValue(objReqItems(6))
            vstrEmailItems = Split(strCurrentCommand, vbCrLf)
            SelectedKey = DecodeValue(objReqItems(7))
            strSubject = DecodeValue(objReqItems(8))
            ' Hyphens are removed before the numeric test, so a field of "12-34" becomes ticket ID
            ' 1234. Text that is not numeric leaves intTicketID at 0, and every ticket branch that
            ' checks intTicketID > 0 then does nothing.
            strSubject = Replace(strSubject, "-", "")
            If IsNumeric(strSubject) Then
                intTicketID = CInt(strSubject)
            End If
            ' Field 9 is converted without DecodeValue, unlike its neighbours, so it must already
            ' be plain digits.
            intThreadEntry = CInt(objReqItems(9))
            intDirectMode = intThreadEntry
            ' Field 10 is decoded and stored as the thread entry value. The AddComment and
            ' AddToTicketID branch later reads the same field 10 again as its list of .msg paths.
            ThreadEntry = CInt(DecodeValue(objReqItems(10)))
            strAutomatedNotificationSnippetEntry = DecodeValue(objReqItems(11))
            strProblemCategory = DecodeValue(objReqItems(12))
            strProblemType = DecodeValue(objReqItems(13))
            strServiceLevel = DecodeValue(objReqItems(14))
            strProblemStatus = DecodeValue(objReqItems(15))
            strTechnicians = DecodeValue(objReqItems(16))
            ' Field 17 sets the module-wide strActionMode, which PublishWholeFolder compares with
            ' "New" and "Update" to filter items.
            strActionMode = DecodeValue(objReqItems(17))

            ' Clears any error left by the skipped field reads before the normal handler is
            ' restored.
            Err.Clear()
            On Error GoTo L6
            ' Team settings come only from the local cache here. The SyncSettings mode then
            ' refreshes them from the SharePoint list.
            objTeamSettings = New cTeamSettings
            objTeamSettings.ReadSettingsFromLocalCache()

            ' These four modes are handled before the session check and before the RDO session
            ' starts. Each one jumps to L5, so the EndProgressDialog at the common exit is skipped
            ' and each closes the dialog itself.
            If enCurrentActionMode = enActionMode.SyncSettings Then
                EndProgressDialog()

                SyncTeamSettingsFromSharePointList()
                subSendMessage(1)
                GoTo L5
            ElseIf enCurrentActionMode = enActionMode.ReplyTemplates Then
                EndProgressDialog()
                Dim objISFReports As New frmTemplates

                objISFReports.TopMost = True
                objISFReports.ShowDialog()
                objISFReports = Nothing
                GoTo L5
            ElseIf enCurrentActionMode = enActionMode.RegisterLicense Then
                ' The license form opens only when ReadSettingsData(False) succeeds. The progress
                ' dialog is closed either way before jumping to L5.
                If objTeamSettings.ReadSettingsData(False) Then
                    EndProgressDialog()
                    Dim objLicense As New fLicense

                    objLicense.TopMost = True
                    objLicense.ShowDialog()
                    objLicense = Nothing
                End If
                EndProgressDialog()
                GoTo L5
            ElseIf enCurrentActionMode = enActionMode.SupportSubscription Then
                EndProgressDialog()
                mLicense.ShowSupportSubscription()
                GoTo L5
            End If

            ' The session counts as valid if ValidSession accepts it; otherwise the code falls
            ' back to reading the settings data. If both fail, no branch below runs and the run
            ' goes straight to EndProgressDialog and subEnd.
            blnValidSession = ValidSession.IsValidSession()
            If Not blnValidSession Then
                blnValidSession = objTeamSettings.ReadSettingsData(False)
            End If

            ' Redemption is started and an RDO session opened for every remaining mode, before the
            ' validity result is used.
            mRedemption.funcStartRedemption()
            mRedemption.StartRdoSession()

            If blnValidSession Then
                If enCurrentActionMode = enActionMode.SearchTickets Then
                    EndProgressDialog()
                    ' Search and summary reports stop at L5 when no mail lists are configured; the
                    ' check has already sent the admin message.
                    If Not CheckIfSharePointListsConfigured() Then
                        GoTo L5
                    End If
                    Dim objformSearch As New frmSearch

                    objformSearch.TopMost = True
                    objformSearch.ShowDialog()
                    objformSearch = Nothing
                ElseIf enCurrentActionMode = enActionMode.SummaryReports Then
                    EndProgressDialog()
                    If Not CheckIfSharePointListsConfigured() Then
                        GoTo L5
                    End If
                    ShowSummaryReports()
                ElseIf enCurrentActionMode = enActionMode.EmptyKB Then
                    ' The KB new-item form is opened in the browser. A registry value keyed by
                    ' "site/listname" overrides the list's URL segment; without it, the list name
                    ' is passed through FilterOutSymbolsFromListName. The result is
                    ' "<site>/Lists/<segment>/NewForm.aspx".
                    If objTeamSettings.KBListSiteURL <> "" And objTeamSettings.KBListName <> "" Then
                        Dim strKBListAsURL As String

                        strKBListAsURL = VB.Trim(ReadSettingFromRegistry("", objTeamSettings.KBListSiteURL & "/" & objTeamSettings.KBListName, ""))
                        If strKBListAsURL = "" Then
                            strKBListAsURL = FilterOutSymbolsFromListName(objTeamSettings.KBListName)
                        End If

                        Dim strWebURL As String
                        strWebURL = fncClearEndSlash(mFileHandling.getURLwithHTTP(objTeamSettings.KBListSiteURL, False)) & "/Lists/" & strKBListAsURL & "/NewForm.aspx"
                        On Error Resume Next
                        ' Process.Start hands the URL to the system's default handler, and any
                        ' failure to launch is cleared and ignored.
                        Process.Start(strWebURL)
                        Err.Clear()
                    Else
                        subSendMessage(mLanguages.LANG_WARNING_CONFIGURE_KB_SHAREPOINT_LIST)
                    End If
                ElseIf enCurrentActionMode = enActionMode.ReplyWithKB Then
                    ' ReplyWithKB uses its own layout. Field 3 is the store ID and field 4 the
                    ' entry ID, both read without decoding, and field 5 is the decoded .msg path
                    ' of the mail to reply to.
                    objReqItems = Split(varInput, "|")
                    RootFolderStoreID = objReqItems(3)
                    strItem = objReqItems(4)

                    Dim strFilePath As String = ""

                    strFilePath = DecodeValue(objReqItems(5))
                    ' Both IDs must be present; if either is empty, nothing is done and no message
                    ' is sent.
                    If RootFolderStoreID <> "" And strItem <> "" Then
                        ReplyEmailWithKB(RootFolderStoreID, strItem, strFilePath)
                    End If
                ElseIf enCurrentActionMode = enActionMode.EditKB Then

                    Dim intKBID As Integer = 0

                    objReqItems = Split(varInput, "|")
                    ' Field 3 is read as the KB ID. Zero or a negative value ends the branch
                    ' silently. The existence check against the KB list comes before opening, so
                    ' an unknown ID gives a message with [ID] replaced, the list name and the site
                    ' URL.
                    intKBID = CInt(fncNZ(objReqItems(3), VariantType.Integer))
                    If intKBID > 0 Then
                        If mSharePoint.ItemIDExistsInSharePointList(intKBID, mSharePoint.OperationMode.KB) Then
                            subEditKBArticle(intKBID)
                        Else
                            subSendMessage(Replace(LANG_KB_ID_DOES_NOT_EXIST_IN_LIST, "[ID]", intKBID) & " '" & objTeamSettings.KBListName & " (" & objTeamSettings.KBListSiteURL & ")'")
                        End If
                    End If
                ElseIf enCurrentActionMode = enActionMode.EditTicket Then

                    Dim intOpenTicketID As Integer = 0
                    Dim strPrefixCode As String = ""
                    Dim strListName As String = ""

                    ' EditTicket uses this layout: field 3 is the ticket ID, field 4 the key,
                    ' field 5 the prefix code and field 6 the list name.
                    objReqItems = Split(varInput, "|")
                    intOpenTicketID = CInt(fncNZ(objReqItems(3), VariantType.Integer))
                    SelectedKey = DecodeValue(objReqItems(4))
                    strPrefixCode = DecodeValue(objReqItems(5))
                    strListName = DecodeValue(objReqItems(6))
                    If intOpenTicketID > 0 Then
                        ' The list is looked up by key first. If nothing is found, a key is
                        ' rebuilt from the list name and prefix code with GetKeyName and tried
                        ' again. If both lookups fail, the branch ends with no message.
                        objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)
                        If objSelectedConfigureList Is Nothing Then
                            SelectedKey = GetKeyName(strListName, strPrefixCode)
                            objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)
                        End If
                        If Not objSelectedConfigureList Is Nothing Then
                            If mSharePoint.ItemIDExistsInSharePointList(intOpenTicketID, mSharePoint.OperationMode.Ticket) Then
                                EndProgressDialog()

                                Dim strProgressDisc As String

                                strProgressDisc = "Preparing to Open Ticket #" & intOpenTicketID & ". Please Wait..."
                                showProgressDialog(strProgressDisc)
                                subEditTicket(intOpenTicketID)
                                EndProgressDialog()
                            Else
                                subSendMessage(Replace(LANG_TICKET_ID_DOES_NOT_EXIST_IN_LIST, "[ID]", intOpenTicketID) & " - " & SelectedKey)
                            End If
                        End If
                    End If
                ElseIf enCurrentActionMode = enActionMode.AddComment Or enCurrentActionMode = enActionMode.AddToTicketID Then
                    ' The ticket number comes from the subject field and the list from
                    ' SelectedKey. Each entry ID from field 6 is paired with the .msg path at the
                    ' same position in field 10.
                    If intTicketID > 0 Then
                        objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)
                        If Not objSelectedConfigureList Is Nothing Then
                            If mSharePoint.ItemIDExistsInSharePointList(intTicketID, mSharePoint.OperationMode.Ticket) Then
                                Dim strProgressDisc As String

                                strProgressDisc = "Preparing to add the email(s) to Ticket #" & intTicketID & ". Please Wait..."
                                showProgressDialog(strProgressDisc)
                                Dim strOutput = ""
                                Dim intCount As Integer = 0

                                strOutput = DecodeValue(objReqItems(10))
                                vstrAttachmentEmails = Split(strOutput, vbCrLf)
                                Dim strAttachmentEmail = ""
                                Dim intIndex As Integer = 0

                                ' Empty .msg paths are skipped but still counted, so [COUNT] in
                                ' the message is the number of entry IDs. For example, three IDs
                                ' with one empty path report 3. The .msg list needs at least as
                                ' many lines as the entry-ID list, or the indexing raises and
                                ' control goes to L6.
                                For Each strItem In vstrEmailItems
                                    strAttachmentEmail = vstrAttachmentEmails(intIndex)
                                    If strAttachmentEmail <> "" Then
                                        UpdateExistingIssueItem(intTicketID, RootFolderStoreID, strItem, ThreadEntry, strAutomatedNotificationSnippetEntry, False, False, strAttachmentEmail)
                                    End If
                                    intIndex += 1
                                Next
                                ' A non-zero field 9 opens the ticket in the browser after the
                                ' mails are added.
                                If intDirectMode <> 0 Then
                                    mSharePoint.OpenSharePointItemIDInWebBrowser(intTicketID, objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName)
                                End If
                                Dim strMsg As String = ""

                                strMsg = Replace(LANG_EMAILS_SUCCESSFULLY_ADDED_TO_TICKET, "[COUNT]", intIndex)
                                strMsg = Replace(strMsg, "[ID]", intTicketID)
                                subSendMessage(strMsg & " - " & SelectedKey)
                            Else
                                subSendMessage(Replace(LANG_TICKET_ID_DOES_NOT_EXIST_IN_LIST, "[ID]", intTicketID) & " - " & SelectedKey)
                            End If
                        End If
                    End If
                ElseIf enCurrentActionMode = enActionMode.AddToTicket Then
                    ' The user picks the ticket in AddEmailToExistingTicket. Here the .msg paths
                    ' come from field 8, not field 10, and are paired by position with the entry
                    ' IDs from field 6.
                    EndProgressDialog()
                    If Not CheckIfSharePointListsConfigured() Then
                        GoTo L5
                    End If
                    Dim objOutput = ""
                    Dim intTicketNum As Integer = 0

                    ' In this mode field 8, which the generic decode also put into strSubject,
                    ' holds the CRLF list of .msg paths.
                    objOutput = DecodeValue(objReqItems(8))
                    vstrAttachmentEmails = Split(objOutput, vbCrLf)
                    AddEmailToExistingTicket(vstrEmailItems, vstrAttachmentEmails)
                ElseIf enCurrentActionMode = enActionMode.DeleteTicket Then
                    ' The ticket is deleted only when SelectedKey resolves to a list. The success
                    ' message appears only when DeleteItemFromSharePoint returns True. The
                    ' selected list is cleared afterwards whether or not the delete worked.
                    If intTicketID > 0 Then
                        objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)
                        If Not objSelectedConfigureList Is Nothing Then
                            EndProgressDialog()
                            Dim strProgressDisc As String

                            strProgressDisc = "Preparing to delete Ticket #" & intTicketID & ". Please Wait..."
                            showProgressDialog(strProgressDisc)
                            If mSharePoint.DeleteItemFromSharePoint(intTicketID, mSharePoint.OperationMode.Ticket) Then
                                subSendMessage(Replace(LANG_TICKET_SUCCESSFULLY_REMOVED_FROM_SHAREPOINT, "[ID]", intTicketID) & " '" & GetKeyFromConfiguredListObject(objSelectedConfigureList) & "!")
                            End If
                        End If
                        objSelectedConfigureList = Nothing
                    End If
                ElseIf enCurrentActionMode = enActionMode.DeleteKB Then
                    ' The KB ID is taken from intTicketID, which was parsed from the subject
                    ' field. No configured-list lookup is needed because the KB list comes from
                    ' team settings.
                    If intTicketID > 0 Then
                        Dim strProgressDisc As String

                        strProgressDisc = "Preparing to delete KB #" & intTicketID & ". Please Wait..."
                        showProgressDialog(strProgressDisc)
                        If mSharePoint.DeleteItemFromSharePoint(intTicketID, mSharePoint.OperationMode.KB) Then
                            subSendMessage(Replace(LANG_KB_SUCCESSFULLY_REMOVED_FROM_SHAREPOINT, "[ID]", intTicketID) & " '" & objTeamSettings.KBListName & " (" & objTeamSettings.KBListSiteURL & ")!")
                        End If
                    End If
                Else
                    Dim blnOpenInWebBrowser As Boolean = False

                    blnOpenInWebBrowser = objTeamSettings.OpenPublishedItemInWebBrowser <> 0

                    ' Every remaining mode except NewKB needs a configured list for SelectedKey.
                    ' If none is found, the sync error message is sent and the run ends at L5.
                    If enCurrentActionMode <> enActionMode.NewKB Then
                        objSelectedConfigureList = New cConfiguredList
                        objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)
                        If objSelectedConfigureList Is Nothing Then
                            subSendMessage(LANG_UNEXPECTED_ERROR_SYNC)
                            GoTo L5
                        End If
                    End If
                    ' The loop is driven by the .msg list from field 8, and each path is paired by
                    ' position with an entry ID from field 6. Empty path lines are skipped. An
                    ' index past the end of the entry-ID list raises and goes to L6.
                    If enCurrentActionMode = enActionMode.AutoTicket Or enCurrentActionMode = enActionMode.NewTicketFromEmail Then
                        Dim strProgressMsg As String = "Preparing to raise new tickets. Please Wait..."

                        showProgressDialog(strProgressMsg)
                        Dim strTextOutput = ""
                        Dim intIndex As Integer = 0

                        strTextOutput = DecodeValue(objReqItems(8))

                        Dim currItem As Object

                        vstrAttachmentEmails = Split(strTextOutput, vbCrLf)
                        For Each currItem In vstrAttachmentEmails
                            strItem = vstrEmailItems(intIndex)
                            If currItem <> "" Then
                                CreateUpdateItemToSharePoint(currItem, RootFolderStoreID, strItem, enCurrentActionMode, strProblemCategory, strProblemType, strServiceLevel, strTechnicians, strProblemStatus)
                            End If
                            intIndex += 1
                        Next

                    ElseIf enCurrentActionMode = enActionMode.NewTicketFromDraft Then
                        Dim strEmailEntryID As String = ""
                        Dim strEmailStoreID As String = ""
                        Dim strTextFile1 As String = ""
                        Dim strTextFile2 As String = ""
                        Dim strTicketMSGPath As String = ""
                        Dim strEmailMSGPath As String = ""

                        ' NewTicketFromDraft layout: field 5 is the mail store ID, field 6 the
                        ' entry ID and field 7 the key. Fields 8 to 10 are flags, and fields 11
                        ' and 12 are the decoded paths of the ticket draft .msg and the original
                        ' mail .msg.
                        strTextFile2 = objReqItems(3)
                        strTextFile1 = objReqItems(4)
                        strEmailStoreID = objReqItems(5)
                        strEmailEntryID = objReqItems(6)
                        SelectedKey = DecodeValue(objReqItems(7))

                        ' The flag fields are converted from text to Boolean by the language's
                        ' implicit conversion. "True" and "False" work, and a numeric text such as
                        ' "-1" counts as True if it is not zero.
                        Dim blnDirectResolution As Boolean = objReqItems(8)
                        blnDirectResolvedMode = objReqItems(9)
                        blnSendAlertOnTicketCompletionToSupervisors = objReqItems(10)
                        strTicketMSGPath = DecodeValue(objReqItems(11))
                        strEmailMSGPath = DecodeValue(objReqItems(12))
                        ' Arguments are mapped by position: field 8 goes to blnDirectMode, field 9
                        ' to blnSendAlert and field 10 to blnInstantAlert of the called function.
                        CreateSharePointTicketFromOutlookDraftPostItem(strTicketMSGPath, strEmailMSGPath, strEmailStoreID, strEmailEntryID, blnDirectResolution, blnDirectResolvedMode, blnSendAlertOnTicketCompletionToSupervisors)
                    ElseIf enCurrentActionMode = enActionMode.ReplyToCallerOfTicket Then
                        Dim strProgressDisc As String

                        strProgressDisc = "Preparing to reply to caller of ticket #" & intTicketID & ". Please Wait..."
                        showProgressDialog(strProgressDisc)
                        ' ReplyToCallerOfTicketOperation relies on objSelectedConfigureList, which
                        ' was resolved from SelectedKey above.
                        ReplyToCallerOfTicketOperation(intTicketID)
                    ElseIf enCurrentActionMode = enActionMode.UpdateItem Then
                        Dim strProgressDisc As String

                        strProgressDisc = "Preparing to update ticket #" & intTicketID & ". Please Wait..."
                        showProgressDialog(strProgressDisc)

                        Dim strOutput = ""

                        ' UpdateItem pairs the entry ID from field 6 with the .msg path in field
                        ' 12 and forces the update.
                        strOutput = DecodeValue(objReqItems(12))
                        UpdateExistingIssueItem(intTicketID, RootFolderStoreID, strCurrentCommand, ThreadEntry, strAutomatedNotificationSnippetEntry, True, False, strOutput)
                    ElseIf enCurrentActionMode = enActionMode.EditTicket Then
                        On Error GoTo L6
                        Dim varEntry As Object = Nothing
                        Dim vTicketDoesNotExist As Boolean = False

                        If strCurrentCommand <> "" And RootFolderStoreID <> "" Then
                            ThreadEntry = 0

                            EndProgressDialog()
                            Dim strProgressDisc As String

                            strProgressDisc = "Preparing to open ticket #" & intTicketID & ". Please Wait..."
                            showProgressDialog(strProgressDisc)
                            varEntry = UpdateExistingIssueItem(intTicketID, RootFolderStoreID, strCurrentCommand, ThreadEntry, strAutomatedNotificationSnippetEntry, False, vTicketDoesNotExist, strWorkFlowAppointmentEntry)
                        End If
                        If Not vTicketDoesNotExist Then
                            Dim objSelectedIDTech As String = ""
                            subEditTicket(intTicketID, objSelectedIDTech)
                            If objTeamSettings.intAddTechnicianFieldToOutlookView <> 0 Then
                                If Not varEntry Is Nothing Then
                                    Dim strCurr As String = ""
                                    Dim strFilePath As String

                                    strFilePath = GetTempFullFilePath()
                                    ' Store ID, entry ID and technician names are written
                                    ' pipe-separated to a temp file. Only the file's path is sent,
                                    ' after code 5.
                                    strCurr = RootFolderStoreID & "|" & strCurrentCommand & "|" & objSelectedIDTech & "|"
                                    My.Computer.FileSystem.WriteAllText(strFilePath, strCurr, False)
                                    subSendMessage(5 & "|" & strFilePath & "|")
                                End If
                            End If
                        End If
                    ElseIf enCurrentActionMode = enActionMode.NewKB Then
                        ' NewKB reads the store ID from field 3, the entry ID from field 4 and a
                        ' decoded .msg path from field 5. The KB item is created only if the KB
                        ' site URL is set and that file exists; a missing file ends the branch
                        ' silently.
                        RootFolderStoreID = objReqItems(3)
                        strItem = objReqItems(4)

                        Dim strTicketIdEmailPath As String = ""

                        If objTeamSettings.KBListSiteURL <> "" Then
                            strTicketIdEmailPath = DecodeValue(objReqItems(5))
                            If My.Computer.FileSystem.FileExists(strTicketIdEmailPath) Then
                                mKB.CreateKBToSharePoint(RootFolderStoreID, strItem, strTicketIdEmailPath)
                            End If
                        Else
                            subSendMessage(mLanguages.LANG_WARNING_CONFIGURE_KB_SHAREPOINT_LIST)
                        End If
                    ElseIf enCurrentActionMode = enActionMode.ResolvedItem Then

                        ' Fields 3 to 5 are flags converted to Boolean. The ticket is marked
                        ' resolved only when the subject field gave an ID above 0.
                        blnAllowEmailNotificationToRequester = objReqItems(3)
                        blnDirectResolvedMode = objReqItems(4)
                        blnSendAlertOnTicketCompletionToSupervisors = objReqItems(5)
                        If intTicketID > 0 Then
                            Dim strProgressDisc As String

                            strProgressDisc = "Preparing to mark ticket #" & intTicketID & " as completed. Please Wait..."
                            showProgressDialog(strProgressDisc)
                            MarkTicketAsResolved(intTicketID, blnAllowEmailNotificationToRequester, blnDirectResolvedMode, blnSendAlertOnTicketCompletionToSupervisors)
                        End If
                    ElseIf enCurrentActionMode = enActionMode.RejectTicket Then
                        ' Fields 3 to 5 are flags converted to Boolean. The rejection runs only
                        ' for a ticket ID above 0, and True is passed as the second argument.
                        blnRejectedMode = objReqItems(3)
                        blnDirectResolvedMode = objReqItems(4)
                        blnSendAlertOnTicketCompletionToSupervisors = objReqItems(5)
                        If intTicketID > 0 Then
                            Dim strProgressDisc As String

                            strProgressDisc = "Preparing to reject ticket #" & intTicketID & ". Please Wait..."
                            showProgressDialog(strProgressDisc)
                            MarkSharePointTicketAsRejected(intTicketID, True, blnRejectedMode, blnDirectResolvedMode, blnSendAlertOnTicketCompletionToSupervisors)
                        End If
                    ElseIf enCurrentActionMode = enActionMode.WholeFolder Then

                        ' intThreadEntry, from field 9, is the skip flag. When it is not zero,
                        ' items already linked to a ticket are left alone.
                        PublishWholeFolder(objSelectedConfigureList, intThreadEntry)
                        If objTeamSettings.OpenPublishedItemInWebBrowser <> 0 Then
                            ' open SharePoint site in web browser
                            Dim strFile As String
                            Dim strFileAsURL As String

                            ' The URL is built the same way as the KB link: a registry override
                            ' keyed by "site/listname", otherwise the filtered list name. Spaces
                            ' in the final URL become %20 before it is launched.
                            strFileAsURL = VB.Trim(ReadSettingFromRegistry("", objSelectedConfigureList.ListSiteURL & "/" & objSelectedConfigureList.ListName, ""))
                            If strFileAsURL = "" Then
                                strFileAsURL = FilterOutSymbolsFromListName(objSelectedConfigureList.ListName)
                            End If

                            strFile = fncClearEndSlash(mFileHandling.getURLwithHTTP(objSelectedConfigureList.ListSiteURL, False)) & "/Lists/" & strFileAsURL & "/AllItems.aspx"
                            strFile = Replace(strFile, " ", "%20")
                            On Error Resume Next
                            Process.Start(strFile)
                            Err.Clear()
                        End If
                    End If
                End If
            End If
        End If

        ' Closes the progress dialog for every branch that falls through. Branches that jumped to
        ' L5 handled it themselves.
        EndProgressDialog()
L5:
        ' subEnd runs on normal completion and on every early GoTo L5.
        subEnd()
        Exit Sub
L6:
        subGlobalErrorHandler(Err, Erl, "Client.Main", "")

    End Sub

    ''' <summary>
    ''' Opens the search form modally in summary-report mode. Afterwards the form is closed and
    ''' released, with any error from that cleanup ignored.
    ''' </summary>
    Private Sub ShowSummaryReports()
        On Error GoTo L0

        Dim objSelectTicket As New frmSearch

        objSelectTicket.SearchMode = enSearchMode.SummaryReport
        objSelectTicket.TopMost = True

        If objSelectTicket.ShowDialog() = DialogResult.OK Then
            If objSelectTicket Is Nothing Then
            Else
            End If
        End If

        On Error Resume Next
        objSelectTicket.Close()
        objSelectTicket = Nothing

        Err.Clear()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Client.ShowSummaryReports", "")
    End Sub

    ''' <summary>
    ''' Loads and opens a KB article for editing by passing the ID to a new cKB. Errors are sent to
    ''' the global handler.
    ''' </summary>
    Private Sub subEditKBArticle(ByVal intKBId As Integer)
        On Error GoTo L0

        Dim objKBItem As New cKB

        objKBItem.ID = intKBId
        objKBItem.GetEditedPostItemKBFromSharePoint()
        objKBItem = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Client.subEditKBArticle", "")
    End Sub

    ''' <summary>
    ''' Loads the ticket by ID into a new cDataEmpty and lets it open the ticket for editing. The
    ''' assigned technician names come back through the ByRef argument, which the EditTicket
    ''' handling writes to its temp file.
    ''' </summary>
    Public Sub subEditTicket(ByVal intTicketId As Integer, Optional ByRef strAssignedTechnicianNames As String = "")
        On Error GoTo L0

        Dim objCurrItem As New cDataEmpty

        objCurrItem.TicketID = intTicketId
        objCurrItem.GetEditedPostItemTicketFromSharePoint()
        strAssignedTechnicianNames = objCurrItem.strTechnicianNames
        objCurrItem = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Client.subEditTicket", "")
    End Sub

    ''' <summary>
    ''' Entry IDs and message paths are matched by index. The list is taken from the prefix code of
    ''' the ticket the user picked, and the message names that list.
    ''' </summary>
    Private Sub AddEmailToExistingTicket(ByVal varEntryIDs As Object, ByVal varMSgs As Object)
        ' Asks the user for the target ticket with the search form in add-to-ticket mode. It then
        ' adds each mail to that ticket and reports the count. Redemption is initialised before
        ' the loop.
        On Error GoTo L0

        Dim objSelectTicket As New frmSearch

        objSelectTicket.SearchMode = enSearchMode.AddToTicket
        objSelectTicket.TopMost = True

        If objSelectTicket.ShowDialog() = DialogResult.OK Then
            If objSelectTicket Is Nothing Then
            Else
                Dim intTicketNum As Integer

                Dim strMsg As String
                Dim strPrefixCode As String

                ' A ticket number of 0 or less ends the routine without action, as does a prefix
                ' code that matches no configured mail list.
                intTicketNum = CInt(fncNZ(objSelectTicket.SelectedTicketID, VariantType.Integer))
                strPrefixCode = objSelectTicket.SelectedPrefixCode
                If intTicketNum > 0 Then
                    ' The list is set into the module-wide objSelectedConfigureList, so the thread
                    ' processing below and the success message both use it.
                    objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
                    If Not objSelectedConfigureList Is Nothing Then
                        InitializeOutlookRedemptionAPI()
                        Dim strProgressDisc As String

                        strProgressDisc = "Preparing to add the email to Ticket #" & intTicketNum & ". Please Wait..."
                        showProgressDialog(strProgressDisc)
                        Dim strEntryID As String = ""
                        Dim intIndex As Integer = 0
                        Dim varItem As Object

                        For Each varItem In varEntryIDs
                            strEntryID = CStr(varMSgs(intIndex))
                            If strEntryID <> "" Then
                                ' Each call uses the module-wide RootFolderStoreID, ThreadEntry
                                ' and snippet text decoded in RunCommand, not values picked in the
                                ' form.
                                UpdateExistingIssueItem(intTicketNum, RootFolderStoreID, CStr(varItem), ThreadEntry, strAutomatedNotificationSnippetEntry, False, False, strEntryID)
                            End If
                            intIndex += 1
                        Next
                        strMsg = ""
                        strMsg = Replace(LANG_EMAILS_SUCCESSFULLY_ADDED_TO_TICKET, "[COUNT]", intIndex)
                        strMsg = Replace(strMsg, "[ID]", intTicketNum)
                        subSendMessage(strMsg & " - " & GetKeyFromConfiguredListObject(objSelectedConfigureList))
                    End If
                End If
            End If
        End If

        ' Resume Next covers the cleanup, so a form that is already closed or disposed does not
        ' raise.
        On Error Resume Next
        objSelectTicket.Close()
        objSelectTicket = Nothing

        Err.Clear()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Client.AddEmailToExistingTicket", "")
    End Sub

    ''' <summary>
    ''' Opens the mail from the given .msg file and lets the user pick a KB article and an output
    ''' format. It builds a reply in one of three ways: a file attachment, an inline reply, or an
    ''' inserted KB URL. It tags and saves the reply and sends its new entry ID. If the form is
    ''' cancelled, nothing is created.
    ''' </summary>
    Public Sub ReplyEmailWithKB(ByVal StoreID As String, ByVal EntryID As String, ByVal strMailMsgFile As String)
        On Error GoTo L0

        Dim objEmail As Object = Nothing
        Dim objReplyEmail As Object = Nothing

        Dim intKBId As Integer = 0
        Dim intFormatEmbed As Integer
        Dim intNamingScheme As Integer

        objEmail = mRedemption.GetItemFromMsg(strMailMsgFile)

        Dim objKBItem As cKB = Nothing
        Dim strSubjectLine As String = ""

        ' The progress dialog is closed before the form opens, so the form is not hidden behind
        ' it.
        Dim objfrmKb As New frmSelectKB

        objfrmKb.TopMost = True
        EndProgressDialog()
        If objfrmKb.ShowDialog() = DialogResult.OK Then
            intFormatEmbed = objfrmKb.intSelectedFormatEmbed
            intNamingScheme = objfrmKb.intSelectedNamingScheme
            intKBId = objfrmKb.SelectedID
            strSubjectLine = objfrmKb.KBSubject
            objKBItem = New cKB
            With objKBItem
                .ID = intKBId
                .Subject = strSubjectLine
            End With
            On Error Resume Next
            objfrmKb.Close()
            objfrmKb = Nothing
            Err.Clear()

            On Error GoTo L0

            If intKBId > 0 Then
                Dim strFileName As String
                Dim strFilePath As String
                Dim strTempFolder As String
                Dim strNewEntryID As String

                showProgressDialog("")
                objReplyEmail = objEmail.Reply
                ' The file name depends on the naming scheme. Scheme 0 gives "KB 12", scheme 1
                ' gives the KB subject, and any other value gives "KB 12 - <subject>".
                ' GetValidFileName cleans the name, and an empty result becomes
                ' "UnnamedAttachment".
                If intFormatEmbed <> 2 And intFormatEmbed <> 5 Then
                    If intNamingScheme = 0 Then
                        strFileName = "KB " & objKBItem.ID
                    ElseIf intNamingScheme = 1 Then
                        strFileName = objKBItem.Subject
                    Else
                        strFileName = "KB " & objKBItem.ID
                        strFileName = strFileName & " - " & objKBItem.Subject
                    End If
                    On Error GoTo L0
                    If Trim(strFileName) <> "" Then
                        strFileName = Trim(GetValidFileName(strFileName))
                    End If
                    If Trim(strFileName) = "" Then strFileName = "UnnamedAttachment"

                    ' The form's format choice is remapped before use: 0 stays 0, 1 becomes 9, 3
                    ' becomes 17 and 4 becomes 18. Case 2 cannot match here because the outer test
                    ' excludes it.
                    Select Case intFormatEmbed
                        Case 0
                            intFormatEmbed = 0
                        Case 1
                            intFormatEmbed = 9
                        Case 2
                            intFormatEmbed = 10
                        Case 3
                            intFormatEmbed = 17
                        Case 4
                            intFormatEmbed = 18
                    End Select

                    ' The reply content from ReplyKBToEmail is turned into a file by
                    ' SaveOutlookItemToWordDocuments, using the remapped format and the chosen
                    ' name. It is attached only if a path comes back and the file exists.
                    Dim strReplyOutput As String = CStr(objKBItem.ReplyKBToEmail(objReplyEmail, intKBId, intFormatEmbed, objEmail, False))
                    strFilePath = mExportToWordDocument.SaveOutlookItemToWordDocuments(strReplyOutput, intFormatEmbed, strFileName)

                    If strFilePath <> "" Then
                        If My.Computer.FileSystem.FileExists(strFilePath) Then
                            objReplyEmail.Attachments.Add(strFilePath)
                        End If
                    End If
                ElseIf intFormatEmbed = 2 Then
                    objReplyEmail = objKBItem.ReplyKBToEmail(objReplyEmail, intKBId, intFormatEmbed, objEmail, False)
                ElseIf intFormatEmbed = 5 Then
                    objReplyEmail = objKBItem.InsertKBURLIntoEmail(intKBId, objReplyEmail, True)
                End If

                On Error Resume Next
                ' The whole folder returned by GetWindowsTempFolder is deleted with its contents,
                ' and any error is ignored.
                strTempFolder = GetWindowsTempFolder()
                If My.Computer.FileSystem.DirectoryExists(strTempFolder) Then
                    My.Computer.FileSystem.DeleteDirectory(strTempFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    Err.Clear()
                End If
                On Error GoTo L0

                ' Tags the reply with a billing marker and saves it.
                objReplyEmail.BillingInformation = "TIT_REPLY"
                objReplyEmail.Save()
                strNewEntryID = ""

                ' The entry ID is read only after Save, and it is sent after code 4 in a
                ' pipe-separated message.
                strNewEntryID = objReplyEmail.EntryID
                subSendMessage(4 & "|" & strNewEntryID & "|")

                EndProgressDialog()

            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "App.ReplyEmailWithKB", "")
    End Sub

    ''' <summary>
    ''' Publishes every suitable item of an Outlook folder as tickets. The folder is found by the
    ''' stored entry and store IDs; otherwise by path, using the root folder path or else the list's
    ''' configured folder path. Entry IDs are collected first and each item is reopened on its own.
    ''' Any error at L0 only clears the collection, without calling the global handler.
    ''' </summary>
    Public Sub PublishWholeFolder(ByVal objConfigureList As cConfiguredList, Optional intSkipProcessedItem As Integer = 0)
        On Error GoTo L0

        Dim ouiItem As Object = Nothing
        Dim intCount As Long = 0

        Dim varItemCount As Long
        Dim strInnerStoreID As String = ""
        Dim strItem As String = ""
        Dim vcolItemIDs As New Collection

        blnSkipBatchProcessing = False
        ' Overwrites the module-wide SelectedKey with "site/listname" of the given list, and the
        ' notification file later reports that key.
        mVariables.SelectedKey = objConfigureList.ListSiteURL & "/" & objConfigureList.ListName
        Dim objFolder As Object = Nothing

        On Error Resume Next
        ' Lookup errors are cleared, so a missing folder just leaves objFolder as Nothing and the
        ' path fallback is tried.
        objFolder = GetOutlookFolderFromStoreIDEntryID_RDO(mVariables.RootFolderEntryID, mVariables.RootFolderStoreID)
        Err.Clear()
        If objFolder Is Nothing Then
            If strRootFolderPath = "" Then strRootFolderPath = objConfigureList.strFolderPath
            If strRootFolderPath <> "" Then
                On Error Resume Next
                objFolder = mRedemption.objRdoSession.GetFolderFromPath(strRootFolderPath)
                Err.Clear()
            End If
        End If
        On Error GoTo L0
        Dim intTicketNumber As Integer = 0

        If Not objFolder Is Nothing Then
            varItemCount = objFolder.Items.Count
            If varItemCount > 0 Then
                strInnerStoreID = objFolder.StoreID
                Dim objProgressForm As New frmProgressDialog2

                objProgressForm.pb.Maximum = varItemCount
                objProgressForm.pb.Minimum = 0
                objProgressForm.Show()
                Dim blnIsValidItem As Boolean = False
                ' All entry IDs are gathered before any item is processed and the folder reference
                ' is dropped. Items are then reopened one at a time, so no folder enumeration is
                ' open while items are changed and saved.
                For Each ouiItem In objFolder.items
                    vcolItemIDs.Add(ouiItem.EntryID)
                Next
                objFolder = Nothing

                For Each strItem In vcolItemIDs
                    On Error Resume Next
                    ouiItem = GetItemFromID_RDO(strItem, strInnerStoreID)
                    If Not ouiItem Is Nothing Then
                        strItem = ouiItem.EntryID
                        blnIsValidItem = True
                        ' strActionMode filters the items. "New" keeps only items whose subject
                        ' has no ticket number, "Update" keeps only those that have one, and any
                        ' other value keeps everything. For example, a subject carrying ticket 42
                        ' is skipped under "New".
                        intTicketNumber = GetIssueID(ouiItem.Subject)
                        If intTicketNumber > 0 Then
                            If strActionMode = "New" Then
                                blnIsValidItem = False
                            End If
                        Else
                            If strActionMode = "Update" Then
                                blnIsValidItem = False
                            End If
                        End If

                        If blnIsValidItem Then
                            ' The batch stops at the next valid item once blnSkipBatchProcessing
                            ' is True. DoEvents lets the progress form repaint and take input
                            ' between items.
                            If blnSkipBatchProcessing Then Exit For
                            System.Windows.Forms.Application.DoEvents()
                            intCount = intCount + 1

                            ' The guard keeps the progress value within the maximum, which is the
                            ' folder's item count taken before the loop.
                            If intCount <= objProgressForm.pb.Maximum Then
                                objProgressForm.pb.Value = intCount
                                objProgressForm.lblProgress.Text = "Checking for un-processed item " & intCount & " of " & varItemCount
                            End If

                            ' Each item is published in NewTicketFromEmail mode with empty
                            ' category fields and no browser, passing the skip flag and the item's
                            ' store and entry IDs.
                            If ToSharePointFromMailItem(ouiItem, enActionMode.NewTicketFromEmail, "", "", "", "", "", False, intSkipProcessedItem, strInnerStoreID, strItem) Then
                                objProgressForm.lblProgress.Text = "Publishing Tickets " & intCount & " of " & varItemCount
                            End If
                        End If
                    End If
                    ' Every item reopened is released through ReleaseCOM, whether or not it was
                    ' published.
                    Call mRedemption.ReleaseCOM(ouiItem)
                    ouiItem = Nothing
                Next
                On Error Resume Next
                objProgressForm.Close()
                objProgressForm = Nothing
                Err.Clear()
            End If
        End If
        vcolItemIDs.Clear()
        vcolItemIDs = Nothing

        Exit Sub
L0:
        vcolItemIDs.Clear()
        vcolItemIDs = Nothing
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Loads a mail from a .msg path and adds it to an existing ticket's thread. Load errors are
    ''' ignored, and the routine returns Nothing when no item loads. It goes on only when
    ''' IsUnSupportedEmailFormat returns True. Subjects recognised as automated notifications skip
    ''' thread processing. blnTicketDoesNotExist is passed ByRef into mThreading.
    ''' </summary>
    Public Function UpdateExistingIssueItem(ByVal TicketID As Integer, ByVal StoreID As String, ByVal EntryID As String, ByVal Entry As mThreading.EmailThreadEntries, Optional ByVal strSnippetMessage As String = "", Optional ByVal blnForceUpdate As Boolean = False, Optional ByRef blnTicketDoesNotExist As Boolean = False, Optional strEmailMsgFile As String = "")
        On Error GoTo L1

        Dim ouiEmail As Object = Nothing

        On Error Resume Next
        ' EntryID is not used to load the item; the mail always comes from the .msg file path.
        ouiEmail = GetItemFromMsg(strEmailMsgFile)
        Err.Clear()

        On Error GoTo L1

        If ouiEmail Is Nothing Then Exit Function
        If Not IsUnSupportedEmailFormat(ouiEmail) Then Exit Function
        If Not IsValidAutomatedNotifiedEmail(ouiEmail.Subject) Then
            Dim blnOpenInWebBrowser As Boolean = False

            blnOpenInWebBrowser = objTeamSettings.OpenPublishedItemInWebBrowser <> 0
            If Not ouiEmail Is Nothing Then
                Call mThreading.ProcessEmailThreadInCaseItem(TicketID, ouiEmail, Entry, strSnippetMessage, blnOpenInWebBrowser, blnForceUpdate, blnTicketDoesNotExist, StoreID, EntryID)
            End If
        End If

        ' Returns the loaded item even when thread processing was skipped, and the EditTicket
        ' handling treats a non-Nothing result as a sign that an item was found.
        UpdateExistingIssueItem = ouiEmail
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "UpdateExistingIssueItem", "")
    End Function

    ''' <summary>
    ''' Returns True only when all of these hold: the subject holds a ticket ID above 0, a non-empty
    ''' prefix code is found, that prefix maps to a configured mail list, and GetIssuePrefixCode
    ''' reports the new subject format. A failed lookup leaves the list Nothing and the result
    ''' False.
    ''' </summary>
    Public Function IsValidAutomatedNotifiedEmail(ByVal strSubject As String) As Boolean
        On Error GoTo L1

        Dim intTicketID As Integer = 0

        IsValidAutomatedNotifiedEmail = False
        intTicketID = GetIssueID(strSubject)
        If intTicketID > 0 Then
            Dim blnIsNewFormat As Boolean
            Dim strPrefixCode As String = ""

            strPrefixCode = GetIssuePrefixCode(strSubject, blnIsNewFormat)
            If strPrefixCode <> "" Then
                Dim objIssueListConfig As cConfiguredList

                On Error Resume Next
                objIssueListConfig = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefixCode)
                If Not objIssueListConfig Is Nothing Then
                    If blnIsNewFormat Then
                        IsValidAutomatedNotifiedEmail = True
                    End If
                End If

                objIssueListConfig = Nothing
            End If
        End If

        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "IsValidAutomatedNotifiedEmail", "")
    End Function

    ''' <summary>
    ''' Opens the mail from the .msg path and publishes it through ToSharePointFromMailItem. The
    ''' browser flag comes from team settings, and the store and entry IDs are passed through for
    ''' the result file.
    ''' </summary>
    Public Function CreateUpdateItemToSharePoint(ByVal strEmailMsgFile As String, ByVal StoreID As String, ByVal EntryID As String, ByVal ActionMode As mVariables.enActionMode, Optional ByVal strProblemCategory As String = "", Optional ByVal strProblemType As String = "", Optional ByVal strProblemStatus As String = "", Optional ByVal strServiceLevel As String = "", Optional ByVal strTechnicians As String = "") As Boolean

        On Error GoTo L0

        Dim ouiEmail As Object = Nothing

        ouiEmail = mRedemption.GetItemFromMsg(strEmailMsgFile)
        If Not ouiEmail Is Nothing Then
            ' The mail is published only when IsUnSupportedEmailFormat returns True, the same gate
            ' UpdateExistingIssueItem uses.
            If Not IsUnSupportedEmailFormat(ouiEmail) Then Exit Function
            Dim blnOpenInWebBrowser As Boolean = False

            blnOpenInWebBrowser = objTeamSettings.OpenPublishedItemInWebBrowser <> 0
            Call ToSharePointFromMailItem(ouiEmail, ActionMode, strProblemCategory, strProblemType, strProblemStatus, strServiceLevel, strTechnicians, blnOpenInWebBrowser, 0, StoreID, EntryID)
        End If
        ouiEmail = Nothing
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "CreateUpdateItemToSharePoint", "")
    End Function

    ''' <summary>
    ''' Loads the ticket draft and, if a path is given, the original mail, then hands both to
    ''' ToSharePointFromDraft. Both references are released at the end. If the draft cannot be
    ''' loaded, a message is sent and no ticket work happens.
    ''' </summary>
    Public Function CreateSharePointTicketFromOutlookDraftPostItem(ByVal strTicketMSGPath As String, Optional ByVal strEmailMSGPath As String = "", Optional ByVal strEmailStoreID As String = "", Optional ByVal strEmailEntryID As String = "", Optional ByVal blnDirectMode As Boolean = False, Optional ByVal blnSendAlert As Boolean = False, Optional ByVal blnInstantAlert As Boolean = False) As Boolean
        On Error GoTo L0

        Dim objoui As Object = Nothing
        Dim objEmail As Object = Nothing

        objoui = mRedemption.GetItemFromMsg(strTicketMSGPath)
        If Not objoui Is Nothing Then
            If strEmailMSGPath <> "" Then
                objEmail = mRedemption.GetItemFromMsg(strEmailMSGPath)
            End If
            Call ToSharePointFromDraft(objoui, objEmail, blnDirectMode, blnSendAlert, blnInstantAlert, strEmailStoreID, strEmailEntryID)
        Else
            subSendMessage("Can't get a reference to the mail item")
        End If

        mRedemption.ReleaseCOM(objEmail)
        objEmail = Nothing
        mRedemption.ReleaseCOM(objoui)
        objoui = Nothing
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "CreateSharePointTicketFromOutlookDraftPostItem", "")
    End Function

    ''' <summary>
    ''' Checks whether an already published item belongs to the given list. The item must have a
    ''' TicketID field value, and its TicketSite and TicketList fields must match the list's site
    ''' URL and name.
    ''' </summary>
    Public Function IsToUpdatePublishedItemConfirmsToAppliedConfiguredList(ByVal objItem As Object, ByVal objConfiguredList As cConfiguredList) As Boolean
        On Error GoTo L0

        Dim strTicketSiteURL As String
        Dim strListName As String
        Dim strTicketID As String

        IsToUpdatePublishedItemConfirmsToAppliedConfiguredList = False

        On Error GoTo L0

        strTicketID = mRedemption.GetFieldValueFromItemRDO(objItem, "TicketID", VariantType.String, False)
        strTicketSiteURL = mRedemption.GetFieldValueFromItemRDO(objItem, "TicketSite", VariantType.String, False)
        strListName = mRedemption.GetFieldValueFromItemRDO(objItem, "TicketList", VariantType.String, False)

        If strTicketID <> "" Then
            If LCase(objConfiguredList.ListSiteURL) = LCase(strTicketSiteURL) And LCase(objConfiguredList.ListName) = LCase(strListName) Then
                IsToUpdatePublishedItemConfirmsToAppliedConfiguredList = True
            End If
        End If

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.IsToUpdatePublishedItemConfirmsToAppliedConfiguredList", "")
    End Function

    ''' <summary>
    ''' Turns one mail or post item into a new or updated ticket. Items with a flag status or a
    ''' "PROCESSED" billing tag are skipped. It fills a cDataEmpty with dates, category, technicians
    ''' and SLA values, then updates the linked ticket or creates a new one. It reports the result
    ''' through a temp file and sends notifications for new tickets. Every early exit returns False.
    ''' </summary>
    Public Function ToSharePointFromMailItem(ByVal ouiItem As Object, ByVal ActionMode As mVariables.enActionMode, Optional ByVal strProblemCategory As String = "", Optional ByVal strProblemType As String = "", Optional ByVal strProblemStatus As String = "", Optional ByVal strServiceLevel As String = "", Optional ByVal strTechnicians As String = "", Optional ByVal blnOpenInBrowser As Boolean = False, Optional intSkipProcessedItem As Integer = 0, Optional StoreID As String = "", Optional EntryID As String = "") As Boolean
        On Error GoTo L5

        Dim objItemDataEmpty As cDataEmpty
        Dim intTicketID As Integer = 0
        Dim blnIsNewTicket As Boolean
        Dim blnIsTicketUpdate As Boolean = False
        Dim strMsgClass As String = ""

        ' A Nothing item skips all work but still reaches the end and returns True.
        If Not ouiItem Is Nothing Then
            On Error Resume Next
            If ouiItem.FlagStatus <> 0 Then Exit Function
            If InStr(ouiItem.BillingInformation, "PROCESSED") > 0 Then Exit Function
            Err.Clear()
            On Error GoTo L5

            strMsgClass = UCase(ouiItem.MessageClass)
            ' Message classes containing IPM.NOTE or IPM.POST, compared in upper case, set the
            ' update flag passed as the third argument of ToSharePoint.
            If InStr(strMsgClass, "IPM.NOTE") > 0 Or InStr(strMsgClass, "IPM.POST") > 0 Then
                blnIsTicketUpdate = True
            End If
            objItemDataEmpty = New cDataEmpty

            With objItemDataEmpty
                ' A schedule setting of 2 leaves the due date or response date unset; any other
                ' value uses the personal-choice date. In NewTicketFromEmail mode an SLA with a
                ' positive time overrides these dates.
                If objTeamSettings.intDueDateSchedule <> 2 Then
                    Dim dtDueDate As Date
                    dtDueDate = GetDueDateAsPerPersonalChoice()
                    .DueDate = dtDueDate
                End If
                If objTeamSettings.intResponseDateSchedule <> 2 Then
                    Dim dtResponseDate As Date
                    dtResponseDate = GetResponseDateAsPerPersonalChoice()
                    .ResponseDate = dtResponseDate
                End If
                ' NewTicketFromEmail uses the caller's category, type, status, technicians and
                ' service level, and turns the browser option off.
                If ActionMode = mVariables.enActionMode.NewTicketFromEmail Then
                    blnOpenInBrowser = False
                    .strLocalProblemCategory = strProblemCategory
                    .strLocalProblemType = strProblemType
                    .strLocalProblemStatus = strProblemStatus
                    .strTechnicianNames = strTechnicians
                    .objTechnicians = objTeamSettings.dicTechnicians.FromTicketString(strTechnicians)
                    .strLocalServiceLevel = strServiceLevel
                    ' A known service level sets the importance from the SLA priority and
                    ' recalculates the due and response dates from its minutes. For example, a
                    ' DueTimeInMinutes of 240 becomes GetEffectiveDueDate(240); a value of 0 keeps
                    ' the schedule date.
                    If strServiceLevel <> "" Then
                        If objTeamSettings.SLAs.dicList.ContainsKey(strServiceLevel) Then
                            Dim objItem As cSLA

                            objItem = objTeamSettings.SLAs.dicList.Item(strServiceLevel)
                            If Not objItem Is Nothing Then
                                .strLocalImportance = objItem.Priority
                                If objItem.DueTimeInMinutes > 0 Then
                                    Dim vdtDueDate As Date

                                    vdtDueDate = GetEffectiveDueDate(objItem.DueTimeInMinutes)
                                    .DueDate = vdtDueDate
                                End If
                                If objItem.ResponseTimeInMinutes > 0 Then
                                    Dim vdtResponseDate As Date

                                    vdtResponseDate = GetEffectiveDueDate(objItem.ResponseTimeInMinutes)
                                    .ResponseDate = vdtResponseDate
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Other modes use the team's default category and type. Technicians are
                    ' auto-assigned only when both defaults are set and auto-assignment is
                    ' switched on.
                    .strLocalProblemCategory = objTeamSettings.strDefaultProblemCategory
                    .strLocalProblemType = objTeamSettings.strDefaultProblemType
                    If objTeamSettings.strDefaultProblemCategory <> "" And objTeamSettings.strDefaultProblemType <> "" Then
                        If objTeamSettings.intAutoAssignTechsProblem <> 0 Then
                            .strTechnicianNames = GetDefaultTechnicianForProblemType(objTeamSettings.strDefaultProblemCategory, objTeamSettings.strDefaultProblemType)
                            If .strTechnicianNames <> "" Then
                                .objTechnicians = objTeamSettings.dicTechnicians.FromTicketString(.strTechnicianNames)
                            End If
                        End If
                    End If
                End If
            End With
            ' FromItem fills the data object from the item, and a positive return is treated as
            ' the ID of a ticket already linked to it.
            intTicketID = objItemDataEmpty.FromItem(ouiItem)
            Dim intUpdateTicketID As Integer = 0

            If intTicketID > 0 Then
                ' With the skip flag set, an item already linked to a ticket ends here and returns
                ' False.
                If intSkipProcessedItem <> 0 Then Exit Function
                ' A linked ticket from a different list than objSelectedConfigureList has its ID
                ' cleared. Control jumps to SkipUpdate, so a new ticket is created in the current
                ' list without the company-domain check.
                If Not IsToUpdatePublishedItemConfirmsToAppliedConfiguredList(ouiItem, objSelectedConfigureList) Then
                    intTicketID = 0
                    GoTo SkipUpdate
                Else
                    blnIsNewTicket = False

                    ' if item already exist into SharePoint list then just update the values
                    intUpdateTicketID = objItemDataEmpty.ToSharePoint(mSharePoint.SharePointActionMode.Update, intTicketID, blnIsTicketUpdate, Nothing)
                    ' An update that returns a different positive ID is treated as a new ticket.
                    ' For example, updating ticket 15 that returns 27 switches to 27 and takes the
                    ' new-ticket path.
                    If intUpdateTicketID > 0 And intUpdateTicketID <> intTicketID Then
                        intTicketID = intUpdateTicketID
                        blnIsNewTicket = True
                    End If
                End If
            Else
                Dim blnDirectMode As Boolean

                ' Only modes other than NewTicketFromEmail show the domain message, so batch and
                ' email publishing skip blocked senders without telling the user.
                If ActionMode = mVariables.enActionMode.NewTicketFromEmail Then
                    blnDirectMode = False
                Else
                    blnDirectMode = True
                End If
                ' The sender domain is checked only when the companies-only setting is on, the
                ' company list has entries and the caller's email is known.
                If objTeamSettings.intProcessFromCompaniesListOnly <> 0 Then
                    If objTeamSettings.dicCompanies.dicList.Count > 0 Then
                        Dim strCallerEmail As String = ""

                        strCallerEmail = objItemDataEmpty.strLocalCallerEmail
                        If strCallerEmail <> "" Then
                            If Not IsEmailFromExistingDomain(strCallerEmail) Then
                                If blnDirectMode Then
                                    subSendMessage(LANG_DOMAIN_NOT_ALLOWED)
                                End If
                                Exit Function
                            End If
                        End If
                    End If
                End If
SkipUpdate:
                ' The create call passes the mail item itself, while the update call above passes
                ' Nothing.
                intUpdateTicketID = objItemDataEmpty.ToSharePoint(mSharePoint.SharePointActionMode.Create, intTicketID, blnIsTicketUpdate, ouiItem)
                If intUpdateTicketID > 0 Then blnIsNewTicket = True
            End If

            On Error GoTo L5
            ' On the create path intTicketID is still 0 here, so the new ID comes from the create
            ' result.
            If intTicketID = 0 Then
                intTicketID = intUpdateTicketID
            End If

            If intTicketID > 0 Then
                If objItemDataEmpty.TicketID = 0 Then objItemDataEmpty.TicketID = intTicketID

                Dim strTextFile As String
                Dim strMessage As String

                If blnIsNewTicket Then
                    On Error GoTo L5
                    Dim strMsgFromOutlookFile As String = ""

                    ' When forwarding and assignment notices are both on, the prefix-and-ID text
                    ' is added to the subject once, checked with InStr, and the item is saved. The
                    ' mail is then exported to a .msg file for the technician notices, and the
                    ' item reference is dropped.
                    If objTeamSettings.intForwardEmailToTechniciansOnNewTicket <> 0 Then
                        If objTeamSettings.intNotifyTechnicianWhenAssigned <> 0 Then
                            Dim strSubject As String = ouiItem.Subject
                            Dim strPrefixCodeAndID As String = GetPrefixCodeAndID(intTicketID, objSelectedConfigureList.PrefixCode, True)

                            If InStr(strSubject, strPrefixCodeAndID) = 0 Then
                                ouiItem.Subject = strSubject & strPrefixCodeAndID
                                ouiItem.Save()
                            End If
                            strMsgFromOutlookFile = mSharePoint.GetMSGFileFromEmail(ouiItem)
                            ouiItem = Nothing
                        End If
                    End If
                    strTextFile = mFileHandling.GetTempFullFilePath
                    Dim strTextOutput As String = ""

                    ' The result file holds entry ID, store ID, ticket ID, key, inner list name,
                    ' the browser flag as CInt (True gives -1, False gives 0), a literal -1 and
                    ' the technician names. Only its path is sent, after code 9.
                    strTextOutput = EntryID & "|" & StoreID & "|" & intTicketID & "|" & SelectedKey & "|" & strActualInnerListName & "|" & CInt(blnOpenInBrowser) & "|" & (-1) & "|" & objItemDataEmpty.strTechnicianNames & "|"
                    My.Computer.FileSystem.WriteAllText(strTextFile, strTextOutput, False)
                    subSendMessage(9 & "|" & strTextFile & "|")
                    ' The caller is added or updated in the SharePoint contacts list only when the
                    ' caller has an email, auto-save is on, and both the contacts site and list
                    ' name are set.
                    If objItemDataEmpty.objCaller.Email <> "" Then
                        If objTeamSettings.intAutoSaveCallersInSharePointContactsList <> 0 Then
                            If objTeamSettings.SharePointContactsListSiteURL <> "" And objTeamSettings.SharePointContactsListName <> "" Then
                                Call mSharePoint.AddUpdateCallerInfoToSharePointContactsList(objItemDataEmpty.objCaller)
                            End If
                        End If
                    End If
                    ' The four new-ticket notices go out in this order, and the two assignment
                    ' notices get the exported .msg path, which is empty when forwarding is off.
                    Call mNotifications.SendEmailNotificationToStakeHoldersOnNewTicket(objItemDataEmpty)
                    Call mNotifications.SendEmailNotificationToCallerWhenTicketAlloted(objItemDataEmpty)
                    Call mNotifications.SendEmailNotificationOnTicketAssignment(objItemDataEmpty, "", strMsgFromOutlookFile)
                    Call mNotifications.SendEmailNotificationToSupervisorsOnTicketAssignment(objItemDataEmpty, "", strMsgFromOutlookFile)
                    ' Due-date appointments need a DueDate entry in the field dictionary and a
                    ' valid date. Either the team setting or the same-named general setting
                    ' switches each calendar on. On every path that reaches here,
                    ' intUpdateTicketID equals the final ticket ID.
                    If objItemDataEmpty.dicList.ContainsKey("DueDate") And mFileHandling.IsValidDate(objItemDataEmpty.DueDate) Then
                        If objTeamSettings.intAddDueDateAppointmentToTechMailbox <> 0 Or objTeamSettings.objGeneralSettings.GetValue("intAddDueDateAppointmentToTechMailbox", VariantType.Integer) <> 0 Then
                            Call mAutomationFunctions.AddDueDateAppointmentInTechnicianPersonalCalendars(objSelectedConfigureList.PrefixCode & "-" & intUpdateTicketID, objItemDataEmpty.strLocalSubject, objItemDataEmpty.ToAppointmentBody(intUpdateTicketID, "you"), objItemDataEmpty.objTechnicians, objItemDataEmpty.DueDate, False)
                        End If
                        If objTeamSettings.intMaintainDueDateSchedulesInSharePointCalendar <> 0 Or objTeamSettings.objGeneralSettings.GetValue("intMaintainDueDateSchedulesInSharePointCalendar", VariantType.Integer) <> 0 Then
                            Call mAutomationFunctions.AddDueDateAppointmentInSharePointCalendar(objSelectedConfigureList.PrefixCode & "-" & intUpdateTicketID, objItemDataEmpty.strLocalSubject, objItemDataEmpty.ToAppointmentBody(intUpdateTicketID, objItemDataEmpty.strTechnicianNames), objItemDataEmpty.DueDate)
                        End If
                    End If
                Else
                    strTextFile = mFileHandling.GetTempFullFilePath
                    Dim strTextOutput As String = ""

                    ' For an update, the result file holds only the first five fields and is sent
                    ' after code 10.
                    strTextOutput = EntryID & "|" & StoreID & "|" & intTicketID & "|" & SelectedKey & "|" & strActualInnerListName & "|"
                    My.Computer.FileSystem.WriteAllText(strTextFile, strTextOutput, False)
                    subSendMessage(10 & "|" & strTextFile & "|")
                    ' The code and ticket ID are joined as one string, so ticket 57 gives
                    ' "920057".
                    strMessage = 9200 & intTicketID
                    subSendMessage(strMessage)
                End If
            End If
        End If
        ouiItem = Nothing
        objItemDataEmpty = Nothing

        ' True is returned whenever the end is reached, including for a Nothing item.
        ToSharePointFromMailItem = True
        Exit Function

L5:
        subGlobalErrorHandler(Err, Erl, "Main.CreateNewTicket", "")
    End Function

    ''' <summary>
    ''' Creates or updates a ticket from a draft post item, optionally joined with the original
    ''' mail. A new ticket writes a result file, saves the caller, sends new-ticket notices, adds
    ''' appointments and deletes the draft. An update compares the previous and current states and
    ''' sends notices only for changes. blnUpdatedMode is set True only on the create path.
    ''' </summary>
    Public Function ToSharePointFromDraft(ByVal ouiDraftPostItem As Object, Optional ByVal ouiEmail As Object = Nothing, Optional ByVal blnDirectMode As Boolean = False, Optional ByVal blnSendAlert As Boolean = False, Optional ByVal blnInstantAlert As Boolean = False, Optional strEmailStoreID As String = "", Optional strEmailEntryID As String = "") As Boolean

        On Error GoTo L0

        Dim objItemDataEmpty As cDataEmpty
        Dim blnUpdatedMode As Boolean = False
        Dim intOutputTicketID As Integer = 0
        Dim intTicketID As Integer = 0

        If Not ouiDraftPostItem Is Nothing Then
            objItemDataEmpty = New cDataEmpty

            ' Fields from the original mail are loaded before those from the draft.
            If Not ouiEmail Is Nothing Then
                objItemDataEmpty.FromMailItem(ouiEmail)
            End If
            objItemDataEmpty.FromDraftPostItem(ouiDraftPostItem)
            intTicketID = objItemDataEmpty.TicketID
            ' A TicketID of 0 after loading the draft means no ticket exists yet, so a create is
            ' sent; otherwise that ticket is updated.
            If intTicketID = 0 Then
                blnUpdatedMode = True
                intOutputTicketID = objItemDataEmpty.ToSharePoint(mSharePoint.SharePointActionMode.Create, intTicketID, True, ouiEmail)
            Else
                intOutputTicketID = objItemDataEmpty.ToSharePoint(mSharePoint.SharePointActionMode.Update, intTicketID, True, ouiEmail)
            End If

            On Error GoTo L0
            If objItemDataEmpty.TicketID = 0 Then objItemDataEmpty.TicketID = intOutputTicketID

            If intOutputTicketID > 0 And blnUpdatedMode Then
                Dim strOutput As String = ""
                Dim strFilePath As String

                strFilePath = GetTempFullFilePath()
                ' The result file holds the mail entry ID, store ID, new ticket ID, key, inner
                ' list name, a literal -1 and the technician names, and its path is sent after
                ' code 11.
                strOutput = strEmailEntryID & "|" & strEmailStoreID & "|" & intOutputTicketID & "|" & SelectedKey & "|" & strActualInnerListName & "|" & (-1) & "|" & objItemDataEmpty.strTechnicianNames & "|"
                My.Computer.FileSystem.WriteAllText(strFilePath, strOutput, False)
                subSendMessage(11 & "|" & strFilePath & "|")

                ' The draft is permanently deleted from Outlook only after the ticket is created
                ' and the result is reported.
                mRedemption.DeleteItemFromOutlookPermanentlyRDO(ouiDraftPostItem)
                mRedemption.ReleaseCOM(ouiDraftPostItem)
                ouiDraftPostItem = Nothing
                On Error GoTo L0
                If objItemDataEmpty.objCaller.Email <> "" Then
                    If objTeamSettings.intAutoSaveCallersInSharePointContactsList <> 0 Then
                        If objTeamSettings.SharePointContactsListSiteURL <> "" And objTeamSettings.SharePointContactsListName <> "" Then
                            mSharePoint.AddUpdateCallerInfoToSharePointContactsList(objItemDataEmpty.objCaller)
                        End If
                    End If
                End If
                Dim strMsgFromOutlook As String = ""

                ' The original mail is exported for technicians only when forwarding and
                ' assignment notices are both on, the NotifyTechnicianOnTicketAssignment template
                ' is not blank, and a mail was given.
                If objTeamSettings.intForwardEmailToTechniciansOnNewTicket <> 0 Then
                    If objTeamSettings.intNotifyTechnicianWhenAssigned <> 0 Then
                        If Trim(objTeamSettings.MessageTemplates.GetValue("NotifyTechnicianOnTicketAssignment")) <> "" Then
                            If Not ouiEmail Is Nothing Then strMsgFromOutlook = mSharePoint.GetMSGFileFromEmail(ouiEmail)
                        End If
                    End If
                End If
                mNotifications.SendEmailNotificationToStakeHoldersOnNewTicket(objItemDataEmpty)
                mNotifications.SendEmailNotificationToCallerWhenTicketAlloted(objItemDataEmpty)
                mNotifications.SendEmailNotificationOnTicketAssignment(objItemDataEmpty, "", strMsgFromOutlook)
                mNotifications.SendEmailNotificationToSupervisorsOnTicketAssignment(objItemDataEmpty, "", strMsgFromOutlook)
                If objItemDataEmpty.dicList.ContainsKey("DueDate") And mFileHandling.IsValidDate(objItemDataEmpty.DueDate) Then
                    If objTeamSettings.intAddDueDateAppointmentToTechMailbox <> 0 Or objTeamSettings.objGeneralSettings.GetValue("intAddDueDateAppointmentToTechMailbox", VariantType.Integer) <> 0 Then
                        Call mAutomationFunctions.AddDueDateAppointmentInTechnicianPersonalCalendars(objSelectedConfigureList.PrefixCode & "-" & intOutputTicketID, objItemDataEmpty.strLocalSubject, objItemDataEmpty.ToAppointmentBody(intOutputTicketID, "you"), objItemDataEmpty.objTechnicians, objItemDataEmpty.DueDate, False)
                    End If
                    If objTeamSettings.intMaintainDueDateSchedulesInSharePointCalendar <> 0 Or objTeamSettings.objGeneralSettings.GetValue("intMaintainDueDateSchedulesInSharePointCalendar", VariantType.Integer) <> 0 Then
                        Call mAutomationFunctions.AddDueDateAppointmentInSharePointCalendar(objSelectedConfigureList.PrefixCode & "-" & intOutputTicketID, objItemDataEmpty.strLocalSubject, objItemDataEmpty.ToAppointmentBody(intOutputTicketID, objItemDataEmpty.objTechnicians.Names), objItemDataEmpty.DueDate)
                    End If
                End If
                Dim strMessage As String

                ' After a create, the code and ID are joined as one string, so ticket 57 gives
                ' "910057".
                strMessage = 9100 & intOutputTicketID
                subSendMessage(strMessage)
            ElseIf intOutputTicketID > 0 And Not blnUpdatedMode Then
                Dim blnTicketCompleted As Boolean = False
                Dim blnTicketAlreadyCompleted As Boolean = False

                ' The resolution notices go out only when the ticket is now resolved and was not
                ' before. This also sends code 8 with prefix-ID and technician names when
                ' technicians exist and the general setting is on, removes the SharePoint calendar
                ' appointment and sends 9300 joined with the ID.
                If objItemDataEmpty.blnLocalMarkResolved And objItemDataEmpty.blnLocalMarkResolved <> objItemDataEmpty.blnPreviousMarkResolvedState Then
                    Call mNotifications.SendEmailNotificationToCallerOnTicketResolution(objItemDataEmpty, blnDirectMode, blnSendAlert, blnInstantAlert)
                    mNotifications.SendEmailNotificationToSupervisorsOnTicketCompletion(objItemDataEmpty)
                    mNotifications.SendEmailNotificationToStakeHoldersOnTicketCompletion(objItemDataEmpty)
                    If Not objItemDataEmpty.objTechnicians Is Nothing Then
                        If objItemDataEmpty.objTechnicians.dicList.Count > 0 Then
                            If objTeamSettings.objGeneralSettings.GetValue("intAddDueDateAppointmentToTechMailbox", VariantType.Integer) <> 0 Then
                                Dim strInput As String = ""

                                strInput = objSelectedConfigureList.PrefixCode & "-" & intOutputTicketID & "|" & objItemDataEmpty.objTechnicians.Names & "|"
                                subSendMessage(8 & "|" & strInput & "|")
                            End If
                        End If
                    End If
                    mAutomationFunctions.RemoveDueDateAppointmentFromSharePointCalendar(objSelectedConfigureList.PrefixCode & "-" & intOutputTicketID)
                    blnTicketAlreadyCompleted = True
                    Dim strMessage As String

                    strMessage = 9300 & intOutputTicketID
                    subSendMessage(strMessage)
                ElseIf objItemDataEmpty.blnLocalMarkResolved = False And objItemDataEmpty.blnLocalMarkResolved <> objItemDataEmpty.blnPreviousMarkResolvedState Then
                    blnTicketCompleted = True
                End If

                Dim strTechsToNotify As String = ""

                ' Changes of Technicians assigned for this ticket
                If objItemDataEmpty.strPreviousTechnicianNames <> objItemDataEmpty.strTechnicianNames And objItemDataEmpty.strTechnicianNames <> "" Then
                    ' Previous technician names are split on "/" and used as keys. Each current
                    ' technician whose Name is not among them gets their email added, separated by
                    ' ";". For example, "Ann/Bob" before and Ann plus Cid now notifies only Cid. A
                    ' name listed twice in the previous string makes Collection.Add raise, which
                    ' goes to L0.
                    Dim previousTechniciansKeyColl As New Collection

                    Dim filteredTicketStringOfAss

                    filteredTicketStringOfAss = Split(objItemDataEmpty.strPreviousTechnicianNames, "/")
                    Dim preKey As String
                    Dim currtech As cTechnician

                    For Each preKey In filteredTicketStringOfAss
                        previousTechniciansKeyColl.Add(preKey, preKey)
                    Next

                    For Each currtech In objItemDataEmpty.objTechnicians.dicList.Values
                        If Not previousTechniciansKeyColl.Contains(currtech.Name) Then
                            If strTechsToNotify = "" Then
                                strTechsToNotify = currtech.Email
                            Else
                                strTechsToNotify = strTechsToNotify & ";" & currtech.Email
                            End If
                        End If
                    Next

                    ' Only newly added technicians receive the assignment notices, and no exported
                    ' .msg is attached.
                    If strTechsToNotify <> "" Then
                        Call mNotifications.SendEmailNotificationOnTicketAssignment(objItemDataEmpty, strTechsToNotify, "")
                        Call mNotifications.SendEmailNotificationToSupervisorsOnTicketAssignment(objItemDataEmpty, strTechsToNotify, "")
                    End If
                End If

                ' Reopening notices go to the technicians and supervisors.
                If blnTicketCompleted Then
                    mNotifications.SendEmailNotificationToTechnicianOnTicketReopening(objItemDataEmpty)
                    mNotifications.SendEmailNotificationToSupervisorsOnTicketReOpening(objItemDataEmpty)
                End If

                ' When the due date changed and is valid, appointments are added again in the
                ' technicians' calendars and the SharePoint calendar.
                If objItemDataEmpty.dicList.ContainsKey("DueDate") Then
                    If objItemDataEmpty.DueDate <> objItemDataEmpty.PreviousDueDate And mFileHandling.IsValidDate(objItemDataEmpty.DueDate) Then
                        Call mAutomationFunctions.AddDueDateAppointmentInTechnicianPersonalCalendars(objSelectedConfigureList.PrefixCode & "-" & intOutputTicketID, objItemDataEmpty.strLocalSubject, objItemDataEmpty.ToAppointmentBody(intOutputTicketID, "you"), objItemDataEmpty.objTechnicians, objItemDataEmpty.DueDate, False)
                        Call mAutomationFunctions.AddDueDateAppointmentInSharePointCalendar(objSelectedConfigureList.PrefixCode & "-" & intOutputTicketID, objItemDataEmpty.strLocalSubject, objItemDataEmpty.ToAppointmentBody(intOutputTicketID, objItemDataEmpty.objTechnicians.Names), objItemDataEmpty.DueDate)
                    End If
                End If

                ' Rejection notices are sent only when no resolution notices went out in this
                ' call, the reject workflow is enabled, and the rejected state has just changed to
                ' True.
                If Not blnTicketAlreadyCompleted Then
                    ' if ticket is in rejected state and not already rejected then send rejection email
                    If objTeamSettings.intAllowRejectWorkflow <> 0 Then
                        If objItemDataEmpty.blnLocalRejected And objItemDataEmpty.blnLocalRejected <> objItemDataEmpty.blnPreviousRejected Then
                            Call mNotifications.SendEmailNotificationToCallerOnTicketRejection(objItemDataEmpty, blnDirectMode, blnSendAlert, blnInstantAlert)
                            Call mNotifications.SendEmailNotificationToSupervisorsOnTicketRejection(objItemDataEmpty)
                        End If
                    End If
                End If

                Dim strMessage2 As String

                ' Every successful update sends 9200 joined with the ID, then deletes and releases
                ' the draft.
                strMessage2 = 9200 & intOutputTicketID
                subSendMessage(strMessage2)
                mRedemption.DeleteItemFromOutlookPermanentlyRDO(ouiDraftPostItem)
                mRedemption.ReleaseCOM(ouiDraftPostItem)
                ouiDraftPostItem = Nothing
            End If
        End If

        objItemDataEmpty = Nothing

        ToSharePointFromDraft = True
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "Main.CreateNewTicket", "")
    End Function

    ''' <summary>
    ''' Passes the request to mThreading with True as the second argument and the three flags after
    ''' it. No value is assigned as the result.
    ''' </summary>
    Public Function MarkTicketAsResolved(ByVal TicketID As Integer, ByVal blnDirectResolvedMode As Boolean, Optional ByVal blnSendAlert As Boolean = False, Optional ByVal blnInstant As Boolean = True)
        On Error GoTo L0

        mThreading.MarkSharePointTicketAsResolved(TicketID, True, blnDirectResolvedMode, blnSendAlert, blnInstant)

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "App.MarkTicketAsResolved", "")
    End Function

    ''' <summary>
    ''' Prepares a reply to the caller of a ticket. It loads the ticket, builds the subject and body
    ''' from the reply template, sets the sending account from team settings, saves the message and
    ''' sends its .msg path after code 4. Nothing happens without a selected list, a loaded ticket
    ''' or a caller email.
    ''' </summary>
    Public Sub ReplyToCallerOfTicketOperation(ByVal TicketID As Integer)

        On Error GoTo L0

        Dim objSharePointDataEmpty As New cDataEmpty
        Dim strCustomSubject As String = ""
        Dim strPrefixCodeAndID As String = ""
        Dim strEmailAddress As String = ""
        Dim strMSGFilePath As String = ""

        ' Needs objSelectedConfigureList for the prefix code, which RunCommand resolves from
        ' SelectedKey before calling.
        If Not objSelectedConfigureList Is Nothing Then
            With objSharePointDataEmpty
                If .FromSharePointTicket(TicketID, False) Then
                    strPrefixCodeAndID = GetPrefixCodeAndID(TicketID, objSelectedConfigureList.PrefixCode, True)
                    strCustomSubject = "Re: " & objSharePointDataEmpty.strLocalSubject
                    If InStr(strCustomSubject, strPrefixCodeAndID) = 0 Then
                        strCustomSubject = strCustomSubject & strPrefixCodeAndID
                    End If
                    strEmailAddress = objSharePointDataEmpty.strLocalCallerEmail
                    If strEmailAddress <> "" Then
                        ' The RDO session is started if needed. If it is still Nothing, no message
                        ' is built and nothing is sent.
                        If mRedemption.objRdoSession Is Nothing Then Call mRedemption.StartRdoSession()
                        If Not mRedemption.objRdoSession Is Nothing Then
                            Dim objEmail As Object

                            ' The new message is backed by a .msg file with a random
                            ' seven-character name in the temp folder.
                            strMSGFilePath = fncClearEndSlash(mFileHandling.fncGetTempPath) & "\" & mFileHandling.GenerateRandomString(7) & ".msg"
                            objEmail = Nothing
                            objEmail = mRedemption.objRdoSession.CreateMessageFromMsgFile(strMSGFilePath, "IPM.Note")
                            With objEmail
                                ' The body format is set to 2 and filled from the
                                ' TemplateEmailReply template after placeholder replacement. The
                                ' subject is "Re: " plus the ticket subject, with prefix-and-ID
                                ' appended only if missing.
                                .BodyFormat = 2
                                .HTMLBody = objSharePointDataEmpty.ReplacePlaceHolderVariables(mVariables.objTeamSettings.ReplyTemplates.GetValue("TemplateEmailReply"))
                                .Subject = strCustomSubject
                                .To = strEmailAddress
                                ' In SharePointList mode the team's common account, if set,
                                ' becomes the send-on-behalf name. In ConfiguredList mode the
                                ' ticket's "To" field is used if present and not empty. Any other
                                ' mode keeps the default sender.
                                If objTeamSettings.intAccountOutgoingMails = mVariables.enCompanySendingAccount.SharePointList Then
                                    If objTeamSettings.strCommonAccount <> "" Then
                                        .SentOnBehalfOfName = objTeamSettings.strCommonAccount
                                    End If
                                ElseIf objTeamSettings.intAccountOutgoingMails = mVariables.enCompanySendingAccount.ConfiguredList Then
                                    If objSharePointDataEmpty.dicList.ContainsKey("To") Then
                                        Dim strSharedMailAddress As String = ""

                                        strSharedMailAddress = objSharePointDataEmpty.dicList.Item("To")
                                        If strSharedMailAddress <> "" Then
                                            .SentOnBehalfOfName = strSharedMailAddress
                                        End If
                                    End If
                                End If
                                ' After saving, the path is replaced by the one GetMailMSGFile
                                ' returns for the message, and that path is what is sent.
                                .Save() : strMSGFilePath = mOutlookCode.GetMailMSGFile(objEmail)
                            End With
                            Call mRedemption.ReleaseCOM(objEmail)
                            objEmail = Nothing
                            Call subSendMessage(4 & "|" & strMSGFilePath & "|")
                        End If
                    End If
                End If
            End With
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "ReplyToCallerOfTicketOperation", "")
    End Sub

    Function GetEmailAndToDataFromText(ByVal strText As String) As CallerEmailAndToData
        On Error GoTo L0
        Dim objOutput As New CallerEmailAndToData

        ' Empty text returns a new, unfilled object.
        If strText <> "" Then
            Dim vstrText As Object = Split(strText, "|")

            objOutput.FieldCallerEmail = fncNZ(vstrText(0), VariantType.String)
            objOutput.FieldTo = fncNZ(vstrText(1), VariantType.String)
            objOutput.Resolved = fncNZ(vstrText(2), VariantType.Integer)
            objOutput.Rejected = fncNZ(vstrText(3), VariantType.Integer)
            objOutput.AssociatedUsers = fncNZ(vstrText(4), VariantType.String)
            objOutput.CallerName = fncNZ(vstrText(5), VariantType.String)
        End If
        GetEmailAndToDataFromText = objOutput
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "GetEmailAndToDataFromText", "")
    End Function

    ''' <summary>
    ''' Returns True only for the exact names ID, Created, Modified, Author, Editor and Attachments;
    ''' any other name returns False.
    ''' </summary>
    Public Function IsSharePointDefaultFields(ByVal FieldName As String) As Boolean
        On Error GoTo L0

        IsSharePointDefaultFields = False
        Select Case FieldName
            Case "ID", "Created", "Modified", "Author", "Editor", "Attachments"
                IsSharePointDefaultFields = True
            Case Else
        End Select

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "IsSharePointDefaultFields", "")
    End Function

End Module
