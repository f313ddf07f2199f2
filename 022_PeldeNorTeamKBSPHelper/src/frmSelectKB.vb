' Lets the user pick one knowledge-base article from one or more configured SharePoint lists and
' choose how it will be inserted into an email reply. A search click shows pb and starts
' TimerSearch. The tick runs TimeSearchAction, which adds one root node per chosen list and
' fetches each list's items into dicKBItems through SearchKBsInList and FromSharePointListItem. It
' then hangs those items in tvKB under category and type headings before PopulateHeadingsCount
' appends counts. Clicking an article node fills SelectedID, KBSubject and strListKey, and
' cmdInsert hides the dialog with OK. Format, naming, send-directly, checked lists and window size
' are read from objUISettings on load and written back on close, while blnWin7 decides whether a
' multi-select check combo or a plain single-choice combo supplies the lists.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports CheckComboBoxTest

''' <summary>
''' cmdInsert and cmdCancel hide the form rather than close it, so its public fields still hold the
''' user's choice afterwards.
''' </summary>
Public Class frmSelectKB
    Public strCaseProblemCategory As String
    Public strCaseProblemType As String
    ''' <summary>
    ''' Subject of the clicked article with its "[KB n] " prefix removed; stays "" until an article
    ''' node is clicked.
    ''' </summary>
    Public KBSubject As String = ""
    ''' <summary>
    ''' Name of the root node the clicked article sits under, which is the raw configured-list key
    ''' it was fetched from.
    ''' </summary>
    Public strListKey As String
    ''' <summary>
    ''' Copied from chkSendDirectly only when Insert is accepted.
    ''' </summary>
    Public blnSendDirectly As Boolean
    ''' <summary>
    ''' Embed format index 0 to 5 in the order DOC, MHT, HTML, PDF, XPS, URL, matching both the
    ''' option buttons and the stored setting.
    ''' </summary>
    Public intSelectedFormatEmbed As Integer
    ''' <summary>
    ''' Naming index 0 for ID, 1 for subject, 2 for both; written by SaveUISettings.
    ''' </summary>
    Public intSelectedNamingScheme As Integer
    Dim strTempPreviewPath As String
    ''' <summary>
    ''' Articles of the list currently being searched, keyed by ID as text; SearchKBsInList clears
    ''' it per list so one list's results never mix with another's.
    ''' </summary>
    Dim dicKBItems As New Dictionary(Of String, cKB)
    ''' <summary>
    ''' ID of the clicked article; 0 means a heading or nothing is selected, and Insert then
    ''' refuses.
    ''' </summary>
    Public SelectedID As Integer = 0
    ''' <summary>
    ''' True on Windows 7 or earlier, where the plain combo replaces the check combo and only one
    ''' list can be searched at a time.
    ''' </summary>
    Dim blnWin7 As Boolean = False
    ''' <summary>
    ''' Number of lists to search; TimeSearchAction sets it before
    ''' LoadAllKBSharePointListsHeadingsInTreeview reads it.
    ''' </summary>
    Dim intChosenSitesCount As Integer = 0

    ''' <summary>
    ''' Font family for every bold heading node this form creates.
    ''' </summary>
    Const strGenericFont As String = "Microsoft Sans Serif"
    Dim HeadingColor As Color = Color.Black

    ''' <summary>
    ''' Only shows pb and arms TimerSearch; returning to the message loop lets pb paint before the
    ''' blocking fetch runs on the next tick.
    ''' </summary>
    Private Sub Search()
10:     On Error Resume Next

20:     pb.Visible = True
30:     TimerSearch.Enabled = True

40:     Err.Clear()

    End Sub

    ''' <summary>
    ''' Runs one search pass: it disables the timer first so it fires once, clears the tree and
    ''' dicKBItems, checks that a list is chosen, adds a root heading per list, then fetches each
    ''' list whose configured entry is found and totals the articles. Headings must exist before
    ''' SearchKBsInList because LoadAllArticlesToTreeview finds the root by the list name as key.
    ''' Counts are appended only after all lists load, and any keywords in tbKeywords are
    ''' re-highlighted without the short-input hint. For example, two checked lists keeping 4 and 6
    ''' articles report "10 KBs found!".
    ''' </summary>
    Private Sub TimeSearchAction()
10:     On Error GoTo L0

20:     TimerSearch.Enabled = False

30:     dicKBItems.Clear()
40:     tvKB.Nodes.Clear()

50:     Dim intKBFound As Integer = 0
60:     Dim strCurListName As String = ""
70:     Dim strSiteName As String = ""

80:     If blnWin7 = False Then
90:         intChosenSitesCount = cmbSharePointLists.CheckedItems.Count
100:        If intChosenSitesCount = 0 Then
                ' No list checked: the prompt goes into the combo caption and the pass stops with
                ' pb hidden; the timer is already off.
                cmbSharePointLists.Text = LANG_CHOOSE_A_LIST
                pb.Visible = False
                Exit Sub
            End If
110:    Else
120:        If cmbSharePointListsWIN7.Text = "" Then
                ' On the plain combo an empty choice is reported in lblWarning instead of the
                ' caption.
                lblWarning.Text = LANG_CHOOSE_A_LIST
                pb.Visible = False
                Exit Sub
            End If
130:        intChosenSitesCount = 1
140:    End If

150:    LoadAllKBSharePointListsHeadingsInTreeview()

160:    If intChosenSitesCount = 1 Then
170:        If blnWin7 = False Then
180:            strSiteName = cmbSharePointLists.CheckedItems(0).Name
190:        Else
200:            strSiteName = cmbSharePointListsWIN7.Text
210:        End If
220:        strCurListName = strSiteName
230:        objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.DicList(strCurListName)
240:        If Not objSelectedConfigureList Is Nothing Then
250:            intKBFound = SearchKBsInList(strSiteName)
260:        End If
270:    Else
            ' this part deals with searching kbs in selected sites in the combo checkbox, it will pull out all of the kb under all of the selected sites
