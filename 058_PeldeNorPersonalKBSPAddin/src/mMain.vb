' Runs inside Outlook as the add-in's main module. subMain prepares the session and subEndClient
' tears down the shared forms and collections. Most ribbon and menu actions find the Outlook item,
' folder or selection involved, then build a pipe-delimited command string whose first field is a
' numeric code. They replace spaces with '*' and pass the string to subExecute with the client
' name 'PeldeNor.PersonalKBSPClient'. Other actions work directly in Outlook: they create KB draft
' items of KB_MESSAGE_CLASSS in the folder returned by GetTITDraftFolder and tag them with 'KB.*'
' user properties, or they open settings forms modally. Shared state comes from the imported
' helper modules, chiefly objTeamSettings, oua, intOutlookVersion and the licence flags, and many
' actions stop early when subGetLicense returns False.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports PeldeNor.PersonalKBSPHelper
Imports PeldeNor.PersonalKBSPHelper.mVariables
Imports PeldeNor.PersonalKBSPHelper.mLanguages
Imports PeldeNor.PersonalKBSPHelper.mPipes
Imports PeldeNor.PersonalKBSPHelper.mRedemption
Imports PeldeNor.PersonalKBSPHelper.mOutlookCode
Imports PeldeNor.PersonalKBSPHelper.mCommonCodes
Imports PeldeNor.PersonalKBSPHelper.mLicense
Imports PeldeNor.PersonalKBSPHelper.modErrorHandling
Imports PeldeNor.PersonalKBSPHelper.mFileHandling
Imports PeldeNor.PersonalKBSPHelper.mThreading
Imports PeldeNor.PersonalKBSPHelper.mUrl
Imports PeldeNor.PersonalKBSPHelper.mGenericBodyAttachmentCopy


Public Module mMain

    ''' <summary>
    ''' Marks a ribbon key as folder mode. PublishItems_Ribbon detects it with InStr and strips it,
    ''' so '*FOLDER*Configured_List' becomes the key 'Configured_List' with folder mode on.
    ''' </summary>
    Public Const CONST_FOLDER_MODE_TAG As String = "*FOLDER*"
    ''' <summary>
    ''' Ribbon control identifiers; no routine in this module refers to them.
    ''' </summary>
    Public Const CONST_LIST_NAME_RIBBON_INSPECTOR As String = "cmdRibbonButtonSPListI"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER As String = "cmdRibbonButtonSPListE"
    Public Const CONST_NEW_KB_FOLDER_RIBBON_EXPLORER As String = "cmdRibbonButtonNewKBFolderE"
    Public Const CONST_NAVIGATE_KB_FOLDER_RIBBON_EXPLORER As String = "cmdRibbonButtonNavigateKBFolderE"
    Public Const CONST_NAVIGATE_KB_FOLDER_RIBBON_EXPLORER_CONTACT As String = "cmdRibbonButtonNavigateKBFolderContactE"
    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER As String = "cmdRibbonButtonViewsE"
    ''' <summary>
    ''' Tells frmOpenTicketID whether to open an existing KB for editing (0) or add to one (1);
    ''' EditKBInOutlook passes OpenKBToEdit.
    ''' </summary>
    Public Enum enKBOpenOrAdd As Integer
        OpenKBToEdit = 0
        AddToKB = 1
    End Enum

    ''' <summary>
    ''' File name of the help PDF that OpenHelpManual looks for in the application folder.
    ''' </summary>
    Public Const HELPCHM As String = "PersonalKnowledgebaseSPHelp.pdf"
    Public Const PRODUCTNAME As String = "Personal KnowledgeBase SP"
    Public Const APP_CODE = "PKS"
    Public Const PRODUCT_SITE As String = "PersonalKnowledgeBaseSP"

    Public SelectedViewID As String = ""
    ''' <summary>
    ''' Created at module load. subEndClient empties it and sets it to Nothing, and nothing in this
    ''' module recreates it.
    ''' </summary>
    Public dicDraftMailsToDelete As Dictionary(Of String, String) = New Dictionary(Of String, String)
    ''' <summary>
    ''' Created at module load. subMain hides it and may enable its timerUpdateCheck, and
    ''' subEndClient closes, disposes and drops it, so subMain's timer step only works while
    ''' subEndClient has not yet run.
    ''' </summary>
    Public fSilentForm As fSilent = New fSilent()

    ''' <summary>
    ''' Shutdown counterpart of subMain. Resume Next lets every release step run even when an
    ''' earlier one fails, and Err.Clear at the end leaves no pending error for the caller.
    ''' </summary>
    Public Sub subEndClient()
30:     On Error Resume Next

40:     If Not fSilentForm Is Nothing Then
            ' The field is set to Nothing afterwards, so a second call skips this block.
            fSilentForm.Close()
            fSilentForm.Dispose()
            fSilentForm = Nothing
        End If

        ' The dictionary is emptied before the reference is dropped, so any other holder of the
        ' same instance also sees it empty.
        If Not dicDraftMailsToDelete Is Nothing Then
            dicDraftMailsToDelete.Clear()
        End If
        dicDraftMailsToDelete = Nothing
        ' Drops references held in other modules so no view list or add-in instance stays
        ' reachable after shutdown.
        mViews.objViewList = Nothing
        objAddinInstance = Nothing
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Runs start-up in a fixed order: bitness and popup form, predefined field dictionary, Outlook
    ''' version written to the registry, funcStartRedemption and StartRdoSession, current user,
    ''' views and licence. RefreshRibbonControls comes last. The update timer is enabled only when
    ''' objTeamSettings.intCheckNewVersion is non-zero, and if objTeamSettings is Nothing at that
    ''' point the error jumps to the handler.
    ''' </summary>
    Public Sub subMain()
10:     On Error GoTo L0

