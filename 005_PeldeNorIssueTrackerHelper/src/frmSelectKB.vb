''' <summary>
''' A dialog that fetches knowledge-base articles from a SharePoint list, shows them in a tree
''' grouped by problem category and type, and lets the user search, pick one article and choose an
''' insert format and attachment naming. Load restores saved UI choices and starts a timer, and the
''' timer tick runs the fetch. The fetch calls FromSharePointListItem for each list item to fill
''' dicList, then LoadAllArticlesToTreeview to build the tree, then PopulateHeadingsCount to label
''' and prune headings. A node click records SelectedID, KBSubject and objKB, and Insert accepts
''' only a nonzero SelectedID. Closing saves the UI choices, and the form hides rather than
''' disposing, so callers can still read the public fields.
''' </summary>
Public Class frmSelectKB
    ''' <summary>
    ''' Text of the clicked article node with its "[KB n] " prefix removed, so only the subject is
    ''' left.
    ''' </summary>
    Public KBSubject As String = ""
    ''' <summary>
    ''' Insert format code: 0 DOC, 1 MHT, 2 HTML, 3 PDF, 4 XPS, 5 URL. Load, SaveUISettings and the
    ''' option handlers all use these same numbers.
    ''' </summary>
    Public intSelectedFormatEmbed As Integer
    ''' <summary>
    ''' Naming code: 0 article ID, 1 subject, 2 both. It is only assigned in SaveUISettings, when
    ''' the form closes.
    ''' </summary>
    Public intSelectedNamingScheme As Integer
    Dim strTempPreviewPath As String
    ''' <summary>
    ''' Articles keyed by their ID, filled by FromSharePointListItem. The first pass of
    ''' LoadAllArticlesToTreeview removes every article it places, so only unplaced ones stay in the
    ''' dictionary.
    ''' </summary>
    Dim dicList As New Dictionary(Of String, cKB)
    ''' <summary>
    ''' Zero means no article is selected. It is set only by clicks on tree nodes.
    ''' </summary>
    Public SelectedID As Integer = 0
    ''' <summary>
    ''' Holds only the ID and subject of the clicked article, and is cleared by Cancel.
    ''' </summary>
    Public objKB As cKB

    ''' <summary>
    ''' Font family used when PopulateHeadingsCount bolds heading nodes.
    ''' </summary>
    Const strGenericFont As String = "Microsoft Sans Serif"

    Dim HeadingColor As Color = System.Drawing.Color.Black

    ''' <summary>
    ''' Fetches ID, attachment flag, subject, category and type for every article and rebuilds the
    ''' tree. The tree is cleared only after a connection is obtained, and it is rebuilt only when
    ''' the fetch reports the end of the collection.
    ''' </summary>
    Private Sub RetreiveAllKBsFromSharePointList()
10:     On Error GoTo L0

20:     Dim arrColumns As New List(Of String)
30:     Dim objListItem As Microsoft.SharePoint.Client.ListItem
40:     Dim col As List(Of Microsoft.SharePoint.Client.ListItem) = Nothing
50:     Dim objSharepoint As cSharePointConnection = Nothing

60:     objSharepoint = ConnectToSharePointListCommonCode(OperationMode.KBMode, False)
        ' With no connection the method returns before touching the tree, so any earlier contents
        ' stay visible.
        If objSharepoint Is Nothing Then Exit Sub

70:     Dim strSearchField As String = ""
80:     Dim strSearchText As String = ""
90:     Dim strQuery As String = ""
        ' Both flags are handed to GetListItems2. Only boolEndOfCollection is tested afterwards.
        Dim boolEndOfCollection As Boolean
        Dim boolFound As Boolean

100:    Me.lblWarning.Visible = False

110:    tvKB.Nodes.Clear()
120:    arrColumns.Add("ID")
130:    arrColumns.Add("Attachments")
140:    arrColumns.Add(GetSharePointFieldNameKB("Subject"))
150:    arrColumns.Add(GetSharePointFieldNameKB("ProblemCategory"))
160:    arrColumns.Add(GetSharePointFieldNameKB("ProblemType"))

170:    Me.lblWarning.Text = LANG_PLEASE_WAIT_RETRIEVING

180:    If objSharepoint.ServerPath <> "" Then
190:        col = objSharepoint.GetListItems2(arrColumns, strQuery, boolEndOfCollection, boolFound, False)
200:        If boolEndOfCollection Then
210:            If col IsNot Nothing Then
220:                If col.Count > 0 Then
230:                    objListItem = Nothing

260:                    For Each objListItem In col
                            ' Each item either adds to dicList or is skipped. The tree is built
                            ' once, after the loop.
                            Call FromSharePointListItem(objListItem)
270:                    Next
300:                End If
310:            End If
320:            LoadAllArticlesToTreeview()
330:            PopulateHeadingsCount()
340:            tvKB.ExpandAll()
350:        End If
360:    End If

370:    Exit Sub
' Errors from the connection, the query or the tree building all end up in the global handler with
' this method's name.
L0:
380:    Me.TopMost = False
390:    Call subGlobalErrorHandler(Err, Erl, "KB.RetreiveAllKBsFromSharePointList", "")
    End Sub

    ''' <summary>
    ''' Turns one list item into a cKB and stores it in dicList. fncNZ converts each field value to
    ''' the requested type. Items with an ID of 0 or less, or an empty subject, are dropped. If an
    ''' ID appears twice, the first item read is kept.
    ''' </summary>
    Private Sub FromSharePointListItem(ByVal objListItem As Microsoft.SharePoint.Client.ListItem)
