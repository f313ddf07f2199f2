' Exports emails to files from the main form, either one selected item at a time or in bulk from
' the checked rows of lvEmails. Single-item routines ask for a target path and normalize it. They
' then either call the item's SaveAs directly or save a temporary .msg first and pass it to a
' converter. Bulk routines only prepare shared state: colItems, WorkMode, strPdfDestinationFolder
' and the remembered folder in objUISettings. That state is filled before fProgress is opened
' modally while the main form is hidden. Each routine sends its errors to subGlobalErrorHandler
' together with the VB line number of the failing statement.
Imports System.ComponentModel
Imports System.Net.Mail
Imports PeldeNor.EmlViewer.mExportToWordApp
Imports PeldeNor.EmlViewer.mFileHandling
Imports PeldeNor.EmlViewer.mGlobal
Imports GemBox.Email
Imports System.Drawing

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region "Code emails from Outlook to some formats"

    ''' <summary>
    ''' Saves one late-bound item as text; the item must expose MessageClass, Subject and SaveAs.
    ''' Whatever the path helpers return always gets .txt appended before SaveAs is called with type
    ''' 0. An empty path after Trim ends the routine without writing anything.
    ''' </summary>
    Private Sub SaveEmailToTxt(ouiItem)
10:     On Error GoTo L0

        ' The license gate runs before any dialog, so when it returns True nothing is asked and
        ' nothing is saved; every export routine here opens with the same gate.
        If CheckLicenseRequirement() = True Then Exit Sub

20:     If ouiItem IsNot Nothing Then
            ' Items whose class fails IsSupportedMessageClass are skipped without any message,
            ' unlike the single MBOX export, which tells the user why it refused.
            If IsSupportedMessageClass(ouiItem.MessageClass) = True Then
30:             strOutputEmailPdfFile = Trim(AskForFilePathToSave("Plain Text Format|*.txt", ouiItem.Subject))
40:             If strOutputEmailPdfFile <> "" Then
50:                 strOutputEmailPdfFile = GetFilePathWithoutExtension(strOutputEmailPdfFile)
60:                 strOutputEmailPdfFile = GetFileName250characters(strOutputEmailPdfFile)
80:                 strOutputEmailPdfFile = fncClearEndSlash(strOutputEmailPdfFile) & ".txt"
200:                ouiItem.SaveAs(strOutputEmailPdfFile, 0)
210:
                End If
            End If
220:
        End If
230:    Exit Sub
' Erl() reports the numeric label of the statement that failed, which is why the body keeps labels
' like 10 and 200; removing or renumbering them changes what subGlobalErrorHandler records.
L0:
240:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveEmailToTxt")
    End Sub

    ''' <summary>
    ''' Exports the currently selected email to MBOX; objSelectedEmail may be Nothing, and
    ''' SaveEmailToMbox checks for that before doing anything.
    ''' </summary>
    Private Sub ToolStripMenuItem19_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem19.Click
        SaveEmailToMbox(objSelectedEmail)
    End Sub

    ''' <summary>
    ''' Builds the MBOX file in two steps. First the item is written to a temporary .msg whose name
    ''' includes an 8-character random string. Then SaveToMboxFromMsgFile reads that file to produce
    ''' the chosen .mbox path. Only classes accepted by IsSupportedMessageClassForPdfExport take
    ''' this path; any other class gets an information box and no file.
    ''' </summary>
    Private Sub SaveEmailToMbox(ouiItem)
10:     On Error GoTo L0

20:     If CheckLicenseRequirement() = True Then Exit Sub

30:     If ouiItem IsNot Nothing Then
40:         If IsSupportedMessageClassForPdfExport(ouiItem.MessageClass) = True Then
50:             strOutputEmailPdfFile = Trim(AskForFilePathToSave("MBOX Format|*.mbox", ouiItem.Subject))
60:             If strOutputEmailPdfFile <> "" Then
70:                 strOutputEmailPdfFile = GetFilePathWithoutExtension(strOutputEmailPdfFile)
80:                 strOutputEmailPdfFile = GetFileName250characters(strOutputEmailPdfFile)
90:                 strOutputEmailPdfFile = fncClearEndSlash(strOutputEmailPdfFile) & ".mbox"
100:                Dim strEmailFile As String = ""
110:                strEmailFile = GetTempFile(GenerateRandomString(8) & ".msg")
120:                ouiItem.SaveAs(strEmailFile, 3)
130:                Call SaveToMboxFromMsgFile(strEmailFile, strOutputEmailPdfFile)
140:
                End If
150:
            Else
160:            MsgBox("Only Mail item is supported for MBOX export.", vbInformation + vbOKOnly, "PeldeNor EML Viewer")
170:
            End If
180:
        End If
190:    Exit Sub
' Failures in SaveAs or in the MBOX conversion also end here, so they are reported instead of
' propagating to the menu click.
L0:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveEmailToMbox")
    End Sub


    ' ---------------------------
    ' --- Bulk save emails on disk but out of Outlook ---

    Private Sub ToolStripMenuItem6_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem6.Click
        Call subSaveEmailsToMsgs()
    End Sub

    ''' <summary>
    ''' Prepares a bulk export to MSG. colItems is cleared first so rows from an earlier batch are
    ''' not queued again. It is refilled with each checked row's Name and Text only after a folder
    ''' is chosen, so cancelling the folder dialog leaves it empty. The chosen folder goes into
    ''' strPdfDestinationFolder for this run and is saved in objUISettings, so the next bulk export
    ''' of any format starts there. The DirectoryExists check keeps a folder that no longer exists
    ''' from being preset.
    ''' </summary>
    Private Sub subSaveEmailsToMsgs()
10:     On Error GoTo L0
20:     If CheckLicenseRequirement() = True Then Exit Sub

30:     colItems.Clear()

40:     If lvEmails.CheckedItems.Count > 0 Then

50:         If My.Computer.FileSystem.DirectoryExists(objUISettings.strDestinationFolder) Then
60:             FBD.SelectedPath = objUISettings.strDestinationFolder
70:
            End If
80:         FBD.ShowNewFolderButton = True
90:         FBD.Description = "Choose a destination folder from your disk where the MSG files would be saved."

100:        If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then 'If folder is chose, do this

110:            strPdfDestinationFolder = FBD.SelectedPath
120:            objUISettings.strDestinationFolder = FBD.SelectedPath
130:            objUISettings.SaveUICommon()

140:            WorkMode = eBatchMode.eBatchEmailsToMsg

150:            For Each objCurItm As ListViewItem In lvEmails.CheckedItems
160:                colItems.Add(objCurItm.Name, objCurItm.Text)
170:
                Next objCurItm

180:            If colItems.Count > 0 Then
190:                Me.Hide()
200:                frmOutlookAlert = New fProgress
210:
220:                Dim showDlg2 As System.Windows.Forms.DialogResult = frmOutlookAlert.ShowDialog(Me)
230:                MyBase.Show()
240:
                End If
250:
            End If
260:
        End If

270:    Exit Sub
L0:
280:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveEmailsToEmls")
    End Sub

    Private Sub ToolStripMenuItem7_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem7.Click
        ' Same flow as the MSG export; only the folder prompt and the WorkMode value differ, so a
        ' change to the shared flow has to be made in each of the seven bulk copies.
        Call subSaveEmailsToMhtmls()
    End Sub

    ''' <summary>
    ''' MHTML variant, selected by WorkMode eBatchEmailsToMhtml. While fProgress is open the main
    ''' form stays hidden; MyBase.Show brings it back once ShowDialog returns, whatever result it
    ''' gives.
    ''' </summary>
    Private Sub subSaveEmailsToMhtmls()
