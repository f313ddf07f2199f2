''' <summary>
''' Lets the user pick a SharePoint list, or a site in manager mode, from a tree of sites and lists,
''' and can also create new lists and subsites from the same tree. The caller sets the public
''' Selected fields and flags, shows the form, and reads SelectedListName, SelectedSiteURL and
''' SelectedListGUID after it hides with DialogResult OK. Load, a typed URL, or a picked history
''' entry starts RetreiveSharePointList, which fills the first site's lists at once and gives every
''' other site a blank placeholder child. tvSites_BeforeExpand later replaces that placeholder by
''' calling ExpandSite. Clicking a node goes through NodeClick, which sets the selection fields and
''' the parent site used by cmdNewList and cmdNewSite. Site URLs that load successfully are kept in
''' a registry list of at most 20 entries and offered in the URL combo box.
''' </summary>
Public Class fChooseSharePointList

    ''' <summary>
    ''' Result read by the caller after OK. NodeClick and IsDirectSharePointListPath set it. Load,
    ''' Cancel and ShowAllSharePointLists clear it.
    ''' </summary>
    Public SelectedListName As String
    ''' <summary>
    ''' Site URL that owns the chosen list. SelectList requires both this and SelectedListName to be
    ''' non-empty before it accepts the choice.
    ''' </summary>
    Public SelectedSiteURL As String
    ''' <summary>
    ''' List name to pre-select in the tree. Load copies it from SelectedListName.
    ''' RetreiveSharePointList empties it while it parses the typed URL and restores it afterwards.
    ''' </summary>
    Private strListName As String = ""
    ''' <summary>
    ''' Holds the Tag of the chosen list node. It is empty when manager mode selects a site, because
    ''' no list node was clicked.
    ''' </summary>
    Public SelectedListGUID As String
    ''' <summary>
    ''' Re-entry guard for tvSites_BeforeExpand while a site's contents are being loaded.
    ''' </summary>
    Public blnExpandingSite As Boolean = False
    ''' <summary>
    ''' When True, only the list named TeamIssueTrackerSettings is shown. When False, that list is
    ''' hidden.
    ''' </summary>
    Public blnSelectSettingsList As Boolean = False
    ''' <summary>
    ''' In manager mode, clicking a site selects that site's TeamIssueTrackerSettings list by name,
    ''' with no GUID.
    ''' </summary>
    Public blnManagerMode As Boolean = False
    Public blnLoadSavedListSettings As Boolean = True
    ''' <summary>
    ''' Passed unchanged to GetWebSite and to frmNewList.LoadListInfo.
    ''' </summary>
    Public intListType As mSharePoint.enCreateListType = 0
    ''' <summary>
    ''' True while RetreiveSharePointList is running. ShowAllSharePointLists ignores new requests
    ''' while it is set.
    ''' </summary>
    Private blnAlreadyLoaded As Boolean = False
    ''' <summary>
    ''' A fresh connection is created for each retrieval or expansion and set to Nothing at the end
    ''' of it.
    ''' </summary>
    Private objSharePointTest As cSharePointConnection
    ''' <summary>
    ''' Site under which cmdNewList and cmdNewSite create items. NodeClick sets it from a site node,
    ''' or from a list node's parent.
    ''' </summary>
    Private ChosenSiteParentURL As String = ""
    ''' <summary>
    ''' Last node passed to NodeClick. New nodes are attached under it if it is a site, or beside it
    ''' if it is a list.
    ''' </summary>
    Private objChosenTreeNode As TreeNode = Nothing

#Region "GUI Events"

    ''' <summary>
    ''' Clears the name and site URL so a caller that ignores DialogResult still finds no selection.
    ''' SelectedListGUID is not cleared here.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SelectedListName = ""
        Me.SelectedSiteURL = ""
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Only accepts the choice when NodeClick or a direct-URL match has filled both the name and
    ''' the site URL. Otherwise a warning is shown.
    ''' </summary>
    Private Sub cmdConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfirm.Click
        SelectList()
    End Sub


    ''' <summary>
    ''' Starts the load through the timer rather than calling RetreiveSharePointList directly.
    ''' </summary>
    Private Sub cmdRetrieveLists_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRetrieveLists.Click
        ShowAllSharePointLists()
    End Sub


    ''' <summary>
    ''' Cuts the URL just after its last '/' and passes the result through fncClearEndSlash again.
    ''' For example, srv/sites/a/b becomes srv/sites/a/ before that final call. Values of 7
    ''' characters or fewer are not cut. RetreiveSharePointList uses the result as the key to look
    ''' up a site's parent node.
    ''' </summary>
    Private Function GetParentSiteURL(ByVal strSubSiteUrL As String) As String
        '
        ' Retrieve the parent site URL
        '
        Dim strTemp As String
        Dim lngLastSlash As Long
        Const THIS_PROCEDURE_NAME As String = "fMain.GetParentSiteURL"
10:     On Error GoTo L0
        '
40:     strTemp = mCommonCodes.fncClearEndSlash(strSubSiteUrL)

50:     If Len(strTemp) > 7 Then
60:         lngLastSlash = InStrRev(strTemp, "/")
70:         strTemp = Strings.Left(strTemp, lngLastSlash)
        End If

90:     GetParentSiteURL = mCommonCodes.fncClearEndSlash(strTemp)
100:    Exit Function
' Errors are passed to the shared handler, and the function then returns its default empty value.
L0:
110:    subGlobalErrorHandler(Err, Erl, THIS_PROCEDURE_NAME, "")
    End Function


    ''' <summary>
    ''' Looks in the retrieved lists for one whose name equals strListName. On a match it fills all
    ''' three Selected fields, so SelectList can accept the choice without any tree click.
    ''' </summary>
    Private Function IsDirectSharePointListPath(ByVal dicLists As Dictionary(Of String, cField), ByVal strListName As String, ByVal SiteURL As String) As Boolean
        '
        ' Check if URL is a direct path to a SharePoint list
        '
        Const THIS_PROCEDURE_NAME As String = "fMain.IsDirectSharePointListPath"
        '
        Dim retVal As Boolean = False
20:     On Error GoTo L0
        '
        Dim objField As cField = Nothing

        ' The loop never stops early. If several lists share the name, the last one enumerated
        ' supplies the GUID.
        For Each objField In dicLists.Values

            If objField.sName = strListName Then
                Me.SelectedListGUID = objField.GUID
                Me.SelectedListName = strListName
                Me.SelectedSiteURL = SiteURL
80:             retVal = True
            End If

        Next

        ' Returns before the error label, so the handler only runs when an error occurs.
        Return retVal
L0:
120:    subGlobalErrorHandler(Err, Erl, THIS_PROCEDURE_NAME, "")
    End Function

    ''' <summary>
    ''' Maps a list type to an image key for the tree's image list. Any type not named below gets
    ''' the generic "list" key.
    ''' </summary>
    Private Function GetSharePointListTypeIcon(ByVal SharePointListType As mSharePoint.enSharePointListType) As String
        '
        ' Return the relevant SharePoint list type icon name
        '
        Dim retVal As String

10:     On Error GoTo L0

20:     retVal = ""

30:     Select Case SharePointListType

            Case enSharePointListType.DiscussionBoard
220:            retVal = "discussion"

            Case enSharePointListType.IssueTracking
60:             retVal = "issue"

            Case enSharePointListType.Links
200:            retVal = "link"

            Case enSharePointListType.Announcements
80:             retVal = "announcement"

            Case enSharePointListType.Contacts
100:            retVal = "contact"

            Case enSharePointListType.Events
120:            retVal = "event"

            Case enSharePointListType.Tasks
140:            retVal = "task"

            Case enSharePointListType.GanttTasks
160:            retVal = "gantt"

            Case enSharePointListType.Survey
180:            retVal = "survey"

            ' Also covers types added later, so every list node gets some image.
            Case Else
240:            retVal = "list"

        End Select


260:    Return retVal

' On error the function returns Nothing, so the node is added without a valid image key.
L0:
280:    subGlobalErrorHandler(Err, Erl, "fMain.GetSharePointListTypeIcon", "")
    End Function


    ''' <summary>
    ''' Rebuilds the whole tree from the URL in txtSiteURL. When blnStartUp is False and the URL
    ''' names a list that exists, the method selects that list and hides the form without building
    ''' the tree. Otherwise it shows every returned site, attaches lists to the first one, and gives
    ''' the rest a lazy-load placeholder. It ends at LErr, which releases the connection and clears
    ''' blnAlreadyLoaded.
    ''' </summary>
    Private Sub RetreiveSharePointList(Optional ByVal blnStartUp As Boolean = False)
        Dim objField As cField
        Dim objFieldList As cField
        Dim lngTemp As Integer