10:     On Error GoTo L0

20:     Dim intID As Integer = 0
30:     Dim strSubject As String = ""
40:     Dim strProblemCategory As String = ""
50:     Dim strProblemType As String = ""
        Dim blnHasAttachments As Boolean

        'get typical fields
60:     intID = fncNZ(objListItem.FieldValues("ID"), VariantType.Integer)
70:     strSubject = fncNZ(objListItem.FieldValues(GetSharePointFieldNameKB("Subject")), VariantType.String)
80:     strProblemCategory = fncNZ(objListItem.FieldValues(GetSharePointFieldNameKB("ProblemCategory")), VariantType.String)
90:     strProblemType = fncNZ(objListItem.FieldValues(GetSharePointFieldNameKB("ProblemType")), VariantType.String)
        ' The attachment flag later chooses the "kb_attach" icon over "kb".
        blnHasAttachments = fncNZ(objListItem.FieldValues("Attachments"), VariantType.Boolean)

100:    If intID > 0 And strSubject <> "" Then

110:        Dim objKB As New cKB

120:        With objKB
130:            .ID = intID
140:            .Subject = strSubject
150:            .ProblemCategory = strProblemCategory
160:            .ProblemType = strProblemType
                ' This local objKB shadows the form's public objKB field, so building articles
                ' here never changes the user's selection.
                .HasAttachments = blnHasAttachments
170:        End With

180:        If dicList.ContainsKey(objKB.ID) = False Then
190:            dicList.Add(objKB.ID, objKB)
200:        End If

            ' Only the local reference is cleared. The object stays alive inside dicList.
            objKB = Nothing
210:    End If

220:    Exit Sub
L0:
        ' TopMost is dropped before the global error handler runs.
        Me.TopMost = False
230:    Call subGlobalErrorHandler(Err, Erl, "KB.FromSharePointListItem", "")

    End Sub

    ''' <summary>
    ''' Builds the tree in two passes. Pass one creates a node for every category in the team
    ''' settings and, under it, every type in the all-types list. Articles whose trimmed category
    ''' and type match are attached there, and type nodes left empty are removed. The IDs attached
    ''' in pass one are then removed from dicList. Pass two places the remaining articles: those
    ''' with no category go to the root, and otherwise a category or type node is created as needed.
    ''' For example, an article in category Network with a type VPN that is missing from the list of
    ''' all types is skipped in pass one. In pass two it gets a new VPN node under Network. Empty
    ''' category nodes survive this method, and PopulateHeadingsCount removes them.
    ''' </summary>
    Private Sub LoadAllArticlesToTreeview()
10:     On Error GoTo L0


20:     Dim strProblemCategory As String = ""
30:     Dim strProblemType As String = ""
40:     Dim objTreeCategories As TreeNode = Nothing
50:     Dim objTreeTypes As TreeNode = Nothing
60:     Dim objTreeArticle As TreeNode = Nothing

70:     Dim objListCategory As cSingleList
80:     Dim objItemType As cKB
90:     Dim col As New Collection
100:    Dim objItemCategory As cHourlyRate
110:    Dim intCountItems As Integer = 0
120:    Dim strImageKey As String = ""