20:     Bit64App = IsOutlook64Bit()

30:     fPopupMessage = New frmPopupMessage
40:     fPopupMessage.Visible = False

50:     If Not fSilentForm Is Nothing Then
60:         fSilentForm.Hide()
        End If

80:     PopulatedOutlookPredefinedFieldsDictionary()

90:     WriteSettingToRegistry("", "intOutlookVersion", intOutlookVersion)

100:    funcStartRedemption()
110:    StartRdoSession()
120:    GetOutlookCurrentUser()

130:    PopulateTPOViews()

140:    subGetLicense()

150:    If objTeamSettings.intCheckNewVersion Then

160:        fSilentForm.timerUpdateCheck.Enabled = True

        End If

180:    RefreshRibbonControls()

190:    Exit Sub
' Any failure lands here and the remaining start-up steps, including the ribbon refresh, are
' skipped; Erl passes the numeric statement label of the failing step.
L0:
200:    subGlobalErrorHandler(Err, Erl, "Main.StartingPoint", "")
    End Sub


    ''' <summary>
    ''' Passes the client's process name to KillAllProcesses; it is the same name that every
    ''' subExecute call in this module targets.
    ''' </summary>
    Public Sub subKillAllTITProcesses()
10:     On Error GoTo L0

20:     KillAllProcesses("PeldeNor.PersonalKBSPClient")

40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl, "Addin.subKillAllTITProcesses", "")
    End Sub


    ''' <summary>
    ''' Treats mail, post and contact items alike. Any other type, including Nothing, gives False,
    ''' and an error also leaves the default False because the result is never assigned.
    ''' </summary>
    Public Function IsMailItem(objEmail) As Boolean
10:     On Error GoTo L0

20:     If TypeOf objEmail Is MailItem Or TypeOf objEmail Is PostItem Or TypeOf objEmail Is ContactItem Then

30:         IsMailItem = True

        Else

50:         IsMailItem = False

        End If

