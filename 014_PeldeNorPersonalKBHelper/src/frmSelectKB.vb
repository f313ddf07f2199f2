' Implements a dialog that lets the user pick one knowledge-base item from one or more configured
' Outlook folders, preview it, and choose how it should be embedded before the caller takes over.
' Load restores saved UI choices and fills the folder chooser; cbSearch_Click rebuilds the tree as
' list > category > problem type > article; clicking an article fills the public selection fields
' and triggers a preview. Insert_KB turns the option buttons into numeric codes, sets DialogResult
' OK and hides the form, so the caller reads the public fields afterwards. On closing,
' SaveUISettings writes the choices back, and each path that leaves a preview deletes the
' temporary preview folder first.
Option Explicit On
Imports Microsoft.Office.Interop
Public Class frmSelectKB
    ''' <summary>
    ''' Public fields are the dialog's output; the form is hidden rather than disposed, so the
    ''' caller can read them after Insert_KB or Cancel returns control.
    ''' </summary>
    Public strSelectedKB As String = ""
    Public strSelectedEntryID As String = ""
    Public strSelectedKBFolderPath As String = ""
    ''' <summary>
    ''' Filled by FromTagInfo from the clicked article's tag; keeps its previous value when the tag
    ''' has no "|" separator.
    ''' </summary>
    Public SelectedKBID As Integer = 0
    Public blnSendDirectly As Boolean = False
    ''' <summary>
    ''' Format codes written by Insert_KB and SaveUISettings and read back in Load: 0 DOC, 1 MHT, 2
    ''' HTML, 3 PDF, 4 XPS, 5 MSG.
    ''' </summary>
    Public intSelectedFormatEmbed As Integer = 0
    ''' <summary>
    ''' Naming codes: 0 for optID, 1 for optSubject, 2 for optBoth.
    ''' </summary>
    Public intSelectedNamingScheme As Integer = 0
    ''' <summary>
    ''' Article subject with any ID prefix removed by StripExistingIDFromSubject, set on each
    ''' article click.
    ''' </summary>
    Public KBSubject As String = ""

    ''' <summary>
    ''' Path returned by the last attachment-based preview; it is passed to subDeleteTempFilesFolder
    ''' before a new preview, on insert and on close.
    ''' </summary>
    Private strTempPreviewPath As String = ""
    ''' <summary>
    ''' Chooses between the multi-select cmbFolders and the single-select cmbSharePointListsWIN7;
    ''' every method that reads the selected lists branches on it.
    ''' </summary>
    Private blnWin7 As Boolean = False
    ''' <summary>
    ''' Items from the current folder query, keyed by EntryID so that duplicate rows collapse to the
    ''' first one read.
    ''' </summary>
    Private dicKBItems As New Dictionary(Of String, cKB)
    ''' <summary>
    ''' Number of lists the last search covers; the Win7 path forces it to 1.
    ''' </summary>
    Private intChosenSitesCount As Integer = 0
    Private Const strGenericFont As String = "Microsoft Sans Serif"
    Private HeadingColor As Color = Color.Black
    Private Sub chkSendDirectly_CheckedChanged(sender As Object, e As EventArgs) Handles chkSendDirectly.CheckedChanged
        ' lblWarning stays hidden unless sending directly is chosen, so the status messages later
        ' written to it only show while this box is checked.
        If chkSendDirectly.Checked = True Then
            lblWarning.Visible = True
        Else
            lblWarning.Visible = False
        End If
    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Clears the selection without setting DialogResult, so the caller sees no item chosen.
        strSelectedKB = ""
        strSelectedEntryID = ""
        Me.Hide()
    End Sub

    Private Sub cmdInsert_Click(sender As Object, e As EventArgs) Handles cmdInsert.Click
        Insert_KB()
    End Sub
    ''' <summary>
    ''' Nothing is returned until an article has been clicked, because strSelectedEntryID is empty
    ''' for headings and after Cancel.
    ''' </summary>
    Private Sub Insert_KB()
        On Error GoTo L0
        If strSelectedEntryID <> "" Then
            ' Converts the naming option buttons into the numeric code the caller reads; if none
            ' is checked the earlier value is kept.
            If optID.Checked = True Then
                intSelectedNamingScheme = 0
            ElseIf optSubject.Checked = True Then
                intSelectedNamingScheme = 1
            ElseIf optBoth.Checked = True Then
                intSelectedNamingScheme = 2
            End If
            ' The numeric codes are not in button order: PDF is 3 and MHT is 1, matching the
            ' Select Case in Load and the mapping in SaveUISettings.
            If optDOC.Checked = True Then
                intSelectedFormatEmbed = 0
            ElseIf optPDF.Checked = True Then
                intSelectedFormatEmbed = 3
            ElseIf optMHT.Checked = True Then
                intSelectedFormatEmbed = 1
            ElseIf optXPS.Checked = True Then
                intSelectedFormatEmbed = 4
            ElseIf optHTML.Checked = True Then
                intSelectedFormatEmbed = 2
            ElseIf optMSG.Checked = True Then
                intSelectedFormatEmbed = 5
            End If
            ' The preview file is no longer needed once a choice is made, so it is deleted before
            ' the form hides.
            subDeleteTempFilesFolder(strTempPreviewPath)
            If chkSendDirectly.Checked = True Then
                blnSendDirectly = True
            Else
                blnSendDirectly = False
            End If
            ' DialogResult OK is the signal the caller uses to tell an insert apart from a cancel
            ' or a close.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()
        Else
            ' This text shows only if lblWarning is visible, which depends on chkSendDirectly.
            lblWarning.Text = "Please select a KB item to insert!"
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fSelectKB.cmdInsert_Click", "")
    End Sub
    Private Sub frmSelectKB_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Settings are saved on every close, whatever the DialogResult, and the temporary preview
        ' folder is deleted as part of that.
        SaveUISettings()
        Me.Hide()
    End Sub

    Private Sub frmSelectKB_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error GoTo L0
        Me.TopMost = False
        pb.Visible = False
        blnWin7 = IsWindows7OrEarlierOS()
        ' A new settings object is created on each load, so values saved on the last close are the
        ' ones restored here.
        objUISettings = New cUISettings
        objUISettings.ReadSelectKBUIValues()
        With objUISettings
            chkPreview.Checked = .SelectKB_Preview
            On Error GoTo L0
            chkSendDirectly.Checked = .SelectKB_SendDirectly
            ' Maps the stored format code back to its option button; an unknown code leaves the
            ' designer's default button checked.
            Select Case .SelectKB_SelectedFormat
                Case 0
                    optDOC.Checked = True
                Case 3
                    optPDF.Checked = True
                Case 1
                    optMHT.Checked = True
                Case 4
                    optXPS.Checked = True
                Case 2
                    optHTML.Checked = True
                Case 5
                    optMSG.Checked = True
            End Select

            Select Case .SelectKB_ArticleNaming
                Case 0
                    optID.Checked = True
                Case 1
                    optSubject.Checked = True
                Case 2
                    optBoth.Checked = True
            End Select
            ' Restores window state before size; SaveUISettings stores the size only when not
            ' maximized, so these are the normal bounds.
            Me.WindowState = .SelectKB_WindowState
            Me.Width = .SelectKB_Width
            Me.Height = .SelectKB_Height
        End With
        Dim intCount As Integer = 0
        Dim strItem As String = ""
        Dim blnChecked As Boolean = False

        ' The checked combo is used unless IsWindows7OrEarlierOS reports an older system, in which
        ' case the plain single-select combo replaces it.
        If blnWin7 = False Then
            With cmbFolders
                If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
                    For Each objConfigureList As cConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values
                        blnChecked = False
                        ' The key built from the configured list is shown as the item name and is
                        ' later used to look the list up again in DicList.
                        strItem = GetKeyFromConfiguredListObject(objConfigureList)
                        ' Items saved as chosen at the last close come back pre-checked, matched
                        ' by the same key.
                        If objUISettings.SelectKB_FoldersList.dicList.ContainsKey(strItem) Then
                            blnChecked = True
                        End If
                        ' The value passed with each item is its running index, starting at 0.
                        .Items.Add(New CheckComboBoxTest.CCBoxItem(strItem, intCount), blnChecked)
                        intCount = intCount + 1
                    Next
                End If
                .MaxDropDownItems = 20
                .DisplayMember = "Name"
                .ValueSeparator = ", "
                DisplayChosenSitesCaption()
                ' With no configured lists, searching and inserting are disabled, leaving only the
                ' message in lblWarning.
                If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
                Else
                    .Enabled = False
                    cbSearch.Enabled = False
                    cmdInsert.Enabled = False
                    lblWarning.Text = LANG_NO_CONFIGURED_LISTS
                End If
                .Visible = True
                cmbSharePointListsWIN7.Visible = False
            End With
        Else
            With cmbSharePointListsWIN7
                If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
                    For Each objConfigureList As cConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values
                        blnChecked = False
                        strItem = GetKeyFromConfiguredListObject(objConfigureList)
                        .Items.Add(strItem)
                    Next
                End If
                .MaxDropDownItems = 20
                If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
                   ' The first list is selected in advance so a search can run without the user
                   ' touching the combo.
                   .SelectedIndex = 0
                Else
                    .Enabled = False
                    cbSearch.Enabled = False
                    cmdInsert.Enabled = False
                    lblWarning.Text = LANG_NO_CONFIGURED_LISTS
                End If
                cmbFolders.Visible = False
                .Visible = True
            End With
        End If
        ' Sets the code to HTML before the user acts; Insert_KB recomputes it from the option
        ' buttons, so this only matters if the caller reads it without an insert.
        intSelectedFormatEmbed = 2
        frameAttachmentNaming.Visible = False
        ' Moves the tree into or out of the split panel to match the restored preview choice
        ' before the form is shown.
        SetupPreview(chkPreview.Checked)
        ' The attachment naming choices apply to every format except HTML, mirroring the
        ' CheckedChanged handlers of the format buttons.
        If optHTML.Checked Then
            frameAttachmentNaming.Visible = False
        Else
            frameAttachmentNaming.Visible = True
        End If
        If chkSendDirectly.Checked Then
            lblWarning.Visible = True
        Else
            lblWarning.Visible = False
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fSelectKB.Load", "")
    End Sub

    Private Sub cmbSharePointLists_DropDownClosed(sender As Object, e As EventArgs) Handles cmbFolders.DropDownClosed
        DisplayChosenSitesCaption()
    End Sub
    ''' <summary>
    ''' Caption rule: with 0 checked it shows the prompt, with 1 it shows that list's name, and with
    ''' 3 it shows "3 KB Folders Chosen".
    ''' </summary>
    Private Sub DisplayChosenSitesCaption()
        On Error GoTo L0
        Me.TopMost = True
        ' The Win7 combo shows its own selected text, so only the checked combo needs a caption.
        If blnWin7 = False Then
            If cmbFolders.CheckedItems.Count > 0 Then
                If cmbFolders.CheckedItems.Count = 1 Then
                    cmbFolders.Text = cmbFolders.CheckedItems(0).Name
                Else
                    cmbFolders.Text = cmbFolders.CheckedItems.Count & " KB Folders Chosen"
                End If
            Else
                cmbFolders.Text = LANG_CHOOSE_A_LIST
            End If
        End If
        Me.TopMost = False
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Search.DisplayChosenSitesCaption", "")
    End Sub
    ''' <summary>
    ''' Deletes the preview folder first, so a closed form leaves no temporary preview files behind.
    ''' </summary>
    Private Sub SaveUISettings()
        On Error GoTo L0
        Dim intNamingScheme As Integer
        Dim intFormatEmbed As Integer
        subDeleteTempFilesFolder(strTempPreviewPath)
        With objUISettings
            .SelectKB_Preview = chkPreview.Checked
            .SelectedKB_Orientation = panelSplitter.Orientation
            .SelectKB_SendDirectly = chkSendDirectly.Checked
            If optDOC.Checked Then
                intFormatEmbed = 0
            ElseIf optPDF.Checked Then
                intFormatEmbed = 3
            ElseIf optMHT.Checked Then
                intFormatEmbed = 1
            ElseIf optXPS.Checked Then
                intFormatEmbed = 4
            ElseIf optHTML.Checked Then
                intFormatEmbed = 2
            ElseIf optMSG.Checked Then
                intFormatEmbed = 5
            End If
            .SelectKB_SelectedFormat = intFormatEmbed
            If optID.Checked Then
                intNamingScheme = 0
            ElseIf optSubject.Checked Then
                intNamingScheme = 1
            ElseIf optBoth.Checked Then
                intNamingScheme = 2
            End If
            .SelectKB_ArticleNaming = intNamingScheme
            ' Only the checked combo can hold several choices, so the folder list is not persisted
            ' on the Win7 path.
            If blnWin7 = False Then
                .SelectKB_FoldersList = GetCheckedSites()
            End If
            ' A minimized state is not stored, so the next open never starts minimized.
            If Me.WindowState <> FormWindowState.Minimized Then
                .SelectKB_WindowState = Me.WindowState
            End If
            If Me.WindowState <> FormWindowState.Maximized Then
                .SelectKB_Width = Me.Width
                .SelectKB_Height = Me.Height
            End If
        End With
        objUISettings.SaveSelectKBUIValues()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "SelectKB.SaveUISettings", "")
    End Sub
    ''' <summary>
    ''' Returns the checked list names as a cPlainList keyed and valued by name; with nothing
    ''' checked it returns an empty list, and a name is added once even if it appears twice.
    ''' </summary>
    Private Function GetCheckedSites() As cPlainList
        On Error GoTo L0
        Dim objSites As New cPlainList
        If cmbFolders.CheckedItems.Count > 0 Then
            For Each objItem As CheckComboBoxTest.CCBoxItem In cmbFolders.CheckedItems
                If objSites.dicList.ContainsKey(objItem.Name) = False Then
                    objSites.dicList.Add(objItem.Name, objItem.Name)
                End If
            Next
        End If
        Return objSites
L0:
        subGlobalErrorHandler(Err, Erl, "Search.GetCheckedSites", "")
    End Function
    ''' <summary>
    ''' HTML is inserted inline, so attachment naming is hidden; the other format handlers show the
    ''' frame again.
    ''' </summary>
    Private Sub optHTML_CheckedChanged(sender As Object, e As EventArgs) Handles optHTML.CheckedChanged
        frameAttachmentNaming.Visible = False
    End Sub
    Private Sub optDOC_CheckedChanged(sender As Object, e As EventArgs) Handles optDOC.CheckedChanged
        frameAttachmentNaming.Visible = True
    End Sub
    Private Sub optMHT_CheckedChanged(sender As Object, e As EventArgs) Handles optMHT.CheckedChanged
        frameAttachmentNaming.Visible = True
    End Sub
    Private Sub optPDF_CheckedChanged(sender As Object, e As EventArgs) Handles optPDF.CheckedChanged
        frameAttachmentNaming.Visible = True
    End Sub
    Private Sub optXPS_CheckedChanged(sender As Object, e As EventArgs) Handles optXPS.CheckedChanged
        frameAttachmentNaming.Visible = True
    End Sub
    ''' <summary>
    ''' Records the entry ID even when preview is off, so Insert_KB can work without a preview.
    ''' </summary>
    Private Sub subPreview(strTempEntryID As String, strKBFolderPath As String)
        On Error GoTo L0
        strSelectedEntryID = strTempEntryID
        If chkPreview.Checked = True Then
            Dim strTempStoreID As String = ""
            Dim objKBWordDoc As Object = Nothing
            Dim strHTML As String = ""
            Dim objDestinationFolder As Outlook.MAPIFolder = Nothing
            ' The folder path comes from the clicked node's tag; if it no longer resolves, the
            ' selection is kept but nothing is previewed.
            objDestinationFolder = funcFolderFromPath(strKBFolderPath, False)
            If objDestinationFolder Is Nothing Then
                Exit Sub
            End If
            On Error GoTo L0
            strTempStoreID = objDestinationFolder.StoreID
            ' The previous preview's temp folder is removed before a new one may be written.
            subDeleteTempFilesFolder(strTempPreviewPath)
            ' A missing or moved item leaves objKBWordDoc as Nothing instead of raising, and the
            ' preview is then skipped.
            On Error Resume Next
            objKBWordDoc = ounCurrNameSpace.GetItemFromID(strTempEntryID, strTempStoreID)
            Err.Clear()
            On Error GoTo L0
            If objKBWordDoc IsNot Nothing Then
                Dim objAttachments As Object = Nothing
                objAttachments = objKBWordDoc.Attachments
                ' Items with attachments are rendered to a temp file by
                ' PreviewOutlookItemInWebBrowserControl, and that path is kept for later cleanup;
                ' items without attachments show their body HTML directly.
                If objAttachments.Count > 0 Then
                    strTempPreviewPath = PreviewOutlookItemInWebBrowserControl(objKBWordDoc, False)
                    If strTempPreviewPath <> "" Then
                        If My.Computer.FileSystem.FileExists(strTempPreviewPath) Then
                            strHTML = My.Computer.FileSystem.ReadAllText(strTempPreviewPath)
                            HTMLFromString(strHTML)
                        End If
                    End If
                Else
                    strHTML = GetSafeBodyFromOutlookItem(objKBWordDoc, False)
                    HTMLFromString(strHTML)
                End If
                ' The Attachments COM object is released on every branch that got it, including
                ' when the preview file does not exist.
                ReleaseCOM(objAttachments)
                objAttachments = Nothing
            End If
            objKBWordDoc = Nothing
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fSelectKB.Preview", "")
    End Sub
    Public Sub HTMLFromString(strNewHTML As String)
        On Error GoTo L0
        ' Resume Next replaces the outer handler, so any error while setting DocumentText is
        ' silently cleared and the previous content stays.
        On Error Resume Next
        wwwKB.DocumentText = strNewHTML
        Err.Clear()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fSelectKB.PreviewHTML", "")
    End Sub
    Private Sub chkPreview_CheckedChanged(sender As Object, e As EventArgs) Handles chkPreview.CheckedChanged
        SetupPreview(chkPreview.Checked)
    End Sub
    ''' <summary>
    ''' Rebuilds the layout: without preview tvKB fills row 1 of tlpKB on its own, and with preview
    ''' it sits in Panel1 of panelSplitter, which then fills tlpKB.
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
            ' Errors from orientation or splitter distance are ignored, so a layout the splitter
            ' refuses leaves the default split.
            On Error Resume Next
            panelSplitter.Orientation = objUISettings.SelectedKB_Orientation
            If panelSplitter.Orientation = Orientation.Vertical Then
                ' The split starts at half the available size; for an 800-pixel-wide vertical
                ' splitter the distance is 400.
                panelSplitter.SplitterDistance = panelSplitter.Width / 2
                cbKBVertical.Checked = True
            Else
                cbKBHorizontal.Checked = True
                panelSplitter.SplitterDistance = panelSplitter.Height / 2
            End If
            Err.Clear()
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fSelectKB.chkPreview.Click", "")
    End Sub

    ''' <summary>
    ''' Enter inserts the current selection through the same checks as the Insert button; Escape
    ''' acts like Cancel.
    ''' </summary>
    Private Sub tvKB_KeyUp(sender As Object, e As KeyEventArgs) Handles tvKB.KeyUp
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            Insert_KB()
        ElseIf e.KeyCode = Keys.Escape Then
            strSelectedKB = ""
            strSelectedEntryID = ""
            Me.Hide()
        End If
        Err.Clear()
    End Sub
    Private Sub tvKB_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvKB.NodeMouseClick
        On Error GoTo L0
        ' Node tags tell the node kinds apart: "category", "type" and "parent" are headings that
        ' clear the selection, and any other tag is an article's "ID|folder path".
        If e.Node.Tag = "category" Then
            strSelectedEntryID = ""
            e.Node.SelectedImageKey = e.Node.ImageKey
        ElseIf e.Node.Tag = "type" Then
            strSelectedEntryID = ""
            e.Node.SelectedImageKey = e.Node.ImageKey
        ElseIf e.Node.Tag = "parent" Then
            strSelectedEntryID = ""
            e.Node.SelectedImageKey = "parent"
        Else
            ' Article nodes are keyed by their Outlook EntryID, so the node name is the entry ID
            ' used to fetch the item.
            strSelectedEntryID = fnz(e.Node.Name, VariantType.Char)
            e.Node.SelectedImageKey = e.Node.ImageKey
            KBSubject = StripExistingIDFromSubject(e.Node.Text)
            ' Unpacks the ID and folder path written by ToTagInfo, which subPreview then needs to
            ' find the item's store.
            FromTagInfo(fnz(e.Node.Tag, VariantType.Char), SelectedKBID, strSelectedKBFolderPath)
            subPreview(strSelectedEntryID, strSelectedKBFolderPath)
        End If
        Exit Sub
L0:
        Me.TopMost = False
        subGlobalErrorHandler(Err, Erl, "TicketForm.tvKB_NodeMouseClick", "")
    End Sub

    ''' <summary>
    ''' Enforces a minimum size of 700 by 400 after a user resize; a form dragged to 500 wide snaps
    ''' back to 700.
    ''' </summary>
    Private Sub frmSelectKB_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        On Error GoTo L0
        If Me.Width < 700 Then
            Me.Width = 700
        End If
        If Me.Height < 400 Then
            Me.Height = 400
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fSelectKB.frmSelectKB_ResizeEnd", "")
    End Sub

    ''' <summary>
    ''' Both handlers run on check and on uncheck; the orientation chosen here is saved at close and
    ''' reapplied by SetupPreview.
    ''' </summary>
    Private Sub cbKBVertical_CheckedChanged(sender As Object, e As EventArgs) Handles cbKBVertical.CheckedChanged
        panelSplitter.Orientation = Orientation.Vertical
    End Sub

    Private Sub cbKBHorizontal_CheckedChanged(sender As Object, e As EventArgs) Handles cbKBHorizontal.CheckedChanged
        panelSplitter.Orientation = Orientation.Horizontal
    End Sub

    ''' <summary>
    ''' Each search starts from an empty tree and dictionary, so results never mix with an earlier
    ''' search.
    ''' </summary>
    Private Sub cbSearch_Click(sender As Object, e As EventArgs) Handles cbSearch.Click
        On Error GoTo L0
        dicKBItems.Clear()
        tvKB.Nodes.Clear()
        Dim intTotalItems As Integer = 0
        Dim strListName As String = ""
        Dim strFriendlyListName As String = ""
        If blnWin7 = False Then
            intChosenSitesCount = cmbFolders.CheckedItems.Count
            ' With nothing checked the combo shows the prompt instead of running an empty search.
            If intChosenSitesCount = 0 Then
                cmbFolders.Text = LANG_CHOOSE_A_LIST
                pb.Visible = False
                Exit Sub
            End If
        Else
            If cmbSharePointListsWIN7.Text = "" Then
                lblWarning.Text = LANG_CHOOSE_A_LIST
                pb.Visible = False
                Exit Sub
            End If
            ' The Win7 combo can hold only one list, so the single-list branch below is always
            ' taken on that path.
            intChosenSitesCount = 1
        End If
        ' Heading nodes must exist first, because LoadAllArticlesToTreeview looks up its list's
        ' root node by key.
        LoadAllKBSharePointListsHeadingsInTreeview()
        If intChosenSitesCount = 1 Then
            If blnWin7 = False Then
                strFriendlyListName = cmbFolders.CheckedItems(0).Name
            Else
                strFriendlyListName = cmbSharePointListsWIN7.Text
            End If
            strListName = strFriendlyListName
            ' The list's display name doubles as its DicList key and as the folder path passed to
            ' LoadAllArticlesToTreeview.
            objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.DicList(strListName)
            If objSelectedConfigureList IsNot Nothing Then
                intTotalItems = LoadAllArticlesToTreeview(strFriendlyListName)
            End If
        Else
            Dim intRecordCount As Integer = 0
            ' Totals per list are summed for the status text; a list missing from DicList adds
            ' nothing.
            For i As Integer = 0 To intChosenSitesCount - 1
                strFriendlyListName = cmbFolders.CheckedItems(i).Name
                strListName = strFriendlyListName
                objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.DicList(strListName)
                If objSelectedConfigureList IsNot Nothing Then
                    intRecordCount = LoadAllArticlesToTreeview(strFriendlyListName)
                    intTotalItems = intTotalItems + intRecordCount
                End If
            Next
        End If
        ' Runs after all lists are loaded, so heading counts cover the complete tree.
        PopulateHeadingsCount()
        tvKB.ExpandAll()
        ' Reapplies an existing keyword filter to the new tree without showing the short-keyword
        ' message.
        If Trim(tbKeywords.Text) <> "" Then
            SearchFF(False)
        End If
        Me.Cursor = Cursors.Default
        pb.Visible = False
        lblWarning.Text = intTotalItems & " KBs found!"
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fSelectKB.TimeSearchAction", "")
    End Sub
    ''' <summary>
    ''' Appends counts to the second and third tree levels; a category with a type "Printer" holding
    ''' 3 articles and 1 article with no type becomes "Printer (3)" and a category count of 4.
    ''' </summary>
    Private Sub PopulateHeadingsCount()
        On Error GoTo L0
        Dim objNode As TreeNode = Nothing
        Dim objNode2 As TreeNode = Nothing
        Dim objNode3 As TreeNode = Nothing
        Dim intCount As Integer = 0
        If tvKB.Nodes.Count > 0 Then
            For Each objNode In tvKB.Nodes
                If objNode.Nodes.Count > 0 Then
                    For Each objNode2 In objNode.Nodes
                        intCount = 0
                        ' A second-level node with no children is itself an article placed
                        ' straight under the list, so it gets no count text.
                        If objNode2.Nodes.Count > 0 Then
                            For Each objNode3 In objNode2.Nodes
                                If objNode3.Nodes.Count > 0 Then
                                    objNode3.Text = objNode3.Text & " (" & objNode3.Nodes.Count & ")"
                                    objNode3.NodeFont = New Drawing.Font(strGenericFont, 8.25, FontStyle.Bold)
                                    objNode3.ForeColor = HeadingColor
                                    intCount = intCount + objNode3.Nodes.Count
                                Else
                                    intCount = intCount + 1
                                End If
                            Next
                        Else
                            intCount = intCount + 1
                        End If
                        ' Only headings with children get a count, so article nodes keep their
                        ' plain subject text.
                        If objNode2.Nodes.Count > 0 Then
                            objNode2.Text = objNode2.Text & " (" & intCount & ")"
                            objNode2.NodeFont = New Drawing.Font(strGenericFont, 8.25, FontStyle.Bold)
                            objNode2.ForeColor = HeadingColor
                        End If
                    Next
                End If
            Next
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "KB.PopulateHeadingsCount", "")
    End Sub
    ''' <summary>
    ''' Adds one root node per chosen list, keyed by the raw list name so it can be found again,
    ''' while the shown text has its brackets rewritten.
    ''' </summary>
    Private Sub LoadAllKBSharePointListsHeadingsInTreeview()
        On Error GoTo L0
        Dim objNewNode As TreeNode = Nothing
        Dim strListName As String = ""
        If intChosenSitesCount = 1 Then
            If blnWin7 = False Then
                strListName = cmbFolders.CheckedItems(0).Name
            Else
                strListName = cmbSharePointListsWIN7.Text
            End If
            objNewNode = tvKB.Nodes.Add(strListName, removeBrackets(strListName), "parent")
            objNewNode.Tag = "parent"
            objNewNode.NodeFont = New Drawing.Font(strGenericFont, 9, FontStyle.Bold)
            objNewNode.ForeColor = HeadingColor
        Else
            For i As Integer = 0 To intChosenSitesCount - 1
                strListName = cmbFolders.CheckedItems(i).Name
                objNewNode = tvKB.Nodes.Add(strListName, removeBrackets(strListName), "parent")
                objNewNode.Tag = "parent"
                objNewNode.NodeFont = New Drawing.Font(strGenericFont, 9, FontStyle.Bold)
                objNewNode.ForeColor = HeadingColor
            Next
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "KB.LoadAllKBSharePointListsHeadingsInTreeview", "")
    End Sub
    ''' <summary>
    ''' Rewrites brackets for display only: "Sales (EU)" becomes "Sales - EU".
    ''' </summary>
    Function removeBrackets(ByVal str As String)
        On Error GoTo L0
        Dim Str2 As String = "'"
        Str2 = Replace(str, "(", "- ")
        Str2 = Replace(Str2, ")", "")
        Return Str2
