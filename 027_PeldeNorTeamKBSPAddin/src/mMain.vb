' Runs the Outlook side of the knowledge-base add-in: subMain prepares the session, and the ribbon
' and menu handlers then read the active Outlook explorer, inspector, selection or folder. Each
' handler either builds a KB post item in the draft folder and displays it, or passes the work to
' the separate client or admin executable through subExecute. Most client requests are one
' pipe-delimited string: an eAddInModes value first, then the encoded Outlook user name and email,
' then item IDs or a list key, with every space turned into "*". Most handlers first call
' CheckIfConnectedToExistingSettings, which creates objTeamSettings from the local cache when it
' is missing. Explorer and inspector COM references are passed to ReleaseCOM only when
' intOutlookVersion is above 14.
Option Explicit On
#Region " Imports "

Imports System.Reflection
Imports PeldeNor.TeamKBSPHelper
Imports PeldeNor.TeamKBSPHelper.mVariables
Imports PeldeNor.TeamKBSPHelper.mCommonCodes
Imports PeldeNor.TeamKBSPHelper.mRedemption
Imports PeldeNor.TeamKBSPHelper.modErrorHandling
Imports PeldeNor.TeamKBSPHelper.mOutlookCode
Imports PeldeNor.TeamKBSPHelper.mFileHandling
Imports PeldeNor.TeamKBSPHelper.mThreading
Imports PeldeNor.TeamKBSPHelper.mLanguages
Imports System.Resources
Imports System.IO.Packaging
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports Outlook = Microsoft.Office.Interop.Outlook

#End Region