70:     Exit Function
L0:
80:     subGlobalErrorHandler(Err, Erl, "mMain.IsMailItem", "")
    End Function

    ''' <summary>
    ''' Opens the browser on a list's AllItems page. The list title is read from the registry under
    ''' '&lt;ListSiteURL&gt;/&lt;ListName&gt;'. The URL takes the form
    ''' '&lt;site&gt;/Lists/&lt;title&gt;/AllItems.aspx' with every space turned into %20, so a
    ''' title 'My KB' appears as 'My%20KB'. An unknown key gives no Config and nothing happens, and
    ''' a failing Process.Start is silently cleared.
    ''' </summary>
    Public Sub NavigateToKBFolder_Ribbon(strRegistryKey As String)
10:     On Error GoTo L0

20:     Dim Config As cConfiguredList
30:     Dim TheSharePointListURL As String = ""
40:     Dim strTitle As String = ""

50:     Config = objTeamSettings.GetCommonConfigureListFromKey(strRegistryKey)
60:     If Not Config Is Nothing Then

70:         strTitle = Trim(ReadSettingFromRegistry("", Config.ListSiteURL & "/" & Config.ListName, ""))
80:         If strTitle = "" Then
                ' Reached only when nothing is stored in the registry, so a stored title always
                ' wins over the derived one.
                strTitle = FilterOutSymbolsFromListName(Config.ListName)
            End If
90:         TheSharePointListURL = fncClearEndSlash(getURLwithHTTP(Config.ListSiteURL, False)) & "/Lists/" & strTitle & "/AllItems.aspx"
100:        TheSharePointListURL = Replace(TheSharePointListURL, " ", "%20")

110:        On Error Resume Next
120:        Process.Start(TheSharePointListURL)
130:        Err.Clear()

        End If

150:    Config = Nothing

160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err, Erl, "mMain.NavigateToKBFolder_Ribbon", "")
    End Sub

    ''' <summary>
    ''' Entry point for the publish ribbon buttons. In folder mode the current explorer folder
    ''' serves as both folder and selection, so subPublishItems takes its folder branch. Otherwise
    ''' an inspector supplies its current item, with that item's Parent as the folder. An explorer
    ''' supplies the single item when exactly one is selected, otherwise the whole Selection (even
    ''' an empty one, which subPublishItems then ignores), with its current folder. The stripped key
    ''' is passed both as the list key and as the caption.
    ''' </summary>
    Public Sub PublishItems_Ribbon(blnExplorer As Boolean, strRegistryKey As String)
10:     On Error GoTo L0

20:     Dim objSelections As Object = Nothing
30:     Dim oufFolder As MAPIFolder = Nothing
40:     Dim objInspector As Inspector = Nothing
50:     Dim objExplorer As Explorer = Nothing
        ' Stays False unless the key contains CONST_FOLDER_MODE_TAG.
        Dim blnFoldeSelectionMode As Boolean

60:     If objTeamSettings Is Nothing Then
            ' Without team settings no action is taken; nothing has been obtained yet, so nothing
            ' needs releasing.
            Exit Sub
        End If

        ' Sample Ribbon Control ID: *FOLDER*Configured_List

80:     If InStr(strRegistryKey, CONST_FOLDER_MODE_TAG) > 0 Then
90:         blnFoldeSelectionMode = True
        End If
110:    strRegistryKey = Replace(strRegistryKey, CONST_FOLDER_MODE_TAG, "")

120:    If blnFoldeSelectionMode = False Then
130:        If blnExplorer = False Then
140:            On Error Resume Next
150:            objInspector = oua.ActiveInspector()
160:            objSelections = objInspector.CurrentItem
170:            Err.Clear()
180:            oufFolder = objSelections.Parent
            Else
200:            objExplorer = oua.ActiveExplorer()
210:            If objExplorer.Selection.Count = 1 Then
220:                objSelections = objExplorer.Selection(1)
                Else
240:                objSelections = objExplorer.Selection
                End If
260:            oufFolder = objExplorer.CurrentFolder
            End If
        Else
290:        objExplorer = oua.ActiveExplorer()
300:        oufFolder = objExplorer.CurrentFolder
310:        objSelections = objExplorer.CurrentFolder
        End If

330:    If Not objSelections Is Nothing And Not oufFolder Is Nothing Then
340:        subPublishItems(oufFolder, strRegistryKey, objSelections, strRegistryKey, False)
        End If

360:    ReleaseCOM(objSelections)
370:    objSelections = Nothing
380:    If intOutlookVersion > 14 Then ReleaseCOM(objInspector)
390:    objInspector = Nothing

410:    oufFolder = Nothing

420:    If intOutlookVersion > 14 Then ReleaseCOM(objExplorer)
430:    objExplorer = Nothing


440:    Exit Sub
' In the explorer and folder paths, an error such as having no active explorer jumps here. In the
' inspector path, Resume Next stays in force for the rest of the method.
L0:
450:    subGlobalErrorHandler(Err, Erl, "mMain.PublishItems_Ribbon", "")
    End Sub

    ''' <summary>
    ''' Builds the client command for a publish request from one of three input shapes. A MAPIFolder
    ''' sends code 7 with the folder, the list key and the skip flag as 0 or 1; Math.Abs(CInt(True))
    ''' is Abs(-1) = 1. A Selection, or any single item, is reduced to EntryIDs and sent as code 2
    ''' with the folder's StoreID and EntryID. In every command the list key sits in the eighth
    ''' pipe-separated field. Spaces become '*' in the folder path and again across the whole
    ''' string.
    ''' </summary>
    Public Sub subPublishItems(oufFolder As Outlook.MAPIFolder, ConfiguredListKey As String, objSelections As Object, Optional SelectedListCaption As String = "", Optional blnSkipProcessedItem As Boolean = False)
10:     On Error GoTo L0

        Dim strExecute As String = ""
        Dim strExecuteOrigin As String = ""
        ' Set only when items were examined; together with a non-empty strItemEntryID it decides
        ' whether the code 2 command is sent.
        Dim blnSelectionProvided As Boolean = False
        Dim strFolder As String = ""
        ' Collects the EntryIDs of items left for the client, separated by vbCrLf, for example
        ' 'id3' & vbCrLf & 'id4'.
        Dim strItemEntryID As String = ""

        ' The licence is checked before anything else; a False result sends nothing.
        If subGetLicense() = False Then
            Exit Sub
        End If

20:     If objSelections Is Nothing Then
            Exit Sub
        End If

150:    On Error Resume Next

160:    strFolder = Replace(oufFolder.FolderPath, " ", "*")
170:    Err.Clear()

180:    If strFolder = "" Then
            ' An empty path ends the request before any command is built. This includes the case
            ' where reading FolderPath raised an error, for example on a Nothing folder.
            Exit Sub
        End If

190:    On Error GoTo L0

200:    If TypeOf objSelections Is MAPIFolder Then

210:        If Not oufFolder Is Nothing Then

220:            Dim strSelectedView As String = ""

                ' All structure should be initialized before so there is a place holder on the local side
350:            strExecute = 7 & "|" & _
                             EncodeValue(OutlookCurrentUserName) & "|" & _
                             EncodeValue(OutlookCurrentUserEmail) & "|" & _
                             EncodeValue(strFolder) & "|" & _
                             oufFolder.StoreID & "|" & _
                             oufFolder.EntryID & "||" & _
                             EncodeValue(ConfiguredListKey) & "||" & _
                             Math.Abs(CInt(blnSkipProcessedItem)) & "|||" & _
                             strSelectedView
360:            subExecute("PeldeNor.PersonalKBSPClient", Replace(strExecute, " ", "*"))

            End If

        ElseIf TypeOf objSelections Is Selection Then
400:        Dim lngCalculateMultipleTicketsLimit As Integer = 0
410:        Dim lngAutoOpenedTickets As Integer = 0
420:        Dim lngCount As Integer = 0

            ' Selection Mode
440:        If Not objSelections Is Nothing Then

450:            blnSelectionProvided = True

460:            On Error Resume Next
470:            lngCount = objSelections.Count
480:            Err.Clear()
490:            On Error GoTo L0

500:            If lngCount > 0 Then

510:                Dim objOneSelection As Object
                    ' Only items for which IsUnSupportedEmailFormat returns True are counted or
                    ' sent. With prefill allowed and a limit N above zero, the first N such items
                    ' each get a draft through RaiseTicketFromEmail and later ones are queued by
                    ' EntryID. Example with N = 2 and four qualifying items: counts 1 and 2 are
                    ' not above 2 and open drafts, while counts 3 and 4 add their EntryIDs. With
                    ' prefill off or N = 0, every qualifying item is queued.
                    For Each objOneSelection In objSelections

                        If IsUnSupportedEmailFormat(objOneSelection) Then

540:                        lngCalculateMultipleTicketsLimit = lngCalculateMultipleTicketsLimit + 1
550:                        If objTeamSettings.intAllowPreFillOnTicketFromMail <> 0 And objTeamSettings.intMultipleTicketsPreFillingCount > 0 Then
560:                            If Not objTeamSettings.intMultipleTicketsPreFillingCount < lngCalculateMultipleTicketsLimit Then
570:                                lngAutoOpenedTickets = lngAutoOpenedTickets + 1
580:                                RaiseTicketFromEmail(objOneSelection, ConfiguredListKey)
                                Else
600:                                If strItemEntryID = "" Then
610:                                    strItemEntryID = objOneSelection.EntryID
                                    Else
630:                                    strItemEntryID = strItemEntryID & vbCrLf & objOneSelection.EntryID
                                    End If
                                End If
                            Else
670:                            If strItemEntryID = "" Then
680:                                strItemEntryID = objOneSelection.EntryID
                                Else
700:                                strItemEntryID = strItemEntryID & vbCrLf & objOneSelection.EntryID
                                End If
                            End If
                        End If
740:
                    Next
                End If

            End If

        Else

            ' Blind Mode

860:        If Not objSelections Is Nothing Then

                ' A single item that is neither a folder nor a Selection. With prefill allowed it
                ' opens one draft and leaves blnSelectionProvided False, so no code 2 command
                ' follows. Otherwise its EntryID is queued. Items for which
                ' IsUnSupportedEmailFormat returns False are ignored.
                If IsUnSupportedEmailFormat(objSelections) Then
890:                If objTeamSettings.intAllowPreFillOnTicketFromMail Then

900:                    RaiseTicketFromEmail(objSelections, ConfiguredListKey)

                    Else

920:                    blnSelectionProvided = True
930:                    On Error Resume Next
940:                    strItemEntryID = objSelections.EntryID

                    End If
                End If
            End If

        End If

1010:   If blnSelectionProvided And strItemEntryID <> "" Then


1020:       strExecuteOrigin = 2 & "|" & _
                         EncodeValue(OutlookCurrentUserName) & "|" & _
                         EncodeValue(OutlookCurrentUserEmail) & "|" & _
                         EncodeValue(Replace(strFolder, " ", "*")) & "|" & _
                         oufFolder.StoreID & "|" & _
                         oufFolder.EntryID & "|" & _
                         EncodeValue(strItemEntryID) & "|" & _
                         EncodeValue(Replace(ConfiguredListKey, " ", "*"))
1030:       subExecute("PeldeNor.PersonalKBSPClient", Replace(strExecuteOrigin, " ", "*"))
        End If


1060:   Exit Sub
' Errors in the folder or selection branches jump here. Drafts already opened stay open, but the
' code 2 command is not sent.
L0:
1070:   subGlobalErrorHandler(Err, Erl, "mMain.subPublishItems", "")
    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no explorer or nothing is selected, and the item itself when
    ''' one is selected. For several items it returns the first, unless blnAllowSelection asks for
    ''' the whole Selection. Every error is swallowed and each failing assignment leaves objItem as
    ''' Nothing, so a failure also gives Nothing.
    ''' </summary>
    Public Function GetCurrentSelectedItemExplorer(Optional blnAllowSelection As Boolean = False)
10:     Dim objItem = Nothing
20:     Dim objExp = Nothing

30:     On Error Resume Next
40:     objExp = oua.ActiveExplorer()

50:     If objExp.Selection.Count > 0 Then
60:         If objExp.Selection.Count = 1 Then
                ' Single Mode
70:             objItem = objExp.Selection(1)
            Else
90:             If blnAllowSelection = False Then
                    ' Force to pick the first one
100:                objItem = objExp.Selection(1)
                Else
                    ' Selection Mode
120:                objItem = objExp.Selection
                End If
            End If
        End If

160:    Err.Clear()

170:    If intOutlookVersion > 14 Then ReleaseCOM(objExp)
180:    objExp = Nothing

190:    Return objItem
    End Function

    ''' <summary>
    ''' Classifies the active window by TypeName: an Inspector gives False and anything else gives
    ''' True. When there is no active window the result keeps its default False.
    ''' </summary>
    Public Function IsExplorerWindow() As Boolean
10:     On Error Resume Next

20:     Dim objItem = oua.ActiveWindow()
30:     If Not objItem Is Nothing Then
40:         Select Case Trim(TypeName(objItem))
                Case "ExplorerClass" : IsExplorerWindow = True
                Case "Inspector" : IsExplorerWindow = False
                Case Else : IsExplorerWindow = True
            End Select
        End If

130:    Err.Clear()

140:    objItem = Nothing

    End Function

    ''' <summary>
    ''' Closes the first open inspector whose current item has the given EntryID, discarding unsaved
    ''' changes; the cast to _Inspector calls Close on that interface. An error while reading an
    ''' inspector's item ends the scan in the handler.
    ''' </summary>
    Public Sub CloseInspector(strItemEntryID As String)
10:     ' Called from Ribbon for Single Email Mode
        ' Not used in Context Menu cause the click is a process
20:     On Error GoTo L0

30:     Dim objInspector As Outlook.Inspector

        If oua.Inspectors.Count > 0 Then
40:         For Each objInspector In oua.Inspectors
50:             If objInspector.CurrentItem.EntryID = strItemEntryID Then
60:                 CType(objInspector, Outlook._Inspector).Close(OlInspectorClose.olDiscard)
70:                 Exit For
                End If
90:
            Next
        End If

110:    objInspector = Nothing

120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err, Erl, "Main.CloseInspector", "")
    End Sub

    ''' <summary>
    ''' Gets one item through GetSelectedOutlookItem with False as the second argument. When that
    ''' item is a mail, post or contact item with both a store ID and an EntryID, they are passed to
    ''' ReplyEmailWithKB2; anything else ends quietly.
    ''' </summary>
    Public Sub ReplyEmailWithSharePointKB(blnExplorer As Boolean)
        ' Common Code for Ribbon and Context Menu
        ' Folder Mode is not supported here since an item selection is required
10:     On Error GoTo L0

        If subGetLicense() = False Then
            Exit Sub
        End If

        ' If the reads below fail these stay unset, and an unset String compares equal to "" in
        ' VB, so the call is skipped.
        Dim objItem As Object
        Dim strStoreID As String
        Dim strItemEntryID As String

160:    On Error Resume Next
170:    objItem = GetSelectedOutlookItem(blnExplorer, False)

180:    Err.Clear()

190:    If Not objItem Is Nothing Then

200:        If IsMailItem(objItem) Then

210:            On Error Resume Next
220:            strStoreID = objItem.Parent.StoreID
230:            strItemEntryID = objItem.EntryID
240:            On Error GoTo L0

250:            If strStoreID <> "" And strItemEntryID <> "" Then
                    ReplyEmailWithKB2(strStoreID, strItemEntryID)
                End If

            End If

        End If
320:    objItem = Nothing

330:    Exit Sub
L0:
340:    subGlobalErrorHandler(Err, Erl, "mMain.ReplyEmailWithSharePointKB", "")
    End Sub

    ''' <summary>
    ''' Sends '13|&lt;user&gt;|&lt;email&gt;|&lt;StoreID&gt;|&lt;EntryID&gt;|'. The user name and
    ''' email go through EncodeValue, the IDs are sent as they are, and spaces become '*'. An empty
    ''' ID on either side sends nothing.
    ''' </summary>
    Public Sub ReplyEmailWithKB2(StoreID As String, EntryID As String)