10:     On Error GoTo L0
20:     If CheckLicenseRequirement() = True Then Exit Sub

30:     colItems.Clear()

40:     If lvEmails.CheckedItems.Count > 0 Then

50:         If My.Computer.FileSystem.DirectoryExists(objUISettings.strDestinationFolder) Then
60:             FBD.SelectedPath = objUISettings.strDestinationFolder
70:
            End If
80:         FBD.ShowNewFolderButton = True
90:         FBD.Description = "Choose a destination folder from your disk where the MHTML files would be saved."

100:        If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then 'If folder is chose, do this

110:            strPdfDestinationFolder = FBD.SelectedPath
120:            objUISettings.strDestinationFolder = FBD.SelectedPath
130:            objUISettings.SaveUICommon()

140:            WorkMode = eBatchMode.eBatchEmailsToMhtml

150:            For Each objCurItm As ListViewItem In lvEmails.CheckedItems
160:                colItems.Add(objCurItm.Name, objCurItm.Text)
170:
                Next objCurItm

180:            If colItems.Count > 0 Then
190:                Me.Hide()
200:                frmOutlookAlert = New fProgress
210:
220:                Dim showDlg2 As System.Windows.Forms.DialogResult = frmOutlookAlert.ShowDialog(Me)
230:                MyBase.Show()
240:
                End If
250:
            End If
260:
        End If
