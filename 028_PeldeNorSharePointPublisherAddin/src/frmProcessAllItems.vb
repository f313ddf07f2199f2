Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Offered after folders were newly set up for automatic publishing: publishes the items already
''' in them (those not published before) to each folder's list.
''' </summary>
Public Class frmProcessAllItems
    Inherits System.Windows.Forms.Form

    Public objNewFoldersList As cMonitoredFolderDataList
    Friend WithEvents lblInfo As New Label
    Friend WithEvents cmdProcess As New Button
    Friend WithEvents cmdSkip As New Button

    Public Sub New()
        Me.Text = "PeldeNor SharePoint Publisher Addin"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(420, 110)
        lblInfo.SetBounds(12, 10, 396, 52)
        cmdProcess.SetBounds(212, 72, 96, 26)
        cmdSkip.SetBounds(312, 72, 96, 26)
        cmdProcess.Text = LANG_PUBLISH_EXISTING_ITEMS
        cmdSkip.Text = LANG_SKIP
        Me.Controls.AddRange({lblInfo, cmdProcess, cmdSkip})
        Me.AcceptButton = cmdProcess
        Me.CancelButton = cmdSkip
    End Sub

    ''' <summary>
    ''' True when at least one new folder already holds items, so there is something to ask.
    ''' </summary>
    Public Function PromptToProcess() As Boolean
10:     On Error GoTo L0
20:     Dim lngCount As Long = 0
30:     For Each objData As cMonitoredFolderData In objNewFoldersList.dicList.Values
40:         Dim oufFolder As Outlook.MAPIFolder = GetMonitoredFolder(objData)
50:         If Not oufFolder Is Nothing Then lngCount += oufFolder.Items.Count
60:     Next
70:     lblInfo.Text = Replace(Replace(LANG_PROCESS_EXISTING_ITEMS, "[X]", lngCount), "[Y]", objNewFoldersList.dicList.Count)
80:     Return lngCount > 0
L0:
90:     subGlobalErrorHandler(Err, Erl(), "ProcessAllItems.PromptToProcess", "")
        Return False
    End Function

    ''' <summary>
    ''' Publishes each new folder as a whole, skipping items published earlier, then starts
    ''' watching the folders.
    ''' </summary>
    Public Sub ProcessAll()
10:     On Error GoTo L0
20:     For Each objData As cMonitoredFolderData In objNewFoldersList.dicList.Values
30:         Dim oufFolder As Outlook.MAPIFolder = GetMonitoredFolder(objData)
40:         If Not oufFolder Is Nothing And objData.ListKey <> "" Then
50:             subRunPublisherClient(EnActionMode.PublishedWholeFolder, oufFolder, "", objData.ListKey, 0, True)
60:         End If
70:     Next
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err, Erl(), "ProcessAllItems.ProcessAll", "")
    End Sub

    Private Sub cmdProcess_Click(sender As Object, e As EventArgs) Handles cmdProcess.Click
        ProcessAll()
        Me.Close()
    End Sub

    Private Sub cmdSkip_Click(sender As Object, e As EventArgs) Handles cmdSkip.Click
        Me.Close()
    End Sub

    Private Sub frmProcessAllItems_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RefreshMonitorMailFolders()
    End Sub
End Class