10:     On Error GoTo L0

20:     If StoreID <> "" And EntryID <> "" Then
40:         Dim strExecuteOrigin As String = 13 & "|" & _
                                             EncodeValue(OutlookCurrentUserName) & "|" & _
                                             EncodeValue(OutlookCurrentUserEmail) & "|" & _
                                             StoreID & "|" & _
                                             EntryID & "|"

50:         subExecute("PeldeNor.PersonalKBSPClient", Replace(strExecuteOrigin, " ", "*"))
        End If

70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "mMain.ReplyEmailWithKB2", "")

    End Sub

    ''' <summary>
    ''' When an EntryID is supplied, it is forwarded with the given store ID and any error is
    ''' swallowed; an empty store ID then makes ReplyEmailWithKB2 send nothing. Without an EntryID,
    ''' the active explorer's selection is used only when exactly one item is selected; zero or
    ''' several items do nothing.
    ''' </summary>
    Public Sub ReplyEmailWithKBContextual(strEntryID As String, strStoreID As String)
        ' Used only for contextual Menu Calls.

10:     On Error GoTo L0

20:     Dim objItem = Nothing

40:     If strEntryID <> "" Then

            ' Safety Code is to prubably reduce the chance to raise an error for the user.
50:         On Error Resume Next

60:         ReplyEmailWithKB2(strStoreID, strEntryID)
70:         Exit Sub

        End If