270:    Exit Sub
L0:
280:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveEmailsToMhtmls")
    End Sub


    Private Sub ToolStripMenuItem9_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem9.Click
        Call subSaveEmailsToHtmls()
    End Sub

    ''' <summary>
    ''' HTML variant, selected by WorkMode eBatchEmailsToHtml; the shared fields are filled in the
    ''' same order as in the other bulk routines before fProgress opens.
    ''' </summary>
    Private Sub subSaveEmailsToHtmls()
10:     On Error GoTo L0
20:     If CheckLicenseRequirement() = True Then Exit Sub

30:     colItems.Clear()

40:     If lvEmails.CheckedItems.Count > 0 Then

50:         If My.Computer.FileSystem.DirectoryExists(objUISettings.strDestinationFolder) Then
60:             FBD.SelectedPath = objUISettings.strDestinationFolder
70:
            End If
80:         FBD.ShowNewFolderButton = True
90:         FBD.Description = "Choose a destination folder from your disk where the HTML files would be saved."

100:        If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then 'If folder is chose, do this

110:            strPdfDestinationFolder = FBD.SelectedPath
120:            objUISettings.strDestinationFolder = FBD.SelectedPath
130:            objUISettings.SaveUICommon()

140:            WorkMode = eBatchMode.eBatchEmailsToHtml

150:            For Each objCurItm As ListViewItem In lvEmails.CheckedItems
160:                colItems.Add(objCurItm.Name, objCurItm.Text)
170:
                Next objCurItm

180:            If colItems.Count > 0 Then
190:                Me.Hide()
200:                frmOutlookAlert = New fProgress
210:
220:                Dim showDlg2 As System.Windows.Forms.DialogResult = frmOutlookAlert.ShowDialog(Me)
230:                MyBase.Show()
240:
                End If
250:
            End If
260:
        End If
270:    Exit Sub
L0:
280:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveEmailsToHtmls")
    End Sub


    Private Sub ToolStripMenuItem10_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem10.Click
        Call subSaveEmailsToRtfs()
    End Sub

    ''' <summary>
    ''' RTF variant. strPdfDestinationFolder receives the folder for every format, not only PDF, so
    ''' it acts as the shared output folder for any batch.
    ''' </summary>
    Private Sub subSaveEmailsToRtfs()
10:     On Error GoTo L0
20:     If CheckLicenseRequirement() = True Then Exit Sub

30:     colItems.Clear()

40:     If lvEmails.CheckedItems.Count > 0 Then

50:         If My.Computer.FileSystem.DirectoryExists(objUISettings.strDestinationFolder) Then
60:             FBD.SelectedPath = objUISettings.strDestinationFolder
70:
            End If
80:         FBD.ShowNewFolderButton = True
90:         FBD.Description = "Choose a destination folder from your disk where the RTF files would be saved."

100:        If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then 'If folder is chose, do this

110:            strPdfDestinationFolder = FBD.SelectedPath
120:            objUISettings.strDestinationFolder = FBD.SelectedPath
130:            objUISettings.SaveUICommon()

140:            WorkMode = eBatchMode.eBatchEmailsToRtf

150:            For Each objCurItm As ListViewItem In lvEmails.CheckedItems
160:                colItems.Add(objCurItm.Name, objCurItm.Text)
170:
                Next objCurItm

180:            If colItems.Count > 0 Then
190:                Me.Hide()
200:                frmOutlookAlert = New fProgress
210:
220:                Dim showDlg2 As System.Windows.Forms.DialogResult = frmOutlookAlert.ShowDialog(Me)
230:                MyBase.Show()
240:
                End If
250:
            End If
260:
        End If
270:    Exit Sub
L0:
280:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveEmailsToRtfs")
    End Sub

    Private Sub ToolStripMenuItem11_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem11.Click
        Call subSaveEmailsToTxts()
    End Sub

    ''' <summary>
    ''' TXT variant, selected by WorkMode eBatchEmailsToTxt. No message-class filter is applied at
    ''' this stage; every checked row is queued.
    ''' </summary>
    Private Sub subSaveEmailsToTxts()
10:     On Error GoTo L0
20:     If CheckLicenseRequirement() = True Then Exit Sub

30:     colItems.Clear()

40:     If lvEmails.CheckedItems.Count > 0 Then

50:         If My.Computer.FileSystem.DirectoryExists(objUISettings.strDestinationFolder) Then
60:             FBD.SelectedPath = objUISettings.strDestinationFolder
70:
            End If
