' Supports the main window: it maps message classes to icon keys, counts attachments and detects
' inline images on COM message objects, and shows save and open dialogs that remember their last
' folder in objUISettings. fMain_Load disables controls and calls ReadUISettings, which creates
' objUISettings, builds the email list columns and sizes the window. It then puts the account tree
' in place if sessions are already open. FormClosing calls SaveUISettings, which writes the layout
' back through the same objUISettings object. Check-box handlers push one checked state down the
' account tree or across the email list, and ScanPSTNodes gathers the checked folders into a
' dictionary.
Imports System.ComponentModel
Imports System.Windows.Forms

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    '*************************************** NEW FUNCTIONS TO SAVE EMAILS AS MSG ********************************
    '******************************************** FILEOI ********************************

    ' RETURNS THE FILE ICON NAME FROM MSG CLASS
    Private Function getIconATTForItemMessageClass(strMessageClass As String) As String
        ' Tests are tried in order and the first substring match wins. For example,
        ' "IPM.NOTE.SMIME" contains "IPM.NOTE" and gives "mail_attach". An empty or unmatched
        ' class also falls through to "mail_attach".
        Const PROC_NAME As String = "FileOI.getIconATTForItemMessageClass"

10:     On Error GoTo PROC_ERR

20:     Dim sRet As String = ""

30:     If InStr(strMessageClass, "IPM.NOTE") > 0 Then
40:         sRet = "mail_attach"
50:     ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.MEETING") > 0 Then
60:         sRet = "appointment_attach"
70:     ElseIf InStr(strMessageClass, "IPM.TASK") > 0 Then
80:         sRet = "task_attach"
90:     ElseIf InStr(strMessageClass, "IPM.CONTACT") > 0 Then
100:        sRet = "contact_attach"
110:    ElseIf InStr(strMessageClass, "IPM.ACTIVITY") > 0 Then
120:        sRet = "journal_attach"
130:    ElseIf InStr(strMessageClass, "IPM.SKYPETEAMS.MESSAGE") > 0 Then
140:        sRet = "chat"
150:    Else
160:        sRet = "mail_attach"
170:    End If

180:    Return sRet

PROC_EXIT:
        Exit Function

' After the global handler runs, the function ends and returns Nothing, not one of the icon keys.
PROC_ERR:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, PROC_NAME)
    End Function

    '******************************************** FILEOI ********************************


    '******************************************** MAIN ********************************
    Private Function FindRootNode(ByVal treeNode As TreeNode) As TreeNode
        ' Climbs Parent links until a node with no parent is reached, so a top-level node returns
        ' itself.
        Const PROC_NAME As String = "fMain.FindRootNode"

10:     On Error GoTo PROC_ERR

20:     While treeNode.Parent IsNot Nothing
30:         treeNode = treeNode.Parent
40:     End While

50:     Return treeNode

PROC_EXIT:
        Exit Function

