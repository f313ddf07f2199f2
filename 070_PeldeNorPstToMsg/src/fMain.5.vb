' Handles the main form's export, filter and paging commands for the email list and the account
' tree. Exporting copies the chosen ListView rows into the shared colItems collection, keyed by
' item Name with the item Tag as value, stores the destination folder and the source path in
' shared fields, and then opens the modal fProgress form. Filtering keeps its criteria in
' enFilterData, builds Sql through GetSQL and recounts every folder node with Items.Restrict,
' switching objRdoSession per account. Paging moves the shared intCurrentPage within
' intTotalPages, reloads the list through ListEmailsFromFolderPage and then resets the navigation
' buttons.
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works on all, checked or selected rows, depending on eType. It does nothing if IsValidCall
    ''' fails, if the collection is empty or if the folder dialog is cancelled. colItems is cleared
    ''' first so entries from an earlier batch do not carry over. The last used folder is
    ''' preselected only if it still exists on disk. The folder, WorkMode, colItems and
    ''' strCurrentPstPath are all assigned before the progress form opens, so they are in place when
    ''' it starts.
    ''' </summary>
    Private Sub subSaveEmailsToMsgs(ByVal eType As eEmailsToMsg)

10:     On Error GoTo Err_Handler

20:     If IsValidCall() = False Then Exit Sub

30:     colItems.Clear()

40:     Dim Col As Object = Nothing

50:     Select Case eType
            ' Col is declared As Object, so Count and For Each bind late and work the same way on
            ' any of the three ListView collections.
            Case eEmailsToMsg.AllItems
60:             Col = lvEmails.Items
70:         Case eEmailsToMsg.CheckedItems
80:             Col = lvEmails.CheckedItems
90:         Case eEmailsToMsg.SelectedItems
100:            Col = lvEmails.SelectedItems
110:    End Select

120:    If Col Is Nothing Then Exit Sub

130:    If Col.Count > 0 Then

140:        If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) = True Then
150:            FBD.SelectedPath = objUISettings.FolderDestinationFolder
160:        End If

170:        FBD.ShowNewFolderButton = True
180:        FBD.Description = "Choose a destination folder from your disk where the MSG files would be saved."

190:        If FBD.ShowDialog = Windows.Forms.DialogResult.OK Then

200:            strPdfDestinationFolder = FBD.SelectedPath

210:            objUISettings.FolderDestinationFolder = FBD.SelectedPath
220:            objUISettings.SaveUICommon()

230:            WorkMode = eBatchMode.eBatchEmailsToPDF

240:            For Each item As ListViewItem In Col
250:                colItems.Add(item.Name, item.Tag)
260:            Next

270:            strCurrentPstPath = lvEmails.Tag
280:            frmOutlookAlert = New fProgress
290:            frmOutlookAlert.ShowDialog(Me)

300:        End If

390:    End If

400:    Exit Sub

' Passes the error description, number and Erl() value to the shared handler, with a fixed
' location label.
Err_Handler:
410:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.SaveEmailsToPDFsToolStripMenuItem1_Click")

    End Sub

    Private Sub lvEmails_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles lvEmails.ColumnClick
10:     On Error GoTo Err_Handler

30:     Exit Sub