80:         FBD.ShowNewFolderButton = True
90:         FBD.Description = "Choose a destination folder from your disk where the TXT files would be saved."

100:        If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then 'If folder is chose, do this

110:            strPdfDestinationFolder = FBD.SelectedPath
120:            objUISettings.strDestinationFolder = FBD.SelectedPath
130:            objUISettings.SaveUICommon()

140:            WorkMode = eBatchMode.eBatchEmailsToTxt

150:            For Each objCurItm As ListViewItem In lvEmails.CheckedItems
160:                colItems.Add(objCurItm.Name, objCurItm.Text)
170:
                Next objCurItm

180:            If colItems.Count > 0 Then
190:                Me.Hide()
200:                frmOutlookAlert = New fProgress
210:
220:                Dim showDlg2 As System.Windows.Forms.DialogResult = frmOutlookAlert.ShowDialog(Me)
230:                MyBase.Show()
240:
                End If
250:
            End If
260:
        End If
270:    Exit Sub
L0:
280:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.subSaveEmailsToTxts")
    End Sub

    Private Sub ToolStripMenuItem12_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem12.Click
        Call subSaveEmailsToMboxs()
    End Sub

    ''' <summary>
    ''' MBOX variant. Its menu item is ToolStripMenuItem12, whose visibility cmsFolder_Opening
    ''' controls, so the item can be hidden from the context menu while this routine still works on
    ''' whatever rows are checked.
    ''' </summary>
    Private Sub subSaveEmailsToMboxs()
10:     On Error GoTo L0
20:     If CheckLicenseRequirement() = True Then Exit Sub

30:     colItems.Clear()

40:     If lvEmails.CheckedItems.Count > 0 Then

50:         If My.Computer.FileSystem.DirectoryExists(objUISettings.strDestinationFolder) Then
60:             FBD.SelectedPath = objUISettings.strDestinationFolder
70:
            End If
80:         FBD.ShowNewFolderButton = True
90:         FBD.Description = "Choose a destination folder from your disk where the MBOX files would be saved."

100:        If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then 'If folder is chose, do this

110:            strPdfDestinationFolder = FBD.SelectedPath
120:            objUISettings.strDestinationFolder = FBD.SelectedPath
130:            objUISettings.SaveUICommon()

140:            WorkMode = eBatchMode.eBatchEmailsToMbox

150:            For Each objCurItm As ListViewItem In lvEmails.CheckedItems
160:                colItems.Add(objCurItm.Name, objCurItm.Text)
170:
                Next objCurItm

180:            If colItems.Count > 0 Then
190:                Me.Hide()
200:                frmOutlookAlert = New fProgress
210:
220:                Dim showDlg2 As System.Windows.Forms.DialogResult = frmOutlookAlert.ShowDialog(Me)
230:                MyBase.Show()
240:
                End If
250:
            End If
260:
        End If
270:    Exit Sub
L0:
280:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveEmailsToMboxs")
    End Sub


    Private Sub AsWordDocumentFormatDOCXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsWordDocumentFormatDOCXToolStripMenuItem.Click
        Call subSaveEmailsToDocxs()
    End Sub

    ''' <summary>
    ''' DOCX variant, selected by WorkMode eBatchEmailsToDocx; like the others, it exits without a
    ''' message when no rows are checked.
    ''' </summary>
    Private Sub subSaveEmailsToDocxs()
10:     On Error GoTo L0
20:     If CheckLicenseRequirement() = True Then Exit Sub

30:     colItems.Clear()

40:     If lvEmails.CheckedItems.Count > 0 Then

50:         If My.Computer.FileSystem.DirectoryExists(objUISettings.strDestinationFolder) Then
60:             FBD.SelectedPath = objUISettings.strDestinationFolder
70:
            End If
80:         FBD.ShowNewFolderButton = True
90:         FBD.Description = "Choose a destination folder from your disk where the DOCX files would be saved."

100:        If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then 'If folder is chose, do this

110:            strPdfDestinationFolder = FBD.SelectedPath
120:            objUISettings.strDestinationFolder = FBD.SelectedPath
130:            objUISettings.SaveUICommon()

140:            WorkMode = eBatchMode.eBatchEmailsToDocx

150:            For Each objCurItm As ListViewItem In lvEmails.CheckedItems
160:                colItems.Add(objCurItm.Name, objCurItm.Text)
170:
                Next objCurItm

180:            If colItems.Count > 0 Then
190:                Me.Hide()
200:                frmOutlookAlert = New fProgress
210:
220:                Dim showDlg2 As System.Windows.Forms.DialogResult = frmOutlookAlert.ShowDialog(Me)
230:                MyBase.Show()
240:
                End If
250:
            End If
260:
        End If
270:    Exit Sub
L0:
280:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveEmailsToDocxs")
    End Sub

    Private Sub AsWordDocumentFormatDOCXToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles AsWordDocumentFormatDOCXToolStripMenuItem1.Click
        ' SaveEmailToDocx refuses no class. Unlike the TXT and MBOX single exports, it picks its
        ' route only after the path is fixed, and it also runs the path through
        ' GetFileNamePathWithoutOverwriting. Items accepted by IsSupportedMessageClassForPdfExport
        ' are saved to a random temporary .msg that SaveEmailBodyToFile turns into the .docx. Any
        ' other item is first written out by SaveEmailToHtmlFile, and that HTML file is converted
        ' with ConvertHtmlFileToDocx, which also receives the item itself.
        Call SaveEmailToDocx(objSelectedEmail)
    End Sub

    ' --- Save to Word document (.docx) ---
    Private Sub SaveEmailToDocx(ouiItem)
10:     On Error GoTo L0
20:     If CheckLicenseRequirement() = True Then Exit Sub

30:     If ouiItem IsNot Nothing Then

40:         strOutputEmailPdfFile = Trim(AskForFilePathToSave("Word Document Format|*.docx", ouiItem.Subject))

50:         If strOutputEmailPdfFile <> "" Then
60:             strOutputEmailPdfFile = GetFilePathWithoutExtension(strOutputEmailPdfFile)
70:             strOutputEmailPdfFile = GetFileName250characters(strOutputEmailPdfFile)
80:             strOutputEmailPdfFile = fncClearEndSlash(strOutputEmailPdfFile) & ".docx"
90:             strOutputEmailPdfFile = GetFileNamePathWithoutOverwriting(strOutputEmailPdfFile)

100:            If IsSupportedMessageClassForPdfExport(ouiItem.MessageClass) = True Then

110:                Dim strEmailFile As String = ""
120:                strEmailFile = GetTempFile(GenerateRandomString(8) & ".msg")
130:                ouiItem.SaveAs(strEmailFile, 3)

140:                SaveEmailBodyToFile(strEmailFile, strOutputEmailPdfFile)
150:
                Else
160:                Dim strEmlNamePath As String = ""
170:                strEmlNamePath = SaveEmailToHtmlFile(ouiItem)

180:                Call ConvertHtmlFileToDocx(strEmlNamePath, strOutputEmailPdfFile, ouiItem)
190:
                End If
200:
            End If
210:
        End If

220:    Exit Sub
' Errors from the temporary .msg save, the HTML export or either DOCX conversion all end here.
L0:
230:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.SaveEmailToDocx")
    End Sub

    ''' <summary>
    ''' Shows the MBOX item only when the selection count is not exactly one. With 0 or 3 selected
    ''' rows blnVisible is True and the item appears; with exactly 1 it is False and the item is
    ''' hidden. Only ToolStripMenuItem12 is changed.
    ''' </summary>
    Private Sub cmsFolder_Opening(sender As Object, e As CancelEventArgs) Handles cmsFolder.Opening