130:    intCountItems = dicList.Count
140:    If intCountItems > 0 Then
150:        For Each objItemCategory In objTeamSettings.dicProblemCategories.dicList.Values
160:            strProblemCategory = objItemCategory.Name
170:            If strProblemCategory <> "" Then
180:                objTreeCategories = tvKB.Nodes.Add(strProblemCategory, strProblemCategory, "category")
190:                objTreeCategories.Tag = "category"
200:                objListCategory = objTeamSettings.objProblemTypesAllList
210:                For Each strProblemType In objListCategory.dicList.Values
220:                    objTreeTypes = objTreeCategories.Nodes.Add(strProblemType, strProblemType, "type")
230:                    objTreeTypes.Tag = "type"
240:                    For Each objItemType In dicList.Values
250:                        If Trim(objItemType.ProblemCategory) = Trim(strProblemCategory) And Trim(objItemType.ProblemType) = Trim(strProblemType) Then
260:                            If objItemType.HasAttachments = True Then
270:                                strImageKey = "kb_attach"
280:                            Else
290:                                strImageKey = "kb"
300:                            End If
310:                            objTreeArticle = objTreeTypes.Nodes.Add(CStr(objItemType.ID), "[KB " & objItemType.ID & "] " & objItemType.Subject, strImageKey)
320:                            objTreeArticle.Tag = CStr(objItemType.ID)
330:                            col.Add(CStr(objItemType.ID))
340:                        End If
350:                    Next
360:                    If objTreeCategories.Nodes(strProblemType).Nodes.Count = 0 Then
370:                        objTreeCategories.Nodes.RemoveByKey(strProblemType)
380:                    End If
390:                Next
400:            End If
410:        Next

420:        If col.Count > 0 Then
430:            For Each it2 In col
440:                dicList.Remove(it2)
450:            Next
460:        End If

470:        For Each objItemType In dicList.Values
480:            If objItemType.HasAttachments = True Then
490:                strImageKey = "kb_attach"
500:            Else
510:                strImageKey = "kb"
520:            End If

530:            If Trim(objItemType.ProblemCategory) = "" Then
540:                objTreeArticle = tvKB.Nodes.Add(CStr(objItemType.ID), "[KB " & objItemType.ID & "] " & objItemType.Subject, strImageKey)
550:                objTreeArticle.Tag = CStr(objItemType.ID)
560:            Else
570:                strProblemCategory = Trim(objItemType.ProblemCategory)
580:                strProblemType = Trim(objItemType.ProblemType)
590:                If tvKB.Nodes.ContainsKey(strProblemCategory) = False Then
600:                    objTreeCategories = tvKB.Nodes.Add(strProblemCategory, strProblemCategory, "category")
610:                    objTreeCategories.Tag = "category"
620:                Else
630:                    objTreeCategories = tvKB.Nodes(strProblemCategory)
640:                End If

650:                If objTreeCategories IsNot Nothing Then
660:                    If strProblemType <> "" Then
670:                        If objTreeCategories.Nodes.ContainsKey(strProblemType) = False Then
680:                            objTreeTypes = objTreeCategories.Nodes.Add(strProblemType, strProblemType, "type")
690:                            objTreeTypes.Tag = "type"
700:                        Else
710:                            objTreeTypes = objTreeCategories.Nodes(strProblemType)
720:                        End If

730:                        If objTreeTypes IsNot Nothing Then
740:                            objTreeArticle = objTreeTypes.Nodes.Add(CStr(objItemType.ID), "[KB " & objItemType.ID & "] " & objItemType.Subject, strImageKey)
750:                            objTreeArticle.Tag = CStr(objItemType.ID)

760:                        End If
770:                    Else
780:                        objTreeArticle = objTreeCategories.Nodes.Add(CStr(objItemType.ID), "[KB " & objItemType.ID & "] " & objItemType.Subject, strImageKey)
790:                        objTreeArticle.Tag = CStr(objItemType.ID)

800:                    End If
810:                End If
820:            End If
830:        Next
840:    End If


850:    objItemType = Nothing

860:    Call EndProgressDialog()