90:     Dim objExp As Explorer = Nothing
100:    Dim objSelections As Selection = Nothing
110:    Dim lngCount As Long

130:    objExp = oua.ActiveExplorer()
140:    objSelections = objExp.Selection
150:    lngCount = objSelections.Count

160:    If lngCount = 0 Then
            Exit Sub
        ElseIf lngCount = 1 Then

180:        objItem = objSelections.Item(1)
190:        If objItem Is Nothing Then
                Exit Sub
            End If

200:        On Error Resume Next

            ' Resume Next from above still applies, so a failed read leaves these unset and they
            ' then compare equal to "".
            Dim strStoreID2 As String
            Dim strItemEntryID As String

210:        strStoreID2 = objItem.Parent.StoreID
220:        strItemEntryID = objItem.EntryID

230:        If strStoreID2 <> "" And strItemEntryID <> "" Then
240:            ReplyEmailWithKB2(strStoreID2, strItemEntryID)
            End If

        End If

270:    objItem = Nothing
280:    ReleaseCOM(objSelections)
290:    objSelections = Nothing
300:    If intOutlookVersion > 14 Then ReleaseCOM(objExp)
310:    objExp = Nothing

330:    Exit Sub
L0:
340:    subGlobalErrorHandler(Err, Erl, "mMain.ReplyEmailWithSharePointKB", "")
    End Sub

    '####################################################
    ' Tags
    '####################################################

    Public Sub EmptyTicketIDEntryInSubject(ByRef objOutlookItem As Object)
        ' This code removes any tags made by looking at the first [ and the first ]

10:     On Error GoTo L0

        ' Splits the subject on '['. For each piece containing ']', it removes '[' plus the text
        ' up to and including that ']'. Example: '[KB-12] Hello [x]' gives '', 'KB-12] Hello ' and
        ' 'x]', so '[KB-12]' and then '[x]' are removed, leaving ' Hello ' with its spaces.
        ' Replace drops every copy of a tag, and the subject is written back only when it was read
        ' and non-empty.
        Dim strSubject As String
        Dim aryItemsSplitted As Object
        Dim oneItem As Object
        Dim intClosingBracketPos As Integer
        Dim FirstPart As String

70:     On Error Resume Next
80:     strSubject = objOutlookItem.Subject
90:     Err.Clear()

100:    If strSubject <> "" Then

            ' Looking for tags
110:        aryItemsSplitted = Split(strSubject, "[")
120:        If UBound(aryItemsSplitted) > 0 Then

                ' There are tags
130:            For Each oneItem In aryItemsSplitted

140:                intClosingBracketPos = InStr(oneItem, "]")
150:                If intClosingBracketPos > 0 Then

160:                    FirstPart = Left(oneItem, intClosingBracketPos)
                        ' we have a tag
170:                    strSubject = Replace(strSubject, "[" & FirstPart, "")

                    End If
190:
                Next

            End If


210:        objOutlookItem.Subject = strSubject

        End If

230:    Exit Sub
L0:
240:    subGlobalErrorHandler(Err, Erl, "EmailManager.EmptyTicketIDEntryInSubject", "")

    End Sub


    ''' <summary>
    ''' Builds '&lt;app folder&gt;\&lt;HELPCHM&gt;' and opens it through ExecuteShell only if the
    ''' file exists; a missing manual does nothing.
    ''' </summary>
    Public Sub OpenHelpManual()
10:     On Error GoTo L0

        Dim strHelpFileName As String

