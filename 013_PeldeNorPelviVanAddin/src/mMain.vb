' Implements the add-in's Outlook commands: publishing selected items to the knowledge base,
' replying to mail with a chosen KB article, creating new KB posts, navigating to KB folders, and
' opening help, license and product pages. subPublishItems, both reply entry points and
' AddNewEmptyToKBFolde first call CheckIfConnectedToExistingSettings, which builds objTeamSettings
' from the registry if needed, and then ValidSession.IsValidSession. Heavier work goes to the
' separate PelviVanClient or PelviVanAdmin executables through subExecute, as pipe-separated
' argument strings that start with a request number. Explorer and inspector references are passed
' to ReleaseCOM only when intOutlookVersion exceeds 14, while several other COM items are released
' unconditionally.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports PeldeNor.PelviVanHelper

Partial Module mMain

    ''' <summary>
    ''' Returns True for mail, post and contact items and False for anything else, including
    ''' Nothing; all three type tests run because Or does not short-circuit.
    ''' </summary>
    Public Function IsMailItem(ByVal objEmail As Object) As Boolean

10:     On Error GoTo HandleError

20:     If TypeOf objEmail Is Outlook.MailItem Or TypeOf objEmail Is Outlook.PostItem Or TypeOf objEmail Is Outlook.ContactItem Then
30:         IsMailItem = True
40:     Else
50:         IsMailItem = False
60:     End If

70:     Exit Function

' subGlobalErrorHandler receives Err, Erl and a context name; after it returns, the function
' yields its default False.
HandleError:
80:     subGlobalErrorHandler(Err, Erl, "mMain.IsMailItem", "")
    End Function

    ''' <summary>
    ''' Resolves the path with funcFolderFromPath and, if a folder comes back, switches the active
    ''' explorer to it. Failures while selecting, such as having no explorer open, are ignored, and
    ''' an unresolved path leaves the view unchanged without a message.
    ''' </summary>
    Public Sub NavigateToKBFolder_Ribbon(ByVal KBFolderPath As String)

10:     On Error GoTo HandleError

20:     Dim objOpened As Object = Nothing
30:     Dim ofrSelectedFolder As Outlook.MAPIFolder = Nothing
40:     ofrSelectedFolder = funcFolderFromPath(KBFolderPath, False)

50:     If Not ofrSelectedFolder Is Nothing Then
60:         On Error Resume Next
70:         objOpened = oua.ActiveExplorer()
80:         objOpened.SelectFolder(ofrSelectedFolder)
90:         Err.Clear()
100:    End If

110:    ofrSelectedFolder = Nothing

120:    If intOutlookVersion > 14 Then
            ' The explorer is released explicitly only when intOutlookVersion is above 14;
            ' otherwise the variable is just cleared.
            ReleaseCOM(objOpened)
        End If
130:    objOpened = Nothing

140:    Exit Sub

HandleError:
150:    subGlobalErrorHandler(Err, Erl, "mMain.NavigateToKBFolder_Ribbon", "")
    End Sub

    ''' <summary>
    ''' Collects what the ribbon click refers to and hands it to subPublishItems, with KBFolderPath
    ''' as both the target and the list caption. From an inspector it takes the open item and that
    ''' item's parent folder. From an explorer, a single selection is unwrapped to the item, while
    ''' zero or several selected items pass as the Selection collection together with the current
    ''' folder. Nothing is published unless both an item or selection and a folder were found.
    ''' </summary>
    Public Sub PublishItems_Ribbon(ByVal blnExplorer As Boolean, ByVal KBFolderPath As String)

10:     On Error GoTo HandleError

20:     Dim objSelections As Object = Nothing
30:     Dim ofrSelectedFolder As Outlook.MAPIFolder = Nothing
40:     Dim inspector As Outlook.Inspector = Nothing
50:     Dim expl As Outlook.Explorer = Nothing

60:     If objTeamSettings Is Nothing Then Exit Sub

70:     Dim blnProceed As Boolean

120:    If Not blnProceed Then

130:        If Not blnExplorer Then

140:            On Error Resume Next
150:            inspector = oua.ActiveInspector()
160:            objSelections = inspector.CurrentItem
170:            Err.Clear()
180:            ofrSelectedFolder = objSelections.Parent
190:        Else

200:            expl = oua.ActiveExplorer()

210:            If expl.Selection.Count = 1 Then
220:                objSelections = expl.Selection.Item(1)
230:            Else
240:                objSelections = expl.Selection
250:            End If

260:            ofrSelectedFolder = expl.CurrentFolder

270:        End If

280:    Else

290:        expl = oua.ActiveExplorer()
300:        ofrSelectedFolder = expl.CurrentFolder
310:        objSelections = expl.CurrentFolder

320:    End If

330:    If Not objSelections Is Nothing And Not ofrSelectedFolder Is Nothing Then

340:        subPublishItems(ofrSelectedFolder, KBFolderPath, objSelections, KBFolderPath, False)

350:    End If

360:    ReleaseCOM(objSelections)

370:    objSelections = Nothing