300:        For i As Integer = 0 To intChosenSitesCount - 1
310:            strSiteName = cmbSharePointLists.CheckedItems(i).Name
320:            strCurListName = strSiteName
330:            objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.DicList(strCurListName)
340:            If Not objSelectedConfigureList Is Nothing Then
350:                Dim intKBrestuls As Integer = SearchKBsInList(strSiteName)
360:                intKBFound = intKBFound + intKBrestuls
370:            End If
380:        Next
390:    End If

400:    PopulateHeadingsCount()

410:    tvKB.ExpandAll()

420:    If Trim(tbKeywords.Text) <> "" Then
430:        SearchFF(False)
440:    End If

450:    Me.Cursor = Cursors.Default
460:    pb.Visible = False

470:    lblWarning.Text = intKBFound & " KBs found!"

480:    Exit Sub
' Errors go to subGlobalErrorHandler together with the statement label from Erl(), which is why
' the statements carry numbers.
L0:

490:    subGlobalErrorHandler(Err, Erl(), "fSelectKB.TimeSearchAction", "")

    End Sub

    ''' <summary>
    ''' Fetches one list's usable articles and builds that list's branch of the tree, returning how
    ''' many articles it kept. The request asks only for ID, Attachments and the mapped Subject,
    ''' ProblemCategory and ProblemType fields, filtered by a CAML query that excludes items whose
    ''' NotReadyForUse field is 1. It returns 0 when ServerPath is empty, the call reports failure
    ''' or nothing comes back. strCurrentQuery starts empty here, so the Where clause holds just
    ''' that one filter.
    ''' </summary>
    Private Function SearchKBsInList(ByVal strSelectedList As String) As Integer
10:     On Error GoTo L0

20:     Dim colCustomProperty As New List(Of String)
30:     Dim objKBReturnedItems As Object = Nothing

60:     dicKBItems.Clear()

70:     ConnectToSharePointListCommonCode()

100:    Dim strNewFilter As String = ""
110:    Dim strCurrentQuery As String = ""

120:    lblWarning.Visible = False

        ' Add the schema name Subject and Article ID along
        ' with the list of custom schema names specified for mapping
130:    colCustomProperty.Add("ID")
140:    colCustomProperty.Add("Attachments")
150:    colCustomProperty.Add(GetSharePointFieldName("Subject"))
160:    colCustomProperty.Add(GetSharePointFieldName("ProblemCategory"))
170:    colCustomProperty.Add(GetSharePointFieldName("ProblemType"))

180:    lblWarning.Text = LANG_PLEASE_WAIT_RETRIEVING

190:    If objSharePoint.ServerPath <> "" Then

200:        strNewFilter = getQueryXMLLogicalOperator(GetSharePointFieldName("NotReadyForUse"), "1", "Boolean", "<>", False)

210:        If strCurrentQuery <> "" Then
220:            strCurrentQuery = "<Query><Where><And>" & strNewFilter & strCurrentQuery & "</And></Where></Query>"
230:        Else
240:            strCurrentQuery = "<Query><Where>" & strNewFilter & "</Where></Query>"
250:        End If

            ' Set by GetListItems to report success; the returned items are read only when it is
            ' True.
            Dim blnResult As Boolean

290:        objKBReturnedItems = objSharePoint.GetListItems(colCustomProperty, strCurrentQuery, blnResult)

310:        If blnResult Then
320:            If Not objKBReturnedItems Is Nothing Then
330:                Dim item As Microsoft.SharePoint.Client.ListItem = Nothing
340:                For Each item In objKBReturnedItems
                        ' FromSharePointListItem filters and deduplicates by ID, so the kept count
                        ' can be lower than the number of items returned.
                        FromSharePointListItem(item)
350:                Next
                    ' Taken before LoadAllArticlesToTreeview, which removes placed entries from
                    ' dicKBItems.
                    SearchKBsInList = dicKBItems.Count

360:                LoadAllArticlesToTreeview(strSelectedList)
370:            End If
380:        End If

390:    End If

400:    Exit Function
L0:
410:    Me.TopMost = False
420:    subGlobalErrorHandler(Err, Erl(), "KB.RetreiveAllKBsFromSharePointList", "")

    End Function

    ''' <summary>
    ''' Turns one SharePoint item into a cKB and adds it to dicKBItems. Items with an ID of 0 or
    ''' less or a blank subject are dropped, and for a repeated ID the first item is kept. Each
    ''' value passes through fncNZ with its target type, so category and type can arrive blank;
    ''' LoadAllArticlesToTreeview then places such articles higher in the tree.
    ''' </summary>
    Private Sub FromSharePointListItem(ByVal objListItem As Microsoft.SharePoint.Client.ListItem)
10:     On Error GoTo L0

20:     Dim intID As Integer = 0
30:     Dim strSubject As String = ""
40:     Dim strProblemCategory As String = ""
50:     Dim strProblemType As String = ""

60:     intID = fncNZ(objListItem.FieldValues.Item("ID"), vbInteger)
80:     strSubject = fncNZ(objListItem.FieldValues.Item(GetSharePointFieldName("Subject")), vbString)
90:     strProblemCategory = fncNZ(objListItem.FieldValues.Item(GetSharePointFieldName("ProblemCategory")), vbString)
100:    strProblemType = fncNZ(objListItem.FieldValues.Item(GetSharePointFieldName("ProblemType")), vbString)
110:    Dim blnHasAttachments As Boolean = fncNZ(objListItem.FieldValues.Item("Attachments"), vbBoolean)

