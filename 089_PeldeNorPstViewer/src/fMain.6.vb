' Holds the main form's file dialogs, its startup and shutdown handling of persisted layout, and
' its settings, license and filter handlers. fMain_Load disables the action buttons and sets
' PACKET_BATCH_SIZE before calling ReadUISettings, because ReadUISettings writes that size into
' the status text and creates the named list columns that the sort-column restore looks up.
' Closing the form runs SaveUISettings, which writes the layout back to objUISettings and ends the
' application unless blnCancel is set. The filter path runs from cbFilterPst_Click through GetSQL
' into ApplyFilterToTreeView, which uses the shared SQL, enFilterData and objRdoSession values.
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks for a destination path and remembers the chosen folder for next time. Returns an empty
    ''' string if the dialog is cancelled. Returns Nothing after the error branches, so callers
    ''' should check for both.
    ''' </summary>
    Public Function SaveFileToDisk(strFilter As String, Optional filename As String = "") As String
        On Error GoTo errh
        Dim strFileName As String = ""
        ' Counts the "path too long" warnings shown so far, which limits how many times the dialog
        ' is reopened.
        Dim intCount As Integer = 0

        ' Each pass reopens the dialog. The loop ends only on a clean OK, on Cancel, or by jumping
        ' to one of the error labels.
        While True
            If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) Then
                SaveFileDialog1.InitialDirectory = objUISettings.EmailDestinationFolder
            End If
            SaveFileDialog1.Filter = strFilter
            SaveFileDialog1.FileName = filename

            ' From here on, errors no longer jump to errh. Execution continues, and Err.Number is
            ' tested afterwards, so a failure in the dialog, in fncGetFolderPath or in
            ' SaveUICommon reaches the same test.
            On Error Resume Next
            If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                ' The folder is stored and saved before the name is checked, so even a rejected
                ' long path updates the remembered folder.
                objUISettings.EmailDestinationFolder = fncGetFolderPath(SaveFileDialog1.FileName)
                objUISettings.SaveUICommon()

                On Error Resume Next
                strFileName = SaveFileDialog1.FileName

                ' Error 5 is treated as an over-long path. When intCount is 0, 1 or 2, the user is
                ' warned and the dialog reopens. On the fourth such error, intCount is 3 and
                ' control goes to errOutput.
                If Err.Number = 5 Then
                    If intCount <= 2 Then
                        Err.Clear()
                        intCount += 1
                        MsgBox(filename & vbNewLine & vbNewLine & "Path is too long. Try with a shorter name.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    Else
                        GoTo errOutput
                    End If
                ElseIf Err.Number <> 0 Then
                    ' Any other error number is passed to the global handler, not retried.
                    GoTo errh
                Else
                    Exit While
                End If
            Else
                Exit While
            End If
        End While

        Err.Clear()

        Return strFileName

        Exit Function
errOutput:
        ' Reports the last error to the user. The function then exits without a return value.
        MsgBox("Cannot Output because of the following error:" & vbNewLine & Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        Err.Clear()
        Exit Function
errh:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveFileToDisk")
    End Function

    ''' <summary>
    ''' Lets the user pick one or more files and returns them all. Returns Nothing if the dialog is
    ''' cancelled.
    ''' </summary>
    Public Function OpenFileFromDisk(strFilter As String) As String()
        On Error GoTo errh

        Dim retVal As String() = Nothing

        ' Starts in the last used folder only if that folder still exists, so a stale setting does
        ' not break the dialog.
        If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then OFD.InitialDirectory = objUISettings.strPSTFolder
        OFD.Filter = strFilter
        OFD.FileName = ""

        If OFD.ShowDialog = DialogResult.OK Then
            retVal = OFD.FileNames
            Dim filepath As String = ""

            ' Only the first selected file decides the remembered folder. It is saved only if that
            ' file exists on disk.
            If retVal.Count > 0 Then
                filepath = retVal(0)
                If My.Computer.FileSystem.FileExists(filepath) Then
                    objUISettings.strPSTFolder = fncGetFolderPath(filepath)
                    objUISettings.SaveUICommon()
                End If
            End If

        End If

        Return retVal

        Exit Function
errh:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.OpenFileFromDisk")
        Exit Function
    End Function

    ''' <summary>
    ''' Puts the action buttons and the navigation buttons into their disabled state, as used before
    ''' any data is shown. cmdClosePst is left untouched here.
    ''' </summary>
    Private Sub DisbleControls()
        On Error GoTo errh

        cbSavePST.Enabled = False

        cbFilterPst.Enabled = False
        cbRemoveFilter.Enabled = False
        cbSaveFolder.Enabled = False

        DisableAllNavigationButtons()

        Exit Sub
errh:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.OpenFileFromDisk")
    End Sub

    ''' <summary>
    ''' Lays out the panels, reads settings, restores the sort column and then enables the controls
    ''' that need an open session.
    ''' </summary>
    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo errh

        pFolderInfo.Dock = DockStyle.Fill
        lvEmails.Dock = DockStyle.Fill
        tblMain.Dock = DockStyle.Fill
        ' The info panel first takes cell column 0, row 1 of tlpAccounts. Later the tree view
        ' replaces it in the same cell when sessions exist.
        tlpAccounts.Controls.Add(pAccountsInfo, 0, 1)
        pAccountsInfo.Dock = DockStyle.Fill

        lblLoading.Text = ""
        lblPercentage.Text = ""

        lvEmails.Visible = False

        pFolderInfo.Visible = True

        pb.Visible = False

        subSetupTTForPages()

        ' blnFinishedLoading stays False while settings are read and applied, and is set to True
        ' only afterwards.
        blnFinishedLoading = False
        DisbleControls()

        ' Must come before ReadUISettings, which puts PACKET_BATCH_SIZE into lblStatusInfo's text.
        PACKET_BATCH_SIZE = GetEmailsPerPage()

        ReadUISettings()

        blnFinishedLoading = True

        If objGlobalSettings.intAllowColumnSorting Then
            If (m_SortingColumn Is Nothing) Then
                ' The lookup works only because ReadUISettings has just added the columns under
                ' their "Col_..." keys.
                If Me.lvEmails.Columns.ContainsKey(objUISettings.SortingColumnName) Then
                    m_SortingColumn = lvEmails.Columns(objUISettings.SortingColumnName)
                    If (Not m_SortingColumn Is Nothing) Then
                        Dim sOrder As String = ""
                        sOrder = objUISettings.SortingColumnOrder
                        ' The stored order marker is put back as a prefix. For example, with "> "
                        ' and a "Subject" column, the header reads "> Subject". SaveUISettings
                        ' later reads that prefix back.
                        m_SortingColumn.Text = sOrder & m_SortingColumn.Text
                    End If
                End If

            End If
        End If

        ' Enterprise setups hide the license menu entries.
        If IsEnterpriseLicense And IsEnterpriseSetup Then
            LicenseInformationToolStripMenuItem.Visible = False
            ToolStripMenuItem7.Visible = False
        End If
        ' With at least one session loaded, the tree replaces the info panel in the same cell and
        ' the PST actions are enabled. Otherwise the info panel stays and Close is disabled.
        If objRdoSessionCollection.Count > 0 Then

            cbSavePST.Enabled = True

            tlpAccounts.Controls.Remove(pAccountsInfo)
            tlpAccounts.Controls.Add(tvAccounts, 0, 1)
            tvAccounts.Dock = DockStyle.Fill
            pAccountsInfo.Visible = False
            tvAccounts.Visible = True

            cmdClosePst.Enabled = True
            tvAccounts.ExpandAll()
            cbSavePST.Enabled = True
            cbFilterPst.Enabled = True
            cbRemoveFilter.Enabled = True

        Else
            pAccountsInfo.Visible = True
            tvAccounts.Visible = False
            cmdClosePst.Enabled = False

        End If


        Exit Sub
errh:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.fMain_Load")
    End Sub


    ''' <summary>
    ''' Always saves the layout on close. SaveUISettings may also end the application.
    ''' </summary>
    Private Sub fMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
    End Sub


    ''' <summary>
    ''' Replaces objUISettings with a fresh instance loaded from storage, then builds the caption,
    ''' the list columns and the window layout from it.
    ''' </summary>
    Private Sub ReadUISettings()
        On Error GoTo errh

        objUISettings = New cUISettings
        objUISettings.ReadUICommon()
        '))))))))))))))))))))))))))))))))))))))
        '))            SET CAPTION            ))
        '))))))))))))))))))))))))))))))))))))))
        Dim VersionCaption As String = ""
        If blnRegistered Then
            VersionCaption = "REGISTERED EDITION"
        Else
            VersionCaption = "FREE EDITION"
        End If

        Dim strCaption As String = ""
        ' The remaining-days text and the trial export note appear only for an evaluation copy
        ' that is not registered.
        If blnEval And Not blnRegistered Then
            strCaption = VersionCaption & " (" & intRemainingdays & " days remaining)"
            lblSearchInfo.Text = "Trial Mode: Only " & 100 & " emails per folder are supported for PDF export. Once registered, this limit is removed."
        Else
            strCaption = VersionCaption
        End If

        lblVersion.Text = strCaption
        Me.Text = "PeldeNor PST Viewer - Advanced Mode (" & fncAppVersion() & ") " & VersionCaption & " " & GetBitness()
        lblStatusInfo.Text = "This panel displays the emails from the selected folder. If you have already opened a PST, click one of the folder (e.g., Inbox) from the PST files tree box to show the emails (in group of " & PACKET_BATCH_SIZE & ")." & vbCrLf & vbCrLf & "TIP: Use the navigation buttons (first, previous, next, last) located below this list control to display the next, previous or remaining emails of the selected folder. "

        Dim lngWidth_Subject As Integer = objUISettings.Col_Subject
        Dim lngWidth_From As Integer = objUISettings.Col_From
        Dim lngWidth_To As Integer = objUISettings.Col_To
        Dim lngWidth_Cc As Integer = objUISettings.Col_Cc
        Dim lngWidth_Received As Integer = objUISettings.Col_Received
        Dim lngWidth_Size As Integer = objUISettings.Col_Size
        Dim lngWidth_MessageClass As Integer = objUISettings.Col_MessageClass

        ' A stored width of 0 means no value was saved, so a default width is used instead. For
        ' example, a missing Subject width becomes 200.
        If lngWidth_Subject = 0 Then lngWidth_Subject = 200
        If lngWidth_From = 0 Then lngWidth_From = 150
        If lngWidth_To = 0 Then lngWidth_To = 150
        If lngWidth_Cc = 0 Then lngWidth_Cc = 150
        If lngWidth_Received = 0 Then lngWidth_Received = 200
        If lngWidth_Size = 0 Then lngWidth_Size = 100
        If lngWidth_MessageClass = 0 Then lngWidth_MessageClass = 100

        Dim objCLH1 As ColumnHeader = Nothing
        With lvEmails

            ' Each column's key and Tag share the same "Col_..." name. SaveUISettings and the sort
            ' restore find columns by that key.
            objCLH1 = .Columns.Add("Col_Subject", "Subject", lngWidth_Subject)
            objCLH1.Tag = "Col_Subject"

            ' The attachment column has a fixed width of 30 and shows an image instead of text.
            ' Its width is not read from settings.
            objCLH1 = .Columns.Add("Col_Attachments", "", 30)
            objCLH1.Tag = "Col_Attachments"

            objCLH1.ImageKey = "attachment"
            objCLH1.TextAlign = HorizontalAlignment.Center

            objCLH1 = .Columns.Add("Col_From", "From", lngWidth_From)
            objCLH1.Tag = "Col_From"

            objCLH1 = .Columns.Add("Col_To", "To", lngWidth_To)
            objCLH1.Tag = "Col_To"

            objCLH1 = .Columns.Add("Col_Cc", "Cc", lngWidth_Cc)
            objCLH1.Tag = "Col_Cc"

            objCLH1 = .Columns.Add("Col_Received", "Received", lngWidth_Received)
            objCLH1.Tag = "Col_Received"

            objCLH1 = .Columns.Add("Col_Size", "Size", lngWidth_Size)
            objCLH1.Tag = "Col_Size"

            objCLH1 = .Columns.Add("Col_MessageClass", "Type", lngWidth_MessageClass)
            objCLH1.Tag = "Col_MessageClass"


        End With

        '))))))))))))))))))))))))))))))))))))))
        '))        Place Controls            ))
        '))))))))))))))))))))))))))))))))))))))
        Dim lngWidth As Integer = objUISettings.Form_Width
        Dim lngHeight As Integer = objUISettings.Form_Height
        ' The saved size is clamped to at least 800 x 500. For example, a stored 640 x 400 opens
        ' as 800 x 500.
        If lngWidth < 800 Then lngWidth = 800
        If lngHeight < 500 Then lngHeight = 500

        Me.WindowState = objUISettings.WindowState

        ' A saved minimized state is opened as Normal, and the saved size is not applied in that
        ' case.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.Width = lngWidth
            Me.Height = lngHeight
        End If


        ' The splitter distance is kept at 200 or more. A stored 150 becomes 200.
        If objUISettings.intSplitterPST < 200 Then
            tblMain.SplitterDistance = 200
        Else
            tblMain.SplitterDistance = objUISettings.intSplitterPST
        End If

        tvAccounts.ImageList = il16


        '))))))))))))))))))))))))))))))))))))))
        '))   Set the listview sort type  ))
        '))))))))))))))))))))))))))))))))))))))
        If Not (m_SortingColumn Is Nothing) Then
            ' Applies the sort only if a sort column is already set when this runs.
            lvwBooks_Load(Me.lvEmails, Me.m_SortingColumn, Me.m_SortingColumn.Index)
        End If
        lvEmails.AllowDrop = objGlobalSettings.intAllowReorderingDragDrop

        Exit Sub