380:    If intOutlookVersion > 14 Then
            ' The inspector is released only above version 14, matching the explorer below, while
            ' the selection is always released.
            ReleaseCOM(inspector)
        End If

390:    inspector = Nothing

410:    ofrSelectedFolder = Nothing

420:    If intOutlookVersion > 14 Then
            ReleaseCOM(expl)
        End If
430:    expl = Nothing

440:    Exit Sub

HandleError:
450:    subGlobalErrorHandler(Err, Erl, "mMain.PublishItems_Ribbon", "")
    End Sub

    ''' <summary>
    ''' A single item that passes IsUnSupportedEmailFormat either opens as a new KB post through
    ''' RaiseTicketFromEmail, when intAllowPreFillOnTicketFromMail is non-zero, or is queued by
    ''' EntryID. For a Selection, each qualifying item counts toward
    ''' intMultipleTicketsPreFillingCount: with pre-filling on and a limit of 2, five qualifying
    ''' items give two RaiseTicketFromEmail calls and three newline-joined EntryIDs. Queued IDs go
    ''' to PelviVanClient as request 1 with the encoded user name, e-mail, folder path, ID list and
    ''' KB path, plus the raw store and entry IDs, and every space turned into '*'.
    ''' </summary>
    Public Sub subPublishItems(ByVal oufFolder As Outlook.MAPIFolder, ByVal KBFolderPath As String, ByVal objSelections As Object, Optional ByVal SelectedListCaption As String = "", Optional ByVal blnSkipProcessedItem As Boolean = False)

10:     On Error GoTo HandleError

20:     If objSelections Is Nothing Then Exit Sub

30:     Dim strUniqueSessionID As String = ""
40:     Dim strAllSelectedEntryIDs As String = ""
50:     Dim blnFolderItem As Boolean = False
60:     Dim strBulkEntryIDs As String = ""
70:     Dim strFolderPath As String = ""
80:     Dim strStoreID As String = ""
90:     Dim strEntryID As String = ""
100:    Dim strCIQOnAddID As String = ""
110:    Dim strKBSubject As String = ""
120:    Dim strKBBody As String = ""
130:    Dim strAttachmentsToAdd As String = ""
140:    Dim intChoice As Double = 0

150:    If Not CheckIfConnectedToExistingSettings() Then
            ' Stops here when no settings data source is configured; the check has already shown
            ' the user where to set one.
            Exit Sub
        End If

160:    blnValidSession = ValidSession.IsValidSession()

170:    If Not blnValidSession Then
            ' IsValidSession's result is kept in blnValidSession. After this gate, the folder path
            ' (with spaces turned into '*') must be readable and non-empty, or the call ends
            ' without a message.
            PopupMessage("This feature is not available now because either, the trial has ended or the KB client add-in can't connect to the KB central database." & vbNewLine & vbNewLine & "Try clicking 'Sync Settings' from Outlook > PelviVan toolbar > My Options", PRODUCTNAME)
            Exit Sub
        End If

180:    On Error Resume Next
190:    strFolderPath = Replace(oufFolder.FolderPath, " ", "*")
200:    Err.Clear()
210:    If strFolderPath = "" Then Exit Sub

220:    On Error GoTo HandleError

230:    If TypeOf objSelections Is Outlook.MAPIFolder Then

240:    Else

250:        If TypeOf objSelections Is Outlook.Selection Then

260:            Dim intItemsCount As Integer = 0
270:            Dim intUnprocessedIndex As Integer = 0
280:            Dim intSelectionCount As Integer = 0

300:            If Not objSelections Is Nothing Then

310:                blnFolderItem = True

320:                On Error Resume Next
330:                intSelectionCount = objSelections.Count
340:                Err.Clear()
350:                On Error GoTo HandleError

360:                If intSelectionCount > 0 Then

370:                    For Each objAnyItem As Object In objSelections

380:                        If IsUnSupportedEmailFormat(objAnyItem) Then

390:                            intItemsCount = intItemsCount + 1

400:                            If objTeamSettings.intAllowPreFillOnTicketFromMail <> 0 And objTeamSettings.intMultipleTicketsPreFillingCount > 0 Then

410:                                If objTeamSettings.intMultipleTicketsPreFillingCount >= intItemsCount Then

420:                                    intUnprocessedIndex = intUnprocessedIndex + 1

430:                                    RaiseTicketFromEmail(objAnyItem, KBFolderPath)

440:                                Else

450:                                    If strBulkEntryIDs = "" Then
460:                                        strBulkEntryIDs = objAnyItem.EntryID
470:                                    Else
480:                                        strBulkEntryIDs = strBulkEntryIDs & vbNewLine & objAnyItem.EntryID
490:                                    End If

500:                                End If
510:                            Else

520:                                If strBulkEntryIDs = "" Then
530:                                    strBulkEntryIDs = objAnyItem.EntryID
540:                                Else
550:                                    strBulkEntryIDs = strBulkEntryIDs & vbNewLine & objAnyItem.EntryID
560:                                End If

570:                            End If

580:                        End If

590:                    Next

600:                End If

610:            End If
620:        Else

630:            If Not objSelections Is Nothing Then

640:                If IsUnSupportedEmailFormat(objSelections) Then

650:                    If objTeamSettings.intAllowPreFillOnTicketFromMail Then

660:                        RaiseTicketFromEmail(objSelections, KBFolderPath)

670:                    Else

680:                        blnFolderItem = True
690:                        On Error Resume Next
700:                        strBulkEntryIDs = objSelections.EntryID

710:                    End If

720:                End If

730:            End If

740:        End If

750:        If blnFolderItem = True And strBulkEntryIDs <> "" Then
760:            strUniqueSessionID = 1 & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & EncodeValue(Replace(strFolderPath, " ", "*")) & "|" & oufFolder.StoreID & "|" & oufFolder.EntryID & "|" & EncodeValue(strBulkEntryIDs) & _
                            "|" & EncodeValue(Replace(KBFolderPath, " ", "*"))

770:            subExecute("PeldeNor.PelviVanClient", Replace(strUniqueSessionID, " ", "*"))

780:        End If

790:    End If

800:    Exit Sub

' Errors in the selection loop, such as an item whose EntryID cannot be read, come here and end
' the whole call, so IDs queued so far are not sent.
HandleError:
810:    subGlobalErrorHandler(Err, Erl, "mMain.subPublishItems", "")

    End Sub


    ''' <summary>
    ''' Returns the first selected explorer item, or the whole Selection when several items are
    ''' selected and blnAllowSelection is True; with no explorer or no selection it returns Nothing.
    ''' On Error Resume Next covers the whole body, so a failure returns whatever was assigned up to
    ''' that point. No return type is declared, so the result is Object.
    ''' </summary>
    Public Function GetCurrentSelectedItemExplorer(Optional ByVal blnAllowSelection As Boolean = False)

10:     Dim objOutlookItem As Object = Nothing
20:     Dim Expl As Object = Nothing

30:     On Error Resume Next
40:     Expl = oua.ActiveExplorer

50:     If Expl.Selection.Count > 0 Then
60:         If Expl.Selection.Count = 1 Then
70:             objOutlookItem = Expl.Selection(1)
80:         Else

90:             If Not blnAllowSelection Then
100:                objOutlookItem = Expl.Selection(1)
110:            Else
120:                objOutlookItem = Expl.Selection
130:            End If

140:        End If
150:    End If

160:    Err.Clear()

170:    If intOutlookVersion > 14 Then
            ReleaseCOM(Expl)
        End If
180:    Expl = Nothing

190:    Return objOutlookItem

200:    Exit Function

HandleError:
210:    subGlobalErrorHandler(Err, Erl, "Main.GetCurrentSelectedItemExplorer", "")
    End Function

    ''' <summary>
    ''' Shows the fSettings options form modally through ShowFormModal and drops the reference after
    ''' it closes.
    ''' </summary>
    Public Sub showMyLocalPreferences()

10:     On Error GoTo HandleError

20:     Dim frmMyOptions As New fSettings
30:     ShowFormModal(frmMyOptions)
40:     frmMyOptions = Nothing

50:     Exit Sub

HandleError:
60:     subGlobalErrorHandler(Err, Erl, "mMain.cmdSettings_Click", "")

    End Sub

    ''' <summary>
    ''' Creates objTeamSettings from the registry on first use, then reports whether a database
    ''' connection string is set. When it is empty, it shows a setup message worded for admin or
    ''' user installs, depending on AdminMode, and returns False; an error also returns False after
    ''' the handler runs. The comparison is exact, without Trim.
    ''' </summary>
    Public Function CheckIfConnectedToExistingSettings() As Boolean

10:     On Error GoTo HandleError

20:     If objTeamSettings Is Nothing Then
30:         objTeamSettings = New cTeamSettings
40:         objTeamSettings.ReadSettingsFromRegistry()
50:     End If

60:     If objTeamSettings.DBConnectionString = "" Then

70:         If Not AdminMode() Then

80:             PopupMessage("It seems like you have just installed the User part of PelviVan or resetted the connection to an earlier KB settings data source." & vbNewLine & vbNewLine & _
                          "Now you need to specify the SharePoint site under which your administrator have configured a SharePoint List 'PelviVanSettings' that stores all the KB settings." & vbNewLine & vbNewLine & _
                          "My Options > Set KB Settings Data Source...", "Team Knowledgebase Add-in")
90:         Else

100:            PopupMessage("It seems like you have just installed the Admin part of PelviVan or resetted the connection to an earlier KB settings data source." & vbNewLine & vbNewLine & _
                             "Please go to 'Team Settings menu > Configure KB Settings Data Source' and either configure a newSharePoint list 'PelviVanSettings' for storing team specific settings, or connect to an existing one", "Team Knowledgebase Add-in")
110:        End If

120:        CheckIfConnectedToExistingSettings = False
130:    Else
140:        CheckIfConnectedToExistingSettings = True
150:    End If

160:    Exit Function

HandleError:
170:    subGlobalErrorHandler(Err, Erl, "Main.CheckIfConnectedToExistingSettings", "")
    End Function

    ''' <summary>
    ''' Classifies the active window by TypeName: 'ExplorerClass' or any unrecognised name gives
    ''' True, 'Inspector' gives False, and no active window, or an error getting it, leaves the
    ''' default False.
    ''' </summary>
    Public Function IsExplorerWindow() As Boolean

        Dim objOpened As Object

