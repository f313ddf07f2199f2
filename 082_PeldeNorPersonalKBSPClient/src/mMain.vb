' Runs one request from Outlook against SharePoint knowledge-base lists, as a separate process.
' Main hands the process command line to RunCommand. RunCommand turns asterisks into spaces,
' splits the string on "|" and decodes the fields into module-level state: user, root folder,
' entry IDs, list key, ticket ID, attachment flag, thread entry, snippet and search field. It then
' loads settings, sets TLS and opens a Redemption session. Its first field picks a section:
' mapping dialogs, reply with a KB, delete, update, merge, create from a draft, message sync or
' whole-folder publishing. The publishing paths meet in ToSharePointFromMailItem or
' ToSharePointFromDraft, which report the item ID back through subSendMessage.
Imports PeldeNor.PersonalKBSPHelper
Imports PeldeNor.PersonalKBSPHelper.mThreading

Public Module mMain
    ''' <summary>
    ''' Thread-entry value decoded from field 10 of the command; the merge and update sections pass
    ''' it on to UpdateExistingIssueItem for each email.
    ''' </summary>
    Private ThreadEntry As EmailThreadEntries

    <STAThread>
    Public Sub Main()
        ' Command() gives the whole argument string of the process, so an empty value means the
        ' program was started without arguments rather than from Outlook.
        RunCommand(Command())
    End Sub

    ''' <summary>Runs one command line of the add-in (the program's own, or one handed over in the same process).</summary>
    Public Sub RunCommand(ByVal strCommandLine As String)

        ' Any unhandled error jumps to the shared handler at the end; later blocks switch to
        ' Resume Next only around steps whose failure is tolerated.
        On Error GoTo ErrHandler

        Dim af As Object, ad As Object
        Dim eSection As mVariables.eAdminSections
        Dim strFieldValue As String = ""
        Dim strEntryId As String
        Dim intTicketId As Integer = 0
        Dim strValue As String = ""
        Dim intIncludeAttachmentToSharePoint As Integer = 0
        Dim intOpenAttachmentAfterSync As Integer = 0
        Dim strPrimaryKey As String = ""
        Dim strSearchFieldName As String = ""

        blnAddinMode = False

        Application.EnableVisualStyles()
        Application.DoEvents()

        ' The stored value is read as text with "0" as its default and converted on assignment.
        intOutlookVersion = ReadSettingFromRegistry("", "intOutlookVersion", "0")

        Dim strCommand As String

        strCommand = strCommandLine

        ' Nothing else is set up for an empty command; the user only sees the message box.
        If strCommand = "" Then
            MsgBox("This application is designed to be executed from Outlook!", vbCritical, "Personal Knowledgebase Add-in")
            Exit Sub
        End If

        Bit64App = IsOutlook64Bit()

        ' Asterisks stand for spaces in the incoming string, so "3*A|B" becomes "3 A|B" before
        ' splitting, and no field can keep a literal asterisk.
        strCommand = Trim(Replace(strCommand, "*", " "))

        ' Field layout used by most sections: 0 section, 1 user name, 2 user email, 3 to 5 root
        ' folder path, store ID and entry ID, 6 entry IDs one per line, 7 list key, 8 ticket ID, 9
        ' attachment flag, 10 thread entry, 11 snippet, 12 primary key, 13 search field name. Some
        ' sections split the string again and read positions 1 to 7 with their own meaning.
        af = Split(strCommand, "|")

        objTeamSettings = New cTeamSettings
        ' Settings are loaded from the registry before the other helper's settings are built from
        ' them, since the copies below read these values.
        objTeamSettings.ReadSettingsFromRegistry()
        ' 022's cKB (FromDraftPostItem) reads the custom fields and lists from 022's own settings
        ' object, of the team tracker's type, so it is given those of this client.
        PeldeNor.TeamKBSPHelper.mVariables.objTeamSettings = New PeldeNor.TeamIssueTrackerHelper.cTeamSettings
        ' Custom fields and lists travel as text (ToText then FromString), so the other helper's
        ' object of a different type ends up with the same values.
        PeldeNor.TeamKBSPHelper.mVariables.objTeamSettings.objCustomFields.FromString(objTeamSettings.objCustomFields.ToText)
        PeldeNor.TeamKBSPHelper.mVariables.objTeamSettings.objCustomLists.FromString(objTeamSettings.objCustomLists.ToText)
        ' The team tracker's dialogs (049: list chooser, field mappings) read their captions from its phrases.
        PeldeNor.TeamIssueTrackerHelper.mGenericLang.InitializeLanguagePhrases()
        ' Its KB picker and list chooser list this client's configured KB lists.
        For Each kvList In objTeamSettings.objConfiguredListsMail.DicList
            ' The same cConfiguredList objects are added to the other helper's dictionary, so both
            ' settings objects refer to one instance per list.
            PeldeNor.TeamKBSPHelper.mVariables.objTeamSettings.objConfiguredListsMail.DicList.Add(kvList.Key, kvList.Value)
        Next

        'Ensure TLS v1.2 (3072) is Enabled on your machine
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls11 Or
                                                          Net.SecurityProtocolType.Tls12 Or
                                                          Net.SecurityProtocolType.Tls

        ' The progress dialog stays up while fields are read and the session starts; each section
        ' calls EndProgressDialog before showing its own modal window.
        showProgressDialog()

        objSharePoint = New cSharePointConnection

        ' Commands may carry fewer fields than listed, so each missing index raises an error that
        ' is skipped. The variable then keeps its earlier value, which is the declared default for
        ' locals and the previous value for module-level fields.
        On Error Resume Next
        ' A non-numeric first field makes CInt fail here, so eSection stays at its default of
        ' zero.
        eSection = CInt(af(0))

        OutlookCurrentUserName = DecodeValue(af(1))
        OutlookCurrentUserEmail = DecodeValue(af(2))

        'Root Folder
        On Error Resume Next
        strRootFolderPath = DecodeValue(af(3))
        RootFolderStoreID = DecodeValue(af(4))
        RootFolderEntryID = DecodeValue(af(5))

        strFieldValue = DecodeValue(af(6))
        ' Field 6 carries entry IDs separated by CRLF; merge and message sync loop over these
        ' pieces.
        ad = Split(strFieldValue, vbCrLf)

        SelectedKey = DecodeValue(af(7))
        ' Dashes are stripped before the number check, so "1-234" becomes "1234" and gives ticket
        ' 1234.
        strValue = Replace(DecodeValue(af(8)), "-", "")

        ' Only a numeric value sets the ticket ID; otherwise it stays 0, and the delete and merge
        ' sections then do nothing.
        If IsNumeric(strValue) Then
            intTicketId = CInt(strValue)
        End If

        ' The raw field is converted implicitly; a non-numeric value fails under Resume Next and
        ' leaves 0.
        intIncludeAttachmentToSharePoint = af(9)

        ' One command flag drives both attachment publishing (as the skip argument of
        ' PublishWholeFolder) and opening the item after a merge.
        intOpenAttachmentAfterSync = intIncludeAttachmentToSharePoint

        ThreadEntry = DecodeValue(af(10))

        strAutomatedNotificationSnippetEntry = DecodeValue(af(11))

        strPrimaryKey = DecodeValue(af(12))
        strSearchFieldName = DecodeValue(af(13))

        ' The error left by a missing trailing field is cleared before normal error handling
        ' resumes.
        Err.Clear()

        On Error GoTo ErrHandler

        funcStartRedemption()
        ' The Redemption session is opened before any section runs, because every item and folder
        ' lookup below goes through objRdoSession.
        StartRdoSession()
        ' 022's cKB (the KB draft folder) opens Outlook folders through the team tracker's session (049).
        PeldeNor.TeamIssueTrackerHelper.mRedemption.objRdoSession = objRdoSession

        ' Sections that end with GoTo Main_Close skip nothing; the others fall out of the Select
        ' to the same label, so subEnd runs after every section that does not leave with Exit Sub.
        Select Case eSection
            Case eAdminSections.eCommonListMapping

                Dim blnNewItem As Boolean = False

                Dim objConfiguredList As New cConfiguredList

                af = Split(strCommand, "|")

                ' Keeps showing the list chooser until it closes with SelectedKey empty. Each pass
                ' edits the chosen list or creates one when the key is "NEW", stores it, then
                ' clears the key for the next pass.
                Do While (True)
                    objSharePoint = New cSharePointConnection
                    objSelectedConfigureList = New cConfiguredList

                    objConfiguredList = New cConfiguredList

                    'Load List of Common Lists
                    fCommonList = New fChooseCommonLists

                    ' The progress dialog from setup is closed before the chooser, and again
                    ' before the mapping dialog after it is shown for loading.
                    EndProgressDialog()

                    fCommonList.TopMost = True
                    fCommonList.ShowDialog()

                    If SelectedKey <> "" Then
                        fChooseList = New fChooseSharePointList

                        showProgressDialog()

                        If SelectedKey <> "NEW" Then
                            blnNewItem = False

                            ' An existing list is found by its key; for "NEW" the fresh
                            ' cConfiguredList made at the top of the pass is handed to the mapping
                            ' dialog instead.
                            objConfiguredList = objTeamSettings.
                                GetCommonConfigureListFromKey(SelectedKey)

                            objSelectedConfigureList = objConfiguredList
                        Else
                            blnNewItem = True
                        End If

                        ' A key with no matching list goes straight back to the chooser; the
                        ' clearing of SelectedKey and the release of the chooser at the end of the
                        ' pass are skipped.
                        If objConfiguredList Is Nothing Then Continue Do

                        ' The mapping dialog (049's) saves through the team tracker's settings object.
                        PeldeNor.TeamIssueTrackerHelper.mVariables.objTeamSettings = PeldeNor.TeamKBSPHelper.mVariables.objTeamSettings
                        fCommonMappingDialog = New fCommonMappings

                        fCommonMappingDialog.
                        ConfigureListSetting = objConfiguredList

                        fCommonMappingDialog.LoadForm(blnNewItem)

                        fCommonMappingDialog.TopMost = True

                        EndProgressDialog()

                        ' A new list starts from site and list selection instead of the full
                        ' dialog; when SelectSiteList returns False the dialog is hidden and
                        ' released.
                        If SelectedKey = "NEW" Then
                            If Not fCommonMappingDialog.SelectSiteList(blnNewItem) Then
                                fCommonMappingDialog.Visible = False
                                fCommonMappingDialog = Nothing
                            End If
                        Else
                            fCommonMappingDialog.ShowDialog()
                        End If

                        ' Runs for new and existing lists alike; StoreMappedList skips a list that
                        ' still has no name.
                        StoreMappedList(objConfiguredList)
                    End If

                    fCommonList = Nothing

                    If SelectedKey <> "" Then
                        SelectedKey = ""
                    Else
                        Exit Do
                    End If
                Loop
            ' Fields 1 and 2 mean something else here: the list key and the field name the caller
            ' asks about, not the user name and email.
            Case eAdminSections.eCrmMappings

                af = Split(strCommand, "|")

                Dim blnNewItem As Boolean = False
                Dim strSearchFieldNameRequested As String = ""

                Dim objConfiguredList As New cConfiguredList

                SelectedKey = DecodeValue(af(1))

                strSearchFieldNameRequested = DecodeValue(af(2))

                ' An empty key leaves this section without doing anything. A key that matches no
                ' list leaves RunCommand at once, without subEnd.
                If SelectedKey <> "" Then
                    blnNewItem = False

                    objConfiguredList = objTeamSettings.
                        GetCommonConfigureListFromKey(SelectedKey)

                    If objConfiguredList Is Nothing Then
                        Exit Sub
                    Else
                        objSelectedConfigureList = objConfiguredList
                        ' getSelectedCommonMapping is read after objSelectedConfigureList is set,
                        ' so its result belongs to the chosen list.
                        CommonConfiguredLists = getSelectedCommonMapping()
                    End If

                    ' The mapping dialog (049's) saves through the team tracker's settings object.
                    PeldeNor.TeamIssueTrackerHelper.mVariables.objTeamSettings = PeldeNor.TeamKBSPHelper.mVariables.objTeamSettings
                    fCommonMappingDialog = New fCommonMappings

                    fCommonMappingDialog.
                    ConfigureListSetting = objConfiguredList

                    ' FieldNameRequested is set before LoadForm, so the dialog can use it while
                    ' loading.
                    fCommonMappingDialog.FieldNameRequested = strSearchFieldNameRequested

                    fCommonMappingDialog.LoadForm(blnNewItem)

                    fCommonMappingDialog.TopMost = True

                    EndProgressDialog()

                    fCommonMappingDialog.ShowDialog()
                    fCommonMappingDialog = Nothing

                    StoreMappedList(objConfiguredList)
                End If

            Case eAdminSections.eStartReplyEMailWithCreateTicket
                EndProgressDialog()

                ' Fields 3 and 4 are read raw, without DecodeValue, as the store ID and entry ID
                ' of the item to reply to.
                af = Split(strCommand, "|")

                RootFolderStoreID = af(3)
                strEntryId = af(4)

                ' Both IDs must be present; otherwise only the close step runs.
                If RootFolderStoreID <> "" And strEntryId <> "" Then
                    'Reply as email with a KB selection template
                    ReplyEmailWithKB(RootFolderStoreID,
                                     strEntryId)
                End If

                GoTo Main_Close

            Case eAdminSections.eSharePointDelete
                ' A delete needs a positive ticket ID from field 8 and a list key in field 7 that
                ' matches a configured list.
                If intTicketId > 0 Then
                    'Delete Selected Item from SharePoint
                    objSelectedConfigureList = objTeamSettings.
                        GetCommonConfigureListFromKey(SelectedKey)

                    If objSelectedConfigureList IsNot Nothing Then
                        If DeleteItemFromSharePoint(intTicketId) Then
                            ' The phrase has its "[ID]" placeholder replaced, and the list key is
                            ' added after it; ticket 42 yields the phrase with "42" followed by
                            ' the key and "!".
                            subSendMessage(Replace(LANG_TICKET_SUCCESSFULLY_REMOVED_FROM_SHAREPOINT,
                                                   "[ID]",
                                                   intTicketId) &
                                               " '" & GetKeyFromConfiguredListObject(
                                                          objSelectedConfigureList) &
                                                               "!")
                        End If
                    End If

                    ' The list is cleared after use, so a later call in the same process does not
                    ' reuse it.
                    objSelectedConfigureList = Nothing
                End If

                GoTo Main_Close

            Case eAdminSections.eSharePointUpdate

                Dim intID As Integer = 0
                Dim strFullName As String = ""
                Dim strListConfigureKeyName As String = ""

                af = Split(strCommand, "|")

                ' Field 3 holds the item ID and goes through fnz; fields 4 to 6 hold the list key,
                ' the full name and the key name used to build a fallback key.
                intID = fnz(af(3), vbInteger)
                SelectedKey = DecodeValue(af(4))
                strFullName = DecodeValue(af(5))
                strListConfigureKeyName = DecodeValue(af(6))

                If intID > 0 Then
                    objSelectedConfigureList = objTeamSettings.
                        GetCommonConfigureListFromKey(SelectedKey)

                    ' When the given key matches no list, GetKeyName builds another key from the
                    ' key name and full name, and the lookup is tried once more with it.
                    If objSelectedConfigureList Is Nothing Then
                        'share point failed
                        Dim _NewListKeyName As String

                        _NewListKeyName = GetKeyName(strListConfigureKeyName,
                                                     strFullName)

                        SelectedKey = _NewListKeyName

                        'To deal with Sharepoint actual failure to link to
                        'Sharepoint list due to field name mismatch
                        objSelectedConfigureList = objTeamSettings.
                            GetCommonConfigureListFromKey(SelectedKey)
                    End If

                    ' The item is edited only when the list exists and holds this ID. Otherwise a
                    ' message goes back: a missing ID, or code 403 with the key tried, and code
                    ' 402 when the ID is not positive.
                    If objSelectedConfigureList IsNot Nothing Then
                        If ItemIDExistsInSharePointList(intID) Then
                            subEditTicket(intID)
                        Else
                            subSendMessage(Replace(LANG_KB_ID_DOES_NOT_EXIST_IN_LIST, "[ID]", intID) &
                                           " - " & SelectedKey)
                        End If
                    Else
                        subSendMessage("Error Code: 403 " &
                                       "objSelectedConfigureList is nothing " &
                                       "& vbcrlf & " &
                                       "SelectedKey=" &
                                       SelectedKey)
                    End If
                Else
                    subSendMessage("Error Code: 402 " &
                                   "intTicketId=" & intID)
                End If
            Case eAdminSections.eSharePointMerge
                Dim intCommaCounter As Integer = 0
                Dim strResult As String

                If intTicketId > 0 Then
                    'Merge Selected Item in Sharepoint
                    objSelectedConfigureList = objTeamSettings.
                        GetCommonConfigureListFromKey(SelectedKey)

                    If objSelectedConfigureList IsNot Nothing Then
                        If ItemIDExistsInSharePointList(intTicketId) Then
                            ' Each line of field 6 counts toward the total, empty or not. "A" CRLF
                            ' "B" gives two calls and a count of 2 in the message.
                            For Each strEntryId In ad
                                intCommaCounter = intCommaCounter + 1
                                UpdateExistingIssueItem(intTicketId,
                                                        RootFolderStoreID,
                                                        strEntryId,
                                                        ThreadEntry,
                                                        strAutomatedNotificationSnippetEntry)
                            Next

                            ' Uses the attachment flag from field 9: any nonzero value opens the
                            ' merged item in the browser.
                            If Not intOpenAttachmentAfterSync = 0 Then
                                OpenSharePointItemIDInWebBrowser(intTicketId,
                                                                 objSelectedConfigureList.ListSiteURL,
                                                                 objSelectedConfigureList.ListName)
                            End If

                            strResult = ""
                            ' "[COUNT]" and then "[ID]" are filled in, and the list key is added
                            ' at the end, so three emails merged into ticket 7 report 3 and 7.
                            strResult = Replace(LANG_EMAILS_SUCCESSFULLY_ADDED_TO_TICKET,
                                                "[COUNT]",
                                                intCommaCounter)
                            strResult = Replace(strResult,
                                                "[ID]",
                                                intTicketId)
                            subSendMessage(strResult & " - " & SelectedKey)
                        Else
                            subSendMessage(Replace(LANG_KB_ID_DOES_NOT_EXIST_IN_LIST, "[ID]", intTicketId) &
                                           " - " & SelectedKey)
                        End If
                    End If
                End If

            ' Covers creating from a draft, update, message sync, whole-folder publishing,
            ' selected CRM entries, and any section value not handled above.
            Case Else
DoNextListItem:

                Dim blnBrowserOpenTicket As Boolean

                blnBrowserOpenTicket = objTeamSettings.OpenPublishedItemInWebBrowser

                ' Every section here except selected CRM entries needs the list named by field 7.
                ' When it is missing, an error message goes back and nothing is published.
                If eSection <> eAdminSections.eCrmSelectedEntries Then
                    objSelectedConfigureList = New cConfiguredList

                    objSelectedConfigureList = objTeamSettings.
                        GetCommonConfigureListFromKey(SelectedKey)

                    If objSelectedConfigureList Is Nothing Then
                        subSendMessage(LANG_UNEXPECTED_ERROR_SYNC)

                        GoTo Main_Close
                    End If
                End If

                ' Fields 3 and 4 locate the draft post item. Fields 5 and 6 are passed into the
                ' parameters the called function uses as the store ID and entry ID of an email to
                ' read with the draft.
                If eSection = eAdminSections.eCreateTicket Then
                    'Create TicketNo
                    Dim strMailBoxEntryID As String = ""
                    Dim strProblemCategory As String = ""
                    Dim strProblemType As String = ""
                    Dim strMailBoxStoreID As String = ""

                    strMailBoxStoreID = af(3)
                    strMailBoxEntryID = af(4)
                    strProblemCategory = af(5)
                    strProblemType = af(6)
                    SelectedKey = DecodeValue(af(7))

                    CreateSharePointTicketFromOutlookDraftPostItem(strMailBoxStoreID,
                                                                   strMailBoxEntryID,
                                                                   strProblemCategory,
                                                                   strProblemType)
                ElseIf eSection = eAdminSections.eUpdateTicket Then
                    ' The whole of field 6 is passed as a single entry ID, with the force-update
                    ' argument set to True.
                    UpdateExistingIssueItem(intTicketId,
                                            RootFolderStoreID,
                                            strFieldValue,
                                            ThreadEntry,
                                            strAutomatedNotificationSnippetEntry,
                                            True)
                ElseIf eSection = eAdminSections.eMessageSync Then
                    'Selected File to Sharepoint
                    For Each strEntryId In ad
                        If strEntryId <> "" Then
                            CreateUpdateItemToSharePoint(RootFolderStoreID,
                                                         strEntryId,
                                                         strPrimaryKey,
                                                         strSearchFieldName)
                        End If
                    Next
                ElseIf eSection = eAdminSections.eCommonListAllItems Then
                    'Publish Whole Folder or Selected Folder into Sharepoint
                    PublishWholeFolder(objSelectedConfigureList, intIncludeAttachmentToSharePoint)

                    If objTeamSettings.OpenPublishedItemInWebBrowser Then
                        'Open Newly Published Item in Browser
                        Dim strSharePointURL As String
                        Dim strSharePointListName As String

                        ' The registry value named "site/list" holds the list's name as SharePoint
                        ' uses it; the configured name, stripped of symbols, is used when no such
                        ' value exists.
                        strSharePointListName = Trim(ReadSettingFromRegistry("",
                                                                             objSelectedConfigureList.ListSiteURL &
                                                                             "/" &
                                                                             objSelectedConfigureList.ListName,
                                                                             ""))

                        'The common list not created in SharePoint to store its detail
                        If strSharePointListName = "" Then
                            strSharePointListName = FilterOutSymbolsFromListName(objSelectedConfigureList.ListName)
                        End If

                        ' The list view URL is built from the site URL, with its HTTP prefix
                        ' handled by getURLwithHTTP and its trailing slash removed, then
                        ' "/Lists/", the list name and "/AllItems.aspx".
                        strSharePointURL = fncClearEndSlash(
                        getURLwithHTTP(objSelectedConfigureList.ListSiteURL, False)) &
                        "/Lists/" &
                        strSharePointListName &
                        "/AllItems.aspx"

                        ' Only spaces are encoded. For example, a list name "PelviVan" gives
                        ' ".../Lists/Team%20KB/AllItems.aspx".
                        strSharePointURL = Replace(strSharePointURL, " ", "%20")

                        ' A failed browser start is ignored. Resume Next then stays in effect
                        ' through the close step below.
                        On Error Resume Next

                        Process.Start(strSharePointURL)
                        Err.Clear()
                    End If
                End If
        End Select

Main_Close:
        ' subEnd is the shared close step for every section that reaches this label.
        subEnd()

        Exit Sub
ErrHandler:
        ' Reports the error with its line number and the procedure's name, then RunCommand ends
        ' without passing through subEnd.
        subGlobalErrorHandler(Err, Erl, "Client.Main", "")
    End Sub

    ''' <summary>
    ''' Keeps the list the mapping dialog worked on (a new one once it has a site and name) in this
    ''' client's settings, where the add-in reads them again on message 555.
    ''' </summary>
    Private Sub StoreMappedList(objConfiguredList As cConfiguredList)

        On Error GoTo ErrHandler

        ' A missing list, or one whose ListName is empty, such as a new one whose site selection
        ' was cancelled, is not stored.
        If objConfiguredList Is Nothing OrElse objConfiguredList.ListName = "" Then Exit Sub

        Dim strKey As String = GetKeyFromConfiguredListObject(objConfiguredList)

        ' An entry already held under the same key stays in place and is not replaced by this
        ' object.
        If Not objTeamSettings.objConfiguredListsMail.DicList.ContainsKey(strKey) Then
            objTeamSettings.objConfiguredListsMail.DicList.Add(strKey, objConfiguredList)
        End If

        ' The configured lists are written to the registry on every call, also when the key was
        ' already present.
        objTeamSettings.SaveSettingsToRegistry(eAdminSections.ConfiguredFolders)

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "Client.StoreMappedList", "")
    End Sub

    Public Sub subEditTicket(intTicketId As Integer)

        On Error GoTo ErrHandler

        ' The KB entry is identified only by its ID, and GetEditedPostItemKBFromSharePoint does
        ' the loading and editing from SharePoint.
        Dim objNewKB As New cKB

        objNewKB.ID = intTicketId

        objNewKB.GetEditedPostItemKBFromSharePoint()

        objNewKB = Nothing

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "Client.subEditTicket", "")
    End Sub

    Public Sub ReplyEmailWithKB(StoreID As String, EntryID As String)

        On Error GoTo ErrHandler

        Dim objParentItem As Object = Nothing
        Dim objReplyMail As Object = Nothing
        Dim blnSendDirectly As Boolean
        Dim intSelectedFormatEmbed As Integer
        Dim intSelectedNamingScheme As Integer
        Dim intKBID As Integer = 0
        Dim strListKey As String = ""
        Dim strSubject As String = ""

        Dim strFilePath As String
        Dim newKB As New cKB
        Dim strMessageClass As String = ""

        ' The item being answered is fetched through Redemption by entry ID and store ID, before
        ' the KB picker opens.
        objParentItem = GetItemFromID_RDO(EntryID,
                                          StoreID)

        Dim frmP As New frmSelectKB()

        frmP.TopMost = True

        EndProgressDialog()

        ' Only an OK result continues. The picker supplies the send mode, output format, naming
        ' scheme, KB ID, subject and list key.
        If frmP.ShowDialog() = DialogResult.OK Then
            objSelectedConfigureList = Nothing

            blnSendDirectly = frmP.blnSendDirectly
            intSelectedFormatEmbed = frmP.intSelectedFormatEmbed
            intSelectedNamingScheme = frmP.intSelectedNamingScheme
            intKBID = frmP.SelectedID
            strSubject = frmP.KBSubject
            strListKey = frmP.strListKey

            newKB = New cKB
            newKB.ID = CInt(intKBID)
            newKB.Subject = strSubject

            objSelectedConfigureList = objTeamSettings.
                GetCommonConfigureListFromKey(strListKey)

            ' Closing the picker may fail after it has returned; that error is cleared and normal
            ' handling resumes.
            On Error Resume Next

            frmP.Close()
            frmP = Nothing

            Err.Clear()

            On Error GoTo ErrHandler

            ' A KB ID of zero or less ends the reply without creating or sending anything.
            If intKBID > 0 Then
                showProgressDialog()

                strMessageClass = UCase(objParentItem.MessageClass)

                ' A contact has nothing to reply to, so a new message addressed to its email is
                ' created instead; for any other item class Reply is used.
                If InStr(strMessageClass, "IPM.CONTACT") > 0 Then
                    'Get Contact's Email Address
                    Dim strEmailAddress As String = GetEmailAddressFromRDOContact(objParentItem)

                    If strEmailAddress <> "" Then
                        'Create New Item
                        objReplyMail = objRdoSession.GetDefaultFolder(16).Items.Add("IPM.NOTE")
                        objReplyMail.Subject = strSubject
                        objReplyMail.To = strEmailAddress
                    End If
                Else
                    'Normal Reply
                    objReplyMail = objParentItem.Reply
                End If

                ' Formats 2 (attach) and 5 (insert link) are handled directly; every other choice
                ' exports the KB to a file that is attached to the reply.
                If intSelectedFormatEmbed <> 2 And intSelectedFormatEmbed <> 5 Then
                    'Export to file
                    Dim strFileDescriptor As String

                    ' With KB 17 and subject "VPN", scheme 0 gives "KB 17", scheme 1 gives "VPN",
                    ' and any other value gives "KB 17 - VPN".
                    If intSelectedNamingScheme = 0 Then
                        strFileDescriptor = "KB " & newKB.ID
                    ElseIf intSelectedNamingScheme = 1 Then
                        strFileDescriptor = newKB.Subject
                    Else
                        strFileDescriptor = "KB " & newKB.ID
                        strFileDescriptor = strFileDescriptor & " - " & newKB.Subject
                    End If

                    On Error GoTo ErrHandler

                    If Trim(strFileDescriptor) <> "" Then
                        strFileDescriptor = Trim(GetValidFileName(strFileDescriptor))
                    End If

                    ' A name that is blank after cleaning by GetValidFileName becomes
                    ' "UnnamedAttachment".
                    If Trim(strFileDescriptor) = "" Then strFileDescriptor = "UnnamedAttachment"

                    ' The picker's index is mapped to the format code the export calls expect: 1
                    ' becomes 9, 3 becomes 17, 4 becomes 18, 0 stays 0, and any other value is
                    ' passed unchanged.
                    Select Case intSelectedFormatEmbed
                        Case 0
                            intSelectedFormatEmbed = 0
                        Case 1
                            intSelectedFormatEmbed = 9
                        Case 2
                            intSelectedFormatEmbed = 10
                        Case 3
                            intSelectedFormatEmbed = 17
                        Case 4
                            intSelectedFormatEmbed = 18
                    End Select

                    ' In this branch ReplyKBToEmail returns a path, which
                    ' SaveOutlookItemToWordDocuments turns into the final file using the format
                    ' code and the name chosen above.
                    strFilePath = newKB.ReplyKBToEmail(
                                                objReplyMail,
                                                CStr(intKBID),
                                                intSelectedFormatEmbed,
                                                objParentItem)

                    strFilePath = mExportToWordDocument.SaveOutlookItemToWordDocuments(
                                    strFilePath,
                                    intSelectedFormatEmbed,
                                    strFileDescriptor)

                    ' The file is attached only when a path came back and the file exists on disk.
                    If strFilePath <> "" Then
                        If My.Computer.FileSystem.FileExists(strFilePath) Then
                            objReplyMail.Attachments.Add(strFilePath)
                        End If
                    End If
                ElseIf intSelectedFormatEmbed = 2 Then
                    'Attached
                    objReplyMail = newKB.ReplyKBToEmail(
                        objReplyMail,
                        CStr(intKBID),
                        intSelectedFormatEmbed,
                        objParentItem)
                ElseIf intSelectedFormatEmbed = 5 Then
                    'Embed
                    objReplyMail = newKB.InsertKBURLIntoEmail(
                        CStr(intKBID),
                        objReplyMail,
                        objParentItem)
                End If

                Dim strTempFolder As String

                strTempFolder = GetWindowsTempFolder()

                ' The temp folder and everything in it is deleted after the attachment was added,
                ' so exported files do not pile up between runs.
                If My.Computer.FileSystem.DirectoryExists(strTempFolder) Then
                    'Delete previously created files under temp folder
                    My.Computer.FileSystem.DeleteDirectory(strTempFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    Err.Clear()
                End If

                On Error GoTo ErrHandler
                ' The reply is either sent at once or saved with the "TKB_REPLY" billing marker.
                ' In the second case a "4|entryID|" message carries the saved item's entry ID
                ' back.
                If blnSendDirectly Then
                    objReplyMail.Send()
                Else
                    objReplyMail.BillingInformation = "TKB_REPLY"
                    objReplyMail.Save()
                    Dim _StrEntryID As String = ""
                    _StrEntryID = objReplyMail.EntryID
                    subSendMessage(4 & "|" & _StrEntryID & "|")
                End If

                EndProgressDialog()
            End If
        End If

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "App.ReplyEmailWithKB", "")
    End Sub
    Public Sub PublishWholeFolder(objConfigureList As cConfiguredList, Optional intSkipProcessedItem As Integer = 0)

        On Error GoTo ErrHandler

        Dim ouiItem As Object = Nothing
        Dim lngItemCounter As Long = 0
        Dim lngItemCount As Long
        Dim strStoreID As String = ""
        Dim strEntryID As String = ""

        ' The skip flag is reset at the start and checked for each item, so the batch can be
        ' stopped partway.
        mVariables.blnSkipBatchProcessing = False
        ' While publishing, SelectedKey is the list's "site/list" text rather than the key from
        ' the command.
        SelectedKey = objConfigureList.ListSiteURL &
                      "/" &
                      objConfigureList.ListName

        On Error Resume Next

        ' The folder is first looked up by the root folder IDs from the command. Lookup failures
        ' are ignored so the path fallback below can be tried.
        Dim objFolder As Object = GetOutlookFolderFromStoreIDEntryID_RDO(
                      RootFolderEntryID,
                      RootFolderStoreID)

        Err.Clear()

        If objFolder Is Nothing Then
            ' A missing path from the command is taken from the list's configured folder path; a
            ' path is tried only if one exists.
            If strRootFolderPath = "" Then
                strRootFolderPath = objConfigureList.strFolderPath
            End If

            If strRootFolderPath <> "" Then
                On Error Resume Next
                objFolder = objRdoSession.GetFolderFromPath(strRootFolderPath)
                Err.Clear()
            End If
        End If

        On Error GoTo ErrHandler

        Dim intFullItemIDIfCreated As Integer = 0

        ' No folder, or an empty folder, ends the publish without showing progress.
        If Not objFolder Is Nothing Then
            'Get Total Outlook Folder Item Count
            lngItemCount = objFolder.Items.Count

            If lngItemCount > 0 Then
                strStoreID = objFolder.StoreID

                Dim pf As New frmProgressDialog2

                pf.pb.Maximum = lngItemCount
                pf.pb.Minimum = 0
                pf.Show()

                Dim x As Integer
                Dim blnSkipIfAlready As Boolean = False

                ' Outlook item collections are 1-based, so the loop runs from 1 to the count read
                ' before it started.
                For x = 1 To lngItemCount
                    strEntryID = ""
                    ' Resume Next stays active for the rest of the loop, so a failure on one item
                    ' moves on to the next.
                    On Error Resume Next

                    ouiItem = objFolder.Items(x)

                    If Not ouiItem Is Nothing Then
                        strEntryID = ouiItem.EntryID

                        ' Only items whose subject gives no issue ID are published. When
                        ' GetIssueID returns a positive ID, the item is passed over and not
                        ' counted.
                        blnSkipIfAlready = True

                        intFullItemIDIfCreated = GetIssueID(ouiItem.Subject)

                        If intFullItemIDIfCreated > 0 Then
                            blnSkipIfAlready = False
                        End If

                        If blnSkipIfAlready Then
                            If mVariables.blnSkipBatchProcessing Then
                                Exit For
                            End If

                            Application.DoEvents()

                            lngItemCounter = lngItemCounter + 1
                            ' The counter counts only published items, so the progress text shows
                            ' how many of the folder's total were processed.
                            If lngItemCounter <= pf.pb.Maximum Then
                                pf.pb.Value = lngItemCounter
                                pf.lblProgress.Text = "Checking for un-processed item " & lngItemCounter & " of " &
                                                      lngItemCount
                            End If

                            ' When the skip argument is nonzero, an item that is already linked
                            ' makes this call return False, and the label keeps its "Checking"
                            ' text.
                            If (ToSharePointFromMailItem(
                                    ouiItem:=ouiItem,
                                    blnOpenInBrowser:=False,
                                    intSkipProcessedItem:=intSkipProcessedItem,
                                    StoreID:=strStoreID,
                                    EntryID:=strEntryID)) Then

                                pf.lblProgress.Text = "Publishing Tickets " & lngItemCounter & " of " & lngItemCount
                            End If
                        End If
                    End If

                    ' Each item's COM reference is released inside the loop, so long folders do
                    ' not hold every item open.
                    ReleaseCOM(ouiItem)
                    ouiItem = Nothing
                Next

                On Error Resume Next

                pf.Close()

                pf = Nothing

                Err.Clear()
            End If
        End If

        objFolder = Nothing

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "App.PublishWholeFolder", "")
    End Sub

    Public Function UpdateExistingIssueItem(TicketID As Integer,
                                            StoreID As String,
                                            EntryID As String,
                                            Entry As EmailThreadEntries,
                                            Optional strSnippetMessage As String = "",
                                            Optional blnForceUpdate As Boolean = False,
                                            Optional ByRef blnTicketDoesNotExist As Boolean = False) As Object

        On Error GoTo ErrHandler

        Dim ouiEmail As Object = Nothing

        On Error Resume Next

        ' A failed lookup is ignored; a missing item ends the function, returning Nothing.
        ouiEmail = GetItemFromID_RDO(EntryID, StoreID)

        Err.Clear()

        On Error GoTo ErrHandler

        If ouiEmail Is Nothing Then Exit Function

        ' Processing goes on only when IsUnSupportedEmailFormat returns True for the item.
        If Not IsUnSupportedEmailFormat(ouiEmail) Then Exit Function

        ' Subjects that IsValidAutomatedNotifiedEmail accepts are left alone; any other email goes
        ' into the ticket's thread handling.
        If Not IsValidAutomatedNotifiedEmail(ouiEmail.Subject) Then
            'Let's create KM for each email produced
            Dim blnOpenBrowser As Boolean = False

            blnOpenBrowser = objTeamSettings.OpenPublishedItemInWebBrowser

            If Not ouiEmail Is Nothing Then
                ProcessEmailThreadInCaseItem(TicketID, ouiEmail, Entry, strSnippetMessage, blnOpenBrowser, blnForceUpdate,
                                         blnTicketDoesNotExist,
                                         StoreID,
                                         EntryID)
            End If
        End If

        ' The looked-up item is returned to the caller whether or not it was processed.
        Return ouiEmail

        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "UpdateExistingIssueItem", "")
    End Function

    Public Function IsValidAutomatedNotifiedEmail(strSubject As String) As Boolean

        On Error GoTo ErrHandler

        Dim lngPrefixID As Integer = 0
        Dim blnValid As Boolean = False

        ' The subject must first yield an issue ID greater than zero; otherwise the result stays
        ' False.
        lngPrefixID = GetIssueID(strSubject)

        If lngPrefixID > 0 Then
            Dim strListPrefixCode As String
            Dim blnIsRequestNew As Boolean = False

            ' GetIssuePrefixCode sets blnIsRequestNew through its ByRef argument, alongside
            ' returning the prefix code.
            strListPrefixCode = GetIssuePrefixCode(strSubject,
                                                   blnIsRequestNew)

            If strListPrefixCode <> "" Then
                Dim objListPrefix As cConfiguredList

                ' A failed prefix lookup leaves objListPrefix Nothing, and the result stays False.
                On Error Resume Next
                objListPrefix = objTeamSettings.objConfiguredListsMail.
                            GetConfiguredListForPrefixCode(strListPrefixCode)

                If Not objListPrefix Is Nothing Then
                    ' True only when all three hold: the subject has an ID, its prefix code maps
                    ' to a configured list, and the subject is marked as a new request.
                    If blnIsRequestNew Then
                        blnValid = True
                    End If
                End If

                objListPrefix = Nothing
            End If
        End If

        Return blnValid

        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "IsValidAutomatedNotifiedEmail", "")
    End Function

    Public Function CreateUpdateItemToSharePoint(StoreID As String,
                                                 EntryID As String,
                                                 Optional strProblemCategory As String = "",
                                                 Optional strProblemType As String = "") As Boolean

        On Error GoTo ErrHandler

        Dim ouiItem As Object = Nothing

        ' There is no Resume Next around this lookup, so a failure goes to the handler.
        ouiItem = GetItemFromID_RDO(EntryID, StoreID)

        If Not ouiItem Is Nothing Then
            If Not IsUnSupportedEmailFormat(ouiItem) Then Exit Function

            'Let's create KM for each email produced
            Dim blnOpenBrowser As Boolean = False

            blnOpenBrowser = objTeamSettings.OpenPublishedItemInWebBrowser

            ' A skip value of 0 means an item already linked to a KB entry is still validated
            ' against SharePoint.
            ToSharePointFromMailItem(ouiItem,
                                     strProblemCategory,
                                     strProblemType,
                                     blnOpenBrowser,
                                     0,
                                     StoreID,
                                     EntryID)
        End If

        ouiItem = Nothing

        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "CreateUpdateItemToSharePoint", "")
    End Function


    Public Function CreateSharePointTicketFromOutlookDraftPostItem(
        DraftPostItemStoreID As String,
        DraftPostItemEntryID As String,
        Optional strEmailStoreID As String = "",
        Optional strEmailEntryID As String = "") As Boolean

        On Error GoTo ErrHandler

        Dim objDraftPostItem As Object = Nothing
        Dim objPostItem As Object = Nothing

        ' Without the draft nothing is published, and an error message goes back.
        objDraftPostItem = GetItemFromID_RDO(DraftPostItemEntryID, DraftPostItemStoreID)

        If Not objDraftPostItem Is Nothing Then

            ' The email is read only when both its IDs are given; otherwise ToSharePointFromDraft
            ' gets Nothing for it.
            If strEmailEntryID <> "" And strEmailStoreID <> "" Then
                objPostItem = GetItemFromID_RDO(strEmailEntryID, strEmailStoreID)
            End If

            ToSharePointFromDraft(objDraftPostItem, objPostItem, strEmailStoreID, strEmailEntryID)
        Else
            subSendMessage("Can't get a reference to the mail item")
        End If

        ' The email item's COM reference is released here; the draft's release is left to
        ' ToSharePointFromDraft.
        ReleaseCOM(objPostItem)
        objDraftPostItem = Nothing

        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "CreateSharePointTicketFromOutlookDraftPostItem", "")
    End Function

    Public Function ToSharePointFromMailItem(ouiItem As Object,
                                             Optional strProblemCategory As String = "",
                                             Optional strProblemType As String = "",
                                             Optional blnOpenInBrowser As Boolean = False,
                                             Optional intSkipProcessedItem As Integer = 0,
                                             Optional StoreID As String = "",
                                             Optional EntryID As String = "") As Boolean

        On Error GoTo ErrHandler


        Dim ouiClass As cKB
        Dim intCreatedNewItemID As Integer = 0
        Dim intModifiedNewItemID As Integer = 0
        Dim blnCreatedNewIssue As Boolean
        Dim blnUnSupportedFormat As Boolean = False

        Dim strMessageClass As String = ""

        If Not ouiItem Is Nothing Then
            ' The class is upper-cased for matching, so "IPM.Note.SMIME" contains "IPM.NOTE" and
            ' sets the flag passed to ToSharePoint.
            strMessageClass = UCase(ouiItem.MessageClass)

            If InStr(strMessageClass, "IPM.NOTE") > 0 Or InStr(strMessageClass, "IPM.POST") > 0 Then
                blnUnSupportedFormat = True
            End If

            ouiClass = New cKB
            With ouiClass
                .ProblemCategory = objTeamSettings.strDefaultProblemCategory
                .ProblemType = objTeamSettings.strDefaultProblemType
            End With

            ' FromItem returns the ID of a KB entry already linked to the item, or 0 when there is
            ' none.
            intCreatedNewItemID = ouiClass.FromItem(ouiItem)

            'Do we need to update?
            intModifiedNewItemID = 0

            If intCreatedNewItemID > 0 Then
                ' With the skip argument set, a linked item leaves at once and the function
                ' returns False, because the final Return True is not reached.
                If intSkipProcessedItem <> 0 Then
                    Exit Function
                End If

                blnCreatedNewIssue = False

                ' A linked item is only validated. When the returned ID is positive and differs
                ' from the linked one, it is treated as a new entry.
                intModifiedNewItemID = ouiClass.ToSharePoint(mSharePoint.SharePointActionMode.ValidateOnly,
                                                             blnUnSupportedFormat,
                                                             Nothing)

                If intModifiedNewItemID > 0 And
                    intModifiedNewItemID <> intCreatedNewItemID Then

                    intCreatedNewItemID = intModifiedNewItemID
                    blnCreatedNewIssue = True
                End If
            Else
                ' An unlinked item creates a new entry, and the item itself is passed for its
                ' content.
                intModifiedNewItemID = ouiClass.ToSharePoint(mSharePoint.SharePointActionMode.Create,
                                                             blnUnSupportedFormat,
                                                             ouiItem)
                If intModifiedNewItemID > 0 Then
                    blnCreatedNewIssue = True
                End If
            End If

            On Error GoTo ErrHandler
            ' When no link existed, the ID returned by the create call becomes the result ID.
            If intCreatedNewItemID = 0 Then
                intCreatedNewItemID = intModifiedNewItemID
            End If

            If intCreatedNewItemID > 0 Then
                If ouiClass.ID = 0 Then
                    ouiClass.ID = intCreatedNewItemID
                End If

                Dim strResult As String

                ' A new entry notifies technicians and sends "9100" followed by the ID; anything
                ' else sends "9200" followed by the ID. New entry 57 gives "910057".
                If blnCreatedNewIssue Then
                    On Error GoTo ErrHandler

                    If blnCreatedNewIssue Then
                        SendEmailNotificationToAllTechniciansOnNewKBPublication(intModifiedNewItemID)
                    End If

                    strResult = "9100" & intModifiedNewItemID
                    subSendMessage(strResult)
                Else
                    strResult = "9200" & intCreatedNewItemID
                    subSendMessage(strResult)
                End If
            End If
        End If

        ouiClass = Nothing

        ' True is returned whenever the end is reached, also when no ID came back and no message
        ' was sent.
        Return True

        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "Main.CreateNewTicket", "")
    End Function

    Public Function ToSharePointFromDraft(ouiDraftPostItem As Object, Optional ouiEmail As Object = Nothing,
                                          Optional strEmailStoreID As String = "", Optional strEmailEntryID As String = "") As Boolean

        On Error GoTo ErrHandler

        Dim ouiClass As cKB
        Dim blnIsNew As Boolean = False
        Dim intCreatedNewItemID As Integer = 0
        Dim intModifiedNewItemID As Integer = 0

        If Not ouiDraftPostItem Is Nothing Then
            ouiClass = New cKB

            If Not ouiEmail Is Nothing Then
                ' The email's data is read first and the draft's second, so both feed the same cKB
                ' before it is sent.
                ouiClass.FromMailItem(ouiEmail)
            End If

            ouiClass.FromDraftPostItem(ouiDraftPostItem)

            intCreatedNewItemID = ouiClass.ID

            ' An ID of 0 after reading the draft means the entry is created; otherwise the
            ' existing one is validated.
            If intCreatedNewItemID = 0 Then
                blnIsNew = True
                intModifiedNewItemID = ouiClass.ToSharePoint(mSharePoint.SharePointActionMode.Create,
                                                             True,
                                                             ouiEmail)
            Else
                intModifiedNewItemID = ouiClass.ToSharePoint(mSharePoint.SharePointActionMode.ValidateOnly,
                                                             True,
                                                             ouiEmail)
            End If

            On Error GoTo ErrHandler
            If ouiClass.ID = 0 Then
                ouiClass.ID = intModifiedNewItemID
            End If

            Dim strResult As String

            ' After a successful create the draft is deleted permanently, technicians are
            ' notified, "9100" plus the ID is sent, and the entry is opened in the browser.
            If intModifiedNewItemID > 0 And blnIsNew Then
                Call mRedemption.DeleteItemFromOutlookPermanentlyRDO(ouiDraftPostItem)
                Call mRedemption.ReleaseCOM(ouiDraftPostItem)
                ouiDraftPostItem = Nothing

                If blnIsNew Then
                    SendEmailNotificationToAllTechniciansOnNewKBPublication(intModifiedNewItemID)
                End If

                strResult = "9100" & intModifiedNewItemID
                subSendMessage(strResult)
                OpenKBInBrowser(intModifiedNewItemID, objSelectedConfigureList)
            ElseIf intModifiedNewItemID > 0 And Not blnIsNew Then
                strResult = "9200" & intModifiedNewItemID
                subSendMessage(strResult)
                Call mRedemption.DeleteItemFromOutlookPermanentlyRDO(ouiDraftPostItem)
                Call mRedemption.ReleaseCOM(ouiDraftPostItem)
                ouiDraftPostItem = Nothing
            End If
        End If
        ouiClass = Nothing
        Return True

        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "Main.CreateNewTicket", "")
    End Function

    Public Sub OpenKBInBrowser(ticketID As Integer, objTempConfiguredList As cConfiguredList)
        On Error GoTo ErrHandler

        'Open Newly Published Item in Browser
        Dim strSharePointURL As String
        Dim strSharePointListName As String
        Dim strTicketURL As String

        ' Nothing opens unless the setting to open published items in the browser is on.
        If objTeamSettings.OpenPublishedItemInWebBrowser Then
            strSharePointURL = objTempConfiguredList.ListSiteURL

            ' strActualInnerListName comes first, and the configured ListName is used when it is
            ' empty.
            strSharePointListName = strActualInnerListName

            If strSharePointListName = "" Then
                strSharePointListName = objTempConfiguredList.ListName
            End If

            strTicketURL = GetTicketURLToEmbedToMail(ticketID,
                                                     strSharePointURL,
                                                     strSharePointListName)

            ' The URL is built beforehand but opened only when both site and list name are
            ' present; a failed browser start is ignored.
            If strSharePointURL <> "" And strSharePointListName <> "" Then
                On Error Resume Next
                Process.Start(strTicketURL)
                Err.Clear()
            End If
        End If
        Exit Sub

ErrHandler:
        subGlobalErrorHandler(Err, Erl, "Main.OpenKBInBrowser", "")
    End Sub

    Public Function IsSharePointDefaultFields(FieldName As String) As Boolean
        On Error GoTo ErrHandler

        Dim blnResult As Boolean = False

        ' True only for the six built-in column names listed; any other name gives False.
        Select Case FieldName
            Case "ID",
             "Created",
             "Modified",
             "Author",
             "Editor",
             "Attachments"
                blnResult = True
        End Select

        Return blnResult
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "IsSharePointDefaultFields", "")
    End Function

End Module