Err_Handler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.lvEmails_ColumnClick")

    End Sub

    Private Sub cbCancelLoading_ButtonClick(sender As Object, e As System.EventArgs)
        ' Sets the shared cancel flag and does nothing else.
        blnCancelLoading = True
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim frmAbout As New frmAbout()
        frmAbout.ShowDialog()
        frmAbout = Nothing
    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub

    Private Sub FAQsToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles FAQsToolStripMenuItem.Click
        KnowledgeBaseUrl()
    End Sub

    Private Sub CheckSupportValidityToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles CheckSupportValidityToolStripMenuItem.Click
        subCheckSupportSubscription()
    End Sub

    ''' <summary>
    ''' After the license dialog closes, errors are ignored only while the form is closed and
    ''' released, then cleared. Settings are reloaded before blnRegistered is read, so the label and
    ''' the window title show the edition after any change made in the dialog.
    ''' </summary>
    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles LicenseInformationToolStripMenuItem.Click

10:     On Error GoTo Err_Handler

20:     Dim frmLic As New fLicense
30:     frmLic.ShowDialog()

40:     On Error Resume Next
50:     frmLic.Close()
60:     frmLic = Nothing
70:     Err.Clear()

80:     Dim strInfo As String = ""
90:     Call objGlobalSettings.ReadSettings()

100:    If blnRegistered = True Then
110:        strInfo = "REGISTERED EDITION"
120:    Else
130:        strInfo = "TRIAL EDITION"
140:    End If

150:    lblVersion.Text = "" & strInfo
160:    Me.Text = "PeldeNor PST to MSG Converter (" & fncAppVersion() & ") " & strInfo

170:    Exit Sub

Err_Handler:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdAbout_Click")

    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub

    ''' <summary>
    ''' Fills the filter dialog from the current enFilterData. The start and end dates are copied
    ''' only when IsValidDate accepts them, otherwise the date pickers keep their own defaults. On
    ''' OK the criteria are rebuilt from scratch, Sql is regenerated, the filter icon and label
    ''' change, and the tree is recounted. Cancel leaves the filter state untouched.
    ''' </summary>
    Private Sub cbFilterPst_Click(sender As Object, e As System.EventArgs) Handles cbFilterPst.Click
10:     On Error GoTo Err_Handler

20:     Dim filterForm As New frmFilters()
40:     filterForm.setCaptions()

50:     With filterForm
60:         .tbKeywords.Text = enFilterData.fKeyword
70:         .cmbIn.SelectedIndex = enFilterData.fIn
80:         .tbFrom.Text = enFilterData.fFrom
90:         .tbTo.Text = enFilterData.fTo
100:        .cmbTime.Text = enFilterData.fTime
110:        .cmbTimeValue.Text = enFilterData.fTimeValue

120:        If IsValidDate(enFilterData.dteStartDate) Then
130:            .dtStart.Value = fNZ(enFilterData.dteStartDate, VariantType.Date)
140:        End If

150:        If IsValidDate(enFilterData.dteEndDate) Then
160:            .dtEnd.Value = fNZ(enFilterData.dteEndDate, VariantType.Date)
170:        End If
180:    End With

190:    Dim dr As Windows.Forms.DialogResult = filterForm.ShowDialog()

200:    If dr = Windows.Forms.DialogResult.OK Then

210:        enFilterData = New structFilterData

220:        With filterForm
230:            enFilterData.fKeyword = .tbKeywords.Text
240:            enFilterData.fIn = .cmbIn.SelectedIndex
250:            enFilterData.fFrom = .tbFrom.Text
260:            enFilterData.fTo = .tbTo.Text
270:            enFilterData.fTime = .cmbTime.Text
280:            enFilterData.fTimeValue = .cmbTimeValue.Text
290:            enFilterData.dteStartDate = .dtStart.Value
300:            enFilterData.dteEndDate = .dtEnd.Value
310:        End With

320:        Sql = GetSQL()
330:        cbFilterPst.Image = Me.il16.Images("filter_applied")
340:        Me.lblFilter.Text = CONST_FILTER_APPLIED

350:        ApplyFilterToTreeView()

360:    Else

            ' The dialog's Abort result clears the active filter instead of applying one.
            If dr = Windows.Forms.DialogResult.Abort Then
370:            RemoveFilter()
380:        End If

        End If

390:    filterForm = Nothing

400:    Exit Sub

Err_Handler:
410:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cbFilterPst_Click")

    End Sub

    ''' <summary>
    ''' Treats each top-level node as an account whose Name is the key into objRdoSessionCollection.
    ''' objRdoSession is reassigned before the account's children are walked, because
    ''' ApplyFilterToTreeViewChild resolves folder paths through that shared session. The selected
    ''' node's list is then refilled so the ListView matches the new filter. A Honeydew background
    ''' marks an active filter, and white means Sql is empty.
    ''' </summary>
    Private Sub ApplyFilterToTreeView()

10:     On Error GoTo Err_Handler

20:     Dim strAccount As String = ""
30:     Dim intTotal As Integer = 0

60:     If tvAccounts.Nodes.Count > 0 Then
70:         For Each objAccount As TreeNode In tvAccounts.Nodes

80:             intTotal = intTotal + 1

                'Set the default outlook store object
100:            strAccount = objAccount.Name
110:            objRdoSession = objRdoSessionCollection.Item(strAccount)

120:            If objAccount.Nodes.Count > 0 Then
130:                ApplyFilterToTreeViewChild(objAccount)
140:            End If

150:        Next
160:    End If

170:    If tvAccounts.SelectedNode Is Nothing = False Then
180:        ListEmailsInLV(tvAccounts.SelectedNode)
190:    End If

200:    If Sql = "" Then
210:        tvAccounts.BackColor = Color.White
220:    Else
230:        tvAccounts.BackColor = Color.Honeydew
240:    End If