10:     On Error Resume Next

20:     objOpened = oua.ActiveWindow()

30:     If Not objOpened Is Nothing Then

40:         Dim strWindowType As String = Trim(TypeName(objOpened))

50:         If strWindowType = "ExplorerClass" Then
60:             IsExplorerWindow = True
70:         ElseIf strWindowType = "Inspector" Then
80:             IsExplorerWindow = False
90:         Else
100:            IsExplorerWindow = True
110:        End If

120:    End If

130:    Err.Clear()
140:    objOpened = Nothing

    End Function

    ''' <summary>
    ''' subMain calls this as its last startup step; when objAddinInstance is not set, nothing
    ''' happens.
    ''' </summary>
    Public Sub RefreshRibbonControls()

10:     On Error GoTo HandleError

        If Not objAddinInstance Is Nothing Then
50:         objAddinInstance.InvalidateRibbon()
        End If
60:     Exit Sub

HandleError:
70:     subGlobalErrorHandler(Err, Erl, "Main.DeleteItemsFromSharePoint", "")
    End Sub

    ''' <summary>
    ''' Closes the first open inspector whose item has the given EntryID, discarding unsaved
    ''' changes; any later match stays open. The cast to _Inspector reaches the Close method, whose
    ''' name on Inspector is shared with the Close event. An error from any inspector ends the
    ''' search in the handler.
    ''' </summary>
    Public Sub CloseInspector(ByVal strItemEntryID As String)