Public Module mMain

    ''' <summary>
    ''' Late-bound add-in object; RefreshRibbonControls calls InvalidateRibbon on it, and does
    ''' nothing while this is Nothing.
    ''' </summary>
    Public objAddinInstance As Object

    ''' <summary>
    ''' Marker inside a registry key string; when PublishItems_Ribbon finds it, the whole current
    ''' explorer folder is published instead of the selection, and the marker is removed before the
    ''' key is used.
    ''' </summary>
    Public Const CONST_FOLDER_MODE_TAG = "*FOLDER*"

    Public Const CONST_LIST_NAME_RIBBON_INSPECTOR = "cmdRibbonButtonSPListI"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER = "cmdRibbonButtonSPListE"
    Public Const CONST_LIST_NAME_COMMANDBAR_INSPECTOR = "cmdCommandButtonSPListI"
    Public Const CONST_LIST_NAME_COMMANDBAR_EXPLORER = "cmdCommandButtonSPListE"

    Public Const CONST_NEW_KB_FOLDER_RIBBON_EXPLORER = "cmdRibbonButtonNewKBFolderE"
    Public Const CONST_NAVIGATE_KB_FOLDER_RIBBON_EXPLORER = "cmdRibbonButtonNavigateKBFolderE"

    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER = "cmdRibbonButtonViewsE"
    Public Const CONST_VIEWS_DROP_DOWN_COMMANDBAR_EXPLORER = "cmdCommandButtonViewsI"

    ''' <summary>
    ''' EditKBInOutlook sets OpenKBToEdit on frmOpenTicketID; AddToKB is the other mode that form
    ''' can receive.
    ''' </summary>
    Public Enum enKBOpenOrAdd
        OpenKBToEdit = 0
        AddToKB = 1
    End Enum

    ''' <summary>
    ''' OpenHelpManual builds the same file name as a literal rather than reading this constant, so
    ''' a rename must be made in both places.
    ''' </summary>
    Public Const HELPCHM As String = "TeamKnowledgebaseSPHelp.pdf"
    Public Const PRODUCTNAME As String = "Team Knowledgebase"
    Public Const APP_CODE As String = "TKBSP"
    Public Const PRODUCT_SITE As String = "TeamKnowledgebaseSP"

    ''' <summary>
    ''' Created when the module loads; subMain hides it and may start its update-check timer, and
    ''' subEndClientAddin closes, disposes and clears it.
    ''' </summary>
    Public fSilentForm As fSilent = New fSilent

    Public fPopupMessage As frmPopupMessage

    ''' <summary>
    ''' Holds the section last chosen by subLoadSection; its integer value is sent as text to the
    ''' admin executable, so the numbers below are part of that exchange and 5, 9 and 10 are not
    ''' used.
    ''' </summary>
    Public iAdminSections As eAdminSections
    Public Enum eAdminSections
        SharePointSettingsList = 0
        AdvancedOptions = 1
        ClientSettingsConnection = 2
        SyncMode = 3
        ProblemsList = 4
        CustomLists = 6
        TemplatesManager = 7
        NotificationOptions = 8
        CustomFields = 11
        ReplyTemplates = 12
    End Enum

    Public SelectedViewID As String = ""

    Public dicDraftMailsToDelete As New Dictionary(Of String, String)

    Public strTicketDraftFolderPath As String = ""
    ''' <summary>
    ''' Set once in subMain from the KB draft folder's FolderPath.
    ''' </summary>
    Public strKBDraftFolderPath As String = ""

    ''' <summary>
    ''' Resume Next lets each teardown step run even when the form is already closed or disposed,
    ''' and the final Err.Clear keeps any such error from reaching the caller.
    ''' </summary>
    Public Sub subEndClientAddin()
        On Error Resume Next
        If fSilentForm IsNot Nothing Then
            fSilentForm.Close()
            fSilentForm.Dispose()
            fSilentForm = Nothing
        End If

        fPopupMessage = Nothing

        Err.Clear()
    End Sub

    ''' <summary>
    ''' Start-up sequence. It sets the add-in flags, creates the hidden popup form, records the
    ''' Outlook version, starts the Redemption session and reads the current user, then caches the
    ''' KB draft folder path. When no settings site is set yet, non-admins get the client connection
    ''' panel and admins get the settings-list section. It ends by invalidating the ribbon so
    ''' controls reflect the loaded state.
    ''' </summary>
    Public Sub subMain()
        On Error GoTo L0

        blnAddinMode = True

        Bit64App = IsOutlook64Bit()

        ' Created here rather than at module load; subEndClientAddin releases it.
        fPopupMessage = New frmPopupMessage
        fPopupMessage.Visible = False
        If fSilentForm IsNot Nothing Then
            fSilentForm.Hide()
        End If

        WriteSettingToRegistry("", "intOutlookVersion", intOutlookVersion)

        funcStartRedemption()
        StartRdoSession()
        ' The library (022) keeps its KB drafts through the team tracker's Redemption session: the same one.
        PeldeNor.TeamIssueTrackerHelper.mRedemption.objRdoSession = PeldeNor.PersonalKBHelper.mRedemption.objRdoSession
        GetOutlookCurrentUser()

        ' If GetTITDraftFolder returns Nothing, this raises and jumps to L0, so the settings
        ' check, update timer and ribbon refresh below are all skipped.
        strKBDraftFolderPath = GetTITDraftFolder().FolderPath

        If objTeamSettings.SharePointSettingsSiteURL = "" Then
            If AdminMode() = False Then

                LoadTeamDataSourcePanel(eAdminSections.ClientSettingsConnection)
            Else
                subLoadSection(eAdminSections.SharePointSettingsList)
            End If
        End If

        ' A non-zero upgrade choice switches on the update-check timer on the hidden silent form.
        If objTeamSettings.intUpgradeChoice <> 0 Then
            fSilentForm.timerUpdateCheck.Enabled = True
        End If

        RefreshRibbonControls()

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Main.StartingPoint")
    End Sub
    ''' <summary>
    ''' Turns an item subject into a configured list key. GetIssuePrefixCode extracts the prefix
    ''' code, the mail lists are searched for that code, and GetKeyName combines the match's site
    ''' URL and list name. An empty subject, a subject with no code, or a code with no configured
    ''' list all give "".
    ''' </summary>
    Public Function GetConfiguredSharePointListKeyFromItemSubject(ByVal strSubject As String) As String
        On Error GoTo L1

        If strSubject = "" Then
            GetConfiguredSharePointListKeyFromItemSubject = ""
            Exit Function
        End If

        Dim strCode As String = ""
        Dim strConfiguredList As String = ""
        Dim objConfiguredList As cConfiguredList
        Dim blnTaskProgress As Boolean = False

        strCode = mCommonCodes.GetIssuePrefixCode(strSubject, blnTaskProgress)

        If strCode <> "" Then

            ' From here a failed lookup is swallowed, and the function returns "" instead of
            ' reaching the error handler.
            On Error Resume Next
            objConfiguredList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strCode)
            If Not objConfiguredList Is Nothing Then
                strConfiguredList = GetKeyName(objConfiguredList.ListSiteURL, objConfiguredList.ListName)
            End If
            objConfiguredList = Nothing
        End If
        GetConfiguredSharePointListKeyFromItemSubject = strConfiguredList
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "mMain.GetConfiguredSharePointListKeyFromItemSubject")
    End Function
    ''' <summary>
    ''' Opens a client panel for one of three sections only. ClientSettingsConnection sends the
    ''' literal "TeamDataSource", while SyncMode and ReplyTemplates send their numeric eAddInModes
    ''' value. Any other section leaves strMode empty, and nothing is launched.
    ''' </summary>
    Public Sub LoadTeamDataSourcePanel(ByVal iLocalAdminSections As eAdminSections)
        On Error GoTo L0

        Dim strMode As String = ""

        If iLocalAdminSections = eAdminSections.ClientSettingsConnection Then

            strMode = "TeamDataSource"
        ElseIf iLocalAdminSections = eAdminSections.SyncMode Then

            ' The integer is stored as its digit text because strMode is a String.
            strMode = CInt(eAddInModes.SyncMode)
        ElseIf iLocalAdminSections = eAdminSections.ReplyTemplates Then
            strMode = CInt(eAddInModes.ReplyTemplates)
        End If

        If strMode <> "" Then

            ' For ClientSettingsConnection the argument becomes "TeamDataSource|<encoded
            ' name>|<encoded email>|", with a trailing pipe after the email field.
            strMode &= "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|"

            ' The count of -1 replaces every space in the whole argument with "*", including any
            ' that encoding left in the name or email.
            mFileHandling.subExecute("PeldeNor.TeamKBSPClient", Replace(strMode, " ", "*", 1, -1, CompareMethod.Binary))

        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Main.LoadTeamDataSourcePanel")
    End Sub
    ''' <summary>
    ''' Opens the admin executable at a section. With a settings site URL, the requested section is
    ''' passed through unchecked because the ribbon is expected to disable forbidden ones. Without
    ''' one, the request is forced to SharePointSettingsList, with a warning unless that section was
    ''' asked for. Example: CustomFields (11) with no site URL shows the warning and sends "0".
    ''' </summary>
    Public Sub subLoadSection(ByVal iLocalAdminSections As eAdminSections)
        On Error GoTo L0

        ' Without a settings object there is no site URL to test, so nothing is launched.
        If objTeamSettings Is Nothing Then
            Exit Sub
        End If

        If Trim(objTeamSettings.SharePointSettingsSiteURL) <> "" Then

            ' No need to check if section permissions allow. Buttons should be disabled if they don't
            iAdminSections = iLocalAdminSections

        Else

            If iLocalAdminSections = 0 Then

            Else
                PopupMessage(LANG_WARNING_SETUP_SETTINGS_LIST_FIRST, PRODUCTNAME & " Add-in")
            End If

            iAdminSections = eAdminSections.SharePointSettingsList

        End If

        Dim strMode As String
        strMode = CStr(CInt(iAdminSections))

        mFileHandling.subExecute("PeldeNor.TeamKBSPAdmin", strMode)

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Main.subLoadSection")
    End Sub

    ''' <summary>
    ''' Mail and post items count as mail. A contact counts only when
    ''' GetEmailAddressFromOutlookContact returns a non-empty address, and every other type returns
    ''' False. After an error the handler runs and the function returns its default, False.
    ''' </summary>
    Public Function IsMailItem(objEmail As Object) As Boolean
        On Error GoTo L0

        Dim blnMailItem As Boolean = False

        If TypeOf objEmail Is Outlook.MailItem Or TypeOf objEmail Is Outlook.PostItem Then
            blnMailItem = True
        ElseIf TypeOf objEmail Is Outlook.ContactItem Then

            Dim strEmailAddress As String = ""

            strEmailAddress = GetEmailAddressFromOutlookContact(objEmail)

            If strEmailAddress <> "" Then
                blnMailItem = True
            End If
        Else
            blnMailItem = False
        End If

        IsMailItem = blnMailItem

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.IsMailItem")
    End Function

    ''' <summary>
    ''' Opens the list's AllItems page in the default browser. The list's URL segment comes from a
    ''' registry value keyed "siteURL/listName" when one is set, otherwise from the list name with
    ''' symbols filtered out. Example: site ".../sites/kb" with registry value "Team KB" gives
    ''' ".../sites/kb/Lists/Team%20KB/AllItems.aspx".
    ''' </summary>
    Public Sub NavigateToKBFolder_Ribbon(ByVal strRegistryKey As String)
        On Error GoTo L0

        Dim strSharePointKBListURL As String = ""
        Dim strSharePointKBListName As String = ""
        Dim objConfiguredList As cConfiguredList = Nothing

        objConfiguredList = objTeamSettings.GetCommonConfigureListFromKey(strRegistryKey)
        If Not objConfiguredList Is Nothing Then
            ' Trim means a registry value of only spaces counts as unset and falls back to the
            ' filtered list name.
            strSharePointKBListName = Trim(ReadSettingFromRegistry("", objConfiguredList.ListSiteURL & "/" & objConfiguredList.ListName, ""))
            If strSharePointKBListName = "" Then
                strSharePointKBListName = FilterOutSymbolsFromListName(objConfiguredList.ListName)
            End If
            ' fncClearEndSlash drops any trailing slash from the site URL so that "/Lists/" is not
            ' joined as a double slash.
            strSharePointKBListURL = fncClearEndSlash(getURLwithHTTP(objConfiguredList.ListSiteURL, False)) & "/Lists/" & strSharePointKBListName & "/AllItems.aspx"
            strSharePointKBListURL = Replace(strSharePointKBListURL, " ", "%20")
            ' A failure to launch the browser is cleared and ignored, with no message.
            On Error Resume Next
            System.Diagnostics.Process.Start(strSharePointKBListURL)
            Err.Clear()
        End If
        objConfiguredList = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.NavigateToKBFolder_Ribbon")
    End Sub
    ''' <summary>
    ''' Chooses what to publish from one of three sources. A key carrying the folder-mode tag
    ''' publishes the current explorer folder itself. An inspector publishes its open item from the
    ''' item's parent folder. An explorer publishes the single selected item, or the whole Selection
    ''' collection when zero or several items are selected. The result is passed to subPublishItems
    ''' only when both an item and a folder were found.
    ''' </summary>
    Public Sub PublishItems_Ribbon(ByVal blnExplorer As Boolean, ByVal strRegistryKey As String)
        On Error GoTo L0

        Dim objItem As Object = Nothing
        Dim ouiFolder As Outlook.MAPIFolder = Nothing
        Dim oui As Outlook.Inspector = Nothing
        Dim ouiExplorer As Outlook.Explorer = Nothing

        If objTeamSettings Is Nothing Then
            Exit Sub
        End If

        Dim blnRootFolderExplorerMode As Boolean = False

        If InStr(strRegistryKey, CONST_FOLDER_MODE_TAG) > 0 Then
            blnRootFolderExplorerMode = True
        End If

        strRegistryKey = Replace(strRegistryKey, CONST_FOLDER_MODE_TAG, "")


        If blnRootFolderExplorerMode = False Then

            If blnExplorer = False Then

                ' Resume Next stays in force for the Parent read too; with no open inspector,
                ' objItem and ouiFolder stay Nothing, and nothing is published.
                On Error Resume Next
                oui = oua.ActiveInspector
                objItem = oui.CurrentItem
                Err.Clear()
                ouiFolder = objItem.Parent
            Else
                ouiExplorer = oua.ActiveExplorer

                ' A selection of one passes the item itself, so subPublishItems takes its
                ' single-item path rather than its Selection path.
                If ouiExplorer.Selection.Count = 1 Then
                    objItem = ouiExplorer.Selection(1)
                Else
                    objItem = ouiExplorer.Selection
                End If

                ouiFolder = ouiExplorer.CurrentFolder
            End If
        Else
            ouiExplorer = oua.ActiveExplorer
            ouiFolder = ouiExplorer.CurrentFolder
            ' In folder mode the folder is passed as the item as well, which sends subPublishItems
            ' down its MAPIFolder branch.
            objItem = ouiExplorer.CurrentFolder
        End If


        If objItem IsNot Nothing And ouiFolder IsNot Nothing Then
            ' The cleaned key is passed both as the configured list key and as the list caption.
            Call subPublishItems(ouiFolder, strRegistryKey, objItem, strRegistryKey, False)
        End If

        ReleaseCOM(objItem)
        objItem = Nothing

        ' Explorer and inspector references are released only on Outlook versions above 14; on
        ' older versions they are just set to Nothing.
        If intOutlookVersion > 14 Then
            ReleaseCOM(oui)
        End If
        oui = Nothing

        ouiFolder = Nothing
        If intOutlookVersion > 14 Then
            ReleaseCOM(ouiExplorer)
        End If
        ouiExplorer = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.PublishItems_Ribbon")
    End Sub

    ''' <summary>
    ''' Sends publish requests to the client executable for one of three input shapes. A folder
    ''' sends one PublishItems request. A Selection loops over items for which
    ''' IsUnSupportedEmailFormat returns True, raising pre-filled KB items locally for the first
    ''' items up to the limit and collecting the rest. A single qualifying item is either raised
    ''' locally or collected. Collected entry IDs go out together in one PublishItem request at the
    ''' end.
    ''' </summary>
    Public Sub subPublishItems(ByVal oufFolder As Outlook.MAPIFolder, ByVal ConfiguredListKey As String, ByVal objSelections As Object,
    Optional ByVal SelectedListCaption As String = "", Optional ByVal blnSkipProcessedItem As Boolean = False)

        On Error GoTo L0

        If objSelections Is Nothing Then
            Exit Sub
        End If

        Dim strCLines As String = ""
        Dim strMultiLineText As String = ""
        Dim blnMulti As Boolean = False
        Dim strEncodedEntryID As String = ""
        Dim strEncodedFolderPath As String = ""
        Dim strEncodedCurrentUserName As String = ""
        Dim strEncodedCurrentUserEmail As String = ""
        Dim strEncodedFilePath As String = ""
        Dim strEncodedSelectedListCaption As String = ""
        Dim strEncodedSelectedConfigureListTitle As String = ""
        Dim strEncodedFolderStoreID As String = ""
        Dim strEncodedFolderEntryID As String = ""
        Dim intBlankPropertiesCount As Double = 0

        On Error Resume Next

        ' A Nothing or unreadable folder leaves the path empty and ends the method, so no request
        ' is ever sent without a source folder.
        strEncodedFolderPath = Replace(oufFolder.FolderPath, " ", "*")
        Err.Clear()

        If strEncodedFolderPath = "" Then
            Exit Sub
        End If

        On Error GoTo L0

        If TypeOf objSelections Is Outlook.MAPIFolder Then

            If oufFolder IsNot Nothing Then

                Dim strAttachmentsFilePaths As String = ""

                ' Field order: mode, name, email, folder path, store ID, folder entry ID, an empty
                ' field, list key, an empty field, skip flag, two empty fields, attachment paths.
                ' CInt(True) is -1 in VB, so Math.Abs turns the skip flag into 1 or 0. The folder
                ' path already had its spaces turned into "*" before it was encoded.
                strCLines = eAddInModes.PublishItems & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & EncodeValue(strEncodedFolderPath) & "|" & oufFolder.StoreID & "|" & oufFolder.EntryID & "||" & EncodeValue(ConfiguredListKey) & "||" & Math.Abs(CInt(blnSkipProcessedItem)) & "|||" & strAttachmentsFilePaths

                mFileHandling.subExecute("PeldeNor.TeamKBSPClient", Replace(strCLines, " ", "*", 1, -1, CompareMethod.Binary))
            End If
        ElseIf TypeOf objSelections Is Outlook.Selection Then

            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim lngCount As Integer = 0

            If objSelections IsNot Nothing Then

                blnMulti = True

                On Error Resume Next
                lngCount = objSelections.Count
                Err.Clear()

                On Error GoTo L0

                If lngCount > 0 Then
                    ' Example: pre-fill on with a limit of 2 and five qualifying items. Items 1
                    ' and 2 become KB drafts through RaiseTicketFromEmail, and the entry IDs of
                    ' items 3 to 5 are joined with new lines. With pre-fill off or a limit of 0,
                    ' all five IDs are joined. Items that do not qualify are skipped entirely.
                    For Each Item In objSelections
                        If IsUnSupportedEmailFormat(Item) = True Then

                            ' Only allowing to pre-fill multiple incoming mails when in standard mailbox or public folder
                            ' To prevent accidentaly overwriting the contents of embedded items
                            i += 1
                            If objTeamSettings.intAllowPreFillOnTicketFromMail <> 0 And objTeamSettings.intMultipleTicketsPreFillingCount > 0 Then

                                If objTeamSettings.intMultipleTicketsPreFillingCount >= i Then
                                    j += 1
                                    RaiseTicketFromEmail(Item, ConfiguredListKey)
                                Else
                                    If strEncodedEntryID = "" Then
                                        strEncodedEntryID = Item.EntryID
                                    Else
                                        strEncodedEntryID &= vbNewLine & Item.EntryID
                                    End If
                                End If
                            Else
                                If strEncodedEntryID = "" Then
                                    strEncodedEntryID = Item.EntryID
                                Else
                                    strEncodedEntryID &= vbNewLine & Item.EntryID
                                End If
                            End If

                        End If
                    Next Item
                End If
            End If

        Else

            If objSelections IsNot Nothing Then
                If IsUnSupportedEmailFormat(objSelections) = True Then

                    ' With pre-fill allowed, the single item is opened locally as a KB draft and
                    ' no client request follows, because blnMulti stays False.
                    If objTeamSettings.intAllowPreFillOnTicketFromMail <> 0 Then
                        ' Only allowing to pre-fill incoming mail when in standard mailbox, not in public folder
                        ' To prevent accidentaly overwriting the contents of embedded items
                        ' In public folders, always use the original mail

                        RaiseTicketFromEmail(objSelections, ConfiguredListKey)

                    Else
                        ' Setting blnMulti lets the send step below run for this single item; the
                        ' Resume Next set here stays active to the end of the method.
                        blnMulti = True
                        On Error Resume Next
                        strEncodedEntryID = objSelections.EntryID
                    End If
                End If
            End If
        End If


        ' Nothing is sent when every qualifying item was raised locally, or none qualified,
        ' because the ID list is then empty.
        If blnMulti = True And strEncodedEntryID <> "" Then

            ' Field order: mode, name, email, folder path, store ID, folder entry ID,
            ' new-line-separated item entry IDs, list key.
            strCLines = eAddInModes.PublishItem & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & EncodeValue(Replace(strEncodedFolderPath, " ", "*")) & "|" & oufFolder.StoreID & "|" & oufFolder.EntryID & "|" & EncodeValue(strEncodedEntryID) & "|" & EncodeValue(Replace(ConfiguredListKey, " ", "*"))
            mFileHandling.subExecute("PeldeNor.TeamKBSPClient", Replace(strCLines, " ", "*", 1, -1, CompareMethod.Binary))
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.subPublishItems")
    End Sub

    ''' <summary>
    ''' Returns the first selected item, or the whole Selection when more than one item is selected
    ''' and blnAllowSelection is True. With no explorer, an empty selection or any error, it returns
    ''' Nothing, because every error is swallowed.
    ''' </summary>
    Public Function GetCurrentSelectedItemExplorer(Optional ByVal blnAllowSelection As Boolean = False) As Object

        Dim objLocalSelectedItem As Object = Nothing
        Dim objLocalExplorer As Object = Nothing

        On Error Resume Next
        objLocalExplorer = oua.ActiveExplorer
        If objLocalExplorer.Selection.Count > 0 Then
            If (objLocalExplorer.Selection.Count = 1) Then
                objLocalSelectedItem = objLocalExplorer.Selection(1)
            Else
                If blnAllowSelection = False Then
                    objLocalSelectedItem = objLocalExplorer.Selection(1)
                Else
                    objLocalSelectedItem = objLocalExplorer.Selection
                End If
            End If
        End If
        Err.Clear()

        If intOutlookVersion > 14 Then
            ReleaseCOM(objLocalExplorer)
        End If
        objLocalExplorer = Nothing


        Return objLocalSelectedItem
    End Function
    ''' <summary>
    ''' Removes each HTML anchor whose text contains "SharePoint Ticket:" and writes the result back
    ''' to HTMLBody of mail and post items. Example: 'x&lt;a href=u&gt;SharePoint Ticket:
    ''' 5&lt;/a&gt;y' keeps 'x', the text before the nearest preceding "&lt;a", and 'y', the text
    ''' after the next "&lt;/a&gt;", giving 'xy'. The marker match is case-sensitive, while the tag
    ''' searches are not.
    ''' </summary>
    Public Sub EmptySharePointURLFromOutlookMailItem(ByRef objOutlookItem As Object)
        On Error GoTo L0

        Dim strPreviousSharePointTickets As String = ""
        Dim strInputText As String = ""
        Dim strOutputText As String = ""
        Dim strRightText As String = ""
        Dim lngPosition As Long = 0
        Dim lngSecPosition As Long = 0

        strOutputText = GetSafeBodyFromOutlookItem(objOutlookItem, False)
        strInputText = strOutputText

        On Error Resume Next

        If strInputText <> "" Then

            ' The loop repeats until no marker is left, or until a marker has no closing "</a>"
            ' after it.
            While (InStr(strInputText, "SharePoint Ticket:") <> 0)

                lngPosition = InStr(strInputText, "SharePoint Ticket:")
                If lngPosition > 0 Then
                    Dim strLeftText As String
                    strLeftText = Left(strInputText, lngPosition - 1)
                    Dim lngLeftPos As Long
                    lngLeftPos = InStrRev(LCase(strLeftText), "<a")
                    strLeftText = Left(strLeftText, lngLeftPos - 1)

                    strRightText = Right(strInputText, Len(strInputText) - lngPosition)
                    lngSecPosition = InStr(LCase(strRightText), "</a>")
                    ' strRightText starts one character past the marker's first letter; cutting
                    ' off lngSecPosition plus the length of "</a>" minus one keeps only the text
                    ' after the closing tag.
                    strRightText = Right(strRightText, Len(strRightText) - lngSecPosition - Len("</a>") + 1)

                    If lngSecPosition > 0 Then
                        strInputText = strLeftText & strRightText
                    Else
                        Exit While
                    End If
                End If
            End While


            ' If stripping removed the whole body, the original text is written back instead of an
            ' empty body.
            If strInputText = "" Then
                strInputText = strOutputText
            End If

            On Error Resume Next

            If TypeOf objOutlookItem Is Outlook.MailItem Or TypeOf objOutlookItem Is Outlook.PostItem Then
                objOutlookItem.HTMLBody = strInputText
            End If

            Err.Clear()
        End If

        Exit Sub
L0:
        ' Errors here are cleared without the global handler, so the item is simply left
        ' unchanged.
        Err.Clear()
        Exit Sub
    End Sub

    Public Sub subShowMappingDialog()
        On Error GoTo L0

        Dim strCLines As String = ""
        ' Opens the admin mapping dialog with no user or list fields, just the mode and empty
        ' slots.
        strCLines = "MappingMode|||"
        mFileHandling.subExecute("PeldeNor.TeamKBSPAdmin", strCLines)
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.subShowMappingDialog")
    End Sub
    Public Sub subShowMappingForParticularList(ByVal ListKey As String, ByVal OutlookField As String)
        On Error GoTo L0

        Dim strCLines As String = ""

        ' Sends the list key and Outlook field name, each encoded, so the admin executable opens
        ' mappings for that one list.
        strCLines = "OpenMappingsForParticularList|" & EncodeValue(ListKey) & "|" & EncodeValue(OutlookField) & "|"
        mFileHandling.subExecute("PeldeNor.TeamKBSPAdmin", strCLines)

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.subShowMappingForParticularList")
    End Sub
    Public Sub showMyLocalPreferences()
        On Error GoTo L0

        Dim frmSettingsDialog As fSettings
        frmSettingsDialog = New fSettings
        ' The settings form is shown modally, so this call returns only after the user closes it.
        ShowFormModal(frmSettingsDialog)
        frmSettingsDialog = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.cmdSettings_Click")
    End Sub

    ''' <summary>
    ''' Guard used by most handlers before they act. It loads objTeamSettings from the local cache
    ''' when the object is missing. It returns False, with a message worded for admin or user mode,
    ''' when no settings site URL is stored. If an error reaches the handler, the result is the
    ''' default False.
    ''' </summary>
    Public Function CheckIfConnectedToExistingSettings() As Boolean

        On Error GoTo L0

        '
        ' Ensure that user has established a connection to the existing Team Settings data Source
        '
        If objTeamSettings Is Nothing Then
            objTeamSettings = New cTeamSettings
            Call objTeamSettings.ReadSettingsFromLocalCache()

        End If

        If objTeamSettings.SharePointSettingsSiteURL = "" Then
            If AdminMode() = False Then
                Call mPipes.PopupMessage("It seems like you have just installed the User part of PelviVan or resetted the connection to an earlier KB settings data source." & vbCrLf & vbCrLf & "Now you need to specify the SharePoint site under which your administrator have configured a SharePoint List 'PelviVanSettings' that stores all the KB settings." & vbCrLf & vbCrLf & "My Options > Set KB Settings Data Source...", PRODUCTNAME & " Add-in")
            Else
                Call mPipes.PopupMessage("It seems like you have just installed the Admin part of PelviVan or resetted the connection to an earlier KB settings data source." & vbCrLf & vbCrLf & "Please go to 'Team Settings menu > Configure KB Settings Data Source' and either configure a newSharePoint list 'PelviVanSettings' for storing team specific settings, or connect to an existing one", PRODUCTNAME & " Add-in")
            End If
            CheckIfConnectedToExistingSettings = False

            Exit Function
        End If

        CheckIfConnectedToExistingSettings = True

        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "Main.CheckIfConnectedToExistingSettings")
    End Function

    ''' <summary>
    ''' Removes cached credentials by deleting per-site registry keys under the TIT branch of
    ''' HKEY_CURRENT_USER. It clears the settings site, then the root site of every configured mail
    ''' list that has a site URL, and finally tells the user. Keys that do not exist are ignored
    ''' through Resume Next.
    ''' </summary>
    Public Sub subClearUserCredentials()
        On Error GoTo L0

        Dim strSite As String = ""
        Dim objConfiguredList As cConfiguredList
        Dim strRegistryPath As String = ""
        Dim strEncodedCredentials As String = ""

        strSite = ReadSettingFromRegistry("", "SharePointSettingsSiteURL", "")

        On Error Resume Next
        If strSite <> "" Then
            ' The settings site's key is deleted both without and with a trailing slash, because
            ' it may be stored under either form.
            DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & strSite)
            DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & strSite & "/")
        End If

        Err.Clear()

        On Error GoTo L0
        For Each objConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values
            If Not objConfiguredList Is Nothing Then
                If objConfiguredList.ListSiteURL <> "" Then
                    Dim strRootSite As String = ""
                    strRootSite = GetRootSiteURL(objConfiguredList.ListSiteURL)
                    On Error Resume Next
                    DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & strRootSite)
                    ' The slash-suffixed variant is tried only when the root URL does not already
                    ' end in "/", which avoids a "//" key name.
                    If Right(strRootSite, 1) <> "/" Then
                        DeleteKey(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TIT\" & strRootSite & "/")
                    End If
                    Err.Clear()
                End If
            End If
        Next objConfiguredList

        PopupMessage(LANG_CACHED_CREDENTIAL_RESET, PRODUCTNAME & " Add-in")
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Main.subClearUserCredentials")
    End Sub
    ''' <summary>
    ''' Decides whether the active window is an explorer by its runtime type name. Only "Inspector"
    ''' gives False, and any other window type counts as an explorer. With no active window, or
    ''' after an error, the function returns its default, False.
    ''' </summary>
    Public Function IsExplorerWindow() As Boolean

        On Error Resume Next
        Dim objWindow As Object = Nothing
        Dim strWinType As String = ""

        objWindow = oua.ActiveWindow()

        If Not objWindow Is Nothing Then
            strWinType = Trim(TypeName(objWindow))
            If strWinType = "ExplorerClass" Then
                IsExplorerWindow = True
            ElseIf strWinType = "Inspector" Then
                IsExplorerWindow = False
            Else
                IsExplorerWindow = True
            End If
        End If

        Err.Clear()
        objWindow = Nothing
    End Function
    Public Sub RefreshRibbonControls()
        On Error GoTo L0

        If Not objAddinInstance Is Nothing Then
            ' A late-bound call, so if the object lacks InvalidateRibbon the error goes to the
            ' handler rather than failing at compile time.
            objAddinInstance.InvalidateRibbon()
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Main.DeleteItemsFromSharePoint")
    End Sub
    ''' <summary>
    ''' Closes the first open inspector whose item has the given entry ID and discards its unsaved
    ''' changes; any inspectors after the match are not checked.
    ''' </summary>
    Public Sub CloseInspector(ByVal strItemEntryID As String)
        ' This function picks the passed item entry id and closes the selected or open Outlook inspector.  If the property value then it means that
        ' the posted item was not opened in a popup, stand alone inspector window.

        On Error GoTo L0

        Dim oInspector As Outlook.Inspector
        If oua.Inspectors.Count > 0 Then
            For Each oInspector In oua.Inspectors
                If oInspector.CurrentItem.EntryID = strItemEntryID Then
                    ' The cast to _Inspector selects the Close method rather than the Close event
                    ' of the same name on Inspector.
                    CType(oInspector, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)
                    Exit For
                End If
            Next
        End If

        oInspector = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Main.CloseInspector")
    End Sub

    ''' <summary>
    ''' Strips every bracketed "[...]" token from the item's subject. Example: "[KB-12] Printer [x]
    ''' fails" splits on "[" into "", "KB-12] Printer " and "x] fails", so "[KB-12]" and "[x]" are
    ''' removed, leaving " Printer  fails" with its spaces intact. Only the first "]" in each piece
    ''' ends a token.
    ''' </summary>
    Public Sub EmptyTicketIDEntryInSubject(ByRef objOutlookItem As Object)
        On Error GoTo L0

        Dim newString As String
        Dim arrCompanyCodeFields As Object
        Dim item As Object
        Dim strCheckValue As String
        Dim lngPosition As Integer
        Dim strCode As String

        ' This Resume Next stays in force for the rest of the method, so a failed subject write is
        ' ignored as well.
        On Error Resume Next
        newString = objOutlookItem.Subject
        Err.Clear()

        If newString <> "" Then

            arrCompanyCodeFields = Split(newString, "[", -1, CompareMethod.Binary)

            ' A subject with no "[" gives a single piece, and it is written back unchanged.
            If UBound(arrCompanyCodeFields) > 0 Then
                For Each item In arrCompanyCodeFields
                    lngPosition = InStr(item, "]", CompareMethod.Binary)
                    If lngPosition > 0 Then
                        strCheckValue = Left(item, lngPosition)
                        newString = Replace(newString, "[" & strCheckValue, "", 1, -1, CompareMethod.Binary)
                    End If
                Next item
            End If

            objOutlookItem.Subject = newString
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "EmailManager.EmptyTicketIDEntryInSubject")
    End Sub
    ''' <summary>
    ''' Starts a contextual KB reply. A given entry ID is used directly with the given store ID.
    ''' Otherwise the explorer selection is used only when exactly one item is selected, and its
    ''' store ID is read from the parent folder. An empty selection or several selected items do
    ''' nothing.
    ''' </summary>
    Public Sub ReplyEmailWithKBContextual(ByVal strEntryID As String, ByVal strStoreID As String)
        On Error GoTo L0

        Dim objItem As Object = Nothing

        If Not CheckIfConnectedToExistingSettings() Then
            Exit Sub
        End If

        If strEntryID <> "" Then
            On Error Resume Next
            ' Returns straight away because nothing from the explorer has been taken yet, so there
            ' is nothing to release.
            Call ReplyEmailWithKB2(strStoreID, strEntryID)
            Exit Sub
        End If

        Dim lngSelectionCount As Long = 0
        Dim ouiExplorer As Outlook.Explorer = Nothing
        Dim ouiSelection As Outlook.Selection = Nothing

        ouiExplorer = oua.ActiveExplorer
        ouiSelection = ouiExplorer.Selection
        lngSelectionCount = ouiSelection.Count

        If lngSelectionCount = 0 Then
            Exit Sub
        ElseIf lngSelectionCount = 1 Then

            objItem = ouiSelection.Item(1)

            If objItem Is Nothing Then
                Exit Sub
            End If

            Dim strLocalStoreID As String = ""
            Dim strLocalEntryID As String = ""

            On Error Resume Next
            strLocalStoreID = objItem.Parent.StoreID()
            strLocalEntryID = objItem.EntryID
            If strLocalStoreID <> "" And strLocalEntryID <> "" Then
                Call ReplyEmailWithKB2(strLocalStoreID, strLocalEntryID)
            End If
        End If

        objItem = Nothing

        ReleaseCOM(ouiSelection)
        ouiSelection = Nothing

        If intOutlookVersion > 14 Then
            ReleaseCOM(ouiExplorer)
        End If

        ouiExplorer = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.ReplyEmailWithSharePointKB")
    End Sub

    ''' <summary>
    ''' Same reply as ReplyEmailWithKBContextual, but the item comes from GetSelectedOutlookItem for
    ''' the explorer or the inspector, and it must pass IsMailItem first.
    ''' </summary>
    Public Sub ReplyEmailWithSharePointKB(ByVal blnExplorer As Boolean)
        On Error GoTo L0

        Dim objItem As Object = Nothing

        If Not CheckIfConnectedToExistingSettings() Then
            Exit Sub
        End If

        Dim strLocalStoreID As String = ""
        Dim strLocalEntryID As String = ""

        On Error Resume Next
        objItem = GetSelectedOutlookItem(blnExplorer, False)
        Err.Clear()

        If Not objItem Is Nothing Then

            If IsMailItem(objItem) = True Then

                On Error Resume Next
                strLocalStoreID = objItem.Parent.StoreID()
                strLocalEntryID = objItem.EntryID
                On Error GoTo L0
                If strLocalStoreID <> "" And strLocalEntryID <> "" Then
                    Call ReplyEmailWithKB2(strLocalStoreID, strLocalEntryID)
                End If
            End If
        End If

        objItem = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.ReplyEmailWithSharePointKB")
    End Sub

    Public Sub ReplyEmailWithKB2(ByVal StoreID As String, ByVal EntryID As String)
        On Error GoTo L0

        Dim strCLines As String = ""

        If StoreID <> "" And EntryID <> "" Then
            ' Store and entry IDs are sent as they are; only the name and email are encoded.
            strCLines = eAddInModes.InitiateContextualReply & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & StoreID & "|" & EntryID & "|"
            mFileHandling.subExecute("PeldeNor.TeamKBSPClient", Replace(strCLines, " ", "*", 1, -1, CompareMethod.Binary))
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.ReplyEmailWithKB2")
    End Sub

    Public Sub SearchSharePointTickets()
        On Error GoTo L0

        If Not CheckIfConnectedToExistingSettings() Then
            Exit Sub
        End If

        Dim strCLines As String = ""

        ' Opens the client's search for existing items, sending only the mode and user fields.
        strCLines = eAddInModes.SearchForSharePointTickets & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|"
        mFileHandling.subExecute("PeldeNor.TeamKBSPClient", Replace(strCLines, " ", "*", 1, -1, CompareMethod.Binary))

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.CreateNewEmptySharePointKB")
    End Sub

    ''' <summary>
    ''' Opens the help PDF from the application folder with the shell, and does nothing when the
    ''' file is not there.
    ''' </summary>
    Public Sub OpenHelpManual()
        On Error GoTo L0

        Dim strHelpFilePath As String

        strHelpFilePath = GetAppFolderPath()
        strHelpFilePath = fncClearEndSlash(strHelpFilePath) & "\TeamKnowledgebaseSPHelp.pdf"


        If My.Computer.FileSystem.FileExists(strHelpFilePath) Then
            ExecuteShell(strHelpFilePath)
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Toolbar.OpenHelpManual")
    End Sub
    Public Sub subLicenseInformation()
        On Error GoTo L0

        subLicenseInformationClient()

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.subLicenseInformation")
    End Sub
    Public Sub subLicenseInformationClient()
        On Error GoTo L0

        Dim strCLines As String = ""

        If CheckIfConnectedToExistingSettings() = False Then
            Exit Sub
        End If

        ' Asks the client executable to show licence information for the current user.
        strCLines = eAddInModes.LicenceInformation & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|"

        mFileHandling.subExecute("PeldeNor.TeamKBSPClient", Replace(strCLines, " ", "*", 1, -1, CompareMethod.Binary))

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.subLicenseInformationClient")
    End Sub
    Public Sub subCheckSupportSubscription()
        On Error GoTo L0

        Dim strCLines As String = ""

        If CheckIfConnectedToExistingSettings() = False Then
            Exit Sub
        End If

        strCLines = eAddInModes.CheckSupportSubscription & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|"

        mFileHandling.subExecute("PeldeNor.TeamKBSPClient", strCLines)

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.subCheckSupportSubscription")
    End Sub
    Public Sub subVideoTours()
        mUrl.VideoUrl()
    End Sub
    Public Sub subVisitProductPage()
        mUrl.ProductUrl()
    End Sub

    ''' <summary>
    ''' Opens a fixed web address through the shell.
    ''' </summary>
    Public Sub subKBSite()
        Dim strCLines As String = "https://www.kbproduct.example/kb/"
        ExecuteShell(strCLines)
    End Sub
    Public Sub showAboutDialog()
        Dim frmAboutDialog As fAbout
        frmAboutDialog = New fAbout
        frmAboutDialog.ShowDialog()
    End Sub
    ''' <summary>
    ''' Hands a new KB item to the client executable. It requires both a settings connection and a
    ''' selected configured list. The draft post item is saved and closed first, so the client can
    ''' open it by its store and entry IDs. The request carries the post's IDs, the originating
    ''' mail's IDs and the list key.
    ''' </summary>
    Public Sub RaiseNewTicketInSharePointFromOutlookEmail(ByVal strKey As String, ByRef ouiTicketPostItem As Outlook.PostItem, ByVal strMailStoreID As String, ByVal strMailEntryID As String)
        On Error GoTo L1

        If Not CheckIfConnectedToExistingSettings() Then
            Exit Sub
        End If

        If objSelectedConfigureList Is Nothing Then
            If AdminMode() = False Then
                PopupMessage(LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_IN_ADMIN, PRODUCTNAME & " Add-in")
            Else
                PopupMessage(LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN, PRODUCTNAME & " Add-in")
            End If
            Exit Sub
        End If

        Dim strClientEmailStoreID As String = ""
        Dim strClientEmailEntryID As String = ""

        If Not ouiTicketPostItem Is Nothing Then

            On Error Resume Next
            strClientEmailStoreID = ouiTicketPostItem.Parent.StoreID
            strClientEmailEntryID = ouiTicketPostItem.EntryID
            ' olSave keeps the draft's content when the inspector closes.
            ouiTicketPostItem.Close(Outlook.OlInspectorClose.olSave)
            ' The parameter is ByRef, so this also clears the caller's reference.
            ouiTicketPostItem = Nothing
            On Error GoTo L1
            If strClientEmailStoreID <> "" And strClientEmailEntryID <> "" Then

                On Error GoTo L1

                ' Field order: mode, name, email, post store ID, post entry ID, mail store ID,
                ' mail entry ID, list key.
                Dim strCLinesTK As String = eAddInModes.CreateNewTicket & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & strClientEmailStoreID & "|" & strClientEmailEntryID & "|" & strMailStoreID & "|" & strMailEntryID & "|" & EncodeValue(strKey) & "|"

                mFileHandling.subExecute("PeldeNor.TeamKBSPClient", Replace(strCLinesTK, " ", "*", 1, -1, CompareMethod.Binary))
            End If
        End If

        Exit Sub
L1:
        subGlobalErrorHandler(Err, Erl, "mMain.RaiseNewTicketInSharePointFromOutlookEmail")
    End Sub

    ''' <summary>
    ''' Asks the client executable to delete a KB item. It needs a settings connection, a selected
    ''' configured list, an ID above zero and a non-empty key. An ID of 0 or less, or an empty key,
    ''' sends nothing.
    ''' </summary>
    Public Sub DeleteKBFromSharePointList(ByVal TicketID As Integer, ByVal strKey As String)
        On Error GoTo L0

        If Not CheckIfConnectedToExistingSettings() Then
            Exit Sub
        End If

        If objSelectedConfigureList Is Nothing Then
            If AdminMode() = False Then
                PopupMessage(LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_IN_ADMIN, PRODUCTNAME & " Add-in")
            Else
                PopupMessage(LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN, PRODUCTNAME & " Add-in")
            End If
            Exit Sub
        End If

        On Error GoTo L0
        If TicketID > 0 And strKey <> "" Then
            Dim strCLines As String
            On Error GoTo L0
            ' The five pipes leave fields 3 to 6 empty, so the key falls at position 7 as in the
            ' CreateNewTicket request, and the ID follows at 8.
            strCLines = eAddInModes.DeleteTicket & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|||||" & EncodeValue(strKey) & "|" & TicketID & "|"


            mFileHandling.subExecute("PeldeNor.TeamKBSPClient", Replace(strCLines, " ", "*", 1, -1, CompareMethod.Binary))
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.DeleteKBFromSharePointList")
    End Sub
    Public Sub EditKBInOutlook()
        On Error GoTo L0

        Dim frmOpenTicket As frmOpenTicketID = New frmOpenTicketID
        frmOpenTicket.KBOpenAdd = enKBOpenOrAdd.OpenKBToEdit
        ' The dialog does the opening itself; this only closes it after an OK result.
        If frmOpenTicket.ShowDialog() = Windows.Forms.DialogResult.OK Then
            frmOpenTicket.Close()
        End If

        frmOpenTicket = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Addin.EditKBInOutlook")
    End Sub
    ''' <summary>
    ''' Creates a KB post item in the draft folder from the selected mail, copying its subject and
    ''' inline CID images, and displays it. When the images were relinked, the item is moved through
    ''' MoveToDraftAndBackToOpenFolder and the returned item is displayed. Unlike
    ''' RaiseTicketFromEmail, no KB.* user properties are set here.
    ''' </summary>
    Public Sub ConvertEmailToSharePointKB(ByVal blnExplorer As Boolean)

        On Error GoTo L0

        Dim objNewPostItem As Outlook.PostItem = Nothing
        Dim objDraftFolder As Outlook.MAPIFolder = Nothing


        '
        ' Ensure that user has established a connection to the existing Team Settings data Source
        '
        If Not CheckIfConnectedToExistingSettings() Then
            Exit Sub
        End If

        Dim objItem As Object = Nothing
        Dim strFolderPath As String = ""
        Dim intColumnIndex As Integer = 0
        Dim strTicketID As String = ""
        Dim oleFile As Object = Nothing
        Dim intCounter As Integer = 1
        Dim strTempPath As String = ""

        Dim blnInlineAttachmentsRelinked As Boolean

        On Error Resume Next
        ' This Resume Next is not reset later, so any failure in the following steps skips that
        ' statement instead of reaching the handler.
        objItem = GetSelectedOutlookItem(blnExplorer, False)
        Err.Clear()

        If Not objItem Is Nothing Then

            If IsMailItem(objItem) = True Then

                objDraftFolder = GetTITDraftFolder()

                If Not objDraftFolder Is Nothing Then
                    objNewPostItem = objDraftFolder.Items.Add(KB_MESSAGE_CLASSS)

                    objNewPostItem.Subject = objItem.Subject

                    CopyHTMLCIDImagesFromItemToItem(objItem, objNewPostItem, True, , , , , , blnInlineAttachmentsRelinked)

                    If blnInlineAttachmentsRelinked Then
                        ' The returned item replaces the reference, so the item that is displayed
                        ' and released is the one after the move.
                        objNewPostItem = MoveToDraftAndBackToOpenFolder(objNewPostItem)
                    End If

                    objNewPostItem.Display()
                    ReleaseCOM(objNewPostItem)
                    objNewPostItem = Nothing
                End If

                objDraftFolder = Nothing
            End If
        End If

        ReleaseCOM(objItem)

        objItem = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.ConvertEmailToSharePointKB")
    End Sub
    ''' <summary>
    ''' Opens an empty KB post item from the draft folder. At least one configured mail list must
    ''' exist, with a message worded for admin or user mode otherwise.
    ''' </summary>
    Public Sub CreateNewEmptySharePointKB()
        On Error GoTo L0

        Dim objNewPostItem As Outlook.PostItem = Nothing
        Dim objDraftFolder As Outlook.MAPIFolder = Nothing

        If Not CheckIfConnectedToExistingSettings() Then
            Exit Sub
        End If

        If objTeamSettings.objConfiguredListsMail.DicList.Count = 0 Then
            If AdminMode() = False Then
                PopupMessage(LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET, PRODUCTNAME & " Add-in")
            Else
                PopupMessage(LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN, PRODUCTNAME & " Add-in")
            End If
            Exit Sub
        End If

        objDraftFolder = GetTITDraftFolder()

        If Not objDraftFolder Is Nothing Then

            objNewPostItem = objDraftFolder.Items.Add(KB_MESSAGE_CLASSS)

            objNewPostItem.HTMLBody = ""

            objNewPostItem.Display()
            objNewPostItem = Nothing
        End If

        objDraftFolder = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "mMain.CreateNewEmptySharePointKB")
    End Sub

    ''' <summary>
    ''' Builds a pre-filled KB draft from one mail; subPublishItems calls it once per item up to the
    ''' pre-fill limit. The draft gets the mail's subject and EmailMode. It also records the list
    ''' key, the default problem category and type from team settings, and the origin mail's store
    ''' and entry IDs as user properties.
    ''' </summary>
    Public Sub RaiseTicketFromEmail(ByVal objEmail As Object, ByVal SharePointListKey As String)

        On Error GoTo L0

        Dim objNewPostItem As Outlook.PostItem = Nothing
        Dim objUserProperties As Outlook.UserProperties = Nothing
        Dim strEmailEntryID As String = ""
        Dim strEmailStoreID As String = ""
        Dim strEmailSubject As String = ""

        strEmailSubject = objEmail.Subject

        Dim objDraftFolder As Outlook.MAPIFolder = Nothing
        objDraftFolder = GetTITDraftFolder()

        If Not objDraftFolder Is Nothing Then

            objNewPostItem = objDraftFolder.Items.Add(KB_MESSAGE_CLASSS)

            objUserProperties = objNewPostItem.UserProperties

            objNewPostItem.Subject = strEmailSubject

            ' Set the tag to differentiate between kb ticket item and email item
            subSetUserDefinedFieldValue(objUserProperties, "KB.Mode", enActionMode.EmailMode, VariantType.Integer, False, False)
            subSetUserDefinedFieldValue(objUserProperties, "KB.SharePointListKey", SharePointListKey, VariantType.String, False, False)
            strEmailEntryID = objEmail.EntryID
            strEmailStoreID = objEmail.Parent.StoreID
            subSetUserDefinedFieldValue(objUserProperties, "KB.ProblemCategory", objTeamSettings.strDefaultProblemCategory, VariantType.String, False, False)
            subSetUserDefinedFieldValue(objUserProperties, "KB.ProblemType", objTeamSettings.strDefaultProblemType, VariantType.String, False, False)
            subSetUserDefinedFieldValue(objUserProperties, "KB.OriginEmailStoreID", strEmailStoreID, VariantType.String, False, False)
            subSetUserDefinedFieldValue(objUserProperties, "KB.OriginEmailEntryID", strEmailEntryID, VariantType.String, False, False)

            Dim blnInlineAttachmentsRelinked As Boolean

            CopyHTMLCIDImagesFromItemToItem(objEmail, objNewPostItem, True, , , , , , blnInlineAttachmentsRelinked)

            If blnInlineAttachmentsRelinked Then
                Dim objDeletablePostItem As Outlook.PostItem = Nothing
                ' The draft is saved before the move, so its user properties and relinked images
                ' go with it.
                objNewPostItem.Save()
                objDeletablePostItem = MoveToDraftAndBackToOpenFolder(objNewPostItem)
                ' The moved copy is displayed, while objNewPostItem still refers to the item as it
                ' was before the move.
                objDeletablePostItem.Display()
                ReleaseCOM(objDeletablePostItem)
                objDeletablePostItem = Nothing
            Else
                objNewPostItem.Display()
            End If

            ReleaseCOM(objUserProperties)
            objUserProperties = Nothing

            ReleaseCOM(objNewPostItem)
            objNewPostItem = Nothing
        End If

        objDraftFolder = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "StandardTB.subGenerateNewEmptyTicket")
    End Sub

    Public Sub NavigateToDraftFolder()
        On Error GoTo L0


        Dim objLocalExplorer As Object = Nothing

        Dim ouiDraftFolder As Outlook.MAPIFolder = Nothing
        ouiDraftFolder = GetTITDraftFolder()

        If Not ouiDraftFolder Is Nothing Then

            On Error Resume Next
            objLocalExplorer = oua.ActiveExplorer
            objLocalExplorer.SelectFolder(ouiDraftFolder)
            Err.Clear()
        End If

        ouiDraftFolder = Nothing

        If intOutlookVersion > 14 Then
            ReleaseCOM(objLocalExplorer)
        End If

        objLocalExplorer = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "StandardTB.NavigateToDraftFolder")
    End Sub

    ''' <summary>
    ''' Ends every running instance of the client and admin executables by process name.
    ''' </summary>
    Public Sub subKillAllTITProcesses()
        On Error GoTo L0

        KillAllProcesses("PeldeNor.TeamKBSPClient")

        KillAllProcesses("PeldeNor.TeamKBSPAdmin")

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "StandardTB.subKillAllTITProcesses")
    End Sub

    ''' <summary>
    ''' Opens a new empty KB draft in NewMode. Its list key comes from the first configured mail
    ''' list returned by GetFirst. With no configured lists, only a message is shown.
    ''' </summary>
    Public Sub subGenerateNewEmptyTicket()
        On Error GoTo L0

        Dim intConfiguredListsCount As Integer = 0

        intConfiguredListsCount = objTeamSettings.objConfiguredListsMail.DicList.Count

        If intConfiguredListsCount = 0 Then
            PopupMessage("There are no configured SharePoint lists. Goto 'Team Settings > Configure KB SharePoint lists' to add one", PRODUCTNAME)
            Exit Sub
        End If

        Dim objNewPostItem As Outlook.PostItem = Nothing
        Dim objUserProperties As Outlook.UserProperties = Nothing
        Dim objDraftFolder As Outlook.MAPIFolder = Nothing

        objDraftFolder = GetTITDraftFolder()

        If Not objDraftFolder Is Nothing Then

            ' The item is created with the KB message class, so it opens in the KB form rather
            ' than as a plain post.
            objNewPostItem = objDraftFolder.Items.Add(KB_MESSAGE_CLASSS)

            objUserProperties = objNewPostItem.UserProperties
            objNewPostItem.HTMLBody = ""

            subSetUserDefinedFieldValue(objUserProperties, "KB.Mode", enActionMode.NewMode, VariantType.Integer, False, False)

            ' Set the tag to differentiate between kb item and email item

            If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then

                Dim objConfiguredList As cConfiguredList = Nothing
                Dim strKey As String = ""

                objConfiguredList = objTeamSettings.objConfiguredListsMail.GetFirst()

                strKey = GetKeyFromConfiguredListObject(objConfiguredList)

                subSetUserDefinedFieldValue(objUserProperties, "KB.SharePointListKey", strKey, VariantType.String, False, False)

            End If

            objNewPostItem.Display()

            ReleaseCOM(objUserProperties)
            objUserProperties = Nothing

            ReleaseCOM(objNewPostItem)
            objNewPostItem = Nothing
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "StandardTB.subGenerateNewEmptyTicket")
    End Sub

End Module