errh:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ReadUISettings")
    End Sub

    ''' <summary>
    ''' Copies the column widths, the sort column, the window state and size, and the splitter
    ''' position into objUISettings and saves them. Then it ends the application unless blnCancel is
    ''' set.
    ''' </summary>
    Private Sub SaveUISettings()
        On Error GoTo errh
        If objUISettings Is Nothing = False Then
            objUISettings.Col_Subject = lvEmails.Columns("Col_Subject").Width
            objUISettings.Col_From = lvEmails.Columns("Col_From").Width
            objUISettings.Col_To = lvEmails.Columns("Col_To").Width
            objUISettings.Col_Received = lvEmails.Columns("Col_Received").Width
            If objGlobalSettings.intAllowColumnSorting Then
                If (Not m_SortingColumn Is Nothing) Then
                    objUISettings.SortingColumnName = m_SortingColumn.Name

                    ' Only the "> " and "< " prefixes are recognised. A header with neither prefix
                    ' leaves the stored order unchanged.
                    If m_SortingColumn.Text.StartsWith("> ") Then
                        objUISettings.SortingColumnOrder = "> "
                    ElseIf m_SortingColumn.Text.StartsWith("< ") Then
                        objUISettings.SortingColumnOrder = "< "
                    End If


                End If
            End If


            objUISettings.Col_Size = lvEmails.Columns("Col_Size").Width

            'FORM-LEVEL VARIABLES
            If Me.WindowState <> FormWindowState.Minimized Then
                objUISettings.WindowState = Me.WindowState
            End If
            If Me.WindowState = FormWindowState.Normal Then
                objUISettings.Form_Width = Me.Width
                objUISettings.Form_Height = Me.Height
            End If
            objUISettings.intSplitterPST = tblMain.SplitterDistance

            objUISettings.SaveUICommon()
        End If

        If Not blnCancel Then subEnd()

        Exit Sub
errh:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveUISettings")
    End Sub


    ''' <summary>
    ''' Compares three settings before and after the modal settings dialog, and re-lists the
    ''' selected folder only if one of those changes requires it.
    ''' </summary>
    Private Sub cmdSettings_Click(sender As Object, e As EventArgs) Handles cmdSettings.Click
        On Error GoTo errh
        Dim prevAllowColumnSorting As Integer = objGlobalSettings.intAllowColumnSorting
        Dim prevPACKET_BATCH_SIZE As Integer = PACKET_BATCH_SIZE
        Dim prevEmails_ListingInFolderView As Integer = objGlobalSettings.intEmailsListingInFolderView


        Dim frmSettings As New fSettings()
        frmSettings.ShowDialog()
        frmSettings = Nothing

        Dim boolReloadEmails As Boolean = False

        lvEmails.AllowDrop = objGlobalSettings.intAllowReorderingDragDrop

        PACKET_BATCH_SIZE = GetEmailsPerPage()
        ' A reload is forced only when sorting is switched off, going from non-zero to 0.
        ' Switching sorting on does not reload the list.
        If prevAllowColumnSorting <> objGlobalSettings.intAllowColumnSorting And objGlobalSettings.intAllowColumnSorting = 0 Then
            ResetColumnSorting(False)
            boolReloadEmails = True
        End If
        If prevPACKET_BATCH_SIZE <> PACKET_BATCH_SIZE Then
            boolReloadEmails = True
        End If

        If prevEmails_ListingInFolderView <> objGlobalSettings.intEmailsListingInFolderView Then
            boolReloadEmails = True
        End If

        ' Rebuilt so the text shows the page size that may have just changed.
        lblStatusInfo.Text = "This panel displays the emails from the selected folder. If you have already opened a PST, click one of the folder (e.g., Inbox) from the PST files tree box to show the emails (in group of " & PACKET_BATCH_SIZE & ")." & vbCrLf & vbCrLf & "TIP: Use the navigation buttons (first, previous, next, last) located below this list control to display the next, previous or remaining emails of the selected folder. "

        If boolReloadEmails Then
            ' Nothing is reloaded when no tree node is selected.
            If tvAccounts.SelectedNode Is Nothing = False Then
                ListEmailsInLV(tvAccounts.SelectedNode)
            End If
        End If

        Exit Sub
errh:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdSettings_Click")
    End Sub


    ''' <summary>
    ''' Copies the header checkbox state to every node in the tree. checkNodes handles the
    ''' descendants.
    ''' </summary>
    Private Sub lblFoldersList_CheckedChanged(sender As Object, e As EventArgs) Handles lblAccountsList.CheckedChanged
        On Error GoTo errh
        For Each objNode As TreeNode In tvAccounts.Nodes
            objNode.Checked = lblAccountsList.Checked
            checkNodes(objNode)
        Next


        Exit Sub
errh:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lblFoldersList_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Recursively sets every descendant of objParentNode to the header checkbox state, depth
    ''' first.
    ''' </summary>
    Private Sub checkNodes(objParentNode As TreeNode)
        On Error GoTo errh

        For Each objNode As TreeNode In objParentNode.Nodes
            objNode.Checked = lblAccountsList.Checked
            checkNodes(objNode)
        Next
        Exit Sub
errh:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.checkNodes")
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim objAbout As New frmAbout()
        objAbout.ShowDialog()
        objAbout = Nothing
    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub
    Private Sub FAQsToolStripMenuItem_Click(sender As Object, e As EventArgs)
        KnowledgeBaseUrl()
    End Sub
    Private Sub CheckSupportValidityToolStripMenuItem_Click(sender As Object, e As EventArgs)
        subCheckSupportSubscription()

    End Sub

    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        On Error GoTo errh

        Dim objLicense As fLicense = New fLicense
        objLicense.ShowDialog()
        ' Errors from closing the dialog are ignored, so the caption is still refreshed after the
        ' license dialog.
        On Error Resume Next
        objLicense.Close()
        objLicense = Nothing
        Err.Clear()


        'Update the version caption
        Dim VersionCaption As String = ""
        ' Settings and the license are read again so the caption reflects any registration made in
        ' the dialog.
        objGlobalSettings.ReadSettings()
        subGetLicense()
        If blnRegistered Then
            VersionCaption = "REGISTERED EDITION"
        Else
            VersionCaption = "FREE EDITION"
        End If

        lblVersion.Text = VersionCaption
        Me.Text = "PeldeNor PST Viewer (" & fncAppVersion() & ") " & VersionCaption

        Exit Sub
errh:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdAbout_Click")
    End Sub

    ''' <summary>
    ''' Shows the filter dialog pre-filled with the current filter. OK stores the new values and
    ''' applies them, Abort removes the filter, and any other result leaves the current filter in
    ''' place.
    ''' </summary>
    Private Sub cbFilterPst_Click(sender As Object, e As EventArgs) Handles cbFilterPst.Click
        On Error GoTo errh

        Dim frmFilter As New frmFilters

        frmFilter.setCaptions()
        With frmFilter
            .tbKeywords.Text = enFilterData.fKeyword
            .cmbIn.SelectedIndex = enFilterData.fIn
            .tbFrom.Text = enFilterData.fFrom
            .tbTo.Text = enFilterData.fTo
            .cmbTime.Text = enFilterData.fTime
            .cmbTimeValue.Text = enFilterData.fTimeValue
            ' The date pickers are set only from valid stored dates. Otherwise they keep the
            ' dialog's own values.
            If IsValidDate(enFilterData.dteStartDate) Then .dtStart.Value = CType(fNZ(enFilterData.dteStartDate, VariantType.Date), Date)
            If IsValidDate(enFilterData.dteEndDate) Then .dtEnd.Value = CType(fNZ(enFilterData.dteEndDate, VariantType.Date), Date)

        End With

        Dim dlgResult As DialogResult = frmFilter.ShowDialog

        If dlgResult = DialogResult.OK Then
            ' The stored filter is reset before the fields are copied, so nothing from the old
            ' filter carries over.
            enFilterData = Nothing
            With frmFilter
                enFilterData.fKeyword = .tbKeywords.Text
                enFilterData.fIn = .cmbIn.SelectedIndex
                enFilterData.fFrom = .tbFrom.Text
                enFilterData.fTo = .tbTo.Text
                enFilterData.fTime = .cmbTime.Text
                enFilterData.fTimeValue = .cmbTimeValue.Text
                enFilterData.dteStartDate = .dtStart.Value
                enFilterData.dteEndDate = .dtEnd.Value
            End With


            ' The filter is turned into the shared SQL string before the tree is refreshed, so
            ' ApplyFilterToTreeView sees the new value.
            SQL = GetSQL()

            cbFilterPst.Image = il16.Images("filter_applied")
            lblFilter.Text = CONST_FILTER_APPLIED
            ApplyFilterToTreeView()
        Else
            If dlgResult = DialogResult.Abort Then
                RemoveFilter()
            End If
        End If
        frmFilter = Nothing
        Exit Sub