10:     Dim ins As Outlook.Inspector

20:     On Error GoTo HandleError

30:     If oua.Inspectors.Count > 0 Then

40:         For Each ins In oua.Inspectors

50:             If ins.CurrentItem.EntryID = strItemEntryID Then

60:                 CType(ins, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)

70:                 Exit For

                End If

90:         Next

100:    End If
110:    ins = Nothing

120:    Exit Sub

HandleError:
130:    subGlobalErrorHandler(Err, Erl, "Main.CloseInspector", "")

    End Sub

    ''' <summary>
    ''' Removes every bracketed segment from the subject and writes the result back. Splitting 'Re:
    ''' [KB#12] Printer [x] down' on '[' gives parts whose text up to ']' is 'KB#12]' and 'x]', so
    ''' '[KB#12]' and '[x]' are removed, leaving 'Re:  Printer  down' with doubled spaces. A '['
    ''' with no closing ']' stays. An empty or unreadable subject leaves the item untouched.
    ''' </summary>
    Public Sub EmptyTicketIDEntryInSubject(ByRef objOutlookItem As Object)

10:     On Error GoTo HandleError

20:     Dim strSubject As String
30:     Dim strOldTicketID As String
40:     Dim objSubjectParts As Object
50:     Dim objPart As Object
60:     Dim intPos As Integer

70:     On Error Resume Next

80:     strSubject = objOutlookItem.Subject
90:     Err.Clear()

100:    If strSubject <> "" Then

110:        objSubjectParts = Split(strSubject, "[")
120:        If UBound(objSubjectParts) > 0 Then

130:            For Each objPart In objSubjectParts

140:                intPos = InStr(objPart, "]")
150:                If intPos > 0 Then
160:                    strOldTicketID = Left(objPart, intPos)
170:                    strSubject = Replace(strSubject, "[" & strOldTicketID, "")

180:                End If

190:            Next

200:        End If

210:        objOutlookItem.Subject = strSubject
220:    End If

230:    Exit Sub