20:     strHelpFileName = GetAppFolderPath
30:     strHelpFileName = fncClearEndSlash(strHelpFileName) & "\" & HELPCHM

40:     If My.Computer.FileSystem.FileExists(strHelpFileName) Then
50:         ExecuteShell(strHelpFileName)
        End If

70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "Toolbar.OpenHelpManual", "")
    End Sub

    ''' <summary>
    ''' Shows the licence form modally, so the caller waits until it closes.
    ''' </summary>
    Public Sub ShowRegister()
10:     On Error GoTo L0
        Dim oneForm As fLicense

20:     oneForm = New fLicense
30:     oneForm.ShowDialog()

40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err, Erl, "Toolbar.ShowRegister", "")
    End Sub

    ''' <summary>
    ''' Unregistered users, and registered ones with no email or key, get the link with only the App
    ''' parameter. Otherwise the registered email and key are appended as query parameters before
    ''' the link is opened.
    ''' </summary>
    Public Sub subCheckSupportSubscription()
10:     On Error GoTo L0
20:     Dim strLink As String = "https://www.vendor.example/help/AppSupportSubscription.php?App=PKBS"

30:     If blnRegistered Then

40:         If strRegisteredEmail <> "" And strLicensedKey <> "" Then

50:             Dim strAppCode As String = "PKBS"

110:            strLink = "https://www.vendor.example/help/AppSupportSubscription.php?App=" & strAppCode & "&Email=" & strRegisteredEmail & "&Key=" & strLicensedKey

            End If

        End If

140:    ExecuteShell(strLink)

90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl, "License.ShowSupportSubscription", "")
    End Sub

    ''' <summary>
    ''' Delegates to VideoUrl.
    ''' </summary>
    Public Sub subVideoTours()
        VideoUrl()
    End Sub

    ''' <summary>
    ''' Delegates to ProductUrl.
    ''' </summary>
    Public Sub subVisitProductPage()
        ProductUrl()
    End Sub

    ''' <summary>
    ''' Opens the vendor knowledge-base page through ExecuteShell.
    ''' </summary>
    Public Sub subKBSite()
        Dim strLink As String = "https://www.vendor.example/kb/"

        ExecuteShell(strLink)
    End Sub

    ''' <summary>
    ''' Shows the About form modally.
    ''' </summary>
    Public Sub showAboutDialog()
        Dim fch As New fAbout
        fch.ShowDialog()
    End Sub

    ''' <summary>
    ''' Creates a KB draft from an email as a new KB_MESSAGE_CLASSS item in the draft folder. The
    ''' draft gets the email's subject, KB.Mode set to sectSendToSharePoint, the list key, and the
    ''' team's default problem category and type. The email's StoreID and EntryID are stored as
    ''' KB.OriginEmailStoreID and KB.OriginEmailEntryID. Nothing happens when there is no draft
    ''' folder.
    ''' </summary>
    Public Sub RaiseTicketFromEmail(objEmail As Object, SharePointListKey As String)
10:     On Error GoTo L0

20:     Dim objOutlookItem As Object = Nothing

30:     Dim tmpSeriveMessage As Outlook.PostItem = Nothing
40:     Dim tmpUserPropsService As Outlook.UserProperties = Nothing
        Dim tmpConversationTopic As String = ""

        Dim OEntryID As String = ""
        Dim OstoreID As String = ""

90:     tmpConversationTopic = objEmail.Subject

100:    Dim objSharePointDraftTicket As Outlook.MAPIFolder = Nothing
110:    objSharePointDraftTicket = GetTITDraftFolder()
120:    If Not objSharePointDraftTicket Is Nothing Then

130:        tmpSeriveMessage = objSharePointDraftTicket.Items.Add(KB_MESSAGE_CLASSS)
140:        tmpUserPropsService = tmpSeriveMessage.UserProperties
150:        tmpSeriveMessage.Subject = tmpConversationTopic

160:        subSetUserDefinedFieldValue(tmpUserPropsService, "KB.Mode", eAdminSections.sectSendToSharePoint, VariantType.Integer, False, False)
170:        subSetUserDefinedFieldValue(tmpUserPropsService, "KB.SharePointListKey", SharePointListKey, VariantType.String, False, False)

180:        OEntryID = objEmail.EntryID
190:        OstoreID = objEmail.Parent.StoreID

200:        subSetUserDefinedFieldValue(tmpUserPropsService, "KB.ProblemCategory", objTeamSettings.strDefaultProblemCategory, VariantType.String, False, False)
210:        subSetUserDefinedFieldValue(tmpUserPropsService, "KB.ProblemType", objTeamSettings.strDefaultProblemType, VariantType.String, False, False)
220:        subSetUserDefinedFieldValue(tmpUserPropsService, "KB.OriginEmailStoreID", OstoreID, VariantType.String, False, False)
230:        subSetUserDefinedFieldValue(tmpUserPropsService, "KB.OriginEmailEntryID", OEntryID, VariantType.String, False, False)

            ' Read after CopyHTMLCIDImagesFromItemToItem has copied the body and CID images. When
            ' it comes back True, the draft is saved, handed to MoveToDraftAndBackToOpenFolder,
            ' and the item returned from there is displayed. Otherwise the unsaved draft is
            ' displayed directly.
            Dim blnAbortDisplay As Boolean
240:        CopyHTMLCIDImagesFromItemToItem(objEmail, tmpSeriveMessage, True, , "", False, "", "", blnAbortDisplay)

250:        If blnAbortDisplay Then

260:            Dim tmpDraftMessage As Outlook.PostItem = Nothing
270:            tmpSeriveMessage.Save()
280:            tmpDraftMessage = MoveToDraftAndBackToOpenFolder(tmpSeriveMessage)
290:            tmpDraftMessage.Display()
300:            ReleaseCOM(tmpDraftMessage)
310:            tmpDraftMessage = Nothing

            Else

330:            tmpSeriveMessage.Display()

            End If

350:        ReleaseCOM(tmpUserPropsService)
360:        tmpUserPropsService = Nothing
370:        ReleaseCOM(tmpSeriveMessage)
380:        tmpSeriveMessage = Nothing

        End If
400:    objSharePointDraftTicket = Nothing

410:    Exit Sub
L0:
420:    subGlobalErrorHandler(Err, Erl, "StandardTB.subGenerateNewEmptyTicket", "")
    End Sub

    ''' <summary>
    ''' Asks the client to open a section. The command is the section's enum value followed by
    ''' '|||', so a value v gives 'v|||'. Missing team settings or a failed licence check send
    ''' nothing.
    ''' </summary>
    Public Sub subLoadSectionClient(iLocalAdminSections As eAdminSections)
