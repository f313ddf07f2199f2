''' <summary>
''' Dialog that loads knowledge-base articles from a SharePoint list, shows them in a tree grouped
''' by problem category and problem type, and lets the user search, preview and pick one to insert.
''' Load restores saved UI settings and the preview layout, then starts a timer whose first tick
''' fetches the list items; each item becomes a cKB in dicList, and the tree is built from dicList
''' against the team's category and type lists. Clicking an article node sets SelectedID and objKB
''' and can show a preview. Insert hides the form with DialogResult OK, and the caller then reads
''' the public fields (blnSendDirectly, intSelectedFormatEmbed, intSelectedNamingScheme, objKB);
''' Cancel hides it with DialogResult None, and closing saves the UI settings.
''' </summary>
Public Class frmSelectKB
    Public strCaseProblemCategory As String
    Public strCaseProblemType As String
    Public blnSendDirectly As Boolean
    ''' <summary>
    ''' Format index: 0 DOC, 1 MHT, 2 HTML, 3 PDF, 4 XPS, 5 URL; Load sets it from saved settings
    ''' and the format option handlers set it; for 2 and 5 the attachment naming frame is hidden.
    ''' </summary>
    Public intSelectedFormatEmbed As Integer
    ''' <summary>
    ''' Naming index: 0 ID, 1 Subject, 2 Both; it is assigned only inside SaveUISettings.
    ''' </summary>
    Public intSelectedNamingScheme As Integer
    Dim strTempPreviewPath As String
    ''' <summary>
    ''' Articles keyed by their ID, filled by FromSharePointListItem; it is not cleared before a
    ''' read, so an ID already present is kept and a later item with the same ID is skipped.
    ''' </summary>
    Dim dicList As New Dictionary(Of String, cKB)
    ''' <summary>
    ''' Zero means no article is selected; category and type clicks reset it to 0, and cmdInsert
    ''' refuses to close while it is not positive.
    ''' </summary>
    Public SelectedID As Integer = 0
    ''' <summary>
    ''' Article behind the last clicked article node; Cancel sets it to Nothing, but SelectedID
    ''' keeps its value.
    ''' </summary>
    Public objKB As cKB

    ' Reads All the KBs from SharePoint and then...
    ' creates an object "cKB" with all KB properties ...
    ' then adds object into Dictionary dicList
    Private Sub RetreiveAllKBsFromSharePointList()
        On Error GoTo L0

        Dim F As New List(Of String)
        Dim L As IEnumerable(Of Microsoft.SharePoint.Client.ListItem) = Nothing
        ' Connects in KB mode first, because the rest of the method reads objSharePoint.ServerPath
        ' and calls objSharePoint.GetListItems.
        ConnectToSharePointListCommonCode(OperationMode.KBMode)
        Dim strSortField As String = ""
        Dim blnSuccess As Boolean

        ' Clearing the tree before the fetch means a repeated call rebuilds the nodes instead of
        ' adding them twice.
        lblWarning.Visible = False
        tvKB.Nodes.Clear()
        
        ' Only these columns are requested; ID and Attachments are passed as they stand, while the
        ' other three names go through GetSharePointFieldNameKB, and FromSharePointListItem reads
        ' the same names back.
        F.Add("ID")
        F.Add("Attachments")
        F.Add(GetSharePointFieldNameKB("Subject"))
        F.Add(GetSharePointFieldNameKB("ProblemCategory"))
        F.Add(GetSharePointFieldNameKB("ProblemType"))


        lblWarning.Text = LANG_PLEASE_WAIT_RETRIEVING

        ' With an empty server path nothing is fetched, and the tree stays empty.
        If objSharePoint.ServerPath <> "" Then
            L = objSharePoint.GetListItems(F, strSortField, blnSuccess)
            If blnSuccess Then
                Dim O As Microsoft.SharePoint.Client.ListItem = Nothing
                For Each O In L
                    FromSharePointListItem(O)
                Next

                ' The tree is built once, after every item has been stored in dicList; the call
                ' passes no arguments, so no category passed in can be highlighted from here.
                LoadAllArticlesToTreeview()

            End If
        End If


        Exit Sub
' Like every handler in this form, it turns TopMost off and then reports through
' subGlobalErrorHandler, tagged with a procedure name.
L0:
        TopMost = False
        subGlobalErrorHandler(Err, Erl, "KB.RetreiveAllKBsFromSharePointList", "")

    End Sub

    ''' <summary>
    ''' Turns one SharePoint list item into a cKB and stores it in dicList; each field value goes
    ''' through fncNZ with the type wanted for it.
    ''' </summary>
    Private Sub FromSharePointListItem(ByVal objListItem As Microsoft.SharePoint.Client.ListItem)

        On Error GoTo L0

        Dim intID As Integer = 0
        Dim strSubject As String = ""
        Dim strProblemCategory As String = ""
        Dim strProblemType As String = ""

        intID = fncNZ(objListItem.FieldValues("ID"), VariantType.Integer)
        
        strSubject = fncNZ(objListItem.FieldValues(GetSharePointFieldNameKB("Subject")), VariantType.String)
        strProblemCategory = fncNZ(objListItem.FieldValues(GetSharePointFieldNameKB("ProblemCategory")), VariantType.String)
        strProblemType = fncNZ(objListItem.FieldValues(GetSharePointFieldNameKB("ProblemType")), VariantType.String)
        Dim blnHasAttachments As Boolean = fncNZ(objListItem.FieldValues("Attachments"), VariantType.Boolean)

        ' Items with no positive ID or with an empty subject are dropped, so they never show up in
        ' the tree.
        If intID > 0 And strSubject <> "" Then

            Dim objKB As New cKB
            With objKB
                .ID = intID

                .Subject = strSubject
                .ProblemCategory = strProblemCategory
                .ProblemType = strProblemType
                .HasAttachments = blnHasAttachments

            End With

            If Not dicList.ContainsKey(objKB.ID) Then
                dicList.Add(objKB.ID, objKB)
            End If

            ' This local objKB hides the form field of the same name; clearing it drops only the
            ' local reference, and the dictionary still holds the article.
            objKB = Nothing

        End If

        Exit Sub
L0:
        TopMost = False
        subGlobalErrorHandler(Err, Erl, "KB.FromSharePointListItem", "")


    End Sub

    ''' <summary>
    ''' Builds a three-level tree, category, then type, then article, from every entry in
    ''' objTeamSettings.dicProblemCategories and objProblemTypesAllList, and removes type and
    ''' category nodes that end up empty. Node keys are the category name, the type name and the
    ''' article ID, and the Tags "category", "type" and the ID string drive tvKB_NodeMouseClick. For
    ''' example, article 42 with category "Network" and type "VPN" appears as "[42] subject" under
    ''' Network &gt; VPN. An article whose category or type matches no team entry appears nowhere,
    ''' unless its category is blank.
    ''' </summary>
    Private Sub LoadAllArticlesToTreeview(Optional ByVal strCaseProblemCategory As String = "", Optional strCaseProblemType As String = "")

        On Error GoTo L0
        Dim strCategory As String = ""
        Dim strType As String = ""
        Dim objTVNodeCategory As TreeNode = Nothing
        Dim objTVNodeType As TreeNode = Nothing
        Dim objTVNodeKB As TreeNode = Nothing
        Dim objKB As cKB



        'add categories
        If dicList.Count > 0 Then

            ' Each team problem category is read as a cHourlyRate, and only its Name is used.
            For Each PC As cHourlyRate In objTeamSettings.dicProblemCategories.dicList.Values
                strCategory = PC.Name
                objTVNodeCategory = tvKB.Nodes.Add(strCategory, strCategory, "category")
                objTVNodeCategory.Tag = "category"
                With objTeamSettings.objProblemTypesAllList
                    For Each strType In .dicList.Values
                        objTVNodeType = objTVNodeCategory.Nodes.Add(strType, strType, "type")
                        objTVNodeType.Tag = "type"

                        For Each objKB In dicList.Values
                            ' Both sides are trimmed, so leading or trailing spaces in the
                            ' SharePoint values still match the team lists.
                            If Trim(objKB.ProblemCategory) = Trim(strCategory) And Trim(objKB.ProblemType) = Trim(strType) Then
                                objTVNodeKB = objTVNodeType.Nodes.Add(CStr(objKB.ID), "[" & objKB.ID & "] " & objKB.Subject, "kb")
                                objTVNodeKB.Tag = CStr(objKB.ID)
                            End If
                        Next

                        ' The type node just added is looked up again by its key; if no article
                        ' fell under it, it is removed at once.
                        If objTVNodeCategory.Nodes(strType).Nodes.Count = 0 Then
                            objTVNodeCategory.Nodes.RemoveByKey(strType)
                        Else
                            ' The category is painted blue only when it equals the category passed
                            ' in, and only when at least one of its type nodes holds articles.
                            If strCaseProblemCategory = strCategory Then
                                tvKB.Nodes(strCaseProblemCategory).BackColor = System.Drawing.Color.Blue
                            End If
                            tvKB.Nodes(strCategory).Expand()
                        End If
                    Next
                End With

                ' After all types are done, a category left with no type nodes is removed from the
                ' root.
                If tvKB.Nodes(strCategory).Nodes.Count = 0 Then
                    tvKB.Nodes.RemoveByKey(strCategory)
                End If
            Next

            ' Articles with a blank category go straight under the root, keyed and tagged by ID,
            ' so the click handler treats them as articles.
            For Each objKB In dicList.Values
                If Trim(objKB.ProblemCategory) = "" Then
                    objTVNodeKB = tvKB.Nodes.Add(CStr(objKB.ID), "[" & objKB.ID & "] " & objKB.Subject, "kb")
                    objTVNodeKB.Tag = CStr(objKB.ID)
                End If
            Next

        End If

        objKB = Nothing
        ' Runs whether or not any article was loaded; on the error path it is skipped.
        EndProgressDialog()
        Exit Sub
