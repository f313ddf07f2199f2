' Exports the emails selected in lvEmails to PDF, DOCX, MSG, EML, MHTML, HTML, RTF or TXT files,
' with one routine per format that is reached from a menu click handler. Each routine calls
' mLicense.CheckLicenseRequirement first and stops if it returns True, then stops again if no rows
' are selected. A single selected row goes straight to SaveEmailToFile with that format's
' single-email mode. Two or more rows take the batch path, which chooses a folder in the shared
' FBD dialog, writes it to mGlobal, saves it through SaveUICommon, copies the rows into colItems,
' sets mGlobal.WorkMode and the PST path, and then shows fProgress modally while the main form is
' hidden. Any runtime error jumps to L0 and reaches mErrorHandling.subGlobalErrorHandler with the
' Erl line number.
Imports System.Xml.XPath
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Security.Permissions
Imports GemBox.Document
Imports GemBox.Email

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses a path by selection count. With 3 rows selected, Count is 3, so the Else branch
    ''' clears colItems, opens the folder dialog, and on OK fills colItems with 3 entries before
    ''' fProgress opens. With 1 row selected, no folder dialog appears here, and SaveEmailToFile
    ''' receives eSingleEmailToPdf. Every shared value, including WorkMode, colItems,
    ''' strCurrentPstPath and strPdfDestinationFolder, is set before ShowDialog, so keep any new
    ''' setup above that call.
    ''' </summary>
    Private Sub subSaveEmailsToPdfs()
10:     On Error GoTo L0

20:     If mLicense.CheckLicenseRequirement() = True Then
            ' A True result from the license check ends the routine before the selection is read,
            ' so no dialog opens and no file is written.
            Exit Sub
        End If

30:     If lvEmails.SelectedItems Is Nothing Then
            ' Protects the SelectedItems accesses that follow, so the routine returns quietly if
            ' the collection is absent.
            Exit Sub
        End If
40:     If lvEmails.SelectedItems.Count = 0 Then
            ' An empty selection returns without a message. Exactly one row leads to the
            ' single-email branch, and two or more rows lead to the batch branch.
            Exit Sub
        End If

50:     If lvEmails.SelectedItems.Count = 1 Then 'Save single Email as a Pdf file on disk.
60:         Dim lvItem As ListViewItem = Nothing

70:         lvItem = lvEmails.SelectedItems.Item(0)
80:         SaveEmailToFile(lvItem, mGlobal.eBatchMode.eSingleEmailToPdf) 'Save Email as Pdf file(s) on Disk...
90:     Else
100:        colItems.Clear()

110:        If lvEmails.SelectedItems.Count > 0 Then
120:            If My.Computer.FileSystem.DirectoryExists(mGlobal.objUISettings.strDestinationFolder) = True Then
130:                FBD.SelectedPath = mGlobal.objUISettings.strDestinationFolder
140:            End If
150:            FBD.ShowNewFolderButton = True
160:            FBD.Description = "Choose a destination folder from your disk where the PDF files would be saved."
170:            If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
180:                mGlobal.strPdfDestinationFolder = FBD.SelectedPath
190:                mGlobal.objUISettings.strDestinationFolder = FBD.SelectedPath
200:                mGlobal.objUISettings.SaveUICommon()
210:                mGlobal.WorkMode = mGlobal.eBatchMode.eBatchEmailsToPdf

220:                For Each lvItem As ListViewItem In lvEmails.SelectedItems
240:                    colItems.Add(lvItem.Name, lvItem.Tag)
260:                Next
270:                mGlobal.strCurrentPstPath = lvEmails.Tag 'Store the current PST path in a global variable.

280:                If colItems.Count > 0 Then
290:                    Me.Hide()
300:                    frmOutlookAlert = New fProgress

310:                    Dim vResult As Windows.Forms.DialogResult
320:                    vResult = frmOutlookAlert.ShowDialog(Me)