L0:
        subGlobalErrorHandler(Err, Erl, "KB.removeBrackets", "")
    End Function
    ''' <summary>
    ''' Filters by highlighting, not hiding: an empty keyword clears all highlights and expands the
    ''' tree, and one or two characters leave the tree unchanged.
    ''' </summary>
    Public Sub SearchFF(Optional blnShowError As Boolean = True)
        On Error GoTo L0
        If tvKB.Nodes.Count = 0 Then
            Exit Sub
        End If
        Dim root As TreeNode

        If Trim(tbKeywords.Text) = "" Then
            If tvKB.Nodes.Count > 0 Then
                lblSelectKB.Text = LANG_SELECT_TO_INSERT
                For Each root In tvKB.Nodes
                    ResetBackColorNodes(root)
                    root.ExpandAll()
                Next
            End If
            Exit Sub
        End If

        If Len(Trim(tbKeywords.Text)) <= 2 Then
            If blnShowError = True Then
                lblSelectKB.Text = LANG_SELECT_TO_INSERT & " ------ (Enter at least 3 characters or more to search)"
                lblSelectKB.ForeColor = Color.Red
            End If
            Exit Sub
        End If
        ' Highlights from the previous keyword are cleared before new matches are marked and
        ' counted.
        If tvKB.Nodes.Count > 0 Then
            For Each root In tvKB.Nodes
                ResetBackColorNodes(root)
            Next
            Dim intResultsFound As Integer = 0
            For Each root In tvKB.Nodes
                Dim intFound As Integer
                intFound = SearchTree(root, tbKeywords.Text)
                intResultsFound = intResultsFound + intFound
            Next
            ' The count covers every matching node, headings included, and headings carry their
            ' appended counts, so a keyword such as "(3)" can match them.
            lblSelectKB.Text = LANG_SELECT_TO_INSERT & " ------ (" & LANG_SEARCH_RESULTS & " : " & CStr(intResultsFound) & " - " & "Highlighted in red)"
            lblSelectKB.ForeColor = Color.Green
        End If
        root = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fSelectKB.cbSearch_Click", "")
    End Sub
    ''' <summary>
    ''' Recursively counts nodes whose text contains strText, ignoring case, and marks each with
    ''' MistyRose; the result includes matches anywhere below root.
    ''' </summary>
    Public Function SearchTree(ByVal root As TreeNode, ByVal strText As String) As Integer
        On Error GoTo L1
        Dim pResultFound As Integer = 0
        ' if the node has the text, highlight it
        If root.Text.ToUpper.Contains(strText.ToUpper) Then
            pResultFound = pResultFound + 1

            root.BackColor = Color.MistyRose
            ' A matching leaf opens its parent and grandparent so it becomes visible; Resume Next
            ' covers nodes near the top that have no parent or grandparent.
            If root.Nodes.Count = 0 Then
                On Error Resume Next
                root.Parent.Expand()
                root.Parent.Parent.Expand()
                Err.Clear()
            Else
                root.Expand()
            End If
        End If
        For Each node As TreeNode In root.Nodes
            Dim resultFound As Integer = 0
            resultFound = SearchTree(node, strText)
            pResultFound = pResultFound + resultFound
        Next
        Return pResultFound