120:    If intID > 0 And strSubject <> "" Then

130:        Dim objKB As New cKB
140:        With objKB
150:            .ID = intID
160:            .Subject = strSubject
170:            .ProblemCategory = strProblemCategory
180:            .ProblemType = strProblemType
190:            .HasAttachments = blnHasAttachments
200:        End With

210:        If Not dicKBItems.ContainsKey(objKB.ID) Then
220:            dicKBItems.Add(objKB.ID, objKB)
230:        End If

240:        objKB = Nothing

250:    End If

260:    Exit Sub
L0:
270:    Me.TopMost = False

280:    subGlobalErrorHandler(Err, Erl(), "KB.FromSharePointListItem", "")

    End Sub

    ''' <summary>
    ''' Adds one bold root node per chosen list, keyed by the raw list name and shown through
    ''' removeBrackets. LoadAllArticlesToTreeview and GetChosenConfiguredListKeyFromChosenKBNode
    ''' both rely on that key. With a count of 1 the name comes from whichever combo blnWin7
    ''' selects; otherwise it comes from the check combo's checked items in order. Tag "parent"
    ''' tells tvKB_NodeMouseClick that the node is not an article.
    ''' </summary>
    Private Sub LoadAllKBSharePointListsHeadingsInTreeview()
10:     On Error GoTo L0

20:     Dim nd As TreeNode = Nothing

        Dim strCurrentlyAddedSite As String

40:     If intChosenSitesCount = 1 Then
50:         If Not blnWin7 Then
60:             strCurrentlyAddedSite = cmbSharePointLists.CheckedItems(0).Name
70:         Else
80:             strCurrentlyAddedSite = cmbSharePointListsWIN7.Text
90:         End If
100:        nd = tvKB.Nodes.Add(strCurrentlyAddedSite, removeBrackets(strCurrentlyAddedSite), "parent")
110:        nd.Tag = "parent"
120:        nd.NodeFont = New System.Drawing.Font(strGenericFont, 9, FontStyle.Bold)
            nd.ForeColor = HeadingColor

130:    Else
150:        For i As Integer = 0 To intChosenSitesCount - 1

160:            strCurrentlyAddedSite = cmbSharePointLists.CheckedItems(i).Name

170:            nd = tvKB.Nodes.Add(strCurrentlyAddedSite, removeBrackets(strCurrentlyAddedSite), "parent")
180:            nd.Tag = "parent"
190:            nd.NodeFont = New System.Drawing.Font(strGenericFont, 9, FontStyle.Bold)
                nd.ForeColor = HeadingColor

200:        Next
210:    End If

220:    Exit Sub
L0:

230:    subGlobalErrorHandler(Err, Erl(), "KB.LoadAllKBSharePointListsHeadingsInTreeview", "")

    End Sub

    ''' <summary>
    ''' Display form of a list name: each "(" becomes "- " and each ")" is dropped, so "Support
    ''' (EU)" becomes "Support - EU". No return type is declared, so it returns Object.
    ''' </summary>
    Function removeBrackets(ByVal str As String)
10:     On Error GoTo L0

20:     Dim ret As String = "'"
30:     ret = Replace(str, "(", "- ")
40:     ret = Replace(ret, ")", "")

50:     removeBrackets = ret
60:     Exit Function
L0:
70:     subGlobalErrorHandler(Err, Erl(), "KB.removeBrackets", "")

    End Function

    ''' <summary>
    ''' Appends counts to the headings below each root, walking exactly three levels. A level-three
    ''' node with children is a type heading and shows its child count. A level-three node without
    ''' children is an article directly under its category and counts as 1. The category shows the
    ''' sum: types holding 2 and 3 articles plus one loose article give "(6)" on the category and
    ''' "(2)" and "(3)" on the types. Level-two nodes without children, such as articles with a
    ''' blank category, get no count. Root counts are added in LoadAllArticlesToTreeview.
    ''' </summary>
    Private Sub PopulateHeadingsCount()
10:     On Error GoTo L0

20:     Dim nd As TreeNode = Nothing
30:     Dim ndSub As TreeNode = Nothing
40:     Dim ndSubSub As TreeNode = Nothing
50:     Dim intKBCount As Integer = 0

60:     If tvKB.Nodes.Count > 0 Then
70:         For Each nd In tvKB.Nodes
80:             If nd.Nodes.Count > 0 Then
90:                 For Each ndSub In nd.Nodes
100:                    intKBCount = 0
110:                    If ndSub.Nodes.Count > 0 Then
120:                        For Each ndSubSub In ndSub.Nodes
130:                            If ndSubSub.Nodes.Count > 0 Then
150:                                ndSubSub.NodeFont = New System.Drawing.Font(strGenericFont, 8.25, FontStyle.Bold)
160:                                ndSubSub.ForeColor = HeadingColor
140:                                ndSubSub.Text = ndSubSub.Text & " (" & ndSubSub.Nodes.Count & ")"
170:                                intKBCount = intKBCount + ndSubSub.Nodes.Count
180:                            Else
190:                                intKBCount = intKBCount + 1
200:                            End If
210:                        Next
220:                    Else
230:                        intKBCount = intKBCount + 1
240:                    End If
250:                    If ndSub.Nodes.Count > 0 Then
270:                        ndSub.NodeFont = New System.Drawing.Font(strGenericFont, 8.25, FontStyle.Bold)
280:                        ndSub.ForeColor = HeadingColor
260:                        ndSub.Text = ndSub.Text & " (" & intKBCount & ")"
290:                    End If
300:                Next
310:            End If
320:        Next
330:    End If

340:    Exit Sub
L0:
350:    subGlobalErrorHandler(Err, Erl(), "KB.PopulateHeadingsCount", "")

    End Sub

    ''' <summary>
    ''' Builds the category, type and article nodes under the root keyed strSelectedList in two
    ''' passes. The first pass walks every configured category and every value of
    ''' objProblemTypesAllList, adds articles whose trimmed category and type match, drops type and
    ''' category nodes left empty, and records placed IDs in col_del. Those IDs are then removed
    ''' from dicKBItems, so the second pass sees only the rest. When strCaseProblemCategory matches
    ''' a category with articles, that node turns blue; SearchKBsInList passes none.
    ''' </summary>
    Private Sub LoadAllArticlesToTreeview(ByVal strSelectedList As String, Optional ByVal strCaseProblemCategory As String = "", Optional ByVal strCaseProblemType As String = "")
10:     On Error GoTo L0

20:     Dim strCategory As String = ""
30:     Dim strType As String = ""
40:     Dim ndCategory As TreeNode = Nothing
50:     Dim ndType As TreeNode = Nothing
60:     Dim ndArticle As TreeNode = Nothing

        ' Where KBs exists with blank fields, then we need to add in a completely blank new section before KBs will appear in the heading

80:     Dim objAllTypes As cSingleList
90:     Dim objKB As cKB
        ' Looked up by key, so the bracket replacement and count suffix in the root's text do not
        ' affect the lookup.
        Dim ndRootParent As TreeNode = Nothing
100:    Dim col_del As New Collection
        Dim intKBCount As Integer = 0
        Dim strImageKey As String = ""

        ' Counted before the removal pass, so the root shows every article of the list, not just
        ' the leftovers.
        intKBCount = dicKBItems.Count

110:    If intKBCount > 0 Then

120:        ndRootParent = tvKB.Nodes(strSelectedList)

130:        If Not ndRootParent Is Nothing Then

                ' Only Text changes; Name stays the list key that later lookups and strListKey
                ' use.
                ndRootParent.Text = ndRootParent.Text & " (" & intKBCount & ")"

140:            For Each strCategory In objTeamSettings.dicProblemCategories.dicList.Keys

150:                ndCategory = ndRootParent.Nodes.Add(strCategory, strCategory, "category")
160:                ndCategory.Tag = "category"

170:                objAllTypes = objTeamSettings.objProblemTypesAllList

180:                For Each strType In objAllTypes.dicList.Values

190:                    ndType = ndCategory.Nodes.Add(strType, strType, "type")
200:                    ndType.Tag = "type"

210:                    For Each objKB In dicKBItems.Values

                            ' Articles with attachments get the "kb_attach" image key, all others
                            ' "kb".
                            If objKB.HasAttachments Then
                                strImageKey = "kb_attach"
                            Else
                                strImageKey = "kb"
                            End If

220:                        If Trim(objKB.ProblemCategory) = Trim(strCategory) And
                               Trim(objKB.ProblemType) = Trim(strType) Then

230:                            ndArticle = ndType.Nodes.Add(CStr(objKB.ID), "[KB " & objKB.ID & "] " & objKB.Subject, strImageKey)
240:                            ndArticle.Tag = CStr(objKB.ID)

250:                            col_del.Add(CStr(objKB.ID))

300:                        End If
310:                    Next

320:                    If ndCategory.Nodes(strType).Nodes.Count = 0 Then
330:                        ndCategory.Nodes.RemoveByKey(strType)
340:                    Else

350:                        If strCaseProblemCategory = strCategory Then
360:                            ndRootParent.Nodes.Item(strCaseProblemCategory).BackColor = Color.Blue
370:                        End If

380:                        ndRootParent.Nodes.Item(strCategory).Expand()
390:                    End If

400:                Next

410:                If ndRootParent.Nodes(strCategory).Nodes.Count = 0 Then
420:                    ndRootParent.Nodes.RemoveByKey(strCategory)
430:                End If

440:            Next

450:            If col_del.Count > 0 Then
460:                For Each item As Object In col_del
470:                    dicKBItems.Remove(item)
480:                Next
490:            End If

500:            For Each objKB In dicKBItems.Values

                    ' Second pass: a blank category puts the article straight under the root, and
                    ' an unknown category or type node is created on demand. A blank type puts the
                    ' article directly under its category.
                    If objKB.HasAttachments Then
                        strImageKey = "kb_attach"
                    Else
                        strImageKey = "kb"
                    End If

510:                If Trim(objKB.ProblemCategory) = "" Then

520:                    ndArticle = ndRootParent.Nodes.Add(CStr(objKB.ID), "[KB " & objKB.ID & "] " & objKB.Subject, strImageKey)
530:                    ndArticle.Tag = CStr(objKB.ID)

540:                Else
550:                    strCategory = Trim(objKB.ProblemCategory)
560:                    strType = Trim(objKB.ProblemType)

570:                    If Not ndRootParent.Nodes.ContainsKey(strCategory) Then

580:                        ndCategory = ndRootParent.Nodes.Add(strCategory, strCategory, "category")
590:                        ndCategory.Tag = "category"

600:                    Else
610:                        ndCategory = ndRootParent.Nodes(strCategory)

620:                    End If

630:                    If Not ndCategory Is Nothing Then

640:                        If strType <> "" Then

650:                            If Not ndCategory.Nodes.ContainsKey(strType) Then

660:                                ndType = ndCategory.Nodes.Add(strType, strType, "type")
670:                                ndType.Tag = "type"

680:                            Else
690:                                ndType = ndCategory.Nodes(strType)

700:                            End If

710:                            If Not ndType Is Nothing Then

720:                                ndArticle = ndType.Nodes.Add(CStr(objKB.ID), "[KB " & objKB.ID & "] " & objKB.Subject, strImageKey)
730:                                ndArticle.Tag = CStr(objKB.ID)

740:                            End If

750:                        Else
760:                            ndArticle = ndCategory.Nodes.Add(CStr(objKB.ID), "[KB " & objKB.ID & "] " & objKB.Subject, strImageKey)
770:                            ndArticle.Tag = CStr(objKB.ID)

780:                        End If

790:                    End If
800:                End If
810:            Next
820:        End If
830:    End If

840:    objKB = Nothing
850:    EndProgressDialog()

860:    Exit Sub
L0:
870:    Me.TopMost = False
880:    subGlobalErrorHandler(Err, Erl(), "KB.LoadAllArticlesToTreeview", "")

    End Sub


    ''' <summary>
    ''' Shows lblWarning only while send-directly is checked; Load also calls it to match the label
    ''' to the stored setting.
    ''' </summary>
    Private Sub chkSendDirectly_Click()

        If chkSendDirectly.Checked Then
            lblWarning.Visible = True
        Else
            lblWarning.Visible = False
        End If

    End Sub

    Private Sub chkSendDirectly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSendDirectly.CheckedChanged
        chkSendDirectly_Click()
    End Sub

    ''' <summary>
    ''' Accepts only when an article click has set SelectedID above 0. It then records
    ''' send-directly, sets DialogResult OK and hides, leaving the choice in the public fields.
    ''' After a heading click SelectedID is 0 and the warning asks for a selection.
    ''' </summary>
    Private Sub cmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsert.Click

        If SelectedID > 0 Then

            If chkSendDirectly.Checked Then
                blnSendDirectly = True
            Else
                blnSendDirectly = False
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()

        Else
            lblWarning.Text = LANG_SELECT_A_KB_TO_INSERT
            lblWarning.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Stores the current options, checked lists and window size whenever the form closes.
    ''' </summary>
    Private Sub frmSelectKB_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Call SaveUISettings()

        Me.Hide()

    End Sub

    ''' <summary>
    ''' Prepares the dialog: it detects the OS, loads stored UI settings, sets captions from the
    ''' LANG_ strings, and restores format, naming, send-directly and window size. Format 2 (HTML)
    ''' or 5 (URL) hides the attachment naming frame, as the option handlers do. A stored minimized
    ''' state becomes Normal, and the stored size is then skipped. On the check combo each
    ''' configured list is pre-checked if it was saved last time; on the plain combo the first list
    ''' is selected. With no configured lists, the combo, Search and Insert are disabled.
    ''' </summary>
    Private Sub frmSelectKB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

10:     On Error GoTo L0

20:     Me.TopMost = False

30:     pb.Visible = False

40:     Application.DoEvents()

50:     blnWin7 = IsWindows7OrEarlierOS()

60:     objUISettings = New cUISettings
70:     objUISettings.ReadSelectKBUIValues()

80:     Me.Text = LANG_SELECT_KB_TO_REPLY_EMAIL
90:     gbInsertKBAs.Text = LANG_INSERT_SELECTED_KB
100:    frameAttachmentNaming.Text = LANG_ATTACHMENT_NAMING
110:    chkSendDirectly.Text = LANG_SEND_REPLY_DIRECTLY
120:    lblWarning.Text = LANG_NO_COMPOSE_WINDOW
130:    cmdInsert.Text = LANG_INSERT
140:    cmdCancel.Text = LANG_CANCEL
150:    optID.Text = LANG_ARTICLE_ID
160:    optSubject.Text = LANG_ARTICLE_SUBJECT
170:    optBoth.Text = LANG_BOTH
180:    lblKeywords.Text = LANG_ENTER_KEYWORDS
190:    cbSearch.Text = LANG_SEARCH
200:    lblSelectKB.Text = LANG_SELECT_TO_INSERT

210:    With objUISettings

220:        chkSendDirectly.Checked = .SelectKB_SendDirectly
230:        intSelectedFormatEmbed = .SelectKB_SelectedFormat

240:        Select Case intSelectedFormatEmbed
                Case 0
250:                optDOC.Checked = True
                Case 1
270:                optMHT.Checked = True
                Case 2
290:                optHTML.Checked = True
                Case 3
310:                optPDF.Checked = True
                Case 4
330:                optXPS.Checked = True
                Case 5
350:                optURL.Checked = True
360:        End Select

370:        If intSelectedFormatEmbed = 2 Or intSelectedFormatEmbed = 5 Then
380:            frameAttachmentNaming.Visible = False
390:        Else
400:            frameAttachmentNaming.Visible = True
410:        End If

420:        Select Case .SelectKB_ArticleNaming
                Case 0
430:                optID.Checked = True
                Case 1
450:                optSubject.Checked = True
                Case 2
470:                optBoth.Checked = True
480:        End Select

490:        Me.WindowState = .SelectKB_WindowState

500:        If Me.WindowState = FormWindowState.Minimized Then
510:            Me.WindowState = FormWindowState.Normal
520:        Else
530:            Me.Width = .SelectKB_Width
540:            Me.Height = .SelectKB_Height
550:        End If

560:    End With

570:    Dim intOrderCount As Integer = 0
580:    Dim strCurSiteName As String = ""
590:    Dim blnIsChecked As Boolean = False

600:    If Not blnWin7 Then

610:        With cmbSharePointLists

620:            If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then

630:                For Each objList As cConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values

640:                    blnIsChecked = False
650:                    strCurSiteName = GetKeyFromConfiguredListObject(objList)

660:                    If objUISettings.SelectKB_SharePointLists.dicList.ContainsKey(strCurSiteName) Then
670:                        blnIsChecked = True
680:                    End If

690:                    .Items.Add(New CCBoxItem(strCurSiteName, intOrderCount), blnIsChecked)

700:                    intOrderCount = intOrderCount + 1

710:                Next

720:            End If

730:            .MaxDropDownItems = 20

740:            .DisplayMember = "Name"

750:            .ValueSeparator = ", "

760:            DisplayChosenSitesCaption()

770:            If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then

780:            Else
790:                .Enabled = False
800:                cbSearch.Enabled = False
810:                cmdInsert.Enabled = False
820:                lblWarning.Text = LANG_NO_CONFIGURED_LISTS
830:            End If

840:            .Visible = True
850:            cmbSharePointListsWIN7.Visible = False

860:        End With

870:    Else
880:        With cmbSharePointListsWIN7

890:            If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then

900:                For Each objList As cConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values

910:                    blnIsChecked = False
920:                    strCurSiteName = GetKeyFromConfiguredListObject(objList)

930:                    .Items.Add(strCurSiteName)

940:                Next

950:            End If

960:            .MaxDropDownItems = 20

970:            If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then

980:                .SelectedIndex = 0

990:            Else
1000:               .Enabled = False
1010:               cbSearch.Enabled = False
1020:               cmdInsert.Enabled = False
1030:               lblWarning.Text = LANG_NO_CONFIGURED_LISTS
1040:           End If

1050:           cmbSharePointLists.Visible = False

1060:           .Visible = True

1070:       End With

1080:   End If

1090:   chkSendDirectly_Click()

1110:   Exit Sub

L0:

1120:   Me.TopMost = False
1130:   subGlobalErrorHandler(Err, Erl(), "fSelectKB.Load", "")

    End Sub

    ''' <summary>
    ''' Collects the checked list names into a cSingleList with each name as both key and value,
    ''' skipping duplicate names; the list is empty when nothing is checked. SaveUISettings stores
    ''' it so Load can re-check those lists.
    ''' </summary>
    Private Function GetCheckedSites() As cSingleList