' A Nothing argument fails on the Parent access and lands here, so the function returns Nothing.
PROC_ERR:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, PROC_NAME)
    End Function

    ''' <summary>
    ''' Counts every attachment except inline images. An attachment is skipped only when its field
    ''' 923926558 is non-empty and IsImageFile accepts its file name. Each attachment and the
    ''' collection are released through ReleaseCOM as the loop goes.
    ''' </summary>
    Private Function GetAttachmentsCount(objEmail As Object) As Integer
        Const PROC_NAME As String = "fMain.GetAttachmentsCount"

10:     On Error GoTo PROC_ERR
        ' This replaces the GoTo handler, so a failing statement is skipped and the loop keeps
        ' counting instead of jumping to PROC_ERR.
        On Error Resume Next

20:     Dim iRet As Integer = 0
30:     Dim objAttachments As Object = Nothing
40:     objAttachments = objEmail.Attachments
50:     For Each objAttachment In objAttachments
60:         If objAttachment.Fields(923926558) <> "" And IsImageFile(objAttachment.FileName) Then
70:         Else
80:             iRet = iRet + 1
90:         End If

            'release it
100:        ReleaseCOM(objAttachment, True)
110:        objAttachment = Nothing
120:    Next
        'release it
130:    ReleaseCOM(objAttachments, True)
140:    objAttachments = Nothing

150:    Return iRet

PROC_EXIT:
160:    Exit Function

PROC_ERR:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, PROC_NAME)
    End Function
    ''' <summary>
    ''' Uses the same inline-image test as GetAttachmentsCount and stops at the first match. For
    ''' example, a message with a PDF and one inline PNG returns True once the PNG is reached.
    ''' </summary>
    Private Function hasEmbeddedImage(objEmail As Object) As Boolean
        Const PROC_NAME As String = "fMain.hasEmbeddedImage"

10:     On Error GoTo PROC_ERR

20:     Dim blnRet As Boolean = False
30:     Dim objAttachments As Object = Nothing
40:     objAttachments = objEmail.Attachments
50:     For Each objAttachment In objAttachments
60:         If objAttachment.Fields(923926558) <> "" And IsImageFile(objAttachment.FileName) Then
70:             blnRet = True

                'release it
80:             ReleaseCOM(objAttachment, True)
90:             objAttachment = Nothing

                'release it
100:            ReleaseCOM(objAttachments, True)
110:            objAttachments = Nothing
120:            Exit For
130:        Else
                ' do nothing
            End If

            'release it
140:        ReleaseCOM(objAttachment, True)
150:        objAttachment = Nothing
160:    Next
        'release it
170:    ReleaseCOM(objAttachments, True)
180:    objAttachments = Nothing

190:    Return blnRet

PROC_EXIT:
        Exit Function

' On an error the function returns False, the same as finding no inline image.
PROC_ERR:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, PROC_NAME)
    End Function

    ''' <summary>
    ''' Turns a count into list-view text. For example, 3 gives "3", while 0 or a negative count
    ''' gives "" so the attachment column stays blank.
    ''' </summary>
    Private Function GetAttachmentsInfoListView(intAttachmentsCount As Integer) As String
        Const PROC_NAME As String = "fMain.GetAttachmentsInfoListView"

10:     On Error GoTo PROC_ERR

20:     Dim strRet As String = ""

30:     If intAttachmentsCount > 0 Then
40:         strRet = intAttachmentsCount
50:     End If

60:     Return strRet

PROC_EXIT:
        Exit Function

PROC_ERR:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, PROC_NAME)
    End Function

    ''' <summary>
    ''' Passes only the MSG filter on to SaveFileToDisk. It returns the chosen full path, or "" when
    ''' nothing was chosen.
    ''' </summary>
    Function AskForFilePathToSave(Optional filename As String = "") As String
10:     Dim strRet As String = ""

20:     On Error GoTo PROC_ERR

100:    strRet = SaveFileToDisk(" Microsoft MSG format (*.msg)|*.msg", filename)

PROC_EXIT:
210:    Return strRet
        Exit Function

PROC_ERR:
230:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.OpenFileFromDisk")
    End Function
    ''' <summary>
    ''' Shows SaveFileDialog1 starting in the last destination folder when that folder still exists.
    ''' When OK is pressed, it stores the chosen folder back in objUISettings and saves it. Cancel
    ''' returns "".
    ''' </summary>
    Function SaveFileToDisk(strFilter As String, Optional filename As String = "") As String
10:     On Error GoTo PROC_ERR

20:     Dim strRet As String = ""
30:     Dim intAttempt As Integer = 0
' Control comes back here after a path error, and the dialog is set up again with the original
' suggested name.
retry:
40:     If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) Then
50:         SaveFileDialog1.InitialDirectory = objUISettings.EmailDestinationFolder
60:     End If
70:     SaveFileDialog1.Filter = strFilter
80:     SaveFileDialog1.FileName = filename

90:     On Error Resume Next
100:    If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
110:        objUISettings.EmailDestinationFolder = fncGetFolderPath(SaveFileDialog1.FileName)
120:        objUISettings.SaveUICommon()