330:                    If vResult = System.Windows.Forms.DialogResult.OK Then
340:                        lblSearchInfo.Text = "Export of Emails to PDF files successfully completed on " & Now()
350:                    End If
360:                    MyBase.Show()
390:                End If
400:            End If
410:        End If
420:    End If

430:    Exit Sub
' Any failing statement after On Error GoTo L0 lands here. Erl() returns the last numbered label
' that ran, for example 320 if the progress dialog failed, so the numeric labels on the lines
' above are what the error report points to and must be kept when the routine is edited.
L0:
440:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveEmailsToPdfs")
    End Sub
    ''' <summary>
    ''' Menu entry for DOCX export, which only forwards to subSaveEmailsToDocxs.
    ''' </summary>
    Private Sub AsWordDocumentFormatDOCXToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles AsWordDocumentFormatDOCXToolStripMenuItem1.Click
        subSaveEmailsToDocxs()
    End Sub
    ''' <summary>
    ''' Follows the same steps as the PDF routine and differs only in the single and batch modes,
    ''' the dialog text and the status message. The chosen folder is still written to
    ''' mGlobal.strPdfDestinationFolder, the same field the other formats fill, so all formats share
    ''' one destination value.
    ''' </summary>
    Private Sub subSaveEmailsToDocxs()
10:     On Error GoTo L0

20:     If mLicense.CheckLicenseRequirement() = True Then
            ' A True license result stops the DOCX export before any selection or dialog work.
            Exit Sub
        End If

30:     If lvEmails.SelectedItems Is Nothing Then
            ' Returns quietly if there is no selection collection to read.
            Exit Sub
        End If
40:     If lvEmails.SelectedItems.Count = 0 Then
            Exit Sub
        End If

50:     If lvEmails.SelectedItems.Count = 1 Then 'Save single Email as a Docx file on disk.
60:         Dim lvItem As ListViewItem = Nothing

70:         lvItem = lvEmails.SelectedItems.Item(0)
80:         SaveEmailToFile(lvItem, mGlobal.eBatchMode.eSingleEmailToDocx) 'Save Email as Docx file(s) on Disk...
90:     Else
100:        colItems.Clear()

110:        If lvEmails.SelectedItems.Count > 0 Then
120:            If My.Computer.FileSystem.DirectoryExists(mGlobal.objUISettings.strDestinationFolder) = True Then
130:                FBD.SelectedPath = mGlobal.objUISettings.strDestinationFolder
140:            End If
150:            FBD.ShowNewFolderButton = True
160:            FBD.Description = "Choose a destination folder from your disk where the DOCX files would be saved."
170:            If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
180:                mGlobal.strPdfDestinationFolder = FBD.SelectedPath
190:                mGlobal.objUISettings.strDestinationFolder = FBD.SelectedPath
200:                mGlobal.objUISettings.SaveUICommon()
210:                mGlobal.WorkMode = mGlobal.eBatchMode.eBatchEmailsToDocx

220:                For Each lvItem As ListViewItem In lvEmails.SelectedItems
230:                    colItems.Add(lvItem.Name, lvItem.Tag)
240:                Next
250:                mGlobal.strCurrentPstPath = lvEmails.Tag 'Store the current PST path in a global variable.

260:                If colItems.Count > 0 Then
270:                    Me.Hide()
280:                    frmOutlookAlert = New fProgress

290:                    Dim vResult As Windows.Forms.DialogResult
300:                    vResult = frmOutlookAlert.ShowDialog(Me)

310:                    If vResult = System.Windows.Forms.DialogResult.OK Then
320:                        lblSearchInfo.Text = "Export of Emails to DOCX files successfully completed on " & Now()
330:                    End If
340:                    MyBase.Show()
370:                End If
380:            End If
390:        End If
400:    End If

410:    Exit Sub
' Errors from this routine are reported under the name MSOffice.subSaveEmailsToDocxs, not an fMain
' prefix, so search the error output for that string when tracing DOCX export failures.
L0:
420:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.subSaveEmailsToDocxs")
    End Sub
    ''' <summary>
    ''' Menu entry for MSG export, which forwards to subSaveEmailsToMsgs.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        subSaveEmailsToMsgs()
    End Sub
    ''' <summary>
    ''' Batch flow for MSG output. colItems is cleared at label 100, before the folder dialog opens.
    ''' If the user cancels that dialog, colItems stays empty, WorkMode and the saved folder keep
    ''' their old values, and the form is never hidden.
    ''' </summary>
    Private Sub subSaveEmailsToMsgs()