10:     On Error GoTo L0

20:     Dim objSites As New cSingleList

30:     If cmbSharePointLists.CheckedItems.Count > 0 Then
40:         For Each Itm As CCBoxItem In cmbSharePointLists.CheckedItems
50:             If Not objSites.dicList.ContainsKey(Itm.Name) Then
60:                 objSites.dicList.Add(Itm.Name, Itm.Name)
70:             End If
80:         Next
90:     End If

100:    GetCheckedSites = objSites
110:    Exit Function

L0:

120:    subGlobalErrorHandler(Err, Erl(), "Search.GetCheckedSites", "")

    End Function

    ''' <summary>
    ''' Mirrors frmSelectKB_Load by turning the option buttons back into the same 0-5 format and 0-2
    ''' naming indexes; if no format option is checked, 0 is stored. The local
    ''' intSelectedFormatEmbed leaves the public field untouched. Checked lists are saved only for
    ''' the check combo. A minimized state is not saved, and size is saved only in Normal state, so
    ''' a maximized window does not overwrite the normal size.
    ''' </summary>
    Private Sub SaveUISettings()
10:     On Error GoTo L0

20:     Dim intSelectedFormatEmbed As Integer

30:     With objUISettings

40:         .SelectKB_SendDirectly = chkSendDirectly.Checked

50:         If optDOC.Checked Then
60:             intSelectedFormatEmbed = 0
70:         ElseIf optMHT.Checked Then
80:             intSelectedFormatEmbed = 1
90:         ElseIf optHTML.Checked Then
100:            intSelectedFormatEmbed = 2
110:        ElseIf optPDF.Checked Then
120:            intSelectedFormatEmbed = 3
130:        ElseIf optXPS.Checked Then
140:            intSelectedFormatEmbed = 4
150:        ElseIf optURL.Checked Then
160:            intSelectedFormatEmbed = 5
170:        End If
180:        .SelectKB_SelectedFormat = intSelectedFormatEmbed
190:        If optID.Checked Then
200:            intSelectedNamingScheme = 0
210:        ElseIf optSubject.Checked Then
220:            intSelectedNamingScheme = 1
230:        ElseIf optBoth.Enabled Then
240:            intSelectedNamingScheme = 2
250:        End If
260:        .SelectKB_ArticleNaming = intSelectedNamingScheme
270:        If Not blnWin7 Then
280:            .SelectKB_SharePointLists = GetCheckedSites()
290:        End If

310:        If Me.WindowState <> FormWindowState.Minimized Then
320:            .SelectKB_WindowState = Me.WindowState
330:        End If

340:        If Me.WindowState = FormWindowState.Normal Then

350:            .SelectKB_Width = Me.Width
360:            .SelectKB_Height = Me.Height

370:        End If

380:    End With

        ' Persists the values assigned above, so it must stay after all of them.
        mVariables.objUISettings.SaveSelectKBUIValues()

390:    Exit Sub
L0:

400:    Me.TopMost = False
410:    subGlobalErrorHandler(Err, Erl(), "SelectKB.SaveUISettings", "")

    End Sub


    ''' <summary>
    ''' Each format option writes its own index into intSelectedFormatEmbed; only the HTML (2) and
    ''' URL (5) handlers end with the naming frame hidden.
    ''' </summary>
    Private Sub optDOC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDOC.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 0
        If intSelectedFormatEmbed = 2 Then
            frameAttachmentNaming.Visible = False
        End If

    End Sub

    Private Sub optMHT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMHT.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 1
        If intSelectedFormatEmbed = 2 Then
            frameAttachmentNaming.Visible = False
        End If

    End Sub

    Private Sub optHTML_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optHTML.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 2
        If intSelectedFormatEmbed = 2 Then
            frameAttachmentNaming.Visible = False
        End If

    End Sub

    Private Sub optPDF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPDF.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 3
        If intSelectedFormatEmbed = 2 Then
            frameAttachmentNaming.Visible = False
        End If

    End Sub

    Private Sub optXPS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optXPS.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 4
        If intSelectedFormatEmbed = 2 Then
            frameAttachmentNaming.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' The node's Tag gives its kind: "category", "type" and "parent" are headings and reset
    ''' SelectedID to 0, and any other Tag is an article ID. For an article, KBSubject is the text
    ''' without its prefix, so "[KB 42] Reset password" gives "Reset password", and strListKey is
    ''' the Name of its root.
    ''' </summary>
    Private Sub tvKB_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvKB.NodeMouseClick

10:     On Error GoTo L0

20:     If e.Node.Tag = "category" Then
            SelectedID = 0
30:         e.Node.SelectedImageKey = e.Node.ImageKey
40:     ElseIf e.Node.Tag = "type" Then
            SelectedID = 0
50:         e.Node.SelectedImageKey = e.Node.ImageKey
60:     ElseIf e.Node.Tag = "parent" Then
            SelectedID = 0
70:         e.Node.SelectedImageKey = "parent"
80:     Else
            SelectedID = fncNZ(e.Node.Tag, vbInteger)
90:         e.Node.SelectedImageKey = e.Node.ImageKey
100:        KBSubject = Replace(e.Node.Text, "[KB " & SelectedID & "] ", "")

110:        Dim strListKey As String = ""
120:        strListKey = GetChosenConfiguredListKeyFromChosenKBNode(e.Node)
130:        Me.strListKey = strListKey

140:    End If

150:    Exit Sub
L0:

160:    Me.TopMost = False
170:    subGlobalErrorHandler(Err, Erl(), "TicketForm.tvKB_NodeMouseClick", "")

    End Sub

    ''' <summary>
    ''' Walks up from an article to its root node and returns that node's Name, the raw list name
    ''' used as key. An article can sit one, two or three levels deep, under the root, a category or
    ''' a type. The walk stops where Parent is Nothing, so each depth reaches the same root. For a
    ''' root node itself, RootParentNode stays Nothing and "" is returned.
    ''' </summary>
    Function GetChosenConfiguredListKeyFromChosenKBNode(ByVal KBArticleNode As TreeNode) As String

10:     On Error GoTo L1

20:     Dim RootParentNode As TreeNode = Nothing
30:     Dim ndParentTypeLevel As TreeNode = Nothing
40:     Dim ndProblemTypeLevel As TreeNode = Nothing
50:     Dim strRealSite As String = ""

60:     On Error Resume Next
70:     ndProblemTypeLevel = KBArticleNode.Parent
80:     If Not ndProblemTypeLevel Is Nothing Then

90:         ndParentTypeLevel = ndProblemTypeLevel.Parent
100:        If Not ndParentTypeLevel Is Nothing Then

110:            RootParentNode = ndParentTypeLevel.Parent

120:            If RootParentNode Is Nothing Then
130:                RootParentNode = ndParentTypeLevel
140:            End If
150:        Else

160:            RootParentNode = ndProblemTypeLevel

170:        End If

180:    End If

        Err.Clear()
190:    If Not RootParentNode Is Nothing Then

200:        strRealSite = RootParentNode.Name

210:    End If

220:    GetChosenConfiguredListKeyFromChosenKBNode = strRealSite

230:    Exit Function
L1:
240:    subGlobalErrorHandler(Err, Erl(), "TicketForm.GetRootParentNode", "")

    End Function

    ''' <summary>
    ''' Returns the text up to and including the first backslash, passed through fncClearEndSlash;
    ''' without a backslash the input comes back unchanged. For "SiteA\Docs\KB" the cut is "SiteA\".
    ''' Errors are swallowed by Resume Next.
    ''' </summary>
    Function GetRootPath(ByVal strRawSite As String) As String