130:        On Error Resume Next
140:        strRet = SaveFileDialog1.FileName
150:        If Err.Number = 5 Then
                ' Err keeps error 5 from any statement since Resume Next was set, not only from
                ' reading FileName. intAttempt goes 0, 1, 2 on the first three failures, so there
                ' are three retries. On the fourth failure a critical message is shown and "" is
                ' returned.
                If intAttempt <= 2 Then
160:                Err.Clear()
170:                intAttempt = intAttempt + 1
180:                MsgBox(filename & vbCrLf & vbCrLf & "Path is too long. Try with a shorter name.", MsgBoxStyle.Exclamation)
190:                GoTo retry
200:            Else
210:                MsgBox("Cannot Output because of the following error:" & vbCrLf & Err.Description, MsgBoxStyle.Critical)
220:                Err.Clear()
230:                Exit Function
240:            End If
250:        Else
260:            If Err.Number <> 0 Then GoTo PROC_ERR
270:        End If
280:    End If
290:    Err.Clear()
300:    Return strRet


PROC_EXIT:
310:    Exit Function

' Errors other than 5 come here through the explicit GoTo, and the function then returns "".
PROC_ERR:
320:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveFileToDisk")
    End Function

    ''' <summary>
    ''' Returns every path picked in OFD, or Nothing if the dialog is cancelled. Only the folder of
    ''' the first path is saved as the next starting folder, and only if that file exists.
    ''' </summary>
    Function OpenFileFromDisk(strFilter As String) As String()
        Const PROC_NAME As String = "fMain.OpenFileFromDisk"

10:     On Error GoTo PROC_ERR

20:     Dim lsFilePaths() As String = Nothing

30:     If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then
40:         OFD.InitialDirectory = objUISettings.strPSTFolder
50:     End If
60:     OFD.Filter = strFilter
70:     OFD.FileName = ""

80:     If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
90:         lsFilePaths = OFD.FileNames

100:        Dim strFilePath As String = ""
110:        If lsFilePaths.Count > 0 Then
120:            strFilePath = lsFilePaths(0)

130:            If My.Computer.FileSystem.FileExists(strFilePath) Then
140:                objUISettings.strPSTFolder = fncGetFolderPath(strFilePath)
150:                objUISettings.SaveUICommon()
160:            End If
170:        End If
180:    End If

' Both the normal path and the path after a cancelled dialog reach this label, so lsFilePaths is
' returned in either case.
PROC_EXIT:
190:    Return lsFilePaths
        Exit Function

