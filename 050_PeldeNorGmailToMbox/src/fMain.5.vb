''' <summary>
''' fMain members the other pieces call but lack (navigation buttons, save dialog), and the
''' handlers of the form's load, help menu, filter buttons, account export and account check box.
''' </summary>
Partial Public Class fMain

    Private Sub EnableAllNavigationButtons()
        cbFirst.Enabled = True
        cbPrevious.Enabled = True
        cbNext.Enabled = True
        cbLast.Enabled = True

        cbFilterPst.Enabled = True
        cbRemoveFilter.Enabled = True

        cmdSaveAsMsgFolder.Enabled = True
        cmdSaveAccountAsMsg.Enabled = True
    End Sub

    ''' <summary>
    ''' Also clears the page caption, which the page loaders write back.
    ''' </summary>
    Private Sub DisableAllNavigationButtons()
10:     On Error GoTo ErrorHandler
20:     cbFirst.Enabled = False
30:     cbPrevious.Enabled = False
40:     cbNext.Enabled = False
50:     cbLast.Enabled = False

60:     tbPages.Text = ""

70:     cbFilterPst.Enabled = False
80:     cbRemoveFilter.Enabled = False

90:     cmdSaveAsMsgFolder.Enabled = False
120:    Exit Sub
ErrorHandler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.DisableAllNavigationButtons")
    End Sub

    Private Sub DisbleFolderControls()
        On Error GoTo Error_Handler

        DisableAllNavigationButtons()

        cbFilterPst.Enabled = False
        cbRemoveFilter.Enabled = False
        cmdSaveAsMsgFolder.Enabled = False

        Exit Sub

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.DisbleFolderControls")

    End Sub

    ''' <summary>
    ''' Returns the chosen path, or "" when the dialog is cancelled. The dialog starts in the last
    ''' destination folder, which is remembered when OK is clicked.
    ''' </summary>
    Public Function SaveFileToDisk(strFilter As String, Optional filename As String = "") As String
10:     On Error GoTo Error_Handler
20:     Dim strFileName As String = ""
30:     If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) Then
40:         SaveFileDialog1.InitialDirectory = objUISettings.EmailDestinationFolder
50:     End If
60:     SaveFileDialog1.Filter = strFilter
70:     SaveFileDialog1.FileName = filename
80:     If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
90:         objUISettings.EmailDestinationFolder = fncGetFolderPath(SaveFileDialog1.FileName)
100:        objUISettings.SaveUICommon()
110:        strFileName = SaveFileDialog1.FileName
120:    End If
130:    Return strFileName
Error_Handler:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveFileToDisk")
    End Function

    ''' <summary>
    ''' Restores the saved size and column widths, sets up the tool tips and starts with the folder
    ''' controls disabled and no filter.
    ''' </summary>
    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles Me.Load
10:     On Error GoTo ErrorHandler
20:     If objUISettings IsNot Nothing Then
30:         If objUISettings.Form_Width > 0 And objUISettings.Form_Height > 0 Then Me.Size = New Size(objUISettings.Form_Width, objUISettings.Form_Height)
40:         If objUISettings.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Maximized
50:         lvEmails.Columns(0).Width = objUISettings.Col_Subject
60:         lvEmails.Columns(1).Width = objUISettings.Col_From
70:         lvEmails.Columns(2).Width = objUISettings.Col_To
80:         lvEmails.Columns(3).Width = objUISettings.Col_Received
90:         lvEmails.Columns(4).Width = objUISettings.Col_Size
100:    End If
110:    lblVersion.Text = "Version " & Application.ProductVersion & IIf(blnRegistered, "", " (TRIAL EDITION)")
120:    lblFilterStatus.Text = CONST_NO_FILTER
130:    subSetupTTForPages()
140:    DisbleFolderControls()
150:    Exit Sub
ErrorHandler:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.fMain_Load")
    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub

    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
10:     On Error GoTo ErrorHandler
20:     Dim frmLicense As New fLicense
30:     frmLicense.ShowDialog(Me)
40:     lblVersion.Text = "Version " & Application.ProductVersion & IIf(blnRegistered, "", " (TRIAL EDITION)")
50:     Exit Sub
ErrorHandler:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.LicenseInformationToolStripMenuItem_Click")
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox(APP_TITLE & vbNewLine & "Version " & Application.ProductVersion & vbNewLine & vbNewLine &
               IIf(blnRegistered, "REGISTERED EDITION", "TRIAL EDITION: " & intRemainingdays & " days left"), MsgBoxStyle.Information, "About")
    End Sub

    ''' <summary>
    ''' Checks or unchecks every account and folder of the tree, the selection the account export
    ''' takes.
    ''' </summary>
    Private Sub lblAccountsList_CheckedChanged(sender As Object, e As EventArgs) Handles lblAccountsList.CheckedChanged
10:     On Error GoTo ErrorHandler
20:     For Each objNode As TreeNode In tvAccounts.Nodes
30:         SetNodeChecked(objNode, lblAccountsList.Checked)
40:     Next
50:     Exit Sub
ErrorHandler:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.lblAccountsList_CheckedChanged")
    End Sub

    Private Sub SetNodeChecked(objNode As TreeNode, blnChecked As Boolean)
        objNode.Checked = blnChecked
        For Each objChild As TreeNode In objNode.Nodes
            SetNodeChecked(objChild, blnChecked)
        Next
    End Sub

    ''' <summary>
    ''' Exports the checked folders of every open account, one MBOX per folder, under a destination
    ''' folder the user picks (WorkMode eBatchMailboxToMbox).
    ''' </summary>
    Private Sub cmdSaveAccountAsMsg_Click(sender As Object, e As EventArgs) Handles cmdSaveAccountAsMsg.Click
10:     On Error GoTo ErrorHandler
20:     If Not IsValidCall() Then Exit Sub
30:     colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
40:     For Each objRoot As TreeNode In tvAccounts.Nodes
50:         Dim objFolders As New Dictionary(Of String, String)
60:         AddCheckedFolders(objRoot, objFolders)
70:         If objFolders.Count > 0 Then colFoldersCollection.Add(objRoot.Name, objFolders)
80:     Next
90:     If colFoldersCollection.Count = 0 Then
100:        MsgBox("Please check the folders to export.", MsgBoxStyle.Information, TOOLBARNAME)
110:        Exit Sub
120:    End If
130:    If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then FBD.SelectedPath = objUISettings.FolderDestinationFolder
140:    FBD.ShowNewFolderButton = True
150:    FBD.Description = "Choose a destination folder from your disk where the MBOX files would be saved."
160:    If FBD.ShowDialog() <> DialogResult.OK Then Exit Sub
170:    strPdfDestinationFolder = FBD.SelectedPath
180:    objUISettings.FolderDestinationFolder = FBD.SelectedPath
190:    objUISettings.SaveUICommon()
200:    WorkMode = eBatchMode.eBatchMailboxToMbox
210:    Me.Hide()
220:    frmOutlookAlert = New fProgress()
230:    If frmOutlookAlert.ShowDialog(Me) = DialogResult.OK Then
240:        lblSearchInfo.Text = "Export of Emails to MBOX files successfully completed on " & Now()
250:    End If
260:    Me.Show()
270:    Exit Sub
ErrorHandler:
280:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveAccountAsMsg_Click")
    End Sub

    Private Sub AddCheckedFolders(objNode As TreeNode, objFolders As Dictionary(Of String, String))
        For Each objChild As TreeNode In objNode.Nodes
            If objChild.Checked And Not objFolders.ContainsKey(objChild.Name) Then objFolders.Add(objChild.Name, objChild.Text)
            AddCheckedFolders(objChild, objFolders)
        Next
    End Sub

    ''' <summary>
    ''' Asks for the filter (keyword in subject/body, from, to, period) and reloads the selected
    ''' folder through the IMAP search.
    ''' </summary>
    Private Sub cbFilterPst_Click(sender As Object, e As EventArgs) Handles cbFilterPst.Click
10:     On Error GoTo ErrorHandler
20:     If objSelectedNode Is Nothing OrElse objSelectedNode.Parent Is Nothing Then Exit Sub
30:     Dim fFilters As New frmFilters
40:     fFilters.setCaptions()
50:     Select Case fFilters.ShowDialog(Me)
            Case DialogResult.OK
60:             enFilterData = Nothing
70:             enFilterData.fKeyword = Trim(fFilters.tbKeywords.Text)
80:             enFilterData.fIn = fFilters.cmbIn.SelectedIndex
90:             enFilterData.fFrom = Trim(fFilters.tbFrom.Text)
100:            enFilterData.fTo = Trim(fFilters.tbTo.Text)
110:            enFilterData.fTimeValue = fFilters.cmbTimeValue.Text
120:            lblFilterStatus.Text = CONST_FILTER_APPLIED & " " & GetTimePeriod(fFilters.cmbTimeValue.Text, fFilters)
130:            blnFilteredApplied = True
140:        Case DialogResult.Abort
150:            blnFilteredApplied = False
160:            enFilterData = Nothing
170:            lblFilterStatus.Text = CONST_NO_FILTER
180:        Case Else
190:            Exit Sub
200:    End Select
210:    ReloadSelectedFolder()
220:    Exit Sub
ErrorHandler:
230:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbFilterPst_Click")
    End Sub

    Private Sub cbRemoveFilter_Click(sender As Object, e As EventArgs) Handles cbRemoveFilter.Click
10:     On Error GoTo ErrorHandler
20:     blnFilteredApplied = False
30:     enFilterData = Nothing
40:     lblFilterStatus.Text = CONST_NO_FILTER
50:     If objSelectedNode Is Nothing OrElse objSelectedNode.Parent Is Nothing Then Exit Sub
60:     ReloadSelectedFolder()
70:     Exit Sub
ErrorHandler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbRemoveFilter_Click")
    End Sub

    Private Sub ReloadSelectedFolder()
        If BackgroundWorker1.IsBusy Then Exit Sub
        lvEmails.Items.Clear()
        lvEmails.Visible = False
        pFolderInfo.Visible = True
        BackgroundWorker1.RunWorkerAsync()
    End Sub

End Class