260:    Exit Sub

Err_Handler:
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.ApplyFilterToTreeView")

    End Sub

    ''' <summary>
    ''' Walks the tree depth-first, resolving each node's Tag to a folder path. With a filter, a
    ''' folder of 340 items where 12 match is shown as "Inbox (12/340)". With no filter it is shown
    ''' as "Inbox (340)". When the folder is not found the node text is left unchanged, but its
    ''' children are still visited.
    ''' </summary>
    Private Sub ApplyFilterToTreeViewChild(ByVal objNodeParent As TreeNode)

10:     On Error GoTo Err_Handler

20:     Dim strFolderPath As String = ""
30:     Dim objFolder As Object = Nothing
40:     Dim objItems As Object = Nothing
50:     Dim intRows As Integer = 0
60:     Dim intTotalRows As Integer = 0

70:     For Each objNode As TreeNode In objNodeParent.Nodes

80:         strFolderPath = GetPstFolderPathFromTag(objNode.Tag)
90:         objFolder = objRdoSession.GetFolderFromPath(strFolderPath)

100:        If Not objFolder Is Nothing Then
110:            intTotalRows = objFolder.Items.Count

                'There is no real way to say that the filtered items is actually
                ' the were just the assumption which makes logical sense
120:            If Sql <> "" Then
130:                objItems = objFolder.Items.Restrict(Sql)
140:                intRows = objItems.Count

150:                objNode.Text = objFolder.Name & " (" & intRows & "/" & intTotalRows & ")"

160:            Else

170:                objNode.Text = objFolder.Name & " (" & intTotalRows & ")"

180:            End If
190:        End If

            ' The reference is dropped on every pass so it is not held while the recursive call
            ' runs.
            objFolder = Nothing

200:        If objNode.Nodes.Count > 0 Then

210:            ApplyFilterToTreeViewChild(objNode)

220:        End If

230:    Next

240:    objFolder = Nothing

250:    Exit Sub

Err_Handler:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.ApplyFilterToTreeViewChild")

    End Sub

    ''' <summary>
    ''' Empties Sql, resets the criteria to defaults, restores the icon and label, and recounts the
    ''' tree. After this the node texts show totals only and the tree background returns to white.
    ''' </summary>
    Private Sub RemoveFilter()

10:     On Error GoTo Err_Handler

20:     Sql = ""
30:     enFilterData = New structFilterData
40:     Me.lblFilter.Text = CONST_NO_FILTER
50:     cbFilterPst.Image = il16.Images("filter")

60:     ApplyFilterToTreeView()

70:     Exit Sub