10:     On Error GoTo L1

20:     blnAlreadyLoaded = True

30:     Me.objSharePointTest = New cSharePointConnection()

        ' From how they are used below, dicLists entries become site nodes keyed by sURL, and
        ' dicListItems entries become list nodes tagged with their GUID.
        Dim dicLists As Dictionary(Of String, cField) = Nothing
        Dim dicListItems As Dictionary(Of String, cField) = Nothing
        Dim objTreeSite As TreeNode = Nothing
        Dim objTreeList As TreeNode = Nothing
        Dim blnIsValidList As Boolean
        ' Site part of the typed URL. Later it is reused for each list's site URL in the
        ' pre-select check.
        Dim tmpSiteURL As String = ""
        ' Keeps the caller's pre-select name while strListName temporarily receives any list name
        ' parsed from the URL.
        Dim tmpListName As String = ""
        '
160:    Me.lblWarning.Visible = False
170:    Me.tvSites.Nodes.Clear()
        '
180:    If Trim(Me.txtSiteURL.Text) = "" Then
190:        GoTo LErr

        Else
            '
            ' Reset list name if a list name has been entered in the text box
            '
250:        tmpListName = strListName
260:        strListName = ""

            ' Extract site and list name from URL text
270:        tmpSiteURL = mSharePoint.GetSiteURLAndListName(Trim(Me.txtSiteURL.Text), strListName)

280:        Me.objSharePointTest.ServerPath = tmpSiteURL
290:        Me.lblWarning.Text = LANG_PLEASE_WAIT_PROCESSING
300:        Me.lblWarning.Visible = True

310:        If Not Me.objSharePointTest.ServerPath = "" Then
320:            dicLists = New Dictionary(Of String, cField)
330:            dicListItems = New Dictionary(Of String, cField)

340:            Me.lblWarning.Text = LANG_PLEASE_WAIT_RETRIEVING
350:            Me.lblWarning.Visible = True


360:            If Me.objSharePointTest.GetWebSite(dicLists, dicListItems, True, "", Me.intListType) Then

                    '
                    ' If listname has been specified in the URL, try to get the correct path to it
                    '
370:                If Not blnStartUp Then

380:                    If Not strListName = "" And dicListItems.Count > 0 Then

390:                        blnIsValidList = IsDirectSharePointListPath(dicListItems, strListName, Me.objSharePointTest.ServerPath)

                            ' A valid direct path has already filled the Selected fields, so the
                            ' choice is accepted immediately and the tree is not built.
                            If blnIsValidList Then
                                ' SelectList hides the form with OK, and the jump that follows
                                ' goes straight to cleanup.
                                Me.SelectList()