L0:
        TopMost = False
        subGlobalErrorHandler(Err, Erl, "KB.LoadAllArticlesToTreeview", "")
    End Sub

    ''' <summary>
    ''' Shared by the CheckedChanged handler and Load, so the warning label always matches the
    ''' checkbox; the label text itself is set in several places.
    ''' </summary>
    Private Sub chkSendDirectly_Click()

        If chkSendDirectly.Checked Then
            lblWarning.Visible = True
        Else
            lblWarning.Visible = False
        End If

    End Sub

    Private Sub chkSendDirectly_CheckedChanged(sender As Object, e As EventArgs) Handles chkSendDirectly.CheckedChanged
        chkSendDirectly_Click()
    End Sub

    ''' <summary>
    ''' Closing with OK is allowed only after an article node has set SelectedID; the checkbox is
    ''' copied into blnSendDirectly first, so the caller can read it after Hide.
    ''' </summary>
    Private Sub cmdInsert_Click(sender As Object, e As EventArgs) Handles cmdInsert.Click
        If SelectedID > 0 Then
            If chkSendDirectly.Checked Then
                blnSendDirectly = True
            Else
                blnSendDirectly = False
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Hide()
        Else
            lblWarning.Text = LANG_SELECT_A_KB_TO_INSERT
            lblWarning.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Settings are saved on every close, before the form is hidden.
    ''' </summary>
    Private Sub frmSelectKB_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
        Me.Hide()
    End Sub

    Private Sub frmSelectKB_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        On Error GoTo L0
        ' The progress bar is shown and DoEvents lets it paint before the settings are read and
        ' the controls are filled.
        Me.TopMost = False
        pb.Visible = True
        Windows.Forms.Application.DoEvents()

        objUISettings = New cUISettings
        objUISettings.ReadSelectKBUIValues()

        Me.Text = LANG_SELECT_KB_TO_REPLY_EMAIL
        gbInsertKBAs.Text = LANG_INSERT_SELECTED_KB
        frameAttachmentNaming.Text = LANG_ATTACHMENT_NAMING
        chkSendDirectly.Text = LANG_SEND_REPLY_DIRECTLY
        lblWarning.Text = LANG_NO_COMPOSE_WINDOW
        cmdInsert.Text = LANG_INSERT
        cmdCancel.Text = LANG_CANCEL
        optID.Text = LANG_ARTICLE_ID
        optSubject.Text = LANG_ARTICLE_SUBJECT
        optBoth.Text = LANG_BOTH


        lblKeywords.Text = LANG_ENTER_KEYWORDS
        cbSearch.Text = LANG_SEARCH
        lblSelectKB.Text = LANG_SELECT_TO_INSERT


        With objUISettings

            chkPreview.Checked = CBool(.SelectKB_Preview)

            ' Checks the orientation option that matches the designer orientation, before the
            ' saved orientation is applied.
            If panelSplitter.Orientation = Orientation.Vertical Then
                cbKBVertical.Checked = True
            Else
                cbKBHorizontal.Checked = True
            End If

            ' From here to the end of Load, errors are ignored instead of reaching L0, so a bad
            ' saved value (orientation, window state, size) is skipped.
            On Error Resume Next

            panelSplitter.Orientation = .SelectedKB_Orientation

            Err.Clear()

            chkSendDirectly.Checked = CBool(.SelectKB_SendDirectly)

            intSelectedFormatEmbed = .SelectKB_SelectedFormat

            ' Setting Checked raises that option's CheckedChanged, which sets
            ' intSelectedFormatEmbed again; a saved value outside 0-5 leaves every format option
            ' as it was.
            Select Case intSelectedFormatEmbed
                Case 0
                    optDOC.Checked = True
                Case 1
                    optMHT.Checked = True
                Case 2
                    optHTML.Checked = True
                Case 3
                    optPDF.Checked = True
                Case 4
                    optXPS.Checked = True
                Case 5
                    optURL.Checked = True
            End Select
            If intSelectedFormatEmbed = 2 Or intSelectedFormatEmbed = 5 Then
                frameAttachmentNaming.Visible = False
            Else
                frameAttachmentNaming.Visible = True
            End If

            Select Case .SelectKB_ArticleNaming
                Case 0
                    optID.Checked = True
                Case 1
                    optSubject.Checked = True
                Case 2
                    optBoth.Checked = True
            End Select

            ' A saved minimized state opens as Normal and keeps the default size; any other state
            ' gets the saved width and height.
            Me.WindowState = .SelectKB_WindowState

            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
            Else
                Me.Width = .SelectKB_Width
                Me.Height = .SelectKB_Height
            End If


        End With

        ' Before anything is selected, the browser shows the sample HTML from previewHTML(0).
        Dim ExampleHTML = previewHTML(0)
        HTMLFromString(ExampleHTML)

        SetupPreview(chkPreview.Checked)


        chkSendDirectly_Click()


        ' Reading from SharePoint is put off to the timer, so the form can appear before the slow
        ' fetch.
        timerLoadKBs.Enabled = True


        Exit Sub
L0:
        Me.TopMost = False

        subGlobalErrorHandler(Err, Erl, "fSelectKB.Load", "")

    End Sub

    Private Sub timerLoadKBs_Tick(sender As Object, e As EventArgs) Handles timerLoadKBs.Tick
        On Error GoTo L0

        ' The timer is stopped before the fetch, so the list is read only once per Load.
        timerLoadKBs.Enabled = False

        RetreiveAllKBsFromSharePointList()

        pb.Visible = False

        Exit Sub
L0:
        Me.TopMost = False

        subGlobalErrorHandler(Err, Erl, "fSelectKB.timerLoadKBs_Tick", "")

    End Sub

    ''' <summary>
    ''' Without preview, the tree leaves the splitter and fills cell (0,1) of tlpKB, and the
    ''' orientation options are hidden; with preview, the tree goes back into Panel1 and the
    ''' splitter into tlpKB. In both cases the saved orientation is then applied again and the
    ''' splitter is centred, so on an 800-pixel-wide vertical splitter SplitterDistance becomes 400.
    ''' Because the orientation comes from objUISettings, turning preview on or off goes back to the
    ''' last saved orientation.
    ''' </summary>
    Private Sub SetupPreview(blnPreview As Boolean)

        On Error GoTo L0

        If blnPreview = False Then
            panelSplitter.Panel1.Controls.Remove(tvKB)
            tlpKB.Controls.Remove(panelSplitter)
            tlpKB.Controls.Add(tvKB, 0, 1)
            tvKB.Dock = DockStyle.Fill
            cbKBVertical.Visible = False
            cbKBHorizontal.Visible = False
        Else
            cbKBVertical.Visible = True
            cbKBHorizontal.Visible = True
            tlpKB.Controls.Remove(tvKB)
            panelSplitter.Panel1.Controls.Add(tvKB)
            tvKB.Dock = DockStyle.Fill
            tlpKB.Controls.Add(panelSplitter)
            panelSplitter.Dock = DockStyle.Fill

        End If

        tvKB.Visible = True



        On Error Resume Next

        panelSplitter.Orientation = objUISettings.SelectedKB_Orientation

        If panelSplitter.Orientation = Orientation.Vertical Then
            panelSplitter.SplitterDistance = panelSplitter.Width / 2
            cbKBVertical.Checked = True
        Else
            cbKBHorizontal.Checked = True
            panelSplitter.SplitterDistance = panelSplitter.Height / 2

        End If
        Err.Clear()

        Err.Clear()

        Exit Sub
L0:
        Me.TopMost = False

        subGlobalErrorHandler(Err, Erl, "fSelectKB.chkPreview.Click", "")

    End Sub

    Private Sub chkPreview_CheckedChanged(sender As Object, e As EventArgs) Handles chkPreview.CheckedChanged
        SetupPreview(chkPreview.Checked)
    End Sub

    ''' <summary>
    ''' Writes the control state back as the same indices that Load reads, then saves them.
    ''' </summary>
    Private Sub SaveUISettings()
        On Error GoTo L0

        With objUISettings
            .SelectKB_Preview = CBool(chkPreview.Checked)
            .SelectedKB_Orientation = panelSplitter.Orientation
            .SelectKB_SendDirectly = chkSendDirectly.Checked

            Dim l As Integer
            If optDOC.Checked Then
                l = 0
            ElseIf optMHT.Checked Then
                l = 1
            ElseIf optHTML.Checked Then
                l = 2
            ElseIf optPDF.Checked Then
                l = 3
            ElseIf optXPS.Checked Then
                l = 4
            ElseIf optURL.Checked Then
                l = 5
            End If
            .SelectKB_SelectedFormat = l

            ' The naming index is stored in the public field as well as in the settings.
            If optID.Checked Then
                intSelectedNamingScheme = 0
            ElseIf optSubject.Checked Then
                intSelectedNamingScheme = 1
            ElseIf optBoth.Enabled Then
                intSelectedNamingScheme = 2
            End If

            .SelectKB_ArticleNaming = intSelectedNamingScheme

            ' A minimized state is never saved, and the size is saved only in the Normal state, so
            ' a maximized window does not overwrite the restored size.
            If Me.WindowState <> FormWindowState.Minimized Then
                .SelectKB_WindowState = Me.WindowState
            End If

            If Me.WindowState = FormWindowState.Normal Then
                .SelectKB_Width = Me.Width
                .SelectKB_Height = Me.Height
            End If


        End With

        objUISettings.SaveSelectKBUIValues()

        Exit Sub