HandleError:
240:    subGlobalErrorHandler(Err, Erl, "EmailManager.EmptyTicketIDEntryInSubject", "")
    End Sub

    ''' <summary>
    ''' With strEntryID given, the item is looked up with GetItemFromID in strStoreID, and lookup
    ''' errors are ignored, so a missing item simply skips the reply. With an empty strEntryID it
    ''' uses the active explorer and acts only when exactly one item is selected.
    ''' </summary>
    Public Sub ReplyEmailWithKBContextual(ByVal strEntryID As String, ByVal strStoreID As String)

10:     On Error GoTo HandleError

20:     Dim objItem As Object = Nothing

30:     If Not CheckIfConnectedToExistingSettings() Then
            Exit Sub
        End If

40:     blnValidSession = ValidSession.IsValidSession()

50:     If Not blnValidSession Then
            ' Without a valid session the user is told to sync settings and no reply is made.
            PopupMessage("This feature is not available now because either, the trial has ended or the KB client add-in can't connect to the KB central database." & vbNewLine & vbNewLine & "Try clicking 'Sync Settings' from Outlook > PelviVan toolbar > My Options", PRODUCTNAME)
            Exit Sub
        End If

60:     If strEntryID <> "" Then

70:         On Error Resume Next
80:         objItem = ounCurrNameSpace.GetItemFromID(strEntryID, strStoreID)

90:         If Not objItem Is Nothing Then
100:            ReplyEmailWithKB2(objItem)
110:        End If

120:        ReleaseCOM(objItem)
130:        objItem = Nothing

140:    Else

150:        Dim lngCount As Long
160:        Dim expl As Outlook.Explorer = Nothing
170:        Dim objSelection As Outlook.Selection = Nothing

180:        expl = oua.ActiveExplorer()
190:        objSelection = expl.Selection
200:        lngCount = objSelection.Count

210:        If lngCount = 0 Then Exit Sub

220:        If lngCount = 1 Then
230:            objItem = objSelection.Item(1)
240:            If objItem Is Nothing Then Exit Sub
250:            ReplyEmailWithKB2(objItem)
260:        End If

270:        objItem = Nothing
280:        ReleaseCOM(objSelection)
290:        objSelection = Nothing

300:        If intOutlookVersion > 14 Then
                ReleaseCOM(expl)
            End If
310:        expl = Nothing

320:    End If

330:    Exit Sub

HandleError:
340:    subGlobalErrorHandler(Err, Erl, "mMain.ReplyEmailWithSharePointKB", "")
    End Sub

    ''' <summary>
    ''' Takes the current item from the explorer or inspector through GetSelectedOutlookItem and, if
    ''' IsMailItem accepts it, replies with a KB article. An item without an EntryID yet, such as an
    ''' unsaved draft, is saved first so it gets one along with its parent's StoreID. The reply goes
    ''' ahead only when both IDs are non-empty, although ReplyEmailWithKB2 receives the item, not
    ''' the IDs.
    ''' </summary>
    Public Sub ReplyEmailWithKB(ByVal blnExplorer As Boolean)

10:     On Error GoTo HandleError

20:     Dim strStoreID As String
30:     Dim strEntryID As String
40:     Dim objItem As Object

70:     If Not CheckIfConnectedToExistingSettings() Then
            Exit Sub
        End If

80:     blnValidSession = ValidSession.IsValidSession()

90:     If Not blnValidSession Then
            PopupMessage("This feature is not available now because either, the trial has ended or the KB client add-in can't connect to the KB central database." & vbNewLine & vbNewLine & "Try clicking 'Sync Settings' from Outlook > PelviVan toolbar > My Options", PRODUCTNAME)
            Exit Sub
        End If

100:    On Error Resume Next
110:    objItem = GetSelectedOutlookItem(blnExplorer, False)
120:    Err.Clear()

130:    If Not objItem Is Nothing Then

140:        If IsMailItem(objItem) Then

150:            On Error Resume Next
160:            strStoreID = objItem.Parent.StoreID
170:            strEntryID = objItem.EntryID

180:            If strEntryID = "" Then
190:                objItem.save()
200:                strStoreID = objItem.Parent.StoreID
210:                strEntryID = objItem.EntryID
220:            End If

230:            On Error GoTo HandleError

240:            If strStoreID <> "" And strEntryID <> "" Then
250:                ReplyEmailWithKB2(objItem)
260:            End If

270:        End If

280:    End If

290:    objItem = Nothing

300:    Exit Sub