' After an error the function returns Nothing, so callers must handle Nothing as well as an empty
' selection.
PROC_ERR:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, PROC_NAME)
    End Function

    ''' <summary>
    ''' Turns off the folder and email actions and the filter controls, then the navigation buttons
    ''' through DisableAllNavigationButtons. fMain_Load re-enables some of them when sessions
    ''' already exist.
    ''' </summary>
    Private Sub DisbleControls()
10:     On Error GoTo PROC_ERR

20:     cmdSaveAsPdfFolders.Enabled = False
30:     cbFilterPst.Enabled = False
40:     cbRemoveFilter.Enabled = False
50:     cmdSaveAsPdfEmails.Enabled = False

110:    DisableAllNavigationButtons()

PROC_EXIT:
120:    Return
        Exit Sub

PROC_ERR:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.OpenFileFromDisk")
    End Sub

    '******************************************** MAIN ********************************


    '******************************************** FMAIN GUI ********************************
    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo PROC_ERR

20:     pFolderInfo.Dock = DockStyle.Fill
30:     lvEmails.Dock = DockStyle.Fill
40:     tblMain.Dock = DockStyle.Fill
50:     tlpAccounts.Controls.Add(pAccountsInfo, 0, 1)
60:     pAccountsInfo.Dock = DockStyle.Fill
70:     pAccountsInfo.Visible = True

80:     tvAccounts.Visible = False
        ' The account info panel fills cell (0,1) of tlpAccounts until a session exists, and the
        ' tree stays hidden.
        cmdClosePst.Enabled = False

130:    lblLoading.Text = ""
140:    lblPercentage.Text = ""
150:    lvEmails.Visible = False
160:    pFolderInfo.Visible = True
170:    pb.Visible = False

180:    subSetupTTForPages()

190:    blnFinishedLoading = False
200:    DisbleControls()
210:    ReadUISettings()

220:    blnFinishedLoading = True

230:    If IsEnterpriseLicense And IsEnterpriseSetup Then
240:        LicenseInformationToolStripMenuItem.Visible = False
250:        CheckSupportValidityToolStripMenuItem.Visible = False
260:        ToolStripMenuItem7.Visible = False
270:    End If

280:    If objRdoSessionCollection.Count > 0 Then
290:        cmdSaveAsPdfFolders.Enabled = True
300:        tlpAccounts.Controls.Remove(pAccountsInfo)
310:        tlpAccounts.Controls.Add(tvAccounts, 0, 1)

320:        tvAccounts.Dock = DockStyle.Fill
330:        pAccountsInfo.Visible = False
340:        tvAccounts.Visible = True
350:        tvAccounts.ExpandAll()

360:        cmdSaveAsPdfFolders.Enabled = True
370:        cbFilterPst.Enabled = True
380:        cbRemoveFilter.Enabled = True
390:    End If
' If the session collection is empty, the form stays on the info panel with the actions disabled.
PROC_EXIT:
400:    Exit Sub

PROC_ERR:
410:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.fMain_Load")
    End Sub

    ''' <summary>
    ''' Saving runs on every close request before the form shuts.
    ''' </summary>
    Private Sub fMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
    End Sub

    ''' <summary>
    ''' Must run only once per form, because Columns.Add does not check for existing keys and a
    ''' second call would add duplicate columns. The column keys set here are the same keys
    ''' SaveUISettings looks up.
    ''' </summary>
    Private Sub ReadUISettings()
        Const PROC_NAME As String = "fMain.ReadUISettings"

10:     On Error GoTo PROC_ERR

20:     objUISettings = New cUISettings
30:     objUISettings.ReadUICommon()

        'UI Title          
40:     Dim strApp As String = ""
50:     If blnRegistered = True Then
60:         strApp = "REGISTERED EDITION"
70:     Else
80:         strApp = "TRIAL EDITION"
90:     End If

100:    Dim strAppVersion As String = ""
110:    If blnEval And blnRegistered = False Then
120:        strAppVersion = strApp & " (" & intRemainingdays & " days remaining)"
130:    Else
140:        strAppVersion = strApp
150:    End If

160:    lblVersion.Text = strAppVersion
170:    Me.Text = "PeldeNor PST to MSG Converter - Advanced Mode (" & fncAppVersion() & ") " & strApp & " " & GetBitness()

        ' The text says emails are shown in groups of 200, a number written directly into this
        ' string.
        lblStatusInfo.Text = "This panel displays the emails from the selected folder. If you have already opened a PST, click one of the folder (e.g., Inbox) from the PST files tree box to show the emails (in group of " & 200 & ")." & vbCrLf & vbCrLf & "TIP: Use the navigation buttons (first, previous, next, last) located below this list control to display the next, previous or remaining emails of the selected folder. "


180:    Dim intColSubject As Integer = objUISettings.Col_Subject
190:    Dim intColFrom As Integer = objUISettings.Col_From
200:    Dim intColTo As Integer = objUISettings.Col_To
210:    Dim intColCc As Integer = objUISettings.Col_Cc
220:    Dim intColReceived As Integer = objUISettings.Col_Received
230:    Dim intColSize As Integer = objUISettings.Col_Size
240:    Dim intColMessageClass As Integer = objUISettings.Col_MessageClass

250:    If intColSubject = 0 Then intColSubject = 200
260:    If intColFrom = 0 Then intColFrom = 150
270:    If intColTo = 0 Then intColTo = 150
280:    If intColCc = 0 Then intColCc = 150
290:    If intColReceived = 0 Then intColReceived = 200
300:    If intColSize = 0 Then intColSize = 100
310:    If intColMessageClass = 0 Then intColMessageClass = 100

320:    Dim ch As ColumnHeader = Nothing
330:    With lvEmails
340:        .Columns.Add("Col_Subject", "Subject", intColSubject).Tag = "Col_Subject"
350:        ch = .Columns.Add("Col_Attachments", "", 30)
360:        ch.Tag = "Col_Attachments"
370:        ch.ImageKey = "attachment"
380:        ch.TextAlign = HorizontalAlignment.Center
390:        .Columns.Add("Col_From", "From", intColFrom).Tag = "Col_From"
400:        .Columns.Add("Col_To", "To", intColTo).Tag = "Col_To"
410:        .Columns.Add("Col_Cc", "Cc", intColCc).Tag = "Col_Cc"
420:        .Columns.Add("Col_Received", "Received", intColReceived).Tag = "Col_Received"
430:        .Columns.Add("Col_Size", "Size", intColSize).Tag = "Col_Size"
440:        .Columns.Add("Col_MessageClass", "Type", intColMessageClass).Tag = "Col_MessageClass"
450:    End With

600:    Dim intWidth As Integer = objUISettings.Form_Width
610:    Dim intheight As Integer = objUISettings.Form_Height

620:    If intWidth < 800 Then intWidth = 800
630:    If intheight < 500 Then intheight = 500

640:    Me.WindowState = objUISettings.WindowState
650:    If Me.WindowState = FormWindowState.Minimized Then
660:        Me.WindowState = FormWindowState.Normal
670:    Else
680:        Me.Width = intWidth
690:        Me.Height = intheight
700:    End If

710:    If objUISettings.intSplitterPST < 200 Then
720:        tblMain.SplitterDistance = 200
730:    Else
740:        tblMain.SplitterDistance = objUISettings.intSplitterPST
750:    End If

760:    tvAccounts.ImageList = il16


' Saved widths of 0 are replaced with defaults, such as 200 for Subject. The form is kept at least
' 800 by 500 and the splitter at least 200. A saved Minimized state comes back as Normal without
' applying the stored size.
PROC_EXIT:
770:    Exit Sub

' An error here can leave the columns only partly built and the window size not applied.
PROC_ERR:
780:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, PROC_NAME)
    End Sub

    ''' <summary>
    ''' First deletes the temporary subfolder, ignoring any delete error, and clears its name so a
    ''' second call skips it. It then stores layout values and calls subEnd when blnCancel is False.
    ''' </summary>
    Private Sub SaveUISettings()
        Const PROC_NAME As String = "fMain.SaveUISettings"

10:     On Error GoTo PROC_ERR

20:     If strTempSubFolder <> "" Then
30:         If My.Computer.FileSystem.DirectoryExists(strTempSubFolder) Then
40:             On Error Resume Next
50:             My.Computer.FileSystem.DeleteDirectory(strTempSubFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
60:             Err.Clear()
70:         End If
80:         strTempSubFolder = ""
90:     End If

        ' objUISettings is Nothing if ReadUISettings failed before creating it. In that case
        ' layout saving is skipped, but temp cleanup and subEnd still run.
        If Not objUISettings Is Nothing Then
100:        objUISettings.Col_Subject = lvEmails.Columns("Col_Subject").Width
110:        objUISettings.Col_From = lvEmails.Columns("Col_From").Width
120:        objUISettings.Col_To = lvEmails.Columns("Col_To").Width
130:        objUISettings.Col_Received = lvEmails.Columns("Col_Received").Width
140:        objUISettings.Col_Size = lvEmails.Columns("Col_Size").Width

150:        If Me.WindowState <> FormWindowState.Minimized Then
160:            objUISettings.WindowState = Me.WindowState
170:        End If
180:        If Me.WindowState = FormWindowState.Normal Then
190:            objUISettings.Form_Width = Me.Width
200:            objUISettings.Form_Height = Me.Height
210:        End If

220:        objUISettings.intSplitterPST = tblMain.SplitterDistance
230:        objUISettings.SaveUICommon()
        End If

240:    If blnCancel = False Then

260:        subEnd()

270:    End If

' The window state is not saved while minimized. Width and height are saved only in the Normal
' state, so a maximized close keeps the last normal size.
PROC_EXIT:
280:    Exit Sub

PROC_ERR:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, PROC_NAME)
    End Sub

    ''' <summary>
    ''' The settings form is shown modally, so this handler waits until it closes.
    ''' </summary>
    Private Sub cmdSettings_Click(sender As Object, e As EventArgs) Handles cmdSettings.Click