870:    Exit Sub
' The progress dialog is closed at the end of the normal path.
L0:
880:    Me.TopMost = False
890:    Call subGlobalErrorHandler(Err, Erl, "KB.LoadAllArticlesToTreeview", "")

    End Sub

    ''' <summary>
    ''' Appends counts to headings, bolds them and removes categories that have no children. A type
    ''' node shows its article count. A category adds up its types' counts and counts 1 for each
    ''' article sitting directly under it. For example, types with 3 and 2 articles plus one direct
    ''' article give "Network (6)". Leaf nodes at the root are not touched.
    ''' </summary>
    Private Sub PopulateHeadingsCount()
10:     On Error GoTo L0

20:     Dim objTreeCategories As TreeNode = Nothing
30:     Dim objTreeTypes As TreeNode = Nothing
40:     Dim intCount As Integer = 0
50:     Dim col As New Collection

60:     If tvKB.Nodes.Count > 0 Then
70:         For Each objTreeCategories In tvKB.Nodes
80:             intCount = 0
90:             If objTreeCategories.Nodes.Count > 0 Then
100:                For Each objTreeTypes In objTreeCategories.Nodes
110:                    If objTreeTypes.Nodes.Count > 0 Then
130:                        objTreeTypes.NodeFont = New Font(strGenericFont, 8.25, FontStyle.Bold)
140:                        objTreeTypes.ForeColor = HeadingColor
120:                        objTreeTypes.Text = objTreeTypes.Text & " (" & objTreeTypes.Nodes.Count & ")"
150:                        intCount += objTreeTypes.Nodes.Count
160:                    Else
170:                        intCount += 1
180:                    End If
190:                Next
200:            ElseIf objTreeCategories.Tag = "category" Then
                    ' Categories without articles are only collected here (an article with no
                    ' category sits at the root and stays). Removing them inside the For Each over
                    ' tvKB.Nodes would change the collection being enumerated.
                    col.Add(objTreeCategories.Name)
220:            End If

230:            If objTreeCategories.Nodes.Count > 0 Then
250:                objTreeCategories.NodeFont = New Font(strGenericFont, 8.25, FontStyle.Bold)
260:                objTreeCategories.ForeColor = HeadingColor
240:                objTreeCategories.Text = objTreeCategories.Text & " (" & intCount & ")"
270:            End If

280:        Next

290:        If col.Count > 0 Then
300:            For Each o In col

310:                If tvKB.Nodes.ContainsKey(o) Then tvKB.Nodes.RemoveByKey(o)
320:            Next
330:        End If

340:    End If

350:    Exit Sub
' Errors while labelling or removing headings go to the global handler.
L0:
360:    Call subGlobalErrorHandler(Err, Erl, "KB.PopulateHeadingsCount", "")

    End Sub

    ''' <summary>
    ''' Accepts the dialog only once an article node has been clicked. Heading nodes reset
    ''' SelectedID to 0, so they can't be inserted.
    ''' </summary>
    Private Sub cmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsert.Click
        If SelectedID > 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            ' The form is hidden, not closed, so the caller can still read SelectedID, KBSubject,
            ' objKB and the format fields.
            Me.Hide()
        Else
            ' Without a selection, the warning label shows the prompt and the dialog stays open.
            lblWarning.Text = LANG_SELECT_A_KB_TO_INSERT
            lblWarning.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' The settings are saved before the form goes away. The close itself is not cancelled.
    ''' </summary>
    Private Sub frmSelectKB_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Call SaveUISettings()

        Me.Hide()
    End Sub

    ''' <summary>
    ''' Restores saved choices and localized captions, then hands the SharePoint fetch to
    ''' timerLoadKBs. The fetch therefore runs after Load has returned, and DoEvents lets the
    ''' progress bar paint first.
    ''' </summary>
    Private Sub frmSelectKB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
10:     On Error GoTo L0

20:     Me.TopMost = False

30:     pb.Visible = True
40:     Application.DoEvents()

        'read UI values of UI
50:     objUISettings = New cUISettings
60:     objUISettings.ReadSelectKBUIValues()

        'buttons

70:     Me.Text = LANG_SELECT_KB_TO_REPLY_EMAIL
80:     gbInsertKBAs.Text = LANG_INSERT_SELECTED_KB
90:     frameAttachmentNaming.Text = LANG_ATTACHMENT_NAMING