HandleError:
310:    subGlobalErrorHandler(Err, Erl, "mMain.ReplyEmailWithSharePointKB", "")
    End Sub

    ''' <summary>
    ''' Lets the user pick a KB article in a topmost frmSelectKB and sends it in a reply to
    ''' objMailItem; a cancelled dialog, no chosen article or a post that cannot be loaded does
    ''' nothing. Format choice 2 embeds the HTML; any other value saves the post to a file and
    ''' attaches it. For file names, naming scheme 0 gives 'KB#' plus the ID, 1 the subject, and
    ''' anything else both, so ID 42 with subject 'Reset VPN' gives 'KB#42 Reset VPN' if
    ''' StripExistingIDFromSubject keeps the subject; a name left empty after GetValidFileName
    ''' becomes 'UnnamedAttachment'.
    ''' </summary>
    Public Sub ReplyEmailWithKB2(ByVal objMailItem As Object)

10:     On Error GoTo HandleError

20:     Dim objReplyItem As Object = Nothing
30:     Dim objKBItem As Object = Nothing

40:     Dim blnSendDirectly As Boolean
50:     Dim intFormat As Integer
60:     Dim intNamingScheme As Integer
70:     Dim strSelectedEntryID As String = ""
80:     Dim intSelectedKBID As Integer = 0
90:     Dim strKBFolderPath As String = ""
100:    Dim strKBSubject As String = ""
110:    Dim strAttachmentName As String = ""
120:    Dim strFilePath As String = ""
130:    Dim oufKBFolder As Outlook.MAPIFolder = Nothing
140:    Dim blnReplyAll As Boolean = False

150:    Dim blnEmbedded As Boolean
160:    Dim objKB As cKB
170:    Dim frmSelect As New frmSelectKB

180:    frmSelect.TopMost = True

190:    EndProgressDialog()

200:    If frmSelect.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

210:        blnSendDirectly = frmSelect.blnSendDirectly
220:        intFormat = frmSelect.intSelectedFormatEmbed
230:        intNamingScheme = frmSelect.intSelectedNamingScheme
            ' An empty value means the form was confirmed without an article, and nothing further
            ' happens.
            strSelectedEntryID = frmSelect.strSelectedEntryID
240:        strKBSubject = frmSelect.KBSubject
            ' The folder path is resolved only for its StoreID, which GetItemFromID needs with the
            ' chosen EntryID; if the path does not resolve, reading StoreID fails and the handler
            ' runs. Reply-all is then taken from a non-zero intReplyAll.
            strKBFolderPath = frmSelect.strSelectedKBFolderPath
            intSelectedKBID = frmSelect.SelectedKBID

250:        On Error Resume Next
260:        frmSelect.Close()
270:        frmSelect = Nothing
280:        Err.Clear()
290:        On Error GoTo HandleError

300:        If strSelectedEntryID <> "" Then

310:            If objTeamSettings.intReplyAll = 0 Then
320:                blnReplyAll = False
330:            Else
340:                blnReplyAll = True
350:            End If

360:            oufKBFolder = funcFolderFromPath(strKBFolderPath, False)
370:            Dim strStoreID As String = ""
380:            strStoreID = oufKBFolder.StoreID

400:            On Error Resume Next
410:            Dim objKBPost As Outlook.PostItem = ounCurrNameSpace.GetItemFromID(strSelectedEntryID, strStoreID)
420:            Err.Clear()
430:            On Error GoTo HandleError

440:            If Not objKBPost Is Nothing Then

450:                objKB = New cKB
460:                objKB.FromPostItem(objKBPost)

470:                If intFormat <> 2 Then

480:                    If intNamingScheme = 0 Then
490:                        On Error Resume Next
500:                        strAttachmentName = CStr(objKB.ID)
510:                        If strAttachmentName <> "" Then strAttachmentName = "KB#" & strAttachmentName
520:                        Err.Clear()
530:                    ElseIf intNamingScheme = 1 Then
540:                        strAttachmentName = objKB.Subject
550:                    Else
560:                        On Error Resume Next
570:                        strAttachmentName = CStr(objKB.ID)
580:                        If strAttachmentName <> "" Then strAttachmentName = "KB#" & strAttachmentName
590:                        strAttachmentName = strAttachmentName & " " & StripExistingIDFromSubject(objKB.Subject)
600:                    End If

610:                    Err.Clear()
620:                    On Error GoTo HandleError

630:                    If Trim(strAttachmentName) <> "" Then
640:                        strAttachmentName = Trim(GetValidFileName(strAttachmentName))
650:                    End If

660:                    If Trim(strAttachmentName) = "" Then strAttachmentName = "UnnamedAttachment"

670:                    Select Case intFormat
                            ' Maps the form's choice to the number passed on: 0 stays 0, 1 becomes
                            ' 9, 3 becomes 17, 4 becomes 18, and 5 becomes 24, which produces a
                            ' .msg file through GetMSGFileFromEmail instead; other values pass
                            ' through unchanged.
                            Case 0
680:                            intFormat = 0
690:                        Case 1
700:                            intFormat = 9
710:                        Case 2
720:                            intFormat = 10
730:                        Case 3
740:                            intFormat = 17
750:                        Case 4
760:                            intFormat = 18
770:                        Case 5
780:                            intFormat = 24
790:                    End Select
                        ' Tells subAttachFileToOutlookItem the file is a .msg copy of the post;
                        ' the file is attached only when the returned path is non-empty and
                        ' exists.
                        Dim blnMsgFile As Boolean = False

800:                    If intFormat = 24 Then
810:                        blnMsgFile = True
820:                        strFilePath = GetMSGFileFromEmail(objKBPost, strAttachmentName)
830:                    Else
840:                        strFilePath = SaveOutlookItemToWordDocuments(objKBPost, intFormat, strAttachmentName)
850:                    End If

860:                    If strFilePath <> "" Then
870:                        If My.Computer.FileSystem.FileExists(strFilePath) Then
880:                            objMailItem = subAttachFileToOutlookItem(objKB, objKBPost, objMailItem, strFilePath, blnSendDirectly, blnReplyAll, blnMsgFile)
890:                        End If
900:                    End If

910:                Else

920:                    objMailItem = subEmbedArticleHTMLToOutlookItem(objKB, objKBPost, objMailItem, blnSendDirectly, blnReplyAll, blnEmbedded)

930:                End If

940:                ReleaseCOM(objKBPost)
950:                objKBPost = Nothing

960:            End If

970:        End If

980:    End If

990:    Exit Sub

HandleError:
1000:   subGlobalErrorHandler(Err, Erl, "App.ReplyEmailWithKB", "")
    End Sub

    ''' <summary>
    ''' Builds the manual's path from the application folder after fncClearEndSlash strips its end
    ''' slash; when the file is missing, nothing opens and no message is shown.
    ''' </summary>
    Public Sub OpenHelpManual()

10:     On Error GoTo HandleError

20:     Dim strHelpPath As String = GetAppFolderPath()
30:     strHelpPath = fncClearEndSlash(strHelpPath) & "\TeamKnowledgebaseHelp.pdf"

40:     If My.Computer.FileSystem.FileExists(strHelpPath) Then
50:         ExecuteShell(strHelpPath)
60:     End If

70:     Exit Sub

HandleError:
80:     subGlobalErrorHandler(Err, Erl, "Toolbar.OpenHelpManual", "")
    End Sub

    ''' <summary>
    ''' Non-admin installs get the client license request; admin installs start PelviVanAdmin with
    ''' the argument 'Register'.
    ''' </summary>
    Public Sub subLicenseInformation()

10:     On Error GoTo HandleError

20:     If Not AdminMode() Then
30:         subLicenseInformationClient()
40:     Else
60:         Dim strArgs As String = "Register"
70:         subExecute("PeldeNor.PelviVanAdmin", strArgs)
80:     End If

90:     Exit Sub

HandleError:
100:    subGlobalErrorHandler(Err, Erl, "mMain.subLicenseInformation", "")
    End Sub

    ''' <summary>
    ''' Sends request 5 to PelviVanClient as '5|' followed by the encoded user name and e-mail, each
    ''' ending in '|', with every space replaced by '*'. Nothing is sent when no settings source is
    ''' configured.
    ''' </summary>
    Public Sub subLicenseInformationClient()