400:                            GoTo LErr
                            End If
                        End If
                    End If
                    '
                    ' Reset list name on form if it has been ascertained
                    '
440:                strListName = tmpListName
                    '
                    ' Populate URL text with URL
                    '
450:                Me.txtSiteURL.Text = tmpSiteURL
                    '
                    ' Save site URL in registry if it is set and valid
                    '
460:                If dicLists.Count > 0 Then
470:                    If saveURLsToRegistry(Trim(Me.txtSiteURL.Text)) Then
480:                        Me.txtSiteURL.Items.Add(LCase(Trim(Me.txtSiteURL.Text)))
                        End If

500:                    For Each objField In dicLists.Values

510:                        Application.DoEvents()
520:                        lngTemp = lngTemp + 1

530:                        On Error GoTo L1

540:                        Dim tmpParentSiteURL = Me.GetParentSiteURL(objField.sURL)
550:                        Dim arrNodes() As TreeNode = Me.tvSites.Nodes.Find(tmpParentSiteURL, True)

560:                        If arrNodes.Length > 0 Then

570:                            Dim objNode As TreeNode = arrNodes(0)
580:                            objTreeSite = objNode.Nodes.Add(objField.sURL, objField.sName & " (" & LCase(objField.sURL) & ")", "site")
590:                            objTreeSite.Tag = objField.sURL

                            Else

610:                            If Not Me.tvSites.Nodes.ContainsKey(objField.sURL) Then
620:                                objTreeSite = Me.tvSites.Nodes.Add(objField.sURL, objField.sName & " (" & LCase(objField.sURL) & ")", "site")
630:                                objTreeSite.Tag = objField.sURL
                                End If
                            End If

660:                        If Not objTreeSite Is Nothing Then
670:                            objTreeSite.ImageKey = "site"
                            End If

690:                        If lngTemp = 1 Then
                                '
                                ' 1. The site does have list(s)
                                ' 2. Add any relevant doclibs
                                '
700:                            If dicListItems.Count > 0 Then

                                    ' Decides whether the list passes the settings-list filter.
                                    ' The name comparison ignores case.
                                    Dim blnValid As Boolean

710:                                For Each objFieldList In dicListItems.Values

720:                                    Application.DoEvents()

730:                                    blnValid = True

                                        ' If we are selecting a settings list and this isn't one move on
740:                                    If Me.blnSelectSettingsList Then

750:                                        If Not LCase("TeamIssueTrackerSettings") = LCase(objFieldList.sName) Then

760:                                            blnValid = False

                                            End If
                                            '
                                            ' If we are not selecting a settings list and this is one move on
                                            '
                                        Else

790:                                        If LCase("TeamIssueTrackerSettings") = LCase(objFieldList.sName) Then

800:                                            blnValid = False

                                            End If

                                        End If

830:                                    If blnValid Then
840:                                        If Not objTreeSite Is Nothing Then

850:                                            If Not objTreeSite.Nodes.ContainsKey(objFieldList.sURL) Then

860:                                                objTreeList = objTreeSite.Nodes.Add(objFieldList.sURL, objFieldList.sName, Me.GetSharePointListTypeIcon(objFieldList.ListType))
870:                                                objTreeList.Tag = objFieldList.GUID
880:                                                objTreeList.ImageKey = Me.GetSharePointListTypeIcon(objFieldList.ListType)

                                                    ' Pre-select List or Library that has already been selected
890:                                                tmpSiteURL = mSharePoint.GetSiteURLAndListName(objFieldList.sURL, "")
900:                                                If LCase(Trim(mCommonCodes.fncClearEndSlash(Me.txtSiteURL.Text))) = LCase(mCommonCodes.fncClearEndSlash(tmpSiteURL)) Then
910:                                                    If LCase(objFieldList.sName) = LCase(strListName) Then
920:                                                        Me.tvSites.SelectedNode = objTreeList
930:                                                        Me.NodeClick(objTreeList)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next

                                End If


1010:                           dicListItems.Clear()
1020:                           objTreeSite.Expand()

                            Else


1040:                           objTreeSite.Nodes.Add(New TreeNode("", 22, 22))  'Add a dummy node to the site(lowest level site)
1050:                           objTreeSite.Collapse()


                            End If


1070:                       objTreeSite = Nothing

                        Next


                    End If

1100:               Me.lblWarning.Text = ""

                Else

1120:               Me.lblWarning.Text = LANG_ENTER_VALID_URL

                End If

            Else
1150:           Me.lblWarning.Text = LANG_ENTER_VALID_URL
            End If

        End If

' Shared cleanup, reached normally, on an empty URL, and after a direct list match. Clearing
' blnAlreadyLoaded here lets the next ShowAllSharePointLists request run.
LErr:

1170:   Me.objSharePointTest = Nothing
1180:   Me.blnAlreadyLoaded = False

1190:   If Not dicLists Is Nothing Then

1200:       dicLists.Clear()

        End If
1220:   dicLists = Nothing

1230:   If Not dicListItems Is Nothing Then
1240:       dicListItems.Clear()
        End If
1260:   dicListItems = Nothing

1270:   objField = Nothing
1280:   objFieldList = Nothing