110:    lblWarning.Text = LANG_NO_COMPOSE_WINDOW
120:    cmdInsert.Text = LANG_INSERT
130:    cmdCancel.Text = LANG_CANCEL

140:    optID.Text = LANG_ARTICLE_ID
150:    optSubject.Text = LANG_ARTICLE_SUBJECT
160:    optBoth.Text = LANG_BOTH
170:    lblKeywords.Text = LANG_ENTER_KEYWORDS
180:    cbSearch.Text = LANG_SEARCH
190:    lblSelectKB.Text = LANG_SELECT_TO_INSERT

200:    With objUISettings

            'selected format to embed KB
310:        intSelectedFormatEmbed = .SelectKB_SelectedFormat

320:        Select Case intSelectedFormatEmbed
                ' Maps the stored code to a format option. A value outside 0 to 5 checks none of
                ' them and leaves the options as the designer set them.
                Case 0
330:                optDOC.Checked = True
340:            Case 1
350:                optMHT.Checked = True
360:            Case 2
370:                optHTML.Checked = True
380:            Case 3
390:                optPDF.Checked = True
400:            Case 4
410:                optXPS.Checked = True
420:            Case 5
430:                optURL.Checked = True
440:        End Select
450:        If intSelectedFormatEmbed = 2 Or intSelectedFormatEmbed = 5 Then
460:            frameAttachmentNaming.Visible = False
470:        Else
480:            frameAttachmentNaming.Visible = True
490:        End If

500:        Select Case .SelectKB_ArticleNaming
                ' 0 checks the ID option, 1 the subject option and 2 both. Any other stored value
                ' leaves the options unchanged.
                Case 0
510:                optID.Checked = True
520:            Case 1
530:                optSubject.Checked = True
540:            Case 2
550:                optBoth.Checked = True
560:        End Select

570:        Me.WindowState = .SelectKB_WindowState
580:        If WindowState = 1 Then
590:            Me.WindowState = System.Windows.Forms.FormWindowState.Normal
600:        Else
610:            Me.Width = .SelectKB_Width
620:            Me.Height = .SelectKB_Height
630:        End If

660:    End With
        'populate the kb

680:    timerLoadKBs.Enabled = True
690:    Exit Sub
' Errors while reading settings or setting captions stop Load here, before the timer is enabled,
' so no articles are fetched.
L0:
700:    Me.TopMost = False
710:    Call subGlobalErrorHandler(Err, Erl, "fSelectKB.Load", "")
    End Sub

    ''' <summary>
    ''' Runs the fetch once. The timer is switched off first so a slow fetch can't be started again
    ''' by a later tick.
    ''' </summary>
    Private Sub timerLoadKBs_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerLoadKBs.Tick
10:     On Error GoTo L0

20:     Me.timerLoadKBs.Enabled = False

30:     RetreiveAllKBsFromSharePointList()

40:     pb.Visible = False

70:     Exit Sub
' The progress bar is hidden on the normal path.
L0:
80:     Me.TopMost = False
90:     Call subGlobalErrorHandler(Err, Erl, "fSelectKB.timerLoadKBs_Tick", "")
    End Sub

    ''' <summary>
    ''' Writes the dialog's current choices back into objUISettings using the same codes Load reads.
    ''' If no format option is checked, code 0 (DOC) is saved. A minimized state is never stored,
    ''' and the size is stored only in the Normal state, so a maximized window doesn't overwrite the
    ''' remembered normal size.
    ''' </summary>
    Private Sub SaveUISettings()
10:     On Error GoTo L0

20:     Dim intFormatID As Integer

30:     With objUISettings
            'selected format to embed KB
80:         If optDOC.Checked = True Then
90:             intFormatID = 0
100:        ElseIf optMHT.Checked = True Then
110:            intFormatID = 1
120:        ElseIf optHTML.Checked = True Then
130:            intFormatID = 2
140:        ElseIf optPDF.Checked = True Then
150:            intFormatID = 3
160:        ElseIf optXPS.Checked = True Then
170:            intFormatID = 4
180:        ElseIf optURL.Checked = True Then
190:            intFormatID = 5
200:        End If

210:        .SelectKB_SelectedFormat = intFormatID

220:        If optID.Checked = True Then
230:            intSelectedNamingScheme = 0
240:        ElseIf optSubject.Checked = True Then
250:            intSelectedNamingScheme = 1
260:        ElseIf optBoth.Enabled = True Then
270:            intSelectedNamingScheme = 2
280:        End If