10:     On Error GoTo L0

20:     Dim blnVisible As Boolean = lvEmails.SelectedItems.Count <> 1

30:     ToolStripMenuItem12.Visible = blnVisible 'MBOX
40:     ToolStripMenuItem12.Visible = blnVisible 'MBOX

50:     Exit Sub
L0:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmsEmails_Opening")
    End Sub

    Private Sub lvEmails_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvEmails.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Opens fSettings modally and treats only a Retry result as a signal that settings changed. On
    ''' Retry the UI settings are reread and the email list is rebuilt for the node currently
    ''' selected in tvFolders; OK, Cancel or any other result leaves the view untouched.
    ''' </summary>
    Private Sub cmdSettings_Click(sender As Object, e As EventArgs) Handles cmdSettings.Click
10:     On Error GoTo L0

        ' The dialog result is kept here so it can still be tested after the fSettings reference
        ' is set to Nothing.
        Dim showDlg As System.Windows.Forms.DialogResult

110:    Dim objRecords As New fSettings()
120:
130:    showDlg = objRecords.ShowDialog()

140:    objRecords = Nothing

150:    If showDlg = Windows.Forms.DialogResult.Retry Then

160:        Call ReadUISettings()

180:        Call ListEmailsInLV(tvFolders.SelectedNode)

260:
        End If
270:    Exit Sub
L0:
280:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.cmdSettings_Click")
    End Sub
#End Region

End Class