10:     On Error GoTo L0

20:     If mLicense.CheckLicenseRequirement() = True Then
            ' The license check runs before anything else, so a True result leaves colItems and
            ' the settings untouched.
            Exit Sub
        End If

30:     If lvEmails.SelectedItems Is Nothing Then
            ' Returns quietly if there is no selection collection.
            Exit Sub
        End If
40:     If lvEmails.SelectedItems.Count = 0 Then
            ' A zero count returns at once. A count of 1 uses eSingleEmailToMsg, and 2 or more use
            ' eBatchEmailsToMsg.
            Exit Sub
        End If

50:     If lvEmails.SelectedItems.Count = 1 Then 'Save single Email as a Msg file on disk.
60:         Dim lvItem As ListViewItem = Nothing

70:         lvItem = lvEmails.SelectedItems.Item(0)
80:         SaveEmailToFile(lvItem, mGlobal.eBatchMode.eSingleEmailToMsg) 'Save Email as Msg file(s) on Disk...
90:     Else
100:        colItems.Clear()

110:        If lvEmails.SelectedItems.Count > 0 Then
120:            If My.Computer.FileSystem.DirectoryExists(mGlobal.objUISettings.strDestinationFolder) = True Then
130:                FBD.SelectedPath = mGlobal.objUISettings.strDestinationFolder
140:            End If
150:            FBD.ShowNewFolderButton = True
160:            FBD.Description = "Choose a destination folder from your disk where the MSG files would be saved."
170:            If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
180:                mGlobal.strPdfDestinationFolder = FBD.SelectedPath
190:                mGlobal.objUISettings.strDestinationFolder = FBD.SelectedPath
200:                mGlobal.objUISettings.SaveUICommon()
210:                mGlobal.WorkMode = mGlobal.eBatchMode.eBatchEmailsToMsg

220:                For Each lvItem As ListViewItem In lvEmails.SelectedItems
240:                    colItems.Add(lvItem.Name, lvItem.Tag)
260:                Next
270:                mGlobal.strCurrentPstPath = lvEmails.Tag 'Store the current PST path in a global variable.

280:                If colItems.Count > 0 Then
290:                    Me.Hide()
300:                    frmOutlookAlert = New fProgress

310:                    Dim vResult As Windows.Forms.DialogResult
320:                    vResult = frmOutlookAlert.ShowDialog(Me)

330:                    If vResult = System.Windows.Forms.DialogResult.OK Then
340:                        lblSearchInfo.Text = "Export of Emails to MSG files successfully completed on " & Now()
350:                    End If
360:                    MyBase.Show()
390:                End If
400:            End If
410:        End If
420:    End If

430:    Exit Sub
' Reports with the routine name fMain.subSaveEmailsToMsgs and the Erl value of the last numbered
' label reached.
L0:
440:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveEmailsToMsgs")
    End Sub
    ''' <summary>
    ''' Menu entry for EML export, which forwards to subSaveEmailsToEmls.
    ''' </summary>
    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        subSaveEmailsToEmls()
    End Sub
    ''' <summary>
    ''' EML variant of the export flow. FBD is one folder browser shared by all these routines, and
    ''' its SelectedPath is set only when the stored destination still exists. If that folder was
    ''' deleted, the dialog opens at whatever path it held from its last use.
    ''' </summary>
    Private Sub subSaveEmailsToEmls()
10:     On Error GoTo L0

20:     If mLicense.CheckLicenseRequirement() = True Then
            ' A True license result ends the EML export before the selection is examined.
            Exit Sub
        End If

30:     If lvEmails.SelectedItems Is Nothing Then
            ' Returns quietly if there is no selection collection.
            Exit Sub
        End If