290:        .SelectKB_ArticleNaming = intSelectedNamingScheme

            'window state (maximized, minimized or normal)
300:        If Me.WindowState <> FormWindowState.Minimized Then
310:            .SelectKB_WindowState = Me.WindowState
320:        End If

            'dimensions
330:        If Me.WindowState = FormWindowState.Normal Then
340:            .SelectKB_Width = Me.Width
350:            .SelectKB_Height = Me.Height
360:        End If
370:    End With

        ' Persists the values after every field has been assigned, in a single call.
        Call objUISettings.SaveSelectKBUIValues()

380:    Exit Sub
L0:
        ' Errors while saving settings go to the global handler, and the form still hides.
        Me.TopMost = False
390:    Call subGlobalErrorHandler(Err, Erl, "SelectKB.SaveUISettings", "")
    End Sub

    ''' <summary>
    ''' Each format option handler writes its code into intSelectedFormatEmbed and shows the
    ''' attachment-naming frame unless the code is 2 or 5.
    ''' </summary>
    Private Sub optDOC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDOC.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 0
        If intSelectedFormatEmbed = 2 Then
            frameAttachmentNaming.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' MHT is code 1, so the naming frame stays visible.
    ''' </summary>
    Private Sub optMHT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMHT.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 1
        If intSelectedFormatEmbed = 2 Then
            frameAttachmentNaming.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' HTML is code 2 and hides the naming frame, the same rule Load applies to the stored format.
    ''' </summary>
    Private Sub optHTML_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optHTML.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 2
        If intSelectedFormatEmbed = 2 Then
            frameAttachmentNaming.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' PDF is code 3, so the naming frame stays visible.
    ''' </summary>
    Private Sub optPDF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPDF.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 3
        If intSelectedFormatEmbed = 2 Then
            frameAttachmentNaming.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' XPS is code 4, so the naming frame stays visible.
    ''' </summary>
    Private Sub optXPS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optXPS.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 4
        If intSelectedFormatEmbed = 2 Then
            frameAttachmentNaming.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Heading nodes carry the Tag "category" or "type", and article nodes carry their ID as text.
    ''' Setting SelectedImageKey to ImageKey keeps the icon unchanged while the node is selected.
    ''' </summary>
    Private Sub tvKB_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvKB.NodeMouseClick
10:     On Error GoTo L0

20:     If e.Node.Tag = "category" Then
            ' A category heading can't be inserted, so any earlier selection is cleared.
            SelectedID = 0
30:         e.Node.SelectedImageKey = e.Node.ImageKey
40:     ElseIf e.Node.Tag = "type" Then
            ' Type headings are treated like category headings and clear the selection.
            SelectedID = 0
50:         e.Node.SelectedImageKey = e.Node.ImageKey
60:     Else
            ' An article node's Tag holds its ID. For example, the node "[KB 42] Reset password"
            ' gives SelectedID 42 and KBSubject "Reset password".
            SelectedID = fncNZ(e.Node.Tag, VariantType.Integer)
70:         e.Node.SelectedImageKey = e.Node.ImageKey
80:         KBSubject = Replace(e.Node.Text, "[KB " & SelectedID & "] ", "")
90:         If SelectedID > 0 Then
130:            objKB = New cKB
140:            With objKB
150:                .ID = SelectedID
160:                .Subject = KBSubject
170:            End With
200:        End If
210:    End If

220:    Exit Sub
' Errors from a click go to the global handler, which receives the label
' "TicketForm.tvKB_NodeMouseClick".
L0:
230:    Me.TopMost = False
240:    Call subGlobalErrorHandler(Err, Erl, "TicketForm.tvKB_NodeMouseClick", "")

    End Sub

    ''' <summary>
    ''' Clears objKB and returns DialogResult None, so the caller can tell a cancel from OK.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        objKB = Nothing
        Me.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Hide()

    End Sub

    ''' <summary>
    ''' URL is code 5 and hides the naming frame, as HTML does.
    ''' </summary>
    Private Sub optURL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optURL.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 5
        If intSelectedFormatEmbed = 5 Then
            frameAttachmentNaming.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Highlights every node whose text contains the keywords. All highlights are cleared and every
    ''' root is collapsed first, so hits from an earlier search don't remain. Each root with a hit
    ''' is then expanded, and the total is shown in lblSelectKB.
    ''' </summary>
    Private Sub cbSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSearch.Click