L1:
        subGlobalErrorHandler(Err, Erl, "fSelectKB.SearchTree", "")
    End Function
    Private Sub ResetBackColorNodes(n As TreeNode)
        On Error GoTo L0
        n.BackColor = Color.White
        For Each child In n.Nodes
            ResetBackColorNodes(child)
        Next
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "fSelectKB.ResetBackColorNodes", "")
    End Sub
    ''' <summary>
    ''' Copies each record into a cKB keyed by EntryID; records with an empty subject are skipped
    ''' and a repeated EntryID keeps the first one read.
    ''' </summary>
    Private Sub FromRecordSet(objRecordset As Object)
        On Error GoTo L0
        Dim intID As Integer = 0
        Dim strSubject As String = ""
        Dim strProblemCategory As String = ""
        Dim strProblemType As String = ""
        Dim strEntryID As String = ""
        objRecordset.MoveFirst()
        Do While objRecordset.EOF = False
            ' Missing or null property values are turned by fnz into typed values, so an article
            ' without an ID gets 0.
            intID = fnz(objRecordset.Fields("http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/KB.ID").Value, VariantType.Integer)
            strSubject = Trim(fnz(objRecordset.Fields("Subject").Value, VariantType.Char))
            strProblemCategory = Trim(fnz(objRecordset.Fields("http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/KB.ProblemCategory").Value, VariantType.Char))
            strProblemType = Trim(fnz(objRecordset.Fields("http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/KB.ProblemType").Value, VariantType.Char))
            strEntryID = Trim(fnz(objRecordset.Fields("EntryID").Value, VariantType.Char))
            If strSubject <> "" Then
                Dim objKB As New cKB
                With objKB
                    .ID = intID
                    .Subject = strSubject
                    .ProblemCategory = strProblemCategory
                    .ProblemType = strProblemType
                    .EntryID = strEntryID
                End With
                If dicKBItems.ContainsKey(objKB.EntryID) = False Then
                    dicKBItems.Add(objKB.EntryID, objKB)
                End If
                objKB = Nothing
            End If
            objRecordset.MoveNext()
        Loop
        ' Errors while closing the recordset are ignored, since all rows have been read by then.
        On Error Resume Next
        objRecordset.Close()
        Err.Clear()
        Exit Sub