40:     If lvEmails.SelectedItems.Count = 0 Then
            ' No rows means no export. One row is saved with eSingleEmailToEml, and several rows
            ' go through fProgress.
            Exit Sub
        End If

50:     If lvEmails.SelectedItems.Count = 1 Then 'Save single Email as a Eml file on disk.
60:         Dim lvItem As ListViewItem = Nothing

70:         lvItem = lvEmails.SelectedItems.Item(0)
80:         SaveEmailToFile(lvItem, mGlobal.eBatchMode.eSingleEmailToEml) 'Save Email as Eml file(s) on Disk...
90:     Else
100:        colItems.Clear()

110:        If lvEmails.SelectedItems.Count > 0 Then
120:            If My.Computer.FileSystem.DirectoryExists(mGlobal.objUISettings.strDestinationFolder) = True Then
130:                FBD.SelectedPath = mGlobal.objUISettings.strDestinationFolder
140:            End If
150:            FBD.ShowNewFolderButton = True
160:            FBD.Description = "Choose a destination folder from your disk where the EML files would be saved."
170:            If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
180:                mGlobal.strPdfDestinationFolder = FBD.SelectedPath
190:                mGlobal.objUISettings.strDestinationFolder = FBD.SelectedPath
200:                mGlobal.objUISettings.SaveUICommon()
210:                mGlobal.WorkMode = mGlobal.eBatchMode.eBatchEmailsToEml

220:                For Each lvItem As ListViewItem In lvEmails.SelectedItems
240:                    colItems.Add(lvItem.Name, lvItem.Tag)
260:                Next
270:                mGlobal.strCurrentPstPath = lvEmails.Tag 'Store the current PST path in a global variable.

280:                If colItems.Count > 0 Then
290:                    Me.Hide()
300:                    frmOutlookAlert = New fProgress

310:                    Dim vResult As Windows.Forms.DialogResult
320:                    vResult = frmOutlookAlert.ShowDialog(Me)

330:                    If vResult = System.Windows.Forms.DialogResult.OK Then
340:                        lblSearchInfo.Text = "Export of Emails to EML files successfully completed on " & Now()
350:                    End If
360:                    MyBase.Show()
390:                End If
400:            End If
410:        End If
420:    End If