Err_Handler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cbRemoveFilter_Click")
    End Sub

    Private Sub cbRemoveFilter_Click(sender As Object, e As System.EventArgs) Handles cbRemoveFilter.Click
        RemoveFilter()
    End Sub

    ''' <summary>
    ''' Copies a node's check state down to all of its descendants whenever the user checks or
    ''' unchecks it.
    ''' </summary>
    Private Sub tvFolders_AfterCheck(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles tvAccounts.AfterCheck
        CheckChildNodes(e.Node)
    End Sub

    ''' <summary>
    ''' Recurses so that grandchildren at any depth receive the parent's Checked value, not just the
    ''' direct children.
    ''' </summary>
    Private Sub CheckChildNodes(ByVal objParentNode As TreeNode)

10:     On Error GoTo Err_Handler

20:     For Each objNode As TreeNode In objParentNode.Nodes
30:         objNode.Checked = objParentNode.Checked
40:         If objNode.Nodes.Count > 0 Then
50:             CheckChildNodes(objNode)
60:         End If
70:     Next

80:     Exit Sub

Err_Handler:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.CheckChildNodes")

    End Sub

    ''' <summary>
    ''' Enables every paging, filter and save button. Callers then disable the ones that do not
    ''' apply to the page they landed on.
    ''' </summary>
    Private Sub EnableAllNavigationButtons()
        cbFirst.Enabled = True
        cbPrevious.Enabled = True
        cbNext.Enabled = True
        cbLast.Enabled = True

        cbFilterPst.Enabled = True
        cbRemoveFilter.Enabled = True

        cmdSaveAsPdfFolders.Enabled = True
        cmdSaveAsPdfEmails.Enabled = True
    End Sub

    ''' <summary>
    ''' Called before a page loads, so no second navigation, filter or save can start mid-load. It
    ''' also blanks the page text, which the caller refills from ListEmailsFromFolderPage.
    ''' </summary>
    Private Sub DisableAllNavigationButtons()

10:     On Error GoTo Err_Handler

20:     cbFirst.Enabled = False
30:     cbPrevious.Enabled = False
40:     cbNext.Enabled = False
50:     cbLast.Enabled = False
60:     tbPages.Text = ""

70:     cbFilterPst.Enabled = False
80:     cbRemoveFilter.Enabled = False

90:     cmdSaveAsPdfFolders.Enabled = False
100:    cmdSaveAsPdfEmails.Enabled = False

120:    Exit Sub

Err_Handler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.DisableAllNavigationButtons")

    End Sub

    ''' <summary>
    ''' Sets up the buttons for a freshly listed folder shown at its first page. Filter and save are
    ''' always enabled here. With zero or one page all four paging buttons are off. With more pages,
    ''' for example intTotalPages = 3, First and Previous are off while Next and Last are on.
    ''' </summary>
    Private Sub InitializeNavigationButtons()
10:     On Error GoTo Err_Handler

20:     cbFilterPst.Enabled = True
30:     cbRemoveFilter.Enabled = True

40:     cmdSaveAsPdfEmails.Enabled = True
50:     cmdSaveAsPdfFolders.Enabled = True

90:     If intTotalPages <= 1 Then
100:        cbNext.Enabled = False
110:        cbLast.Enabled = False
120:        cbPrevious.Enabled = False
130:        cbFirst.Enabled = False
140:    Else
150:        EnableAllNavigationButtons()
160:        cbFirst.Enabled = False
170:        cbPrevious.Enabled = False
180:    End If

190:    Exit Sub

Err_Handler:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.InitializeNavigationButtons")

    End Sub

    ''' <summary>
    ''' Hides the list and shows the folder info panel with a status message while the requested
    ''' page loads, then swaps them back. The list is cleared before the page-specific method
    ''' refills it.
    ''' </summary>
    Private Sub NavigateToPage(ByVal NavigateButton As eNavigate)

10:     On Error GoTo Err_Handler

20:     lblLoading.Text = ""
30:     lblPercentage.Text = ""

40:     pb.Visible = False

50:     lvEmails.Visible = False
60:     pFolderInfo.Visible = True

        ' Clear the views so we can add items
70:     lvEmails.Items.Clear()

80:     Select Case NavigateButton
            ' Each case sets the status text first and then calls the matching Navigate method,
            ' which updates intCurrentPage and the buttons.
            Case eNavigate.FirstPage
100:            lblStatusInfo.Text = "Please wait... Displaying the first " & 200 & " emails of the selected folder"
90:             NavigateFirst()
110:        Case eNavigate.PreviousPage
130:            lblStatusInfo.Text = "Please wait... Displaying the previous " & 200 & " emails of the selected folder"
120:            NavigatePrevious()
140:        Case eNavigate.NextPage
160:            lblStatusInfo.Text = "Please wait... Displaying the next " & 200 & " emails of the selected folder"
150:            NavigateNext()
170:        Case eNavigate.LastPage
190:            lblStatusInfo.Text = "Please wait... Displaying the last " & 200 & " or remaining emails of the selected folder"
180:            NavigateLast()
200:    End Select

210:    pb.Visible = False

220:    lvEmails.Visible = True
230:    pFolderInfo.Visible = False

240:    Exit Sub

Err_Handler:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.BackgroundWorker2_DoWork")

    End Sub

    ''' <summary>
    ''' Does nothing when already on the last page. Going from page 2 of 3 to page 3 turns Next and
    ''' Last off. First and Previous stay on because EnableAllNavigationButtons ran just before.
    ''' </summary>
    Private Sub NavigateNext()

10:     On Error GoTo Err_Handler

20:     If intCurrentPage < intTotalPages Then

60:         DisableAllNavigationButtons()

            ' Increase the current page by one
70:         intCurrentPage = intCurrentPage + 1
            ' The page loader returns the text shown in the page box, replacing the blank left by
            ' DisableAllNavigationButtons.
            tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)

140:        EnableAllNavigationButtons()

150:        If intCurrentPage = intTotalPages Then
160:            cbNext.Enabled = False
170:            cbLast.Enabled = False
180:        Else
190:            cbNext.Enabled = True
200:            cbLast.Enabled = True
210:        End If

220:    End If

230:    Exit Sub

Err_Handler:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbNext_Click")

    End Sub

    Private Sub cbLast_Click(sender As Object, e As System.EventArgs) Handles cbLast.Click

