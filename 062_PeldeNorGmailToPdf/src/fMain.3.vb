' Fills the email list for the folder picked in the account tree and supports the form around that
' list. ListEmailsInLV climbs from the selected node to its account root, uses the root's Name as
' the key into objImapConnectors, and lets that connector list or search the folder. It stores the
' account name in lvEmails.Tag, and GetSelectedEmailMessageFromListView later reads that tag to
' find the same connector. fMain_Load disables controls and then calls ReadUISettings, which
' creates objUISettings and restores the columns and window layout. The save and open dialog
' helpers read and update folders kept in objUISettings, so they depend on that load step having
' run. Each routine reports failures through subGlobalErrorHandler.
Imports GemBox.Email
Imports System.ComponentModel
Imports GemBox.Email.Imap.ImapFolder
Imports GemBox.Email.Pop3
Imports System.IO
Imports System.Windows.Forms.ListView
Imports GemBox.Spreadsheet
Imports GemBox.Email.MailMessageExtensions
Imports Newtonsoft.Json

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The worker and its event arguments are not used here; they are only passed on to the
    ''' connector's list or search call. The node's Name holds the dotted folder path, which is
    ''' shown with backslashes.
    ''' </summary>
    Private Sub ListEmailsInLV(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        On Error GoTo Error_Handler

        lblActiveFolder.Text = "Active Folder:"
        ' Resets the shared cancel flag at the start of every load.
        blnCancelLoading = False
        objSelectedNode = tvAccounts.SelectedNode
        ' Gives the node the same image whether or not it is selected, so the icon does not switch
        ' on click.
        objSelectedNode.SelectedImageKey = objSelectedNode.ImageKey

        lvEmails.Items.Clear()

        On Error GoTo Error_Handler

        ' Account nodes have no parent. Clicking one leaves the list empty, leaves the label as
        ' "Active Folder:", and does not set SelectedEmailFolderPath.
        If objSelectedNode.Parent Is Nothing Then Exit Sub

        ' Turns off navigation, filter and export buttons while the folder loads.
        ' InitializeNavigationButtons runs once the listing returns.
        DisbleFolderControls()

        pb.Visible = True

        Dim itmX As ListViewItem = Nothing
        Dim intUnSeen As Integer = 0
        Dim strContact As String = ""
        Dim strFlag As String = ""
        Dim strCategories As String = ""
        Dim strToDo As String = ""
        Dim strAttach As String = ""
        Dim strNote As String = ""
        Dim strSize As String = ""
        Dim objRootNode As TreeNode = Nothing

        ' The root node's Name is the account key, and every folder under it shares that account's
        ' connector.
        objRootNode = FindRootNode(objSelectedNode)
        If Not objRootNode Is Nothing Then
            If objImapConnectors.ContainsKey(objRootNode.Name) Then
                objSelectedImapConnector = objImapConnectors.Item(objRootNode.Name)
                If Not objSelectedImapConnector Is Nothing Then
                    lblFolderName.Text = Replace(objSelectedNode.Name, ".", "\")
                    lblActiveFolder.Text = "Active Folder: " & objRootNode.Name & "\" & Replace(objSelectedNode.Name, ".", "\")

                    ' The filter flag picks plain listing or search, and the background color
                    ' marks which one is shown: white for all messages, Honeydew for filtered
                    ' results. Both calls return the text placed in tbPages.
                    If blnFilteredApplied = False Then
                        tbPages.Text = objSelectedImapConnector.ListMessagesOfImapFolder(BackgroundWorker1, e, objSelectedNode.Name, lvEmails, tbPages, lblSearchInfo)
                        lvEmails.BackColor = System.Drawing.Color.White
                    Else
                        tbPages.Text = objSelectedImapConnector.SearchMessagesOfImapFolder(BackgroundWorker1, e, objSelectedNode.Name, lvEmails, tbPages, lblSearchInfo)
                        lvEmails.BackColor = System.Drawing.Color.Honeydew
                    End If

                    InitializeNavigationButtons()

                    ' If the node text already ends with a bracketed count, that count is stripped
                    ' first so counts do not stack. For example, "Inbox (12)" becomes "Inbox (15)"
                    ' when the connector now reports 15.
                    If Strings.Right(objSelectedNode.Text, 1) <> ")" Then
                        objSelectedNode.Text = objSelectedNode.Text & " (" & objSelectedImapConnector.TotalEmails & ")"
                    Else
                        objSelectedNode.Text = RemoveBracketsFromName(objSelectedNode.Text) & " (" & objSelectedImapConnector.TotalEmails & ")"
                    End If

                    lblFolderName.Text = Replace(objSelectedNode.Name, ".", "\") & " (" & objSelectedImapConnector.TotalEmails & ")"
                    lblFolderStatus.Text = "Emails: " & objSelectedImapConnector.TotalEmails

                    lblSearchInfo.Text = "Tip: Double-click an email to preview the content"
                End If

                ' Set whenever the account key exists, even if the connector stored under it is
                ' Nothing. Message lookups later depend on this value.
                lvEmails.Tag = objRootNode.Name
            End If
        End If

        ' Runs for every folder node, whether or not a connector was found.
        SelectedEmailFolderPath = Replace(objSelectedNode.Name, ".", "\")

        Exit Sub

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.tvFolders_NodeMouseClick")

    End Sub

    ''' <summary>
    ''' Matches by substring in the order written, and the first match wins. "IPM.NOTE.SMIME" maps
    ''' to "mail", and an empty or unknown class also falls back to "mail".
    ''' </summary>
    Private Function getIconForItemMessageClass(strMessageClass As String) As String
        On Error GoTo Error_Handler

        Dim strIconType As String = ""

        If InStr(strMessageClass, "IPM.NOTE") > 0 Then
            strIconType = "mail"
        ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.MEETING") > 0 Then
            strIconType = "appointment"
        ElseIf InStr(strMessageClass, "IPM.TASK") > 0 Then
            strIconType = "task"
        ElseIf InStr(strMessageClass, "IPM.CONTACT") > 0 Then
            strIconType = "contact"
        ElseIf InStr(strMessageClass, "IPM.ACTIVITY") > 0 Then
            strIconType = "journal"
        Else
            strIconType = "mail"
        End If

        getIconForItemMessageClass = strIconType

        Exit Function

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.getIconForItemMessageClass")

    End Function

    ''' <summary>
    ''' Uses the same order and fallback as getIconForItemMessageClass but returns the "_attach"
    ''' variant of each key. Keep the two in step when adding a class.
    ''' </summary>
    Private Function getIconATTForItemMessageClass(strMessageClass As String) As String
        On Error GoTo Error_Handler

        Dim strIconType As String = ""

        If InStr(strMessageClass, "IPM.NOTE") > 0 Then
            strIconType = "mail_attach"
        ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.MEETING") > 0 Then
            strIconType = "appointment_attach"
        ElseIf InStr(strMessageClass, "IPM.TASK") > 0 Then
            strIconType = "task_attach"
        ElseIf InStr(strMessageClass, "IPM.CONTACT") > 0 Then
            strIconType = "contact_attach"
        ElseIf InStr(strMessageClass, "IPM.ACTIVITY") > 0 Then
            strIconType = "journal_attach"
        Else
            strIconType = "mail_attach"
        End If

        getIconATTForItemMessageClass = strIconType

        Exit Function

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.getIconATTForItemMessageClass")

    End Function

    ''' <summary>
    ''' Follows Parent links up to the topmost node. A node that already has no parent is returned
    ''' unchanged.
    ''' </summary>
    Private Function FindRootNode(treeNode As TreeNode) As TreeNode
        On Error GoTo Error_Handler

        Do While Not treeNode.Parent Is Nothing
            treeNode = treeNode.Parent
        Loop

        Return treeNode

        Exit Function

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.FindRootNode")

    End Function

    ''' <summary>
    ''' Works late-bound on a COM message. It counts every attachment except those that have a
    ''' content id and an image file name, which are treated as inline pictures. For example, a
    ''' message with a PDF, a DOCX and an inline PNG with a content id returns 2.
    ''' </summary>
    Private Function GetAttachmentsCount(objEmail As Object) As Integer
        On Error GoTo Error_Handler

        Dim objAttachments As Object = Nothing
        Dim intAttachedFiles As Integer = 0

        objAttachments = objEmail.Attachments

        For Each objAttachment In objAttachments

            ' VB's And does not short-circuit, so IsImageFile is called even when the content id
            ' is empty.
            If objAttachment.Fields(CdoAttachmentFields.PR_ATTACH_CONTENT_ID) <> "" And IsImageFile(objAttachment.FileName) Then
                'do nothing
            Else
                intAttachedFiles = intAttachedFiles + 1
            End If

            ' Releases each attachment as soon as it has been inspected, and then the collection
            ' after the loop.
            ReleaseCOM(objAttachment, True)
            objAttachment = Nothing

        Next

        ReleaseCOM(objAttachments, True)
        objAttachments = Nothing

        Return intAttachedFiles

        Exit Function

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.GetAttachmentsCount")

    End Function

    ''' <summary>
    ''' Uses the same inline-image test as GetAttachmentsCount and stops at the first match. Before
    ''' leaving the loop it releases both the current attachment and the collection.
    ''' </summary>
    Private Function hasEmbeddedImage(objEmail As Object) As Boolean
        On Error GoTo Error_Handler

        Dim blnEmbeddedImage As Boolean = False

        Dim objAttachments As Object = Nothing

        objAttachments = objEmail.Attachments

        For Each objAttachment In objAttachments

            If objAttachment.Fields(CdoAttachmentFields.PR_ATTACH_CONTENT_ID) <> "" And IsImageFile(objAttachment.FileName) Then
                blnEmbeddedImage = True
                ReleaseCOM(objAttachment, True)
                objAttachment = Nothing

                ReleaseCOM(objAttachments, True)
                objAttachments = Nothing
                Exit For
            End If

            ReleaseCOM(objAttachment, True)
            objAttachment = Nothing

        Next

        ReleaseCOM(objAttachments, True)
        objAttachments = Nothing

        Return blnEmbeddedImage

        Exit Function

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.hasEmbeddedImage")

    End Function

    ''' <summary>
    ''' Zero or negative counts give an empty string, so the list cell stays blank. A count of 4
    ''' gives "4".
    ''' </summary>
    Private Function GetAttachmentsInfoListView(intAttachmentsCount As Integer) As String
        On Error GoTo Error_Handler

        Dim strAttachments As String = ""

        If intAttachmentsCount > 0 Then strAttachments = intAttachmentsCount

        Return strAttachments

        Exit Function

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.GetAttachmentsInfoListView")

    End Function

    ''' <summary>
    ''' Depends on lvEmails.Tag having been set by ListEmailsInLV. Returns Nothing when the tag is
    ''' not a known account key or its connector is Nothing.
    ''' </summary>
    Private Function GetSelectedEmailMessageFromListView(Uid As String) As MailMessage
        On Error GoTo Error_Handler

        Dim objEmailMessage As MailMessage = Nothing

        If objImapConnectors.ContainsKey(lvEmails.Tag) Then
            Dim objSelectedImapConnector As cImapConnector = objImapConnectors.Item(lvEmails.Tag)
            If Not objSelectedImapConnector Is Nothing Then
                objEmailMessage = objSelectedImapConnector.GetImapMailMessage(Uid)
            End If
        End If

        Return objEmailMessage

        Exit Function

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvEmails_ItemSelectionChanged")

    End Function
    ''' <summary>
    ''' Offers only the PDF filter. Returns an empty string if the user cancels.
    ''' </summary>
    Public Function AskForFilePathToSave(Optional filename As String = "") As String
        Dim FilePath As String = ""
        On Error GoTo Error_Handler

        FilePath = SaveFileToDisk(" Adobe Portable (*.pdf)|*.pdf", filename)

        Return FilePath

        Exit Function

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.OpenFileFromDisk")

    End Function
    ''' <summary>
    ''' Starts in the last destination folder if it still exists, and returns the chosen path. It
    ''' returns an empty string on cancel or after repeated failures.
    ''' </summary>
    Public Function SaveFileToDisk(strFilter As String, Optional filename As String = "") As String
        On Error GoTo Error_Handler

        Dim strFileName As String = ""
        Dim intCounter As Integer = 0

        Do
            If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) Then
                SaveFileDialog1.InitialDirectory = objUISettings.EmailDestinationFolder
            End If

            SaveFileDialog1.Filter = strFilter

            SaveFileDialog1.FileName = filename

            ' From here, errors set Err instead of jumping. The Select below therefore sees any
            ' error raised since this point, including ones from the dialog or from the settings
            ' save.
            On Error Resume Next

            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The chosen folder is remembered and saved before the file name is read back.
                objUISettings.EmailDestinationFolder = fncGetFolderPath(SaveFileDialog1.FileName)
                objUISettings.SaveUICommon()

                On Error Resume Next

                strFileName = SaveFileDialog1.FileName
                ' Error 5 shows a warning and reopens the dialog while intCounter is 0, 1 or 2.
                ' That allows three retries. A fourth error 5 goes to the critical message and
                ' returns an empty path.
                Select Case Err.Number
                    Case 5
                        If intCounter <= 2 Then
                            Err.Clear()
                            intCounter = intCounter + 1
                            MsgBox(filename & vbCrLf & vbCrLf & "Path is too long. Try with a shorter name.", vbExclamation)
                        Else
                            GoTo Error_Handler_Exit
                        End If
                    Case 0
                        Exit Do
                    Case Else
                        GoTo Error_Handler
                End Select
            Else
                'user clicked cancel
                Exit Do
            End If
        Loop

        ' Clears Err so no error state is left behind after a normal return or a cancel.
        Err.Clear()

        Return strFileName

        Exit Function

Error_Handler_Exit:
        MsgBox("Cannot Output because of the following error:" & vbCrLf & Err.Description, vbCritical)
        Err.Clear()
        Exit Function

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveFileToDisk")

    End Function

    ''' <summary>
    ''' Returns Nothing on cancel, otherwise every name chosen in the dialog. It uses its own
    ''' remembered folder, strPSTFolder, separate from the save destination.
    ''' </summary>
    Public Function OpenFileFromDisk(strFilter As String) As String()
        On Error GoTo Error_Handler

        Dim objSelectedFiles As String() = Nothing
        If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then
            OFD.InitialDirectory = objUISettings.strPSTFolder
        End If

        OFD.Filter = strFilter
        OFD.FileName = ""

        If OFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            objSelectedFiles = OFD.FileNames

            Dim strFileName As String = ""
            If objSelectedFiles.Count > 0 Then
                strFileName = objSelectedFiles(0)

                ' Only the first chosen file's folder is remembered, and only if that file exists.
                If My.Computer.FileSystem.FileExists(strFileName) Then
                    objUISettings.strPSTFolder = fncGetFolderPath(strFileName)
                    objUISettings.SaveUICommon()
                End If
            End If
        End If

        Return objSelectedFiles

        Exit Function

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.OpenFileFromDisk")

    End Function

    ''' <summary>
    ''' A narrower set than DisbleControls: folder-level export and the basket buttons are left as
    ''' they are while a single folder loads.
    ''' </summary>
    Private Sub DisbleFolderControls()
        On Error GoTo Error_Handler

        DisableAllNavigationButtons()

        cbFilterPst.Enabled = False
        cbRemoveFilter.Enabled = False
        cmdSaveAsPdfEmails.Enabled = False

        Exit Sub

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.OpenFileFromDisk")

    End Sub

    ''' <summary>
    ''' Disables every action button, including the basket ordering buttons. fMain_Load calls it
    ''' before any account or basket content is shown.
    ''' </summary>
    Private Sub DisbleControls()
        On Error GoTo Error_Handler

        cmdSaveAsPdfFolders.Enabled = False
        cbFilterPst.Enabled = False
        cbRemoveFilter.Enabled = False
        cmdSaveAsPdfEmails.Enabled = False
        cmdSaveAsPdfBasket.Enabled = False
        cbUp.Enabled = False
        cbDown.Enabled = False
        cbRemove.Enabled = False
        cbReset.Enabled = False

        DisableAllNavigationButtons()

        Exit Sub

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.OpenFileFromDisk")

    End Sub

    ''' <summary>
    ''' Shows placeholder panels in place of the account tree, basket list and email list until
    ''' there is content for them.
    ''' </summary>
    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo Error_Handler

        pFolderInfo.Dock = DockStyle.Fill
        lvEmails.Dock = DockStyle.Fill
        tblMain.Dock = DockStyle.Fill


        tlpAccounts.Controls.Add(pAccountsInfo, 0, 1)
        pAccountsInfo.Dock = DockStyle.Fill
        pAccountsInfo.Visible = True

        tvAccounts.Visible = False
        tlpBasket.Controls.Add(pBasketInfo, 0, 1)
        pBasketInfo.Dock = DockStyle.Fill
        pBasketInfo.Visible = True
        lvBasket.Visible = False

        lblLoading.Text = ""
        lblPercentage.Text = ""
        lvEmails.Visible = False
        pFolderInfo.Visible = True
        pb.Visible = False

        subSetupTTForPages()

        ' The flag is False only while settings are read and the columns are added.
        blnFinishedLoading = False

        DisbleControls()

        ReadUISettings()

        blnFinishedLoading = True

        ' Removes the cancel button from the layout as well as hiding it, so it takes no space.
        tlpFolderTop.Controls.Remove(cmdCancelLoad)
        cmdCancelLoad.Visible = False

        ' With an enterprise license and setup, the license and support menu items are hidden.
        If mLicense.IsEnterpriseLicense And mLicense.IsEnterpriseSetup Then
            LicenseInformationToolStripMenuItem.Visible = False
            CheckSupportValidityToolStripMenuItem.Visible = False
            ToolStripMenuItem7.Visible = False
        End If

        ' When connectors already exist, swaps the placeholder for the tree and enables folder
        ' export.
        If objImapConnectors.Count > 0 Then
            cmdSaveAsPdfFolders.Enabled = True

            tlpAccounts.Controls.Remove(pAccountsInfo)
            tlpAccounts.Controls.Add(tvAccounts, 0, 1)
            tvAccounts.Dock = DockStyle.Fill
            pAccountsInfo.Visible = False
            tvAccounts.Visible = True
        End If

        Exit Sub

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.fMain_Load")

    End Sub

    Private Sub fMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Saves settings on every close, including a cancelled close.
        SaveUISettings()
    End Sub
    Private Sub ReadUISettings()
        On Error GoTo Error_Handler

        ' Creates a new settings object each time, replacing any earlier one that the dialog
        ' helpers were using.
        objUISettings = New cUISettings()
        objUISettings.ReadUICommon()

        Dim strBaseText As String = ""
        If blnRegistered = True Then
            strBaseText = "REGISTERED EDITION"
        Else
            strBaseText = "TRIAL EDITION"
        End If

        Dim strVersionText As String = ""
        ' Remaining days appear only for an evaluation copy that is not registered.
        If blnEval = True And blnRegistered = False Then
            strVersionText = strBaseText & " (" & intRemainingdays & " days remaining)"
        Else
            strVersionText = strBaseText
        End If

        lblVersion.Text = strVersionText

        Me.Text = "PeldeNor Gmail to PDF Converter - Advanced Mode (" & fncAppVersion() & ") " & strBaseText

        Dim intCol_Subject As Integer = objUISettings.Col_Subject
        Dim intCol_From As Integer = objUISettings.Col_From
        Dim intCol_To As Integer = objUISettings.Col_To
        Dim intCol_Received As Integer = objUISettings.Col_Received
        Dim intCol_Size As Integer = objUISettings.Col_Size

        ' An Integer compared with Nothing tests for 0. A width stored as 0, or never stored,
        ' takes the default; for example Col_From 0 becomes 150.
        If intCol_Subject = Nothing Then intCol_Subject = 200
        If intCol_From = Nothing Then intCol_From = 150
        If intCol_To = Nothing Then intCol_To = 150
        If intCol_Received = Nothing Then intCol_Received = 200
        If intCol_Size = Nothing Then intCol_Size = 100

        With lvEmails
            ' Column keys and tags match the names of the settings properties that hold their
            ' widths.
            .Columns.Add("Col_Subject", "Subject", intCol_Subject).Tag = "Col_Subject"
            .Columns.Add("Col_From", "From", intCol_From).Tag = "Col_From"
            .Columns.Add("Col_To", "To", intCol_To).Tag = "Col_To"
            .Columns.Add("Col_Received", "Received", intCol_Received).Tag = "Col_Received"
            .Columns.Add("Col_Size", "Size", intCol_Size).Tag = "Col_Size"
        End With

        With lvBasket
            .Columns.Add("Col_Subject", "Subject", intCol_Subject).Tag = "Col_Subject"
            .Columns.Add("Col_From", "From", intCol_From).Tag = "Col_From"
            .Columns.Add("Col_To", "To", intCol_To).Tag = "Col_To"
            .Columns.Add("Col_Received", "Received", intCol_Received).Tag = "Col_Received"
            .Columns.Add("Col_Size", "Size", intCol_Size).Tag = "Col_Size"
            ' The basket adds an Account column with a fixed width of 100 that is not read from
            ' settings.
            .Columns.Add("Col_Account", "Account", 100).Tag = "Col_Account"
        End With

        Dim intWidth As Integer = objUISettings.Form_Width
        Dim intHeight As Integer = objUISettings.Form_Height

        ' Enforces a minimum restored size of 800 by 500.
        If intWidth < 800 Then intWidth = 800
        If intHeight < 500 Then intHeight = 500

        Me.WindowState = objUISettings.WindowState

        ' A saved minimized state reopens as Normal without applying the saved size. Other states
        ' apply it.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.Width = intWidth
            Me.Height = intHeight
        End If

        ' Saved splitter positions below 200 are raised to 200.
        If objUISettings.intSplitterPST < 200 Then
            tblMain.SplitterDistance = 200
        Else
            tblMain.SplitterDistance = objUISettings.intSplitterPST
        End If

        tvAccounts.ImageList = il16

        Exit Sub

Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ReadUISettings")

    End Sub

End Class