10:     On Error GoTo PROC_ERR

20:     Dim objFrmSettings As New fSettings()
30:     objFrmSettings.ShowDialog()
40:     objFrmSettings = Nothing
PROC_EXIT:
50:     Exit Sub

PROC_ERR:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdSettings_Click")
    End Sub
    ''' <summary>
    ''' Sets every top-level account node to the check box state, then checkNodes copies the same
    ''' state down through all its descendants.
    ''' </summary>
    Private Sub lblFoldersList_CheckedChanged(sender As Object, e As EventArgs) Handles lblAccountsList.CheckedChanged
10:     On Error GoTo PROC_ERR

20:     For Each objNode As TreeNode In tvAccounts.Nodes
30:         objNode.Checked = lblAccountsList.Checked
            checkNodes(objNode)
40:     Next

PROC_EXIT:
50:     Exit Sub

PROC_ERR:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lblFoldersList_CheckedChanged")
    End Sub
    ''' <summary>
    ''' Recurses depth first through all descendants and always uses lblAccountsList.Checked, not
    ''' the parent node's own state.
    ''' </summary>
    Private Sub checkNodes(objParentNode As TreeNode)
10:     On Error GoTo PROC_ERR

20:     For Each objNode As TreeNode In objParentNode.Nodes
30:         objNode.Checked = lblAccountsList.Checked
            checkNodes(objNode)