L0:
        Me.TopMost = False
        subGlobalErrorHandler(Err, Erl, "KB.FromSharePointListItem", "")
    End Sub
    ''' <summary>
    ''' Packs ID and folder path as "ID|path", for example ID 42 in "Support KB" becomes "42|Support
    ''' KB"; FromTagInfo reverses it.
    ''' </summary>
    Private Function ToTagInfo(ByVal ID As Integer, FolderPath As String) As String
        On Error GoTo L0
        Dim strTag As String = ""

        strTag = ID & "|" & FolderPath
        Return strTag
L0:
        subGlobalErrorHandler(Err, Erl, "KB.ToTagInfo", "")
    End Function
    Private Sub FromTagInfo(strTag As String, ByRef ID As Integer, ByRef strFolderPath As String)
        On Error GoTo L0
        Dim strArray() As String
        strArray = Split(strTag, "|")
        ' A tag without "|" leaves both ByRef outputs unchanged; with more than one "|" only the
        ' first two pieces are read.
        If UBound(strArray) > 0 Then
            ID = fnz(strArray(0), VariantType.Integer)
            strFolderPath = fnz(strArray(1), VariantType.Char)
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "KB.FromTagInfo", "")
    End Sub
    ''' <summary>
    ''' Builds one list's subtree and returns the raw query record count, or 0 when the folder is
    ''' missing or empty.
    ''' </summary>
    Public Function LoadAllArticlesToTreeview(strFolderPath As String) As Integer
        Dim objKBs As Object = Nothing
        Dim objList As Object = Nothing
        Dim objListItems As cPlainList = Nothing
        Dim strCategory As String = ""
        Dim strProblemType As String = ""
        Dim strSQL As String = ""
        Dim intResultCount As Integer = 0
        Dim intidx As Integer
        Dim nodeKBCategoryRoot As TreeNode = Nothing
        Dim nodeKBProblemTypeRoot As TreeNode = Nothing
        Dim nodeHolder As TreeNode = Nothing
        Dim intCount As Integer = 0
        Dim objKBFolder As Outlook.MAPIFolder = Nothing
        Dim objKBArticles As New Collection
        Dim strImageName As String = "kb"
        Dim nodeCategory As TreeNode = Nothing
        Dim strSubject As String = ""
        Dim strNewSubject As String = ""
        On Error GoTo L0
        ' The dictionary holds only this folder's items, so each call places only its own
        ' articles.
        dicKBItems.Clear()
        objKBFolder = funcFolderFromPath(strFolderPath, False)
        If objKBFolder IsNot Nothing Then
            If objKBFolder.Items.Count > 0 Then

                objKBs = RedemptionLoaded.MAPITable
                If objKBs IsNot Nothing Then
                    objKBs.Item = objKBFolder.Items
                    ' Returns only items whose NotReadyForUse property is null, empty or "0",
                    ' reading just the five columns FromRecordSet needs.
                    strSQL = "SELECT Subject, EntryID,""http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/KB.ProblemCategory"",""http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/KB.ID"",""http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/KB.ProblemType"" FROM FOLDER WHERE ""http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/KB.NotReadyForUse"" IS NULL OR ""http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/KB.NotReadyForUse"" = '' OR ""http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/KB.NotReadyForUse"" = '0'"
                    objList = objKBs.ExecSQL(strSQL)
                    intResultCount = objList.RecordCount
                    If intResultCount > 0 Then
                        FromRecordSet(objList)

                        ' Finds the list's root node by the same key used in
                        ' LoadAllKBSharePointListsHeadingsInTreeview; if it is missing, nothing is
                        ' added.
                        nodeCategory = tvKB.Nodes.Item(strFolderPath)
                        If nodeCategory IsNot Nothing Then

                            nodeCategory.Text = nodeCategory.Text & " (" & intResultCount & ")"
                            ' First pass: for each configured category and each configured problem
                            ' type, attaches matching articles, so the tree follows the order of
                            ' the team settings.
                            For Each strCategory In objTeamSettings.ProblemCategoriesList
                                If strCategory <> "" Then
                                    nodeKBCategoryRoot = nodeCategory.Nodes.Add(strCategory, strCategory, "category")
                                    nodeKBCategoryRoot.Tag = "category"
                                    objListItems = objTeamSettings.objProblemTypesAllList
                                    intidx = objListItems.dicList.Count
                                    ' GetItem is read with 1-based indexes, from 1 to the list's
                                    ' count.
                                    For intCount = 1 To intidx
                                        strProblemType = Trim(objListItems.GetItem(intCount))
                                        strNewSubject = strProblemType & strCategory
                                        nodeKBProblemTypeRoot = nodeKBCategoryRoot.Nodes.Add(strProblemType, strProblemType, "type")
                                        nodeKBProblemTypeRoot.Tag = "type"
                                        For Each objKB As cKB In dicKBItems.Values
                                            Dim strIDAppend As String = ""
                                            ' Matching trims both sides, so "Hardware " in an
                                            ' article matches the configured "Hardware".
                                            If Trim(objKB.ProblemCategory) = Trim(strCategory) And Trim(objKB.ProblemType) = Trim(strProblemType) Then
                                                strSubject = objKB.Subject
                                                ' Adds a "[KB-17] " style prefix unless ContainsID
                                                ' finds the ID already in the subject or the ID is
                                                ' 0.
                                                If ContainsID(strSubject, objKB.ID) = False Then
                                                    If objKB.ID <> 0 Then
                                                        strIDAppend = "[KB-" & objKB.ID & "] "
                                                    End If
                                                End If
                                                nodeHolder = nodeKBProblemTypeRoot.Nodes.Add(objKB.EntryID, strIDAppend & strSubject, strImageName)
                                                nodeHolder.Tag = ToTagInfo(objKB.ID, strFolderPath)
                                                ' Records placed EntryIDs so they can be removed
                                                ' from the dictionary before the second pass.
                                                objKBArticles.Add(objKB.EntryID)
                                            End If
                                        Next
                                        ' Type and category nodes are created up front for every
                                        ' configured value, so any that got no article are removed
                                        ' again.
                                        If nodeKBCategoryRoot.Nodes(strProblemType).Nodes.Count = 0 Then
                                            nodeKBCategoryRoot.Nodes.RemoveByKey(strProblemType)
                                        End If
                                    Next
                                    If nodeCategory.Nodes.ContainsKey(strCategory) Then
                                        If nodeCategory.Nodes(strCategory).Nodes.Count = 0 Then
                                            nodeCategory.Nodes.RemoveByKey(strCategory)
                                        End If
                                    End If
                                End If
                            Next
                            If objKBArticles.Count > 0 Then
                                ' What remains in dicKBItems after this are the articles whose
                                ' category or type matched nothing configured.
                                For Each strID As Object In objKBArticles
                                    dicKBItems.Remove(strID)
                                Next
                            End If
                            For Each objKB As cKB In dicKBItems.Values
                                Dim strIDAppend As String = ""
                                strSubject = objKB.Subject
                                If ContainsID(strSubject, objKB.ID) = False Then
                                    If objKB.ID <> 0 Then
                                        strIDAppend = "[KB-" & objKB.ID & "] "
                                    End If
                                End If
                                ' Second pass: an article with no category goes straight under the
                                ' list root; an unknown category or type gets a new heading node
                                ' created on demand.
                                If Trim(objKB.ProblemCategory) = "" Then
                                    nodeHolder = nodeCategory.Nodes.Add(objKB.EntryID, strIDAppend & strSubject, strImageName)
                                    nodeHolder.Tag = ToTagInfo(objKB.ID, strFolderPath)
                                Else
                                    strCategory = Trim(objKB.ProblemCategory)
                                    strProblemType = Trim(objKB.ProblemType)
                                    If Not nodeCategory.Nodes.ContainsKey(strCategory) Then
                                        nodeKBCategoryRoot = nodeCategory.Nodes.Add(strCategory, strCategory, "category")
                                        nodeKBCategoryRoot.Tag = "category"
                                    Else
                                        nodeKBCategoryRoot = nodeCategory.Nodes(strCategory)
                                    End If
                                    If nodeKBCategoryRoot IsNot Nothing Then

                                        If strProblemType <> "" Then
                                            If Not nodeKBCategoryRoot.Nodes.ContainsKey(strProblemType) Then
                                                nodeKBProblemTypeRoot = nodeKBCategoryRoot.Nodes.Add(strProblemType, strProblemType, "type")
                                                nodeKBProblemTypeRoot.Tag = "type"
                                            Else
                                                nodeKBProblemTypeRoot = nodeKBCategoryRoot.Nodes(strProblemType)
                                            End If
                                            If nodeKBProblemTypeRoot IsNot Nothing Then
                                                nodeHolder = nodeKBProblemTypeRoot.Nodes.Add(objKB.EntryID, strIDAppend & strSubject, strImageName)
                                                nodeHolder.Tag = ToTagInfo(objKB.ID, strFolderPath)
                                            End If
                                        Else
                                            ' An article with a category but no problem type is
                                            ' attached directly under its category.
                                            nodeHolder = nodeKBCategoryRoot.Nodes.Add(objKB.EntryID, strIDAppend & strSubject, strImageName)
                                            nodeHolder.Tag = ToTagInfo(objKB.ID, strFolderPath)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        End If
        objKBs = Nothing
        objList = Nothing
        objListItems = Nothing
        objKBFolder = Nothing
        Return intResultCount
L0:
        subGlobalErrorHandler(Err, Erl, "KB.LoadAllArticlesToTreeview", "")
    End Function
    ''' <summary>
    ''' Re-runs the highlight search on every key release, with the short-keyword message enabled.
    ''' </summary>
    Private Sub tbKeywords_KeyUp(sender As Object, e As KeyEventArgs) Handles tbKeywords.KeyUp
        SearchFF()
    End Sub

    Private Sub optMSG_CheckedChanged(sender As Object, e As EventArgs) Handles optMSG.CheckedChanged
        frameAttachmentNaming.Visible = True
    End Sub
End Class
