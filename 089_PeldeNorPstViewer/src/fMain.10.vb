' Part of the main form: exports the mail folder selected in the accounts tree to MBOX files, and
' handles small list and context-menu events. The export copies the selected node's Tag details
' into form-level fields and sets WorkMode. It then asks for a destination folder and runs a modal
' progress dialog while the main form is hidden. The tree and list selection handlers are empty.
Imports GemBox.Email
Imports GemBox.Document
Imports GemBox.Email.Security
Imports GemBox.Email.Mime
Imports GemBox.Document.Tables
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports GemBox.Pdf
Imports GemBox.Pdf.Content
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Resources
Imports System.Security.Permissions
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Page navigation choices: first, previous, next, last.
    ''' </summary>
    Private Enum eNavigate

        FirstPage
        PreviousPage
        NextPage
        LastPage

    End Enum

    ''' <summary>
    ''' Nothing is exported when no tree node is selected or the folder dialog is cancelled. The
    ''' dialog opens at the last saved destination if it still exists. The main form is shown again
    ''' whatever result the progress dialog returns, and the status text changes only on OK.
    ''' </summary>
    Private Sub subSaveFolderToMbox()
10:     On Error GoTo ErrorHandler
        ' A True result from the license check ends the export before any node data is read.
        If mLicense.CheckLicenseRequirement Then Exit Sub

20:     Dim ndSelectedNode As TreeNode = Nothing

30:     ndSelectedNode = Me.tvAccounts.SelectedNode
40:     If Not ndSelectedNode Is Nothing Then

50:         ChosenPstFilePath = GetPstFilePathFromTag(ndSelectedNode.Tag)
60:         ChosenPstFolderPath = GetPstFolderPathFromTag(ndSelectedNode.Tag)
70:         ChosenPstFolderStoreID = GetPstFolderStoreIDFromTag(ndSelectedNode.Tag)
80:         ChosenPstFolderEntryID = GetPstFolderEntryIDFromTag(ndSelectedNode.Tag)
            ' This line has no label, so an error here is reported with Erl 80, the last label
            ' passed.
            ChosenPstFolderName = GetPstFolderNameFromTag(ndSelectedNode.Tag)
90:         WorkMode = eBatchMode.eFolderToMbox

100:        If My.Computer.FileSystem.DirectoryExists(objUISettings.strDestinationFolder) Then
110:            Me.FBD.SelectedPath = objUISettings.strDestinationFolder
120:        End If

130:        Me.FBD.ShowNewFolderButton = True
140:        Me.FBD.Description = "Choose a destination folder from your disk where the MBOX files would be saved."
150:        If Me.FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
160:            strPdfDestinationFolder = Me.FBD.SelectedPath
170:            objUISettings.strDestinationFolder = Me.FBD.SelectedPath
180:            objUISettings.SaveUICommon()

190:            Me.Hide()
200:            mMain.frmOutlookAlert = New fProgress()
210:            mMain.frmOutlookAlert.SQL = SQL

220:            Dim mResult As DialogResult
230:            mResult = mMain.frmOutlookAlert.ShowDialog(Me)
240:            If mResult = Windows.Forms.DialogResult.OK Then
250:                Me.lblSearchInfo.Text = "Export of Emails to MBOX files successfully completed on " & Now()
260:            End If
270:            MyBase.Show()

280:        End If
290:    End If
300:    ndSelectedNode = Nothing
310:    Exit Sub
' The error description, number, last line label and procedure name go to the shared handler.
ErrorHandler:
320:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveFolderToMbox")
    End Sub

    Private Sub ResetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ResetToolStripMenuItem.Click
        ' Menu command that resets sorting of the list columns.
        ResetColumnSorting(True)
    End Sub

    ''' <summary>
    ''' The menu item and its separator appear for zero or several selected emails and are hidden
    ''' for exactly one. For example, 3 selected gives True, so both are shown.
    ''' </summary>
    Private Sub cmsEmails_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsEmails.Opening
10:     On Error GoTo ErrorHandler

20:     Dim bValue As Boolean = False

        ' This line is unlabelled, so errors here report Erl 20.
        bValue = Not (Me.lvEmails.SelectedItems.Count = 1)

30:     ToolStripMenuItem12.Visible = bValue
40:     ToolStripSeparator2.Visible = bValue

50:     Exit Sub
' Errors go to the shared handler with the procedure name.
ErrorHandler:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmsEmails_Opening")
    End Sub

    ''' <summary>
    ''' Empty handler; the MBOX export reads tvAccounts.SelectedNode itself.
    ''' </summary>
    Private Sub tvAccounts_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvAccounts.AfterSelect

    End Sub

    ''' <summary>
    ''' Empty handler; selection changes are read when the context menu opens instead.
    ''' </summary>
    Private Sub lvEmails_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvEmails.SelectedIndexChanged

    End Sub
End Class