10:     On Error GoTo L0

20:     If Trim(tbKeywords.Text) = "" Then
            ' Empty or whitespace-only input does nothing and leaves the tree unchanged.
            Exit Sub
        End If

30:     If Len(Trim(tbKeywords.Text)) <= 2 Then
            ' Fewer than 3 characters after trimming, such as "vp", only shows this red hint and
            ' skips the search.
            Me.lblSelectKB.Text = LANG_SELECT_TO_INSERT & " ------ (Enter at least 3 characters or more to search)"
            Me.lblSelectKB.ForeColor = Color.Red
            Exit Sub
        End If

40:     Dim node As TreeNode = Nothing

50:     If Me.tvKB.Nodes.Count > 0 Then

60:         For Each node In tvKB.Nodes
70:             ResetBackColorNodes(node)
80:             node.Collapse(False)
90:         Next

100:        Dim count As Integer = 0
110:        For Each node In tvKB.Nodes
120:            Dim found_count As Integer = SearchTree(node, Me.tbKeywords.Text)
130:            If found_count > 0 Then
140:                node.Expand()
150:            End If
160:            count += found_count
170:        Next

180:        Me.lblSelectKB.Text = LANG_SELECT_TO_INSERT & " ------ (" & LANG_SEARCH_RESULTS & " : " & count & " - Highlighted in red)"
            ' Green marks a completed search, including one that found 0 nodes.
            Me.lblSelectKB.ForeColor = Color.Green
190:    End If

200:    node = Nothing
210:    Exit Sub
L0:
        ' Errors during the search go to the global handler.
        Me.TopMost = False
220:    Call subGlobalErrorHandler(Err, Erl, "fSelectKB.cbSearch_Click", "")
    End Sub

    ''' <summary>
    ''' Searches depth-first and returns the number of matching nodes in this subtree, counting the
    ''' root and all its descendants. The match is a case-insensitive substring test on the node
    ''' text, and heading text includes the appended counts. A matching node gets a MistyRose
    ''' background. A matching leaf expands its parent and grandparent, while a matching node with
    ''' children expands itself.
    ''' </summary>
    Public Function SearchTree(ByVal root As TreeNode, ByVal text As String) As Integer
10:     On Error GoTo L1

        ' Accumulates this node's match and the totals returned by each child.
        Dim found_count As Integer = 0

30:     If root.Text.ToUpper.Contains(text.ToUpper) Then
            ' A search for "vpn" matches "[KB 7] VPN setup" because both sides are upper-cased
            ' before the test.
            found_count += 1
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

150:    For Each node As TreeNode In root.Nodes
            ' Each child's subtree is searched in full before its count is added.
            Dim n As Integer = SearchTree(node, text)
            found_count += n
200:    Next

        ' The count is returned here, so the Exit Function below is reached only through the
        ' handler path.
        Return found_count
220:    Exit Function

L1:
        ' Errors during the search go to the global handler.
        Me.TopMost = False
230:    Call subGlobalErrorHandler(Err, Erl, "fSelectKB.SearchTree", "")


    End Function

    ''' <summary>
    ''' Sets a node and all its descendants back to a white background, clearing the highlights left
    ''' by SearchTree.
    ''' </summary>
    Private Sub ResetBackColorNodes(ByVal n As TreeNode)
10:     On Error GoTo L0

20:     n.BackColor = Color.White

30:     For Each n1 In n.Nodes
40:         ResetBackColorNodes(n1)
50:     Next

60:     Exit Sub
L0:
        ' Errors while resetting colors go to the global handler.
        Me.TopMost = False
70:     Call subGlobalErrorHandler(Err, Erl, "fSelectKB.ResetBackColorNodes", "")
    End Sub

    ''' <summary>
    ''' Keeps the form at least 700 by 500. The check runs when a drag ends, not during it.
    ''' </summary>
    Private Sub frmSelectKB_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
10:     On Error Resume Next

20:     If Me.Width < 700 Then
            Me.Width = 700
        End If
        If Me.Height < 500 Then
            Me.Height = 500
        End If
60:     Err.Clear()
    End Sub
End Class