10:     On Error GoTo L0

        Dim NewStrings As String

20:     If objTeamSettings Is Nothing Then
            Exit Sub
        End If

30:     If subGetLicense() = False Then
            Exit Sub
        End If

50:     NewStrings = iLocalAdminSections & "|||"
60:     subExecute("PeldeNor.PersonalKBSPClient", NewStrings)

70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "Main.subLoadSectionClient", "")
    End Sub

    ''' <summary>
    ''' Sends '118|&lt;ListKey&gt;|&lt;OutlookField&gt;|' with both values passed through
    ''' EncodeValue. This sender neither checks the licence nor replaces spaces with '*'.
    ''' </summary>
    Public Sub subShowMappingForParticularList(ListKey As String, OutlookField As String)
10:     On Error GoTo L0

        Dim NewStrings As String
30:     NewStrings = 118 & "|" & _
                     EncodeValue(ListKey) & "|" & _
                     EncodeValue(OutlookField) & "|"
40:     subExecute("PeldeNor.PersonalKBSPClient", NewStrings)

50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "mMain.subShowMappingForParticularList", "")
    End Sub

    ''' <summary>
    ''' Opens the matching settings form inside the add-in, topmost and modal, instead of going
    ''' through the client. Each Case declares its own tForm, which VB allows because each Case is a
    ''' separate block. Sections without a Case do nothing.
    ''' </summary>
    Public Sub subLoadSectionAdmin(iLocalAdminSections As eAdminSections)
10:     On Error GoTo L0

20:     If objTeamSettings Is Nothing Then
            Exit Sub
        End If

30:     If subGetLicense() = False Then
            Exit Sub
        End If

40:     Select Case iLocalAdminSections
            Case eAdminSections.sectConfigureLists

90:             Dim tForm As New frmListManager
100:            tForm.TopMost = True
110:            tForm.ShowDialog()

            Case eAdminSections.sectCustomMessages
130:            Dim tForm As New frmTemplates
140:            tForm.TopMost = True
150:            tForm.ShowDialog()

            Case eAdminSections.sectFolders
170:            Dim tForm As New frmReplyTemplates
180:            tForm.TopMost = True
190:            tForm.ShowDialog()

            Case eAdminSections.sectFieldMapping
210:            Dim tForm As New frmCustomFields
220:            tForm.TopMost = True
230:            tForm.ShowDialog()

            Case eAdminSections.sectTeamSettings
250:            Dim tForm As New frmSettings
260:            tForm.TopMost = True
270:            tForm.ShowDialog()

        End Select
        ' Reached after any form closes, so the handler below is not entered.
        Exit Sub
L0:
290:    subGlobalErrorHandler(Err, Erl, "Main.subLoadSection", "")
    End Sub

    ''' <summary>
    ''' Refuses with a message when no mail list is configured. Otherwise it creates a blank
    ''' KB_MESSAGE_CLASSS item in the draft folder with an empty HTML body and KB.Mode set to
    ''' sectNone. KB.SharePointListKey comes from the first configured list via
    ''' GetKeyFromConfiguredListObject. The item is then displayed and its COM references released.
    ''' </summary>
    Public Sub subGenerateNewEmptyTicket()
10:     On Error GoTo L0

        If subGetLicense() = False Then
            Exit Sub
        End If

20:     Dim lngListsCount As Integer = 0
30:     lngListsCount = objTeamSettings.objConfiguredListsMail.DicList.Count
40:     If lngListsCount = 0 Then
            PopupMessage("There are no configured SharePoint lists. Goto 'My Settings > Configure KB SharePoint lists' to add one", "Personal Knowledgebase Add-in")
            Exit Sub
        End If


50:     Dim objParentSheet As Outlook.PostItem = Nothing
60:     Dim tmpUserBackgroundProperties As Outlook.UserProperties = Nothing

70:     Dim objSharePointDraftTicket As Outlook.MAPIFolder = Nothing
80:     objSharePointDraftTicket = GetTITDraftFolder()
90:     If Not objSharePointDraftTicket Is Nothing Then

100:        objParentSheet = objSharePointDraftTicket.Items.Add(KB_MESSAGE_CLASSS)
110:        tmpUserBackgroundProperties = objParentSheet.UserProperties
120:        objParentSheet.HTMLBody = ""
130:        subSetUserDefinedFieldValue(tmpUserBackgroundProperties, "KB.Mode", eAdminSections.sectNone, VariantType.Integer, False, False)

140:        If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then

150:            Dim objFirstList As cConfiguredList = Nothing
160:            Dim strListKey As String = ""

170:            objFirstList = objTeamSettings.objConfiguredListsMail.GetFirst
180:            strListKey = GetKeyFromConfiguredListObject(objFirstList)
190:            subSetUserDefinedFieldValue(tmpUserBackgroundProperties, "KB.SharePointListKey", strListKey, VariantType.String, False, False)

            End If

210:        objParentSheet.Display()

220:        ReleaseCOM(tmpUserBackgroundProperties)
230:        tmpUserBackgroundProperties = Nothing
240:        ReleaseCOM(objParentSheet)
250:        objParentSheet = Nothing

        End If

270:    Exit Sub
L0:
280:    subGlobalErrorHandler(Err, Erl, "StandardTB.subGenerateNewEmptyTicket", "")
    End Sub


    ''' <summary>
    ''' KBOpenAdd is set before ShowDialog so the mode is in place while the dialog runs. The form
    ''' is closed explicitly only after an OK result.
    ''' </summary>
    Public Sub EditKBInOutlook()
10:     On Error GoTo L0

        If subGetLicense() = False Then
            Exit Sub
        End If

        Dim fOpenTicket As frmOpenTicketID
20:     fOpenTicket = New frmOpenTicketID
        fOpenTicket.KBOpenAdd = enKBOpenOrAdd.OpenKBToEdit

30:     If fOpenTicket.ShowDialog() = DialogResult.OK Then
40:         fOpenTicket.Close()
        End If

60:     fOpenTicket = Nothing

70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "Addin.EditKBInOutlook", "")
    End Sub

    ''' <summary>
    ''' Selects the draft folder in the active explorer. With no draft folder nothing happens, and
    ''' errors while selecting, such as having no explorer, are swallowed.
    ''' </summary>
    Public Sub NavigateToDraftFolder()
10:     On Error GoTo L0

        If subGetLicense() = False Then
            Exit Sub
        End If


20:     Dim objExplorer = Nothing
40:     Dim TaskFolder As MAPIFolder = Nothing

50:     TaskFolder = GetTITDraftFolder()
60:     If Not TaskFolder Is Nothing Then

70:         On Error Resume Next
80:         objExplorer = oua.ActiveExplorer()
90:         objExplorer.SelectFolder(TaskFolder)
100:        Err.Clear()
        End If

130:    TaskFolder = Nothing


140:    If intOutlookVersion > 14 Then ReleaseCOM(objExplorer)
150:    objExplorer = Nothing

160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err, Erl, "StandardTB.NavigateToDraftFolder", "")
    End Sub

    ''' <summary>
    ''' Reads the post item's store ID and EntryID, closes it with olSave, and clears the caller's
    ''' ByRef reference. Code 3 then carries the post item's IDs, the source mail's IDs and the
    ''' encoded list key; an empty ID from the post item sends nothing. When
    ''' objSelectedConfigureList is Nothing, a message is shown and the item is left open.
    ''' </summary>
    Public Sub RaiseNewTicketInSharePointFromOutlookEmail(strKey As String, ByRef ouiTicketPostItem As PostItem, strMailStoreID As String, strMailEntryID As String)
10:     On Error GoTo L1

30:     If objSelectedConfigureList Is Nothing Then
70:         PopupMessage(LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN, "Personal Knowledgebase Add-in")
90:         Exit Sub
        End If

110:    Dim strStoreID As String = ""
120:    Dim strItemEntryID As String = ""

130:    If Not ouiTicketPostItem Is Nothing Then

140:        On Error Resume Next

150:        strStoreID = ouiTicketPostItem.Parent.StoreID
160:        strItemEntryID = ouiTicketPostItem.EntryID

170:        ouiTicketPostItem.Close(OlInspectorClose.olSave)
180:        ouiTicketPostItem = Nothing

190:        On Error GoTo L1

200:        If strStoreID <> "" And strItemEntryID <> "" Then

210:            On Error GoTo L1

230:            Dim strExecuteOrigin As String = 3 & "|" & _
                                                 EncodeValue(OutlookCurrentUserName) & "|" & _
                                                 EncodeValue(OutlookCurrentUserEmail) & "|" & _
                                                 strStoreID & "|" & _
                                                 strItemEntryID & "|" & _
                                                 strMailStoreID & "|" & _
                                                 strMailEntryID & "|" & _
                                                 EncodeValue(strKey) & "|"
240:            subExecute("PeldeNor.PersonalKBSPClient", Replace(strExecuteOrigin, " ", "*"))

            End If


        End If

270:    Exit Sub
L1:
280:    subGlobalErrorHandler(Err, Erl, "mMain.RaiseNewTicketInSharePointFromOutlookEmail", "")
    End Sub

    ''' <summary>
    ''' Sends code 6 with four empty fields, so the list key lands in the eighth field as in codes
    ''' 2, 3 and 7, followed by the ID. Example: TicketID 42 with key 'K' gives
    ''' '6|&lt;user&gt;|&lt;email&gt;|||||K|42|' once EncodeValue has been applied. An ID of zero or
    ''' less, an empty key or no selected configured list sends nothing.
    ''' </summary>
    Public Sub DeleteKBFromSharePointList(TicketID As Integer, strKey As String)
10:     On Error GoTo L0

30:     If objSelectedConfigureList Is Nothing Then
70:         PopupMessage(LANG_NO_SHAREPOINT_LISTS_CONFIGURED_YET_FOR_ADMIN, "Personal Knowledgebase Add-in")
90:         Exit Sub
        End If

        Dim strExecuteOrigin As String

190:    On Error GoTo L0

200:    If TicketID > 0 And strKey <> "" Then

210:        On Error GoTo L0

220:        strExecuteOrigin = 6 & "|" & _
                                EncodeValue(OutlookCurrentUserName) & "|" & _
                                EncodeValue(OutlookCurrentUserEmail) & "|||||" & _
                                EncodeValue(strKey) & "|" & _
                                TicketID & "|"

240:        subExecute("PeldeNor.PersonalKBSPClient", Replace(strExecuteOrigin, " ", "*"))

        End If

270:    Exit Sub
L0:
280:    subGlobalErrorHandler(Err, Erl, "mMain.DeleteKBFromSharePointList", "")
    End Sub

End Module