L0:
        Me.TopMost = False
        subGlobalErrorHandler(Err, Erl, "SelectKB.SaveUISettings", "")
    End Sub

    ''' <summary>
    ''' Each format handler runs on both checking and unchecking; it shows the naming frame, sets
    ''' its own index unconditionally, and hides the frame only when the index it has just set is
    ''' the one tested.
    ''' </summary>
    Private Sub optDOC_CheckedChanged(sender As Object, e As EventArgs) Handles optDOC.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 0
        If intSelectedFormatEmbed = 2 Then
            frameAttachmentNaming.Visible = False
        End If
    End Sub

    Private Sub optMHT_CheckedChanged(sender As Object, e As EventArgs) Handles optMHT.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 1
        If intSelectedFormatEmbed = 2 Then
            frameAttachmentNaming.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' HTML (2) is one of the two formats that hide the attachment naming frame.
    ''' </summary>
    Private Sub optHTML_CheckedChanged(sender As Object, e As EventArgs) Handles optHTML.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 2
        If intSelectedFormatEmbed = 2 Then
            frameAttachmentNaming.Visible = False
        End If
    End Sub

    Private Sub optPDF_CheckedChanged(sender As Object, e As EventArgs) Handles optPDF.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 3
        If intSelectedFormatEmbed = 2 Then
            frameAttachmentNaming.Visible = False
        End If
    End Sub

    Private Sub optXPS_CheckedChanged(sender As Object, e As EventArgs) Handles optXPS.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 4
        If intSelectedFormatEmbed = 2 Then
            frameAttachmentNaming.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' A category or type click clears SelectedID; any other node's Tag is read as an article ID
    ''' and looked up in dicList. If the ID is missing, the lookup raises an error that goes to L0.
    ''' With preview on, the progress bar is painted through DoEvents while cKB.GetPreviewHTML fills
    ''' the browser.
    ''' </summary>
    Private Sub tvKB_NodeMouseClick(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvKB.NodeMouseClick

        On Error GoTo L0

        If e.Node.Tag = "category" Then
            SelectedID = 0
            e.Node.SelectedImageKey = "category"
        ElseIf e.Node.Tag = "type" Then
            SelectedID = 0
            e.Node.SelectedImageKey = "type"
        Else

            SelectedID = fncNZ(e.Node.Tag, VariantType.Integer)


            e.Node.SelectedImageKey = "kb"

            objKB = dicList.Item(SelectedID)

            If SelectedID > 0 Then

                If chkPreview.Checked Then
                    pb.Visible = True
                    Windows.Forms.Application.DoEvents()
                    objKB = dicList.Item(SelectedID)
                    wwwKB.DocumentText = objKB.GetPreviewHTML
                    pb.Visible = False

                End If


            End If

        End If

        Exit Sub
L0:
        Me.TopMost = False
        subGlobalErrorHandler(Err, Erl, "TicketForm.tvKB_NodeMouseClick", "")
    End Sub

    ''' <summary>
    ''' Hides the form with DialogResult None so the caller sees that nothing was chosen; SelectedID
    ''' is not reset.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        objKB = Nothing
        DialogResult = DialogResult.None
        Me.Hide()
    End Sub

    ''' <summary>
    ''' URL (5) is the other format that hides the attachment naming frame.
    ''' </summary>
    Private Sub optURL_CheckedChanged(sender As Object, e As EventArgs) Handles optURL.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 5
        If intSelectedFormatEmbed = 5 Then
            frameAttachmentNaming.Visible = False
        End If
    End Sub

    Public Sub HTMLFromString(strNewHTML As String)

        On Error GoTo L0

        ' Resume Next replaces the GoTo, so a failure while setting DocumentText is ignored, and
        ' the L0 handler is not reached from this call.
        On Error Resume Next

        wwwKB.DocumentText = strNewHTML

        Err.Clear()

        Exit Sub
L0:
        Me.TopMost = False
        subGlobalErrorHandler(Err, Erl, "fSelectKB.PreviewHTML", "")
    End Sub

    Private Sub cbSearch_Click(sender As Object, e As EventArgs) Handles cbSearch.Click
        On Error GoTo L0

        ' Blank input does nothing; one or two characters, such as "vp", only show a red hint in
        ' lblSelectKB.
        If Trim(tbKeywords.Text) = "" Then Exit Sub
        If Len(Trim(tbKeywords.Text)) <= 2 Then
            lblSelectKB.Text = LANG_SELECT_TO_INSERT & " ------ (Enter at least 3 characters or more to search)"
            lblSelectKB.ForeColor = Color.Red
            Exit Sub
        End If

        Dim node As TreeNode = Nothing
        If tvKB.Nodes.Count > 0 Then
            ' Every node is set back to white and every branch collapsed first, so highlights from
            ' an earlier search do not remain.
            For Each node In tvKB.Nodes
                ResetBackColorNodes(node)
                node.Collapse(False)
            Next
            Dim intFound As Integer = 0
            For Each node In tvKB.Nodes
                ' The count includes category and type nodes as well as articles; for example,
                ' "net" matching a category named Network plus two article subjects gives 3.
                Dim intFound2 As Integer = SearchTree(node, tbKeywords.Text)
                If intFound2 > 0 Then
                    node.Expand()
                End If
                intFound += intFound2
            Next
            lblSelectKB.Text = LANG_SELECT_TO_INSERT & " ------ (" & LANG_SEARCH_RESULTS & " : " & intFound & " - Highlighted in red)"
            lblSelectKB.ForeColor = Color.Green
        End If

        node = Nothing

        Exit Sub
L0:
        Me.TopMost = False

        subGlobalErrorHandler(Err, Erl, "fSelectKB.cbSearch_Click", "")

    End Sub

    ''' <summary>
    ''' Recursive, case-insensitive substring match done by upper-casing both strings. A matching
    ''' node is tinted MistyRose; a matching leaf expands its parent and grandparent, while a
    ''' matching branch expands itself. Returns the number of matches in the subtree, the node
    ''' itself included.
    ''' </summary>
    Public Function SearchTree(ByVal root As TreeNode, ByVal text As String) As Integer
        On Error GoTo L1
        Dim intFound As Integer = 0
        If root.Text.ToUpper.Contains(text.ToUpper) Then
            intFound += 1

            root.BackColor = Color.MistyRose
            If root.Nodes.Count = 0 Then
                'HACK: here to expand ancestors
                On Error Resume Next
                root.Parent.Expand()
                root.Parent.Parent.Expand()
                Err.Clear()
            Else
                root.Expand()
            End If
        End If

        For Each n As TreeNode In root.Nodes
            Dim intFound2 As Integer = SearchTree(n, text)
            intFound += intFound2
        Next


        Return intFound
        Exit Function
L1:
        Me.TopMost = False

        subGlobalErrorHandler(Err, Erl, "fSelectKB.SearchTree", "")

    End Function

    ''' <summary>
    ''' Recursively paints a node and all its descendants white.
    ''' </summary>
    Private Sub ResetBackColorNodes(n As TreeNode)
        On Error GoTo L0

        n.BackColor = Color.White

        For Each c As Object In n.Nodes
            ResetBackColorNodes(c)
        Next

        Exit Sub
L0:
        Me.TopMost = False

        subGlobalErrorHandler(Err, Erl, "fSelectKB.ResetBackColorNodes", "")


    End Sub

    ''' <summary>
    ''' Runs on checking and on unchecking, so each option sets its own orientation either way.
    ''' </summary>
    Private Sub cbKBVertical_CheckedChanged(sender As Object, e As EventArgs) Handles cbKBVertical.CheckedChanged
        panelSplitter.Orientation = Orientation.Vertical
    End Sub

    Private Sub cbKBHorizontal_CheckedChanged(sender As Object, e As EventArgs) Handles cbKBHorizontal.CheckedChanged
        panelSplitter.Orientation = Orientation.Horizontal
    End Sub

    ''' <summary>
    ''' Keeps a minimum size of 680 by 500 after the user finishes a resize; size changes made in
    ''' code do not pass through here.
    ''' </summary>
    Private Sub frmSelectKB_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        On Error Resume Next
        If Me.Width < 680 Then Me.Width = 680
        If Me.Height < 500 Then Me.Height = 500
        Err.Clear()
    End Sub


End Class