40:     Next

PROC_EXIT:
50:     Exit Sub

PROC_ERR:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.checkNodes")
    End Sub

    ''' <summary>
    ''' Copies the header check box state onto every item now shown in lvEmails, not onto the whole
    ''' folder.
    ''' </summary>
    Private Sub lblFolderName_CheckedChanged(sender As Object, e As EventArgs) Handles lblFolderName.CheckedChanged
10:     On Error GoTo PROC_ERR

20:     For Each item As ListViewItem In lvEmails.Items
30:         item.Checked = lblFolderName.Checked
40:     Next

PROC_EXIT:
50:     Exit Sub

PROC_ERR:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lblFolderName_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Looks only at the descendants of objCurrentNode, not at the node itself, and walks them
    ''' depth first. Each checked node adds its folder path as the key and its tag as the value. If
    ''' two checked nodes give the same path, only the first one visited is kept. The caller's
    ''' dictionary is filled in place.
    ''' </summary>
    Private Sub ScanPSTNodes(ByVal objCurrentNode As TreeNode, ByRef colFolders As Dictionary(Of String, String))
10:     On Error GoTo PROC_ERR

20:     Dim strPstFolderPath As String = ""
30:     For Each rnode As TreeNode In objCurrentNode.Nodes
40:         If rnode.Checked Then
50:             strPstFolderPath = GetPstFolderPathFromTag(CStr(rnode.Tag))
60:             If Not colFolders.ContainsKey(strPstFolderPath) Then
70:                 colFolders.Add(strPstFolderPath, CStr(rnode.Tag))
80:             End If
90:         End If

100:        If rnode.Nodes.Count > 0 Then
110:            ScanPSTNodes(rnode, colFolders)
120:        End If
130:    Next

PROC_EXIT:
140:    Exit Sub

' An error stops the scan, and the dictionary keeps only the folders added before the failure.
PROC_ERR:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.ScanPSTNodes")
    End Sub

End Class
'******************************************** FMAIN GUI ********************************