20:     On Error Resume Next

40:     Dim strSPSite As String = strRawSite

50:     Dim intFoundPosition As Integer = InStr(strSPSite, "\")

60:     If intFoundPosition > 0 Then
70:         strSPSite = fncClearEndSlash(Strings.Left(strSPSite, intFoundPosition))
80:     End If

90:     GetRootPath = strSPSite

100:    Err.Clear()

    End Function

    ''' <summary>
    ''' Cuts strFolderPath just after the last backslash found in its fncClearEndSlash form, so
    ''' "C:\Temp\KB" gives "C:\Temp\". With no backslash InStrRev returns 0 and the result is "".
    ''' </summary>
    Function GetParentFolderFromChildFolderPath(ByVal strFolderPath As String) As String

        Dim strTempFolder As String = fncClearEndSlash(strFolderPath)
        Dim intLastFoundSlash As Long = InStrRev(strTempFolder, "\")

        strTempFolder = Strings.Left(strFolderPath, intLastFoundSlash)
        GetParentFolderFromChildFolderPath = strTempFolder

    End Function

    ''' <summary>
    ''' Sets DialogResult None rather than OK, so only cmdInsert marks an accepted choice.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.DialogResult = Windows.Forms.DialogResult.None
        Me.Hide()

    End Sub

    Private Sub optURL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optURL.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 5
        If intSelectedFormatEmbed = 5 Then
            frameAttachmentNaming.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Keeps the form at least 700 by 500; ResizeEnd fires once when the user stops dragging.
    ''' </summary>
    Private Sub frmSelectKB_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

10:     On Error Resume Next

20:     If Me.Width < 700 Then Me.Width = 700

30:     If Me.Height < 500 Then Me.Height = 500

40:     Err.Clear()

    End Sub

    Private Sub cbSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSearch.Click
        Search()
    End Sub

    ''' <summary>
    ''' TimeSearchAction disables the timer first, so each search click produces a single run.
    ''' </summary>
    Private Sub TimerSearch_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSearch.Tick
        TimeSearchAction()
    End Sub

    ''' <summary>
    ''' Refreshes the caption once the user has finished changing checks in the drop-down.
    ''' </summary>
    Private Sub cmbSharePointLists_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSharePointLists.DropDownClosed
        DisplayChosenSitesCaption()
    End Sub

    ''' <summary>
    ''' Shows a single checked list by name, several as a count (three checked give "3 SharePoint
    ''' Lists Chosen"), and the choose prompt when none are checked. The plain combo is left
    ''' untouched.
    ''' </summary>
    Private Sub DisplayChosenSitesCaption()
10:     On Error GoTo L0

        ' need this otherwise the checkcombo control gets lost beneath the form
20:     Me.TopMost = True

30:     If Not blnWin7 Then
40:         If cmbSharePointLists.CheckedItems.Count > 0 Then
50:             If cmbSharePointLists.CheckedItems.Count = 1 Then
60:                 cmbSharePointLists.Text = cmbSharePointLists.CheckedItems(0).Name
70:             Else
80:                 cmbSharePointLists.Text = cmbSharePointLists.CheckedItems.Count & " SharePoint Lists Chosen"
90:             End If
100:        Else
110:            cmbSharePointLists.Text = LANG_CHOOSE_A_LIST
120:        End If
130:    End If

140:    Me.TopMost = False

150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err, Erl(), "Search.DisplayChosenSitesCaption", "")

    End Sub

    ''' <summary>
    ''' Highlights nodes whose text contains the keywords, and does nothing on an empty tree. Blank
    ''' input clears the highlights and expands everything. One or two characters after Trim only
    ''' show a red hint, and only when blnShowError is True: KeyUp keeps it on and TimeSearchAction
    ''' turns it off. Three or more characters reset all colors, then count matches under every
    ''' root, headings included.
    ''' </summary>
    Public Sub SearchFF(Optional blnShowError As Boolean = True)
10:     On Error GoTo L0

20:     If tvKB.Nodes.Count = 0 Then Exit Sub

        Dim nd As TreeNode

30:     If Trim(tbKeywords.Text) = "" Then
40:         If tvKB.Nodes.Count > 0 Then
                lblSelectKB.Text = LANG_SELECT_TO_INSERT

50:             For Each nd In tvKB.Nodes
60:                 ResetBackColorNodes(nd)
70:                 nd.ExpandAll()
80:             Next
90:         End If

100:        Exit Sub
110:    End If

120:    If Len(Trim(tbKeywords.Text)) <= 2 Then
130:        If blnShowError Then
140:            lblSelectKB.Text = LANG_SELECT_TO_INSERT & " ------ (Enter at least 3 characters or more to search)"
150:            lblSelectKB.ForeColor = Color.Red
160:        End If
170:        Exit Sub
180:    End If

190:    If tvKB.Nodes.Count > 0 Then

200:        For Each nd In tvKB.Nodes
210:            ResetBackColorNodes(nd)
220:        Next

230:        Dim intResults As Integer = 0

240:        For Each nd In tvKB.Nodes

250:            Dim s As Integer = SearchTree(nd, tbKeywords.Text)

280:            intResults = intResults + s

290:        Next

300:        lblSelectKB.Text = LANG_SELECT_TO_INSERT & " ------ (" & LANG_SEARCH_RESULTS & " : " & intResults & " - Highlighted in red)"
            lblSelectKB.ForeColor = Color.Green

310:    End If

320:    nd = Nothing

330:    Exit Sub

L0:
340:    subGlobalErrorHandler(Err, Erl(), "fSelectKB.cbSearch_Click", "")

    End Sub

    ''' <summary>
    ''' Recursive, case-insensitive substring search. A matching node is counted and tinted; a
    ''' matching leaf expands its parent and grandparent, and a matching heading expands itself. The
    ''' result adds the descendants' matches, so "mail" against a category "Mail (2)" holding two
    ''' matching articles returns 3. After the leaf branch's Resume Next, later errors in the same
    ''' call are skipped as well.
    ''' </summary>
    Function SearchTree(ByVal root As TreeNode, ByVal text As String) As Integer
10:     On Error GoTo L1

20:     Dim i As Integer = 0

30:     If root.Text.ToUpper.Contains(text.ToUpper) Then
40:         i += 1
50:         root.BackColor = Color.MistyRose
60:         If root.Nodes.Count = 0 Then
70:             On Error Resume Next
80:             root.Parent.Expand()
90:             root.Parent.Parent.Expand()
100:            Err.Clear()
110:        Else
120:            root.Expand()
130:        End If

140:    End If

150:    For Each n As TreeNode In root.Nodes
            Dim find As Integer = SearchTree(n, text)
            i += find
200:    Next

210:    SearchTree = i

220:    Exit Function

L1:
230:    subGlobalErrorHandler(Err, Erl(), "fSelectKB.SearchTree", "")

    End Function

    ''' <summary>
    ''' Sets the node and all its descendants back to white, removing earlier search tints.
    ''' </summary>
    Private Sub ResetBackColorNodes(ByVal n As TreeNode)

10:     On Error GoTo L0

20:     n.BackColor = Color.White

30:     For Each node As TreeNode In n.Nodes
40:         ResetBackColorNodes(node)
50:     Next

60:     Exit Sub

L0:
70:     subGlobalErrorHandler(Err, Erl(), "fSelectKB.ResetBackColorNodes", "")

    End Sub

    ''' <summary>
    ''' Runs on every key release, so highlights follow the typing, and input that is too short
    ''' shows the hint.
    ''' </summary>
    Private Sub tbKeywords_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbKeywords.KeyUp
        SearchFF()
    End Sub

End Class