10:     On Error GoTo HandleError

20:     If Not CheckIfConnectedToExistingSettings() Then Exit Sub

30:     Dim strArgs As String = 5 & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|"

50:     subExecute("PeldeNor.PelviVanClient", Replace(strArgs, " ", "*"))

60:     Exit Sub

HandleError:
70:     subGlobalErrorHandler(Err, Erl, "mMain.subLicenseInformationClient", "")
    End Sub

    ''' <summary>
    ''' Sends request 6 with the same encoded name and e-mail fields, handed to subExecute as built,
    ''' after the same settings check.
    ''' </summary>
    Public Sub subCheckSupportSubscription()

10:     On Error GoTo HandleError

20:     If Not CheckIfConnectedToExistingSettings() Then Exit Sub

40:     Dim strArgs As String = 6 & "|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|"
50:     subExecute("PeldeNor.PelviVanClient", strArgs)

60:     Exit Sub

HandleError:
70:     subGlobalErrorHandler(Err, Erl, "mMain.subCheckSupportSubscription", "")
    End Sub

    Public Sub subVideoTours()
        VideoUrl()
    End Sub

    Public Sub subVisitProductPage()
        ProductUrl()
    End Sub

    ''' <summary>
    ''' Opens the fixed web address through ExecuteShell, the helper OpenHelpManual also uses for
    ''' the PDF.
    ''' </summary>
    Public Sub subKBSite()
        Dim strUrl As String = "https://www.kb-vendor.example/kb"
        ExecuteShell(strUrl)
    End Sub

    ''' <summary>
    ''' Shows the About form modally; there is no error handler here, so failures propagate to the
    ''' caller.
    ''' </summary>
    Public Sub showAboutDialog()
        Dim frmAbout As New fAbout
        frmAbout.ShowDialog()
    End Sub

    ''' <summary>
    ''' Creates a KB post of class KB_MESSAGE_CLASSS in the folder at KBFolderPath. It copies the
    ''' e-mail's subject and HTML body with embedded CID images, and fills KB.FolderPath, the team's
    ''' default problem category and type, and the current user as author and editor. When CID
    ''' images were copied, the post is saved, passed through MoveToDraftAndBackToOpenFolder, and
    ''' the returned post is displayed; otherwise the unsaved post is displayed. If the path does
    ''' not resolve, nothing is created.
    ''' </summary>
    Public Sub RaiseTicketFromEmail(ByVal objEmail As Object, ByVal KBFolderPath As String)

10:     On Error GoTo HandleError

20:     Dim objNewItem As Object = Nothing
30:     Dim objKBPost As Outlook.PostItem = Nothing
40:     Dim oupProps As Outlook.UserProperties = Nothing
50:     Dim blnHasCIDImages As Boolean

80:     Dim strSubject As String = ""
90:     strSubject = objEmail.Subject

100:    Dim oufKBFolder As Outlook.MAPIFolder = Nothing
110:    oufKBFolder = funcFolderFromPath(KBFolderPath, False)

120:    If Not oufKBFolder Is Nothing Then