10:     On Error GoTo Err_Handler

20:     NavigateToPage(eNavigate.LastPage)

30:     Exit Sub

Err_Handler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbLast_Click")

    End Sub

    ''' <summary>
    ''' Jumps straight to intTotalPages and does nothing if already there. Afterwards only First and
    ''' Previous remain enabled among the paging buttons.
    ''' </summary>
    Private Sub NavigateLast()

10:     On Error GoTo Err_Handler

20:     If intCurrentPage <> intTotalPages Then
30:         DisableAllNavigationButtons()

40:         intCurrentPage = intTotalPages
50:         tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)

60:         EnableAllNavigationButtons()

70:         cbNext.Enabled = False
80:         cbLast.Enabled = False
90:         cbPrevious.Enabled = True
100:        cbFirst.Enabled = True
110:    End If

120:    Exit Sub

Err_Handler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbLast_Click")

    End Sub

    Private Sub cbPrevious_Click(sender As Object, e As System.EventArgs) Handles cbPrevious.Click
10:     On Error GoTo Err_Handler

20:     NavigateToPage(eNavigate.PreviousPage)

30:     Exit Sub

Err_Handler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbPrevious_Click")

    End Sub

    ''' <summary>
    ''' Does nothing on page 1. Going from page 2 to page 1 turns First and Previous off, while Next
    ''' and Last stay on from EnableAllNavigationButtons.
    ''' </summary>
    Private Sub NavigatePrevious()

10:     On Error GoTo Err_Handler

20:     If intCurrentPage > 1 Then

30:         DisableAllNavigationButtons()

40:         intCurrentPage = intCurrentPage - 1
50:         tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)

60:         EnableAllNavigationButtons()

70:         If intCurrentPage = intTotalPages Then
80:             cbNext.Enabled = False
90:             cbLast.Enabled = False
100:        Else
                ' First and Previous are disabled only when the new page is page 1.
                If intCurrentPage = 1 Then
110:                cbFirst.Enabled = False
120:                cbPrevious.Enabled = False
130:            Else
140:                cbFirst.Enabled = True
150:                cbPrevious.Enabled = True
160:            End If
            End If

170:    End If

180:    Exit Sub

Err_Handler:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbPrevious_Click")

    End Sub

    Private Sub cbFirst_Click(sender As Object, e As System.EventArgs) Handles cbFirst.Click

10:     On Error GoTo Err_Handler

20:     NavigateToPage(eNavigate.FirstPage)

30:     Exit Sub

Err_Handler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbFirst_Click")

    End Sub

    ''' <summary>
    ''' Relies on NavigateToPage's own error handler, since this handler has none.
    ''' </summary>
    Private Sub cbNext_Click(sender As Object, e As System.EventArgs) Handles cbNext.Click

        NavigateToPage(eNavigate.NextPage)

    End Sub

    ''' <summary>
    ''' Moves to page 1 and does nothing if already there. First and Previous are turned off, and
    ''' Next and Last are explicitly re-enabled when more than one page exists.
    ''' </summary>
    Private Sub NavigateFirst()

10:     On Error GoTo Err_Handler

20:     If intCurrentPage <> 1 Then
30:         DisableAllNavigationButtons()

40:         intCurrentPage = 1
50:         tbPages.Text = ListEmailsFromFolderPage(intCurrentPage)

60:         EnableAllNavigationButtons()

70:         cbFirst.Enabled = False
80:         cbPrevious.Enabled = False

90:         If intTotalPages > 1 Then
100:            cbNext.Enabled = True
110:            cbLast.Enabled = True
120:        End If

130:    End If

140:    Exit Sub

Err_Handler:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbFirst_Click")

    End Sub

    ''' <summary>
    ''' With exactly one selected row, SaveEmailToMsg handles the single item. With more than one,
    ''' the batch path runs with SelectedItems. With no selection nothing happens.
    ''' </summary>
    Private Sub SaveAsPDFToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveAsPDFToolStripMenuItem.Click

10:     On Error GoTo Err_Handler

20:     If lvEmails.SelectedItems Is Nothing Then Exit Sub
30:     If lvEmails.SelectedItems.Count = 0 Then Exit Sub

50:     If lvEmails.SelectedItems.Count = 1 Then
60:         SaveEmailToMsg()
70:     Else
80:         subSaveEmailsToMsgs(eEmailsToMsg.SelectedItems)
90:     End If

100:    Exit Sub

Err_Handler:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveAsPDFToolStripMenuItem_Click")

    End Sub

End Class