1290:   Exit Sub
' The timer is disabled before reporting so a failed retrieval is not started again by the next
' tick. Cleanup at LErr is skipped on this path.
L1:
1300:   tmrRetrieve.Enabled = False
1310:   subGlobalErrorHandler(Err, Erl, "fMain.RetreiveSharePointList", "")

    End Sub

    ''' <summary>
    ''' Has no body.
    ''' </summary>
    Private Sub fChooseSharePointList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' Puts the localised captions in place, then moves the incoming selection into txtSiteURL and
    ''' strListName. It then loads the URL history and starts a retrieval.
    ''' </summary>
    Private Sub fChooseSharePointList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

10:     On Error GoTo L0

        ' Turned off here. The create-list and create-site handlers set it on only while their
        ' dialogs' results are being applied.
        Me.TopMost = False

20:     If objUISettings Is Nothing Then
            objUISettings = New cUISettings
        End If

        ' With the new-list button hidden, the new-site button is moved into its slot.
        If Me.blnSelectSettingsList Then
            Me.cmdNewList.Visible = False
            Me.cmdNewSite.Left = Me.cmdNewList.Left
        End If


30:     Me.Text = LANG_CHOOSE_A_LIST
40:     Me.lblEnterChoose.Text = LANG_ENTER_OR_CHOOSE_LIST_URL
50:     Me.lblSelectListOrSite.Text = LANG_SELECT_PARTICULAR_LIST
60:     Me.cmdRetrieveLists.Text = LANG_RETRIEVE
70:     Me.lblWarning.Text = LANG_WARNING_ENTER_LIST_URL
80:     Me.cmdConfirm.Text = LANG_CONTINUE & " >>"
90:     Me.cmdCancel.Text = LANG_CANCEL
100:    Me.cmdNewSite.Text = LANG_NEW_SITE
110:    Me.cmdNewList.Text = LANG_NEW_LIST

120:    Me.txtSiteURL.Text = Me.SelectedSiteURL

130:    Me.strListName = Me.SelectedListName
        ' The Selected fields are cleared once their values are copied, so after this point they
        ' only hold a choice made in this session.
        Me.SelectedListGUID = ""
        Me.SelectedSiteURL = ""
        Me.SelectedListName = ""

140:    LoadURLsFromRegistry()

150:    If Not Trim(Me.txtSiteURL.Text) = "" Then
160:        Me.RetreiveSharePointList()
        Else
180:        Me.RetreiveSharePointList(True)
        End If
200:    Exit Sub
' Errors during load are reported, and the form still opens with whatever was set before the
' failure.
L0:
210:    subGlobalErrorHandler(Err, Erl, "TTS_M.Form_Load", "")
    End Sub

    ''' <summary>
    ''' Records the clicked node and updates the selection. Site nodes carry a URL in Tag. List
    ''' nodes carry the GUID, which this check expects to start with '{'. The same test is used by
    ''' cmdNewList and cmdNewSite to tell lists from sites.
    ''' </summary>
    Private Sub NodeClick(ByVal e As TreeNode)
10:     On Error GoTo L0
        '
20:     Dim strParentSiteURL As String = ""
        ' The error handler receives this name.
        Const THIS_PROCEDURE_NAME As String = "TTS_M.NodeClick"
        '
30:     objChosenTreeNode = e

40:     If Not Strings.Left(CStr(e.Tag), 1) = "{" Then
50:         Me.ChosenSiteParentURL = e.Tag

60:         If blnManagerMode Then
                ' Manager mode treats a site click as a choice of that site's settings list,
                ' addressed by name only.
                Me.SelectedSiteURL = e.Tag
                Me.SelectedListName = "TeamIssueTrackerSettings"
                Me.SelectedListGUID = ""
            Else
                ' Clicking a plain site in normal mode clears the choice, so Continue warns until
                ' a list is clicked.
                Me.SelectedListName = ""
                Me.SelectedSiteURL = ""
                Me.SelectedListGUID = ""
            End If

90:         e.SelectedImageKey = "site"
        Else
            ' A list's parent node is its site, and that site's Tag supplies the site URL.
            Me.SelectedListName = e.Text
110:        strParentSiteURL = e.Parent.Tag
120:        Me.ChosenSiteParentURL = strParentSiteURL

130:        If Not strParentSiteURL = "" Then
                ' An empty parent Tag leaves the previous SelectedSiteURL in place.
                Me.SelectedSiteURL = strParentSiteURL
            End If
            Me.SelectedListGUID = e.Tag

150:        e.SelectedImageKey = "selected"

        End If
170:    Exit Sub