130:        objKBPost = oufKBFolder.Items.Add(KB_MESSAGE_CLASSS)
140:        oupProps = objKBPost.UserProperties
150:        objKBPost.Subject = strSubject
160:        subSetUserDefinedFieldValue(oupProps, "KB.FolderPath", KBFolderPath, VariantType.String, False, False)
190:        subSetUserDefinedFieldValue(oupProps, "KB.ProblemCategory", objTeamSettings.strDefaultProblemCategory, VariantType.String, False, False)
200:        subSetUserDefinedFieldValue(oupProps, "KB.ProblemType", objTeamSettings.strDefaultProblemType, VariantType.String, False, False)
230:        subSetUserDefinedFieldValue(oupProps, "KB.Author", OutlookCurrentUserName, VariantType.String, False, False)
240:        subSetUserDefinedFieldValue(oupProps, "KB.Editor", OutlookCurrentUserName, VariantType.String, False, False)
250:        CopyHTMLCIDImagesFromItemToItem(objEmail, objKBPost, True, typHTMLBodyCopy.ReplaceBody, "", False, "", "", blnHasCIDImages)

260:        If blnHasCIDImages Then
270:            Dim objNewPost As Outlook.PostItem = Nothing
280:            objKBPost.Save()
290:            objNewPost = MoveToDraftAndBackToOpenFolder(objKBPost)
300:            objNewPost.Display()
310:            ReleaseCOM(objNewPost)
320:            objNewPost = Nothing
330:        Else
340:            objKBPost.Display()
350:        End If

360:        ReleaseCOM(oupProps)
370:        oupProps = Nothing
380:        ReleaseCOM(objKBPost)
390:        objKBPost = Nothing

400:    End If

410:    oufKBFolder = Nothing

420:    Exit Sub

HandleError:
430:    subGlobalErrorHandler(Err, Erl, "StandardTB.RaiseTicketFromEmail", "")
    End Sub

    ''' <summary>
    ''' Kills running PelviVanClient processes, then PelviVanAdmin ones; an error on the client step
    ''' skips the admin step.
    ''' </summary>
    Public Sub subKillAllTITProcesses()

10:     On Error GoTo HandleError

20:     KillAllProcesses("PeldeNor.PelviVanClient")
30:     KillAllProcesses("PeldeNor.PelviVanAdmin")

40:     Exit Sub

HandleError:
50:     subGlobalErrorHandler(Err, Erl, "StandardTB.subKillAllTITProcesses", "")
    End Sub

    ''' <summary>
    ''' Opens a new empty KB post in the folder at KBFolderPath, with the current user as author and
    ''' editor. Its KB.FolderPath property comes from the key of the first configured list through
    ''' GetKeyFromConfiguredListObject, not from KBFolderPath, which only chooses the folder.
    ''' objTeamSettings must already exist, because its list count is read before
    ''' CheckIfConnectedToExistingSettings could create it; at least one configured list is
    ''' required.
    ''' </summary>
    Public Sub AddNewEmptyToKBFolde(ByVal KBFolderPath As String)

10:     On Error GoTo HandleError

20:     Dim intCount As Integer = 0
30:     intCount = objTeamSettings.objConfiguredListsMail.DicList.Count

40:     If intCount = 0 Then
            PopupMessage("There are no Chosen KB Folders. Goto 'Team Settings > Chosen KB Folders' to add one", PRODUCTNAME)
            Exit Sub
        End If

50:     If Not CheckIfConnectedToExistingSettings() Then
            Exit Sub
        End If

60:     blnValidSession = ValidSession.IsValidSession()

70:     If Not blnValidSession Then
            PopupMessage("This feature is not available now because either, the trial has ended or the KB client add-in can't connect to the KB central database." & vbNewLine & vbNewLine & "Try clicking 'Sync Settings' from Outlook > PelviVan toolbar > My Options", PRODUCTNAME)
            Exit Sub
        End If

80:     Dim objKBPost As Outlook.PostItem = Nothing
90:     Dim oupProps As Outlook.UserProperties = Nothing
100:    Dim oufKBFolder As Outlook.MAPIFolder = Nothing
110:    oufKBFolder = funcFolderFromPath(KBFolderPath, False)

120:    If Not oufKBFolder Is Nothing Then

130:        objKBPost = oufKBFolder.Items.Add(KB_MESSAGE_CLASSS)
140:        oupProps = objKBPost.UserProperties
150:        objKBPost.HTMLBody = ""
160:        subSetUserDefinedFieldValue(oupProps, "KB.Author", OutlookCurrentUserName, VariantType.String, False, False)
170:        subSetUserDefinedFieldValue(oupProps, "KB.Editor", OutlookCurrentUserName, VariantType.String, False, False)

180:        If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
190:            Dim objList As cConfiguredList = Nothing
200:            Dim strKey As String = ""
210:            objList = objTeamSettings.objConfiguredListsMail.GetFirst()
220:            strKey = GetKeyFromConfiguredListObject(objList)
230:            subSetUserDefinedFieldValue(oupProps, "KB.FolderPath", strKey, VariantType.String, False, False)
240:        End If

250:        objKBPost.Display()
260:        ReleaseCOM(oupProps)
270:        oupProps = Nothing
280:        ReleaseCOM(objKBPost)
290:        objKBPost = Nothing

300:    End If

310:    Exit Sub

HandleError:
320:    subGlobalErrorHandler(Err, Erl, "StandardTB.AddNewEmptyToKBFolde", "")
    End Sub

End Module