430:    Exit Sub
' Sends the error text, number, Erl line and the name fMain.subSaveEmailsToEmls to the global
' handler.
L0:
440:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveEmailsToEmls")
    End Sub
    ''' <summary>
    ''' Menu entry for MHTML export, which forwards to subSaveEmailsToMhtmls.
    ''' </summary>
    Private Sub ToolStripMenuItem6_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem6.Click
        subSaveEmailsToMhtmls()
    End Sub
    ''' <summary>
    ''' MHTML variant of the export flow. After filling colItems, this routine goes straight to
    ''' hiding the form and opening fProgress, with no separate colItems.Count test. The main form
    ''' is shown again through MyBase.Show whether the dialog returns OK or not, and only an OK
    ''' result updates the status label.
    ''' </summary>
    Private Sub subSaveEmailsToMhtmls()
10:     On Error GoTo L0

20:     If mLicense.CheckLicenseRequirement() = True Then
            ' The license check comes first, so a True result skips all MHTML work.
            Exit Sub
        End If

30:     If lvEmails.SelectedItems Is Nothing Then
            ' Returns quietly if there is no selection collection.
            Exit Sub
        End If
40:     If lvEmails.SelectedItems.Count = 0 Then
            ' Zero rows returns here. One row is saved with eSingleEmailToMhtml, and two or more
            ' use the batch mode.
            Exit Sub
        End If

50:     If lvEmails.SelectedItems.Count = 1 Then 'Save single Email as a Mhtml file on disk.
60:         Dim lvItem As ListViewItem = Nothing

70:         lvItem = lvEmails.SelectedItems.Item(0)
80:         SaveEmailToFile(lvItem, mGlobal.eBatchMode.eSingleEmailToMhtml) 'Save Email as Mhtml file(s) on Disk...
90:     Else
100:        colItems.Clear()

110:        If lvEmails.SelectedItems.Count > 0 Then
120:            If My.Computer.FileSystem.DirectoryExists(mGlobal.objUISettings.strDestinationFolder) = True Then
130:                FBD.SelectedPath = mGlobal.objUISettings.strDestinationFolder
140:            End If
150:            FBD.ShowNewFolderButton = True
160:            FBD.Description = "Choose a destination folder from your disk where the MHTML files would be saved."
170:            If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
180:                mGlobal.strPdfDestinationFolder = FBD.SelectedPath
190:                mGlobal.objUISettings.strDestinationFolder = FBD.SelectedPath
200:                mGlobal.objUISettings.SaveUICommon()
210:                mGlobal.WorkMode = mGlobal.eBatchMode.eBatchEmailsToMhtml

220:                For Each lvItem As ListViewItem In lvEmails.SelectedItems
240:                    colItems.Add(lvItem.Name, lvItem.Tag)
260:                Next
270:                mGlobal.strCurrentPstPath = lvEmails.Tag 'Store the current PST path in a global variable.

280:                Me.Hide()
290:                frmOutlookAlert = New fProgress

300:                Dim vResult As Windows.Forms.DialogResult
310:                vResult = frmOutlookAlert.ShowDialog(Me)

320:                If vResult = System.Windows.Forms.DialogResult.OK Then
330:                    lblSearchInfo.Text = "Export of Emails to MHTML files successfully completed on " & Now()
340:                End If
350:                MyBase.Show()
360:            End If
370:        End If
380:    End If

390:    Exit Sub
' Reports errors as fMain.subSaveEmailsToMhtmls, with Erl giving the last numbered label reached.
L0:
400:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveEmailsToMhtmls")
    End Sub
    ''' <summary>
    ''' Menu entry for HTML export, which forwards to subSaveEmailsToHtmls.
    ''' </summary>
    Private Sub ToolStripMenuItem9_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem9.Click
        subSaveEmailsToHtmls()
    End Sub
    ''' <summary>
    ''' HTML variant of the export flow. The success message joins the text with Now(), so the
    ''' status label shows the local date and time in the current culture's format. Any result other
    ''' than OK from fProgress leaves the previous label text in place.
    ''' </summary>
    Private Sub subSaveEmailsToHtmls()
10:     On Error GoTo L0

20:     If mLicense.CheckLicenseRequirement() = True Then
            ' A True license result ends the HTML export immediately.
            Exit Sub
        End If

30:     If lvEmails.SelectedItems Is Nothing Then
            ' Returns quietly if there is no selection collection.
            Exit Sub
        End If
40:     If lvEmails.SelectedItems.Count = 0 Then
            ' An empty selection returns. A single row is saved with eSingleEmailToHtml, and
            ' several rows follow the batch path.
            Exit Sub
        End If

50:     If lvEmails.SelectedItems.Count = 1 Then 'Save single Email as a Html file on disk.
60:         Dim lvItem As ListViewItem = Nothing

70:         lvItem = lvEmails.SelectedItems.Item(0)
80:         SaveEmailToFile(lvItem, mGlobal.eBatchMode.eSingleEmailToHtml) 'Save Email as Html file(s) on Disk...
90:     Else
100:        colItems.Clear()

110:        If lvEmails.SelectedItems.Count > 0 Then
120:            If My.Computer.FileSystem.DirectoryExists(mGlobal.objUISettings.strDestinationFolder) = True Then
130:                FBD.SelectedPath = mGlobal.objUISettings.strDestinationFolder
140:            End If
150:            FBD.ShowNewFolderButton = True
160:            FBD.Description = "Choose a destination folder from your disk where the HTML files would be saved."
170:            If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
180:                mGlobal.strPdfDestinationFolder = FBD.SelectedPath
190:                mGlobal.objUISettings.strDestinationFolder = FBD.SelectedPath
200:                mGlobal.objUISettings.SaveUICommon()
210:                mGlobal.WorkMode = mGlobal.eBatchMode.eBatchEmailsToHtml

220:                For Each lvItem As ListViewItem In lvEmails.SelectedItems
240:                    colItems.Add(lvItem.Name, lvItem.Tag)
260:                Next
270:                mGlobal.strCurrentPstPath = lvEmails.Tag 'Store the current PST path in a global variable.

280:                If colItems.Count > 0 Then
290:                    Me.Hide()
300:                    frmOutlookAlert = New fProgress

310:                    Dim vResult As Windows.Forms.DialogResult
320:                    vResult = frmOutlookAlert.ShowDialog(Me)

330:                    If vResult = System.Windows.Forms.DialogResult.OK Then
340:                        lblSearchInfo.Text = "Export of Emails to HTML files successfully completed on " & Now()
350:                    End If
360:                    MyBase.Show()
390:                End If
400:            End If
410:        End If
420:    End If

430:    Exit Sub
' Hands the failure to the global handler under the name fMain.subSaveEmailsToHtmls.
L0:
440:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveEmailsToHtmls")
    End Sub
    ''' <summary>
    ''' Menu entry for RTF export, which forwards to subSaveEmailsToRtfs.
    ''' </summary>
    Private Sub ToolStripMenuItem10_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem10.Click
        subSaveEmailsToRtfs()
    End Sub
    ''' <summary>
    ''' RTF variant of the export flow. Like the MHTML routine, it opens fProgress directly after
    ''' filling colItems, with no count test. The folder choice is saved through SaveUICommon before
    ''' any conversion starts, so it persists even if the export later fails or is cancelled.
    ''' </summary>
    Private Sub subSaveEmailsToRtfs()
10:     On Error GoTo L0

20:     If mLicense.CheckLicenseRequirement() = True Then
            ' The license check comes first, so a True result skips all RTF work.
            Exit Sub
        End If

30:     If lvEmails.SelectedItems Is Nothing Then
            ' Returns quietly if there is no selection collection.
            Exit Sub
        End If
40:     If lvEmails.SelectedItems.Count = 0 Then
            ' Zero rows returns. One row uses eSingleEmailToRtf, and two or more rows set WorkMode
            ' to eBatchEmailsToRtf.
            Exit Sub
        End If

50:     If lvEmails.SelectedItems.Count = 1 Then 'Save single Email as a Rtf file on disk.
60:         Dim lvItem As ListViewItem = Nothing

70:         lvItem = lvEmails.SelectedItems.Item(0)
80:         SaveEmailToFile(lvItem, mGlobal.eBatchMode.eSingleEmailToRtf) 'Save Email as Rtf file(s) on Disk...
90:     Else
100:        colItems.Clear()

110:        If lvEmails.SelectedItems.Count > 0 Then
120:            If My.Computer.FileSystem.DirectoryExists(mGlobal.objUISettings.strDestinationFolder) = True Then
130:                FBD.SelectedPath = mGlobal.objUISettings.strDestinationFolder
140:            End If
150:            FBD.ShowNewFolderButton = True
160:            FBD.Description = "Choose a destination folder from your disk where the RTF files would be saved."
170:            If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
180:                mGlobal.strPdfDestinationFolder = FBD.SelectedPath
190:                mGlobal.objUISettings.strDestinationFolder = FBD.SelectedPath
200:                mGlobal.objUISettings.SaveUICommon()
210:                mGlobal.WorkMode = mGlobal.eBatchMode.eBatchEmailsToRtf

220:                For Each lvItem As ListViewItem In lvEmails.SelectedItems
240:                    colItems.Add(lvItem.Name, lvItem.Tag)
260:                Next
270:                mGlobal.strCurrentPstPath = lvEmails.Tag 'Store the current PST path in a global variable.

280:                Me.Hide()
290:                frmOutlookAlert = New fProgress

300:                Dim vResult As Windows.Forms.DialogResult
310:                vResult = frmOutlookAlert.ShowDialog(Me)

320:                If vResult = System.Windows.Forms.DialogResult.OK Then
330:                    lblSearchInfo.Text = "Export of Emails to RTF files successfully completed on " & Now()
340:                End If
350:                MyBase.Show()
360:            End If
370:        End If
380:    End If

390:    Exit Sub
' Reports errors as fMain.subSaveEmailsToRtfs, with the Erl line of the last numbered label.
L0:
400:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveEmailsToRtfs")
    End Sub

    ''' <summary>
    ''' Menu entry for TXT export, which forwards to subSaveEmailsToTxts.
    ''' </summary>
    Private Sub ToolStripMenuItem11_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem11.Click
        subSaveEmailsToTxts()
    End Sub

    ''' <summary>
    ''' TXT variant of the export flow. Each selected row is added to colItems using its Name and
    ''' Tag, and the PST path is read from lvEmails.Tag rather than from the rows. The list view's
    ''' Tag must therefore hold the current PST path when this runs.
    ''' </summary>
    Private Sub subSaveEmailsToTxts()
10:     On Error GoTo L0

20:     If mLicense.CheckLicenseRequirement() = True Then
            ' A True license result ends the TXT export before any selection work.
            Exit Sub
        End If

30:     If lvEmails.SelectedItems Is Nothing Then
            ' Returns quietly if there is no selection collection.
            Exit Sub
        End If
40:     If lvEmails.SelectedItems.Count = 0 Then
            ' No rows means nothing to do. One row is saved with eSingleEmailToTxt, and two or
            ' more rows go through fProgress.
            Exit Sub
        End If

50:     If lvEmails.SelectedItems.Count = 1 Then 'Save single Email as a Txt file on disk.
60:         Dim lvItem As ListViewItem = Nothing

70:         lvItem = lvEmails.SelectedItems.Item(0)
80:         SaveEmailToFile(lvItem, mGlobal.eBatchMode.eSingleEmailToTxt) 'Save Email as Txt file(s) on Disk...
90:     Else
100:        colItems.Clear()

110:        If lvEmails.SelectedItems.Count > 0 Then
120:            If My.Computer.FileSystem.DirectoryExists(mGlobal.objUISettings.strDestinationFolder) = True Then
130:                FBD.SelectedPath = mGlobal.objUISettings.strDestinationFolder
140:            End If
150:            FBD.ShowNewFolderButton = True
160:            FBD.Description = "Choose a destination folder from your disk where the TXT files would be saved."
170:            If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
180:                mGlobal.strPdfDestinationFolder = FBD.SelectedPath
190:                mGlobal.objUISettings.strDestinationFolder = FBD.SelectedPath
200:                mGlobal.objUISettings.SaveUICommon()
210:                mGlobal.WorkMode = mGlobal.eBatchMode.eBatchEmailsToTxt

220:                For Each lvItem As ListViewItem In lvEmails.SelectedItems
240:                    colItems.Add(lvItem.Name, lvItem.Tag)
260:                Next
270:                mGlobal.strCurrentPstPath = lvEmails.Tag 'Store the current PST path in a global variable.

280:                If colItems.Count > 0 Then
290:                    Me.Hide()
300:                    frmOutlookAlert = New fProgress

310:                    Dim vResult As Windows.Forms.DialogResult
320:                    vResult = frmOutlookAlert.ShowDialog(Me)

330:                    If vResult = System.Windows.Forms.DialogResult.OK Then
340:                        lblSearchInfo.Text = "Export of Emails to TXT files successfully completed on " & Now()
350:                    End If
360:                    MyBase.Show()
390:                End If
400:            End If
410:        End If
420:    End If

430:    Exit Sub
' Like the DOCX routine, errors from this one are reported under the MSOffice prefix instead of
' fMain, as MSOffice.subSaveEmailsToTxts.
L0:
440:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.subSaveEmailsToTxts")
    End Sub

    ''' <summary>
    ''' Menu entry for MBOX export, which forwards the click to subSaveEmailsToMboxs with no
    ''' arguments.
    ''' </summary>
    Private Sub ToolStripMenuItem12_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem12.Click
        subSaveEmailsToMboxs()
    End Sub
End Class