' Reports errors, for example a list node with no parent, without changing the choice further.
L0:
180:    subGlobalErrorHandler(Err, Erl, THIS_PROCEDURE_NAME, "")
    End Sub

    ''' <summary>
    ''' Double-click accepts the current selection. A single click has already updated it through
    ''' NodeMouseClick.
    ''' </summary>
    Private Sub tvSites_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles tvSites.DoubleClick
        SelectList()
    End Sub

    ''' <summary>
    ''' Errors from NodeClick are swallowed here, so a bad node never interrupts the user.
    ''' </summary>
    Private Sub tvSites_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvSites.NodeMouseClick
10:     On Error Resume Next
20:     NodeClick(e.Node)
30:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Enforces a minimum size of 530 by 500 after the user finishes resizing, rather than during
    ''' the drag.
    ''' </summary>
    Private Sub fChooseSharePointList_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
10:     On Error Resume Next
20:     If Me.Width < 530 Then Me.Width = 530
30:     If Me.Height < 500 Then Me.Height = 500
40:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Runs the deferred retrieval once. Stopping the timer first keeps a long retrieval from being
    ''' started again by further ticks.
    ''' </summary>
    Private Sub tmrRetrieve_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrRetrieve.Tick
10:     On Error GoTo L0
20:     tmrRetrieve.Stop()
30:     tmrRetrieve.Enabled = False
40:     Me.RetreiveSharePointList()
50:     pb.Visible = False
60:     Exit Sub

' Errors are reported, and the progress bar stays visible on this path.
L0:
70:     subGlobalErrorHandler(Err, Erl, "modSharePoint.tmrRetrieve_Tick", "")
    End Sub

    ''' <summary>
    ''' Fills the URL combo box from the registry value URLsList, which holds URLs separated by CR
    ''' LF. Empty entries are skipped and each entry is lowercased.
    ''' </summary>
    Private Sub LoadURLsFromRegistry()
        Dim strURLsList As String
        Dim arrURLList As Object
        Dim varTemp As Object
        Const THIS_PROCEDURE_NAME_LOCAL As String = "fMain.LoadURLsFromRegistry"

10:     On Error GoTo L0
        '
50:     On Error Resume Next

60:     strURLsList = ReadSettingFromRegistry("", "URLsList", "")
70:     Err.Clear()

80:     On Error GoTo L0

90:     If Not strURLsList = "" Then
100:        arrURLList = Split(strURLsList, vbCrLf)

110:        For Each varTemp In arrURLList
120:            If Not CStr(varTemp) = "" Then
130:                Me.txtSiteURL.Items.Add(LCase(varTemp))
                End If
            Next
        End If

170:    Exit Sub

' Any error after the read is reported, and the combo box keeps what was added before it.
L0:
180:    subGlobalErrorHandler(Err, Erl, THIS_PROCEDURE_NAME_LOCAL, "")

    End Sub

    ''' <summary>
    ''' Adds strURL to the front of the registry history unless it is already there. The duplicate
    ''' check ignores case and a single trailing slash. Only the first 19 existing entries are kept,
    ''' so the list never exceeds 20. Returns True only when the URL was added, which tells the
    ''' caller to add it to the combo box as well.
    ''' </summary>
    Private Function saveURLsToRegistry(ByVal strURL As String) As Boolean
        Dim strURLsList As String
        Dim arrURLList As Object
        Dim varTemp As Object
        Dim blnReady As Boolean
        Dim intCount As Integer
        Const THIS_PROCEDURE_NAME_LOCAL As String = "fMain.saveURLsToRegistry"

10:     On Error GoTo L1
        '
70:     On Error Resume Next

80:     strURLsList = ReadSettingFromRegistry("", "URLsList", "")
90:     Err.Clear()

100:    On Error GoTo L1
110:    blnReady = True
        '
120:    arrURLList = Split(strURLsList, vbCrLf)

130:    If Not strURLsList = "" Then


140:        For Each varTemp In arrURLList
150:            If varTemp <> "" Then
160:                If LCase(varTemp) = LCase(strURL) Or LCase(varTemp) = LCase(strURL) & "/" Or LCase(varTemp) & "/" = LCase(strURL) Then
170:                    blnReady = False
180:                    Exit For
                    End If
                End If
            Next

        End If


230:    If blnReady Then
240:        saveURLsToRegistry = True
250:        intCount = 0

260:        strURLsList = ""

270:        For Each varTemp In arrURLList
280:            If varTemp <> "" Then
290:                If intCount < 19 Then
300:                    If strURLsList = "" Then
310:                        strURLsList = LCase(varTemp)
                        Else
330:                        strURLsList = strURLsList & vbCrLf & LCase(varTemp)
                        End If
                        ' Counts kept entries. For example, with 25 stored URLs the first 19 are
                        ' kept, the new one goes in front, and the last 6 are dropped.
                        intCount = intCount + 1

                    End If
                End If
            Next

380:        If strURLsList = "" Then
390:            strURLsList = LCase(strURL)
            Else
410:            strURLsList = LCase(strURL) & vbCrLf & strURLsList
            End If

430:        On Error Resume Next

440:        WriteSettingToRegistry("", "URLsList", strURLsList)
450:        Err.Clear()

        End If

470:    Exit Function

' Reports the error. The function then returns False, so the caller does not add the URL to the
' combo box.
L1:
480:    subGlobalErrorHandler(Err, Erl, THIS_PROCEDURE_NAME_LOCAL, "")

    End Function

    ''' <summary>
    ''' Enter in the URL box starts a retrieval for the typed text.
    ''' </summary>
    Private Sub txtSiteURL_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSiteURL.KeyUp
        If e.KeyCode = Keys.Enter Then
            Me.ShowAllSharePointLists()
        End If
    End Sub

    ''' <summary>
    ''' Choosing a URL from the history starts a retrieval straight away.
    ''' </summary>
    Private Sub txtSiteURL_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSiteURL.SelectedIndexChanged
        ShowAllSharePointLists()
    End Sub

    ''' <summary>
    ''' Requests a retrieval by showing the progress bar and enabling tmrRetrieve. The tick runs
    ''' RetreiveSharePointList after this handler returns.
    ''' </summary>
    Private Sub ShowAllSharePointLists()

10:     On Error GoTo L0

20:     On Error Resume Next
        ' Nothing is retrieved once the dialog has already been accepted, for example when a
        ' direct URL match closed it.
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

30:     If Me.blnAlreadyLoaded Then Exit Sub
        ' A new retrieval discards any earlier choice, so stale values cannot be accepted.
        Me.SelectedListName = ""
        Me.SelectedSiteURL = ""

40:     pb.Visible = True
50:     tmrRetrieve.Enabled = True

60:     Err.Clear()
70:     Exit Sub

' Errors are reported. Because of the earlier On Error Resume Next, this label is rarely reached.
L0:
80:     subGlobalErrorHandler(Err, Erl, "fMain.ShowAllSharePointLists", "")

    End Sub

    ''' <summary>
    ''' Accepts the choice only when both a list name and a site URL are set. Otherwise a warning is
    ''' shown in lblWarning.
    ''' </summary>
    Private Sub SelectList()

10:     On Error GoTo L0

20:     If Not Me.SelectedListName = "" And Not Me.SelectedSiteURL = "" Then
            ' The form is hidden rather than closed, so the caller can still read the Selected
            ' fields after ShowDialog returns.
            Me.DialogResult = Windows.Forms.DialogResult.OK
50:         Me.Hide()
        Else
70:         Me.lblWarning.Text = LANG_PLEASE_SELECT_A_LIST_TO_CONTINUE
80:         Me.lblWarning.Visible = True
        End If
100:    Exit Sub

' Errors are reported, and the dialog stays open.
L0:
110:    subGlobalErrorHandler(Err, Erl, "fMain.SelectList", "")

    End Sub

#End Region

#Region "Treeview functions"

    ''' <summary>
    ''' Turns the blank placeholder child into real content the first time a site is expanded. A
    ''' node counts as unloaded when it has exactly one child with empty text.
    ''' </summary>
    Private Sub tvSites_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvSites.BeforeExpand

10:     On Error GoTo L0

20:     On Error Resume Next
        ' Ignores nested expansions, which can be raised while ExpandSite adds nodes and pumps
        ' messages with DoEvents.
        If Me.blnExpandingSite Then
            Exit Sub
        End If

30:     If e.Node.GetNodeCount(False) = 1 And e.Node.FirstNode.Text = "" Then
            ' Set before loading and cleared afterwards, so only one expansion loads at a time.
            Me.blnExpandingSite = True

40:         If Not Me.ExpandSite(e.Node) Then
            End If

60:         e.Node.FirstNode.Remove()

            ' The placeholder is removed whether or not ExpandSite found anything, so a site with
            ' no content ends up with no children.
            Me.blnExpandingSite = False

        End If

80:     Err.Clear()

90:     Exit Sub
' Clears the guard so that later expansions are not blocked after an error.
L0:
        ' Must run before the handler so the flag is reset even if reporting fails.
        Me.blnExpandingSite = False
100:    subGlobalErrorHandler(Err, Erl, "fMain.tvSites_BeforeExpand", "")

    End Sub


    ''' <summary>
    ''' Loads one site's lists and subsites under objSiteNode. Lists come first and pass the same
    ''' settings-list filter as RetreiveSharePointList. Subsites follow, each with its own
    ''' placeholder so they load lazily in turn. Returns True if at least one list passed the filter
    ''' or at least one subsite was returned.
    ''' </summary>
    Private Function ExpandSite(ByRef objSiteNode As TreeNode) As Boolean
        Dim objField As cField
        Dim objFieldList As cField
        Dim lngTemp As Integer

10:     On Error GoTo L0

        Dim retVal As Boolean = False
40:     Me.objSharePointTest = New cSharePointConnection()

        Dim dicLists As Dictionary(Of String, cField) = Nothing
        Dim dicListItems As Dictionary(Of String, cField) = Nothing
        Dim objTreeList As TreeNode = Nothing
        Dim blnIsValidList As Boolean
        Dim tmpSiteURL As String = ""

170:    tmpSiteURL = objSiteNode.Tag

180:    Me.lblWarning.Visible = False

300:    Me.objSharePointTest.ServerPath = tmpSiteURL
310:    Me.lblWarning.Text = LANG_PLEASE_WAIT_PROCESSING
320:    Me.lblWarning.Visible = True

430:    If Not Me.objSharePointTest.ServerPath = "" Then

510:        dicLists = New Dictionary(Of String, cField)
            dicListItems = New Dictionary(Of String, cField)

            ' Fills both dictionaries for the site in the node's Tag. A False result leaves the
            ' node without new children.
            If Me.objSharePointTest.GetWebSite(dicLists, dicListItems, False, "", Me.intListType) Then
                '
                ' 1. The site does have list(s)
                ' 2. Add any relevant doclibs
                '
850:            If Not dicListItems Is Nothing Then

860:                If dicListItems.Count > 0 Then
870:                    For Each objFieldList In dicListItems.Values

880:                        Application.DoEvents()

890:                        blnIsValidList = True

                            ' If we are selecting a settings list and this isn't one move on
900:                        If Me.blnSelectSettingsList Then
910:                            If Not LCase("TeamIssueTrackerSettings") = LCase(objFieldList.sName) Then
920:                                blnIsValidList = False
                                End If
                                '
                                ' If we are not selecting a settings list and this is one move on
                                '
                            Else
950:                            If LCase("TeamIssueTrackerSettings") = LCase(objFieldList.sName) Then
960:                                blnIsValidList = False
                                End If
                            End If

990:                        If blnIsValidList Then
                                ' Set for every list that passes the filter, even one whose key is
                                ' already in the tree.
                                retVal = True

1000:                           If Not objSiteNode Is Nothing Then
1010:                               If Not objSiteNode.Nodes.ContainsKey(objFieldList.sURL) Then
1020:                                   objTreeList = objSiteNode.Nodes.Add(objFieldList.sURL, objFieldList.sName, Me.GetSharePointListTypeIcon(objFieldList.ListType))
1030:                                   objTreeList.Tag = objFieldList.GUID
1040:                                   objTreeList.ImageKey = Me.GetSharePointListTypeIcon(objFieldList.ListType)

                                        ' Pre-select List or Library that has already been selected
1050:                                   tmpSiteURL = mSharePoint.GetSiteURLAndListName(objFieldList.sURL, "")
1060:                                   If LCase(Trim(Me.txtSiteURL.Text)) = LCase(mCommonCodes.fncClearEndSlash(tmpSiteURL)) Then
1070:                                       If LCase(objFieldList.sName) = LCase(Me.strListName) Then
1080:                                           Me.tvSites.SelectedNode = objTreeList
1090:                                           Me.NodeClick(objTreeList)
                                            End If
                                        End If


                                    End If

                                End If

                            End If


                        Next
                    End If

                End If

                ' Released here, so the cleanup below finds it already Nothing and skips clearing
                ' it.
                dicListItems = Nothing

580:            If dicLists.Count > 0 Then

620:                Me.lblWarning.Text = LANG_PLEASE_WAIT_RETRIEVING
630:                Me.lblWarning.Visible = True

640:                For Each objField In dicLists.Values

                        ' Any subsite counts as content, so the expansion is reported as
                        ' successful.
                        retVal = True
650:                    Application.DoEvents()

660:                    lngTemp = lngTemp + 1

670:                    On Error GoTo L0

680:                    Me.lblWarning.Text = LANG_PLEASE_WAIT & "'" & objField.sName & "'"

730:                    objTreeList = objSiteNode.Nodes.Add(objField.sURL, objField.sName & " (" & LCase(objField.sURL) & ")", "site")
740:                    objTreeList.Tag = objField.sURL


810:                    If Not objTreeList Is Nothing Then
820:                        objTreeList.ImageKey = "site"

                        End If

                        ' A node just added has no children yet, so it receives the blank
                        ' placeholder that lets tvSites_BeforeExpand load it later.
                        If objTreeList.Nodes.Count = 0 Then
                            objTreeList.Nodes.Add(New TreeNode("", 22, 22))  'Add a dummy node to the site(lowest level site)
                            objTreeList.Collapse()
                        Else
                            objTreeList.Expand()
                        End If
1180:                   objTreeList = Nothing

                    Next
                End If

1220:           Me.lblWarning.Text = ""


            End If

        End If

        ' Releases the per-call connection. The next expansion or retrieval creates a new one.
        Me.objSharePointTest = Nothing
1310:   Me.blnAlreadyLoaded = False

1320:   If Not dicLists Is Nothing Then
1330:       dicLists.Clear()

        End If
1350:   dicLists = Nothing

1370:   If Not dicListItems Is Nothing Then
1380:       dicListItems.Clear()
        End If
1400:   dicListItems = Nothing

1410:   objField = Nothing
1420:   objFieldList = Nothing

        ' Returns before the error label, so the label only runs when an error occurs.
        Return retVal

' Disables the retrieval timer and reports the error. The function then returns its default False.
L0:
1440:   tmrRetrieve.Enabled = False
1450:   subGlobalErrorHandler(Err, Erl, "fMain.ExpandSite", "")

    End Function

#End Region

    ''' <summary>
    ''' Creates a list under ChosenSiteParentURL through frmNewList and the shared objSharePoint
    ''' connection. It then adds a node for the new list and makes it the current selection.
    ''' </summary>
    Private Sub cmdNewList_Click(sender As Object, e As EventArgs) Handles cmdNewList.Click
10:     On Error GoTo L1

20:     If Me.ChosenSiteParentURL = "" Then
30:         Me.lblWarning.Text = "Choose a parent site or subsite under which the new list will be created!"
40:         Exit Sub
        End If

60:     Dim blnOK As Boolean = False
70:     Dim frm = New frmNewList
80:     frm.LoadListInfo(Me.ChosenSiteParentURL, Me.intListType)

90:     If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then

100:        Me.TopMost = True
            ' This local shadows the form's strListName field, so the remembered pre-select name
            ' is not changed here.
            Dim strListName As String = ""
            Dim strListDescription As String = ""

            Dim strNewListGUID As String = ""
            Dim strNewListURL As String = ""
            Dim msg As String = ""

            ' Comes from the dialog and is passed both to CreateNewList and to the icon lookup for
            ' the new node.
            Dim enNewListType As mSharePoint.enCreateListType

170:        With frm
180:            strListName = Trim(.tbTitle.Text)
190:            strListDescription = Trim(.tbDescription.Text)

200:            enNewListType = .ChosenListType

210:            If objSharePoint Is Nothing Then objSharePoint = New cSharePointConnection

220:            objSharePoint.ServerPath = Me.ChosenSiteParentURL

230:            blnOK = objSharePoint.CreateNewList(strListName, strListDescription, enNewListType, strNewListGUID, strNewListURL, msg)

240:            If blnOK Then

250:                If Me.objChosenTreeNode Is Nothing Then

270:                    Dim arrNodes() As TreeNode = Me.tvSites.Nodes.Find(Me.ChosenSiteParentURL, True)

280:                    If Not arrNodes Is Nothing Then
290:                        If arrNodes.Count > 0 Then
300:                            objChosenTreeNode = arrNodes(0)
                            End If
                        End If
                    End If

340:                Dim objNewNode As TreeNode = Nothing

350:                Dim ListURL As String = mCommonCodes.fncClearEndSlash(LCase(Me.ChosenSiteParentURL)) & GetListViewURLRelative(strNewListURL)

360:                If Not Me.objChosenTreeNode Is Nothing Then

370:                    If Not Strings.Left(CStr(Me.objChosenTreeNode.Tag), 1) = "{" Then
380:                        objNewNode = Me.objChosenTreeNode.Nodes.Add(ListURL, strListName, Me.GetSharePointListTypeIcon(enNewListType))
390:                        objNewNode.Tag = strNewListGUID
                        Else
410:                        Dim objParentNode As TreeNode = Nothing
420:                        objParentNode = Me.objChosenTreeNode.Parent

430:                        If Not objParentNode Is Nothing Then
440:                            objNewNode = objParentNode.Nodes.Add(ListURL, strListName, Me.GetSharePointListTypeIcon(enNewListType))
450:                            objNewNode.Tag = strNewListGUID
                            End If
                        End If

480:                    Me.tvSites.Sort()
490:                    Me.tvSites.SelectedNode = objNewNode
500:                    Me.tvSites.Select()
510:                    Me.tvSites.Select()

520:                    Me.NodeClick(objNewNode)

                    End If
                Else
550:                Me.lblWarning.Text = msg
                End If

            End With


        End If

580:    Me.TopMost = False

590:    On Error Resume Next
600:    frm.Close()
610:    frm = Nothing
620:    Err.Clear()

630:    Exit Sub

' Errors skip the frm.Close cleanup, and TopMost stays as it was at the time of the error.
L1:
640:    subGlobalErrorHandler(Err, Erl, "fMain.cmdNewList_Click", "")

    End Sub


    ''' <summary>
    ''' Creates a subsite under ChosenSiteParentURL through frmNewSite. The new site node gets a
    ''' placeholder child, so expanding it loads the site's contents like any other site.
    ''' </summary>
    Private Sub cmdNewSite_Click(sender As Object, e As EventArgs) Handles cmdNewSite.Click
10:     On Error GoTo L1

20:     If Me.ChosenSiteParentURL = "" Then
30:         Me.lblWarning.Text = "Choose a parent site or subsite under which the new site will be created!"
40:         Exit Sub
        End If

60:     Dim blnOK As Boolean = False

70:     Dim frm = New frmNewSite
80:     frm.LoadSiteInfo(Me.ChosenSiteParentURL)

90:     If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
100:        Me.TopMost = True

            ' URL segment of the new site. It also forms the visible node text, shown as name
            ' followed by the lowercased URL in brackets.
            Dim strSiteName As String = ""
            Dim strSiteDescription As String = ""
            Dim strSiteTitle As String = ""
            ' Defaults to True and is then overwritten from the dialog's check box.
            Dim blnSamePermission As Boolean = True

            ' Assigned straight from the template combo's SelectedIndex, so the order of the combo
            ' items must match the order of the enumeration values.
            Dim enSiteType As mSharePoint.SharePointSiteType

            ' Filled by CreateNewSite. It becomes both the new node's key and its Tag, so
            ' NodeClick treats the node as a site.
            Dim strNewSiteURL As String = ""
            Dim msg As String = ""

180:        With frm
190:            strSiteName = Trim(.tbSiteName.Text)
200:            strSiteDescription = Trim(.tbDescription.Text)
210:            strSiteTitle = Trim(.tbTitle.Text)
220:            blnSamePermission = .chkSamePermission.Checked
230:            enSiteType = .cmbTemplate.SelectedIndex

240:            If objSharePoint Is Nothing Then objSharePoint = New cSharePointConnection
250:            objSharePoint.ServerPath = Me.ChosenSiteParentURL

260:            blnOK = objSharePoint.CreateNewSite(strSiteTitle, strSiteDescription, strSiteName, enSiteType, blnSamePermission, strNewSiteURL, msg)

270:            If blnOK Then

290:                If Me.objChosenTreeNode Is Nothing Then

310:                    Dim arrNodes() As TreeNode = Me.tvSites.Nodes.Find(Me.ChosenSiteParentURL, True)

320:                    If Not arrNodes Is Nothing Then
330:                        If arrNodes.Count > 0 Then
340:                            objChosenTreeNode = arrNodes(0)
                            End If
                        End If

                    End If

380:                If Not Me.objChosenTreeNode Is Nothing Then
390:                    Dim objNewNode As TreeNode = Nothing

400:                    If Not Strings.Left(CStr(Me.objChosenTreeNode.Tag), 1) = "{" Then
410:                        objNewNode = Me.objChosenTreeNode.Nodes.Add(strNewSiteURL, strSiteName & " (" & LCase(strNewSiteURL) & ")", "site")
420:                        objNewNode.Tag = strNewSiteURL
                        Else
440:                        Dim objParentNode As TreeNode = Nothing
450:                        objParentNode = Me.objChosenTreeNode.Parent

460:                        If Not objParentNode Is Nothing Then
470:                            objNewNode = objParentNode.Nodes.Add(strNewSiteURL, strSiteName & " (" & LCase(strNewSiteURL) & ")", "site")
480:                            objNewNode.Tag = strNewSiteURL
                            End If

                        End If

510:                    If Not objNewNode Is Nothing Then
520:                        objNewNode.Nodes.Add(New TreeNode("", 22, 22))  'Add a dummy node to the site(lowest level site)
530:                        objNewNode.Collapse()
                        End If

550:                    Me.tvSites.Sort()
560:                    Me.tvSites.SelectedNode = objNewNode
570:                    Me.tvSites.Select()
580:                    Me.tvSites.Select()

590:                    Me.NodeClick(objNewNode)
                    End If

                Else

620:                Me.lblWarning.Text = msg

                End If

            End With

        End If

650:    Me.TopMost = False

660:    On Error Resume Next
670:    frm.Close()
680:    frm = Nothing
690:    Err.Clear()

700:    Exit Sub


' Reports the error. The cleanup that closes frm is skipped on this path.
L1:
710:    subGlobalErrorHandler(Err, Erl, "fMain.cmdNewSite_Click", "")

    End Sub

    ''' <summary>
    ''' Has no body. The selection is updated from NodeMouseClick through NodeClick, not from this
    ''' event.
    ''' </summary>
    Private Sub tvSites_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvSites.AfterSelect
    End Sub
End Class