errh:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.cbFilterPst_Click")
    End Sub
    ''' <summary>
    ''' Walks each root node, filters its children, and then re-lists the selected folder.
    ''' </summary>
    Private Sub ApplyFilterToTreeView()
        On Error GoTo errh

        Dim sRDOSessionsCollection As String = ""
        Dim intCount As Integer = 0

        If tvAccounts.Nodes.Count > 0 Then

            For Each objParentNode As TreeNode In tvAccounts.Nodes
                intCount += 1

                ' The root node's Name is the key into objRdoSessionCollection, so objRdoSession
                ' is set to that root's session while its children are filtered.
                sRDOSessionsCollection = objParentNode.Name
                objRdoSession = objRdoSessionCollection(sRDOSessionsCollection)

                If objParentNode.Nodes.Count > 0 Then
                    ApplyFilterToTreeViewChild(objParentNode)
                End If
            Next
        End If

        If tvAccounts.SelectedNode Is Nothing = False Then
            ListEmailsInLV(tvAccounts.SelectedNode)
        End If

        ' The tree background shows whether a filter is active: white when SQL is empty, Honeydew
        ' otherwise.
        If SQL = "" Then
            tvAccounts.BackColor = Color.White
        Else
            tvAccounts.BackColor = Color.Honeydew
        End If

        Exit Sub
errh:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.ApplyFilterToTreeView")
    End Sub


End Class
