' Lets the user pick Outlook folders to watch for incoming items, give each folder default ticket
' values, and save that list together with the option to publish unprocessed items at startup. On
' load, subSetCaptions restores the saved column widths and window size, then subGetSettings
' parses the folder list stored in the registry and fills the list view fps with one row per
' folder. Picking, adding, editing and removing folders change only the rows of fps.
' SaveGlobalSettings turns those rows into the team settings, saves them, and offers to process
' any folder that was not monitored before. Closing the form, by either button, always saves the
' layout.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.IssueTrackerHelper
Imports PeldeNor.IssueTrackerHelper.modErrorHandling
Imports PeldeNor.IssueTrackerHelper.mPipes
Imports PeldeNor.IssueTrackerHelper.mOutlookCode
Imports PeldeNor.IssueTrackerHelper.mLanguages
Imports PeldeNor.IssueTrackerHelper.mVariables
Imports PeldeNor.IssueTrackerHelper.mCommonCodes
Imports PeldeNor.IssueTrackerHelper.cMonitoredFolderData

''' <summary>
''' The rows of fps use a fixed column order that AddToView, AddNewMonitordFolder, EditFolder and
''' SaveUISettings all share: 0 folder path, 1 category, 2 type, 3 status, 4 SLA, 5 technicians, 6
''' SharePoint list, with the row's check box holding the Active flag.
''' </summary>
Public Class fEmailMonitoring

    ''' <summary>
    ''' Set to True when a folder is added or removed; cmdRemoveFolder resets it to False before
    ''' deleting.
    ''' </summary>
    Private blnChanged As Boolean
    Private EntryID As String
    Private StoreID As String

    ''' <summary>
    ''' Working copy of the monitored folders, built from the registry string in subGetSettings;
    ''' SaveGlobalSettings hands this same object to objTeamSettings.
    ''' </summary>
    Private objMonitoredFolderSettingsList As cMonitoredFolderDataList
    ''' <summary>
    ''' True only while the Load handler is running subSetCaptions and subGetSettings.
    ''' </summary>
    Private blnJustLoaded As Boolean

    ''' <summary>
    ''' Copies column widths by index 0 to 6 into objUISettings. It stores the window state unless
    ''' the form is minimized, so a minimized state is never written. It stores width and height
    ''' only in the Normal state, so a maximized size never replaces the normal size.
    ''' </summary>
    Private Sub SaveUISettings()

10:     On Error GoTo Error_Handler
30:     With objUISettings
100:        .AutoMonitoring_FolderWidth = fps.Columns(0).Width
110:        .AutoMonitoring_CategoryWidth = fps.Columns(1).Width
120:        .AutoMonitoring_TypeWidth = fps.Columns(2).Width
130:        .AutoMonitoring_StatusWidth = fps.Columns(3).Width
160:        .AutoMonitoring_ServiceLevelWidth = fps.Columns(4).Width
140:        .AutoMonitoring_TechniciansWidth = fps.Columns(5).Width
150:        .AutoMonitoring_SharePointListWidth = fps.Columns(6).Width

190:        If Me.WindowState <> FormWindowState.Minimized Then
200:            .AutoMonitoring_WindowState = Me.WindowState
210:        End If
220:        If Me.WindowState = FormWindowState.Normal Then
230:            .AutoMonitoring_Width = Me.Width
240:            .AutoMonitoring_Height = Me.Height
250:        End If

260:    End With

        ' Writes the values gathered above; without this call the layout changes would stay only
        ' in memory.
        objUISettings.SaveAutoMonitoringUIValues()

270:    Exit Sub

' TopMost is turned off before the error is reported, so this form does not stay above the error
' message.
Error_Handler:
280:    Me.TopMost = False
290:    Call subGlobalErrorHandler(Err, Erl(), "fEmailMonitoring.SaveUISettings", "")
    End Sub

    ''' <summary>
    ''' Sets the localized captions, then rebuilds objMonitoredFolderSettingsList from the
    ''' "AutoEmailFolders" registry value and adds one view row per dictionary entry, in dictionary
    ''' order. The checkbox reads the team setting as a flag, so any nonzero value shows as checked.
    ''' </summary>
    Private Sub subGetSettings()

10:     On Error GoTo Error_Handler
20:     Dim objData As cMonitoredFolderData

80:     Me.cmdPickFolder.Text = LANG_cmdPickFolder
90:     Me.lblSelectedMailbox.Text = LANG_lblSelectedMailbox
100:    Me.cmdAddFolder.Text = LANG_cmdAddFolder
110:    Me.lblMonitoredFoldersList.Text = LANG_lblMonitoredFoldersList
120:    Me.cmdActivateAll.Text = LANG_cmdActivateAll
130:    Me.cmdDeactivateAll.Text = LANG_cmdDeactivateAll
140:    Me.chkPublishUnprocessedItemsAtStartup.Text = LANG_chkPublishUnprocessedItemsAtStartup

160:    Me.cmdRemoveFolder.Text = LANG_REMOVE
170:    Me.cmdRemoveAll.Text = LANG_REMOVE_ALL

180:    Me.cmdSave.Text = LANG_SAVE
190:    Me.cmdCancel.Text = LANG_CANCEL

200:    Me.Text = LANG_TICKETS_AUTOMATION

210:    objMonitoredFolderSettingsList = New cMonitoredFolderDataList

220:    Dim vstrData As String = ReadSettingFromRegistry("", "AutoEmailFolders", "")
230:    objMonitoredFolderSettingsList.FromString(vstrData)
240:    Me.chkPublishUnprocessedItemsAtStartup.Checked = (objTeamSettings.intPublishUnprocessedItemsAtStartup <> 0)

250:    If objMonitoredFolderSettingsList.dicList.Count >= 1 Then
260:        For Each objData In objMonitoredFolderSettingsList.dicList.Values
270:            AddToView(objData)
280:        Next
290:    End If

340:    objData = Nothing

360:    Exit Sub

' On error the view keeps whatever rows were added before the failure.
Error_Handler:
370:    Call subGlobalErrorHandler(Err, Erl(), "fEmailMonitoring.subGetSettings", "")

    End Sub

    ''' <summary>
    ''' DBNull gives an empty string; any other value is converted with CStr.
    ''' </summary>
    Public Function GetSafeValueFromObject(ByVal objValue As Object) As String
10:     On Error GoTo Error_Handler

20:     Dim vstrValue As String = ""

30:     If Not IsDBNull(objValue) Then
40:         vstrValue = CStr(objValue)
50:     End If

60:     GetSafeValueFromObject = vstrValue
        Exit Function

Error_Handler:
80:     Call subGlobalErrorHandler(Err, Erl(), "fEmailMonitoring.GetSafeValueFromObject", "")
    End Function

    ''' <summary>
    ''' Adds one row keyed and labelled by FolderPath with the "folder" image. Any nonzero Active
    ''' value checks the row. The six defaults are then appended as sub-items in the shared column
    ''' order.
    ''' </summary>
    Public Sub AddToView(objData As cMonitoredFolderData)
10:     On Error GoTo Error_Handler
20:     Dim vstr As String = ""
30:     Dim vobjListViewItem As ListViewItem = Nothing

40:     With Me.fps
50:         vobjListViewItem = .Items.Add(objData.FolderPath, objData.FolderPath, "folder")
60:         vobjListViewItem.Checked = objData.Active <> 0
70:         vstr = objData.DefaultProblemCategory
90:         vobjListViewItem.SubItems.Add(vstr)
100:        vstr = objData.DefaultProblemType
110:        vobjListViewItem.SubItems.Add(vstr)
120:        vstr = objData.DefaultStatus
130:        vobjListViewItem.SubItems.Add(vstr)
140:        vstr = objData.DefaultSLA
150:        vobjListViewItem.SubItems.Add(vstr)
160:        vstr = objData.DefaultTechnician
170:        vobjListViewItem.SubItems.Add(vstr)
180:        vstr = objData.SharePointList
190:        vobjListViewItem.SubItems.Add(vstr)
200:    End With
210:    Exit Sub

Error_Handler:
220:    Call subGlobalErrorHandler(Err, Erl(), "fEmailMonitoring.AddToView", "")

    End Sub

    ''' <summary>
    ''' Checks every row; an empty list is skipped.
    ''' </summary>
    Private Sub cmdActivateAll_Click(sender As Object, e As EventArgs) Handles cmdActivateAll.Click
10:     On Error GoTo Error_Handler

20:     If Me.fps.Items.Count > 0 Then
30:         For Each lvwItemX As ListViewItem In Me.fps.Items
                lvwItemX.Checked = True
                lvwItemX.SubItems(4).Text = lvwItemX.Checked.ToString
40:         Next lvwItemX
50:     End If

60:     Exit Sub

Error_Handler:
70:     Call subGlobalErrorHandler(Err, Erl(), "EmailMonitoring." & "cmdActivateAll_Click", "")

    End Sub

    ''' <summary>
    ''' Unchecks every row, which marks each folder inactive when the list is saved.
    ''' </summary>
    Private Sub cmdDeactivateAll_Click(sender As Object, e As EventArgs) Handles cmdDeactivateAll.Click

10:     On Error GoTo Error_Handler

20:     If Me.fps.Items.Count > 0 Then
30:         For Each lvwItemX As ListViewItem In Me.fps.Items
                lvwItemX.Checked = False
                lvwItemX.SubItems(4).Text = lvwItemX.Checked.ToString
40:         Next lvwItemX
50:     End If

60:     Exit Sub

Error_Handler:
70:     Call subGlobalErrorHandler(Err, Erl(), "EmailMonitoring." & "cmdDeactivateAll_Click", "")

    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click

        ' SaveGlobalSettings returns True only when it reaches its end. After an error it returns
        ' the default False, so the form stays open.
        If SaveGlobalSettings() Then
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' The working list is brought up to date from the view first. Folders that are not yet in
    ''' objTeamSettings are collected into objList before the team list is replaced; doing this
    ''' after the assignment would find no new folders at all. The list is then saved to the
    ''' registry, the startup option is stored, and either fProcessAllItems is offered for the new
    ''' folders or the monitored folders are refreshed.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean

10:     On Error GoTo Error_Handler

        'Commit any change to the dictionary
        ReadFoldersFromView()

40:     Dim objData As cMonitoredFolderData
50:     Dim objList As New cMonitoredFolderDataList
60:     For Each objData In objMonitoredFolderSettingsList.dicList.Values
70:         If objTeamSettings.objMonitoredFolderSettingsList.dicList.ContainsKey(objData.FolderPath) = False Then
80:             objList.dicList.Add(objData.FolderPath, objData)
90:         End If
100:    Next

110:    objTeamSettings.objMonitoredFolderSettingsList = objMonitoredFolderSettingsList
120:    objTeamSettings.SaveMonitoredFolderListToRegistry()

130:    objTeamSettings.intPublishUnprocessedItemsAtStartup = CInt(chkPublishUnprocessedItemsAtStartup.Checked)
140:    objTeamSettings.SaveSettingsToLocalCache()

150:    Me.Hide()

160:    If objList.dicList.Count > 0 Then
170:        Dim fProcessAllItems As New fProcessAllItems
180:        fProcessAllItems.objNewFoldersList = objList
190:        If fProcessAllItems.PromptToProcess Then
200:            fProcessAllItems.ShowDialog()
210:        Else
220:            fProcessAllItems = Nothing
230:        End If
240:    Else
250:        Call mMain.RefreshMonitorMailFolders()
260:    End If

270:    objData = Nothing
280:    objList = Nothing
290:    Me.Hide()
        ' Reached only when no step raised an error, which lets cmdSave_Click close the form.
        SaveGlobalSettings = True
300:    Exit Function

' The error is reported under a different name than this form, so search the log for that name.
Error_Handler:
310:    Call subGlobalErrorHandler(Err, Erl(), "ucFolderMonitoring.SaveGlobalSettings", "")
    End Function

    ''' <summary>
    ''' Errors are ignored here so that a failure while restoring the layout or reading settings
    ''' still lets the form open. Layout is restored before the rows are loaded.
    ''' </summary>
    Private Sub fEmailMonitoring_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error Resume Next
20:     blnJustLoaded = True
30:     Call subSetCaptions()
40:     Call subGetSettings()
50:     blnJustLoaded = False
        Err.Clear()
    End Sub


    ''' <summary>
    ''' A cancelled picker returns Nothing and clears the path and status. Only folders whose
    ''' DefaultItemType is 0 (mail) or a post item are accepted; any other type shows the
    ''' invalid-folder message and leaves the Add button as it was. An accepted folder fills
    ''' txtFolder with its full path and enables cmdAddFolder.
    ''' </summary>
    Private Sub cmdPickFolder_Click(sender As Object, e As EventArgs) Handles cmdPickFolder.Click
10:     On Error GoTo Error_Handler

30:     Dim objFolder As Outlook.MAPIFolder = funcPickOutlookFolder(Me)

40:     If objFolder Is Nothing Then
50:         Me.txtFolder.Text = ""
60:         Me.lblStatus.Text = ""
70:         Me.lblStatus.Visible = False
80:     Else
90:         If objFolder.DefaultItemType <> 0 And objFolder.DefaultItemType <> Outlook.OlItemType.olPostItem Then
100:            Me.lblStatus.Text = LANG_INVALID_FOLDER
110:            Me.lblStatus.Visible = True
120:            Exit Sub
            End If

140:        Me.txtFolder.Text = CStr(funcGetFullFolderPath(objFolder, ounCurrNameSpace))
150:        Me.lblStatus.Text = CONST_CLICK_PLUS_TO_ADD_FOLDER
160:        Me.txtFolder.Tag = "publicfolder"
170:        Me.cmdAddFolder.Enabled = True
180:        Me.lblStatus.Visible = True
190:    End If

200:    objFolder = Nothing

210:    Exit Sub

' The error is reported under a different name than this form, so search the log for that name.
Error_Handler:
220:    Call subGlobalErrorHandler(Err, Erl(), "ucFolderMonitoring.cmdPickFolder.Click", "")

    End Sub

    ''' <summary>
    ''' Compares paths case-insensitively against each row's text. For example, "Inbox\Support"
    ''' matches a row "INBOX\support". An empty list returns False.
    ''' </summary>
    Private Function DoesFolderExists(strNewFolder As String) As Boolean
10:     On Error GoTo Error_Handler
30:     Dim blnPresent As Boolean = False
40:     If Me.fps.Items.Count > 0 Then
50:         For Each lvwItemX As ListViewItem In Me.fps.Items
60:             If UCase(lvwItemX.Text) = UCase(strNewFolder) Then
70:                 blnPresent = True
80:                 Exit For
                End If
100:        Next lvwItemX
110:    End If
120:    DoesFolderExists = blnPresent
        Exit Function

Error_Handler:
140:    Call subGlobalErrorHandler(Err, Erl(), "EmailMonitoring." & "DoesFolderExists", "")

    End Function
    ''' <summary>
    ''' Blank or whitespace-only input is ignored. A duplicate path only shows a message and leaves
    ''' the input in place.
    ''' </summary>
    Private Sub cmdAddFolder_Click(sender As Object, e As EventArgs) Handles cmdAddFolder.Click
10:     On Error GoTo Error_Handler

20:     If Trim(Me.txtFolder.Text) = "" Then Exit Sub

        ' A new path is added as a checked row with empty defaults. The input is then cleared and
        ' the editor opens at once on the new row.
        If Not DoesFolderExists(Trim(Me.txtFolder.Text)) Then
30:         blnChanged = True
            Dim vobjListView As ListViewItem = Nothing
40:         vobjListView = AddNewMonitordFolder(Me.txtFolder.Text)
50:         Me.txtFolder.Text = ""
60:         Me.txtFolder.Tag = ""
70:         Me.cmdAddFolder.Enabled = False
80:         Me.lblStatus.Visible = False
            ' If the user cancels the editor, the row stays in the list with empty defaults.
            EditFolder(vobjListView)
90:     Else
100:        PopupMessage(Replace(LANG_FOLDER_ALREADY_IN_LIST, "[FOLDER]", Me.txtFolder.Text), "PeldeNor Issue Tracker")
110:    End If

130:    Exit Sub

' The error is reported under a different name than this form, so search the log for that name.
Error_Handler:
140:    Call subGlobalErrorHandler(Err, Erl(), "ucFolderMonitoring.cmdAddFolder.Click", "")
    End Sub

    ''' <summary>
    ''' Replaces the shared objUISettings with a fresh instance, reads the stored values, then
    ''' applies the column widths and window geometry. Window state is set before width and height.
    ''' Errors are reported and the method then exits normally.
    ''' </summary>
    Public Sub subSetCaptions()
10:     On Error GoTo Error_Handler
20:     objUISettings = New cUISettings
30:     objUISettings.ReadAutoMonitoringUIValues()

180:    colFolder.Width = objUISettings.AutoMonitoring_FolderWidth
190:    colCategory.Width = objUISettings.AutoMonitoring_CategoryWidth
200:    colType.Width = objUISettings.AutoMonitoring_TypeWidth
210:    colStatus.Width = objUISettings.AutoMonitoring_StatusWidth
220:    colSLA.Width = objUISettings.AutoMonitoring_ServiceLevelWidth
230:    colAgents.Width = objUISettings.AutoMonitoring_TechniciansWidth
240:    colList.Width = objUISettings.AutoMonitoring_SharePointListWidth

1030:   Me.WindowState = objUISettings.AutoMonitoring_WindowState
1040:   Me.Width = objUISettings.AutoMonitoring_Width
1050:   Me.Height = objUISettings.AutoMonitoring_Height

Error_Handler_Exit:
1060:   Exit Sub

Error_Handler:
1070:   Call subGlobalErrorHandler(Err, Erl(), "fEmailMonitoring.Initialize", "")
1080:   Resume Error_Handler_Exit

    End Sub

    ''' <summary>
    ''' Creates six empty sub-items so that indexes 1 to 6 exist when EditFolder writes into them.
    ''' The row starts checked, meaning active.
    ''' </summary>
    Private Function AddNewMonitordFolder(strFolder As String) As ListViewItem
10:     On Error GoTo Error_Handler

20:     Dim vobjListView As ListViewItem = Nothing
50:     With Me.fps.Items
60:         vobjListView = .Add(strFolder, strFolder, "folder")
70:         vobjListView.Checked = True
80:         vobjListView.SubItems.Add("")
90:         vobjListView.SubItems.Add("")
100:        vobjListView.SubItems.Add("")
110:        vobjListView.SubItems.Add("")
120:        vobjListView.SubItems.Add("")
130:        vobjListView.SubItems.Add("")
140:    End With
        Return vobjListView

Error_Handler:
150:    Call subGlobalErrorHandler(Err, Erl(), "frmEmailMonitoring." & "AddNewMonitordFolder", "")

    End Function


    ''' <summary>
    ''' Passes 46, the Delete key code, so the button takes the same path as the key.
    ''' </summary>
    Private Sub cmdRemoveFolder_Click(sender As Object, e As EventArgs) Handles cmdRemoveFolder.Click

10:     On Error GoTo Error_Handler

20:     blnChanged = False
30:     DeleteRows(46)
40:     Exit Sub

Error_Handler:
50:     Call subGlobalErrorHandler(Err, Erl(), "EmailMonitoring." & "cmdRemoveFolder.Click", "")
    End Sub

    ''' <summary>
    ''' Only code 46 does anything. Even when several rows are selected, only the first selected row
    ''' is removed, and only after the user confirms.
    ''' </summary>
    Private Sub DeleteRows(KeyCode As Integer)
10:     On Error GoTo Error_Handler
20:     Dim intNoOfFolders As Integer
30:     Dim vstrResponse As MsgBoxResult
        Dim vstrSelectedFolder As String = ""

40:     If KeyCode = 46 Then
60:         On Error Resume Next
70:         If Me.fps.SelectedItems Is Nothing Then
                Exit Sub
            End If
80:         On Error GoTo Error_Handler
90:         intNoOfFolders = Me.fps.SelectedItems.Count
110:        If intNoOfFolders > 0 Then
100:            vstrSelectedFolder = Me.fps.SelectedItems(0).Text
120:            vstrResponse = MsgBox(LANG_REMOVE_FOLDER_FROM_LIST, vbQuestion + vbYesNo, "PeldeNor Issue Tracker")
130:            If vstrResponse = vbYes Then
                    Me.fps.SelectedItems(0).Remove()
150:                blnChanged = True
160:            End If
170:        End If
180:    End If

190:    Exit Sub

Error_Handler:
200:    Call subGlobalErrorHandler(Err, Erl(), "fEmailMonitoring.DeleteRows", "")
    End Sub

    ''' <summary>
    ''' One confirmation removes every row. Nothing is stored until SaveGlobalSettings runs.
    ''' </summary>
    Private Sub cmdRemoveAll_Click(sender As Object, e As EventArgs) Handles cmdRemoveAll.Click
10:     On Error GoTo Error_Handler
20:     If Me.fps.Items Is Nothing Then
            Exit Sub
        End If
30:     Dim intNoOfFolders As Long = Me.fps.Items.Count

        Dim vstrResponse As MsgBoxResult

40:     If intNoOfFolders > 0 Then
70:         vstrResponse = MsgBox(LANG_REMOVE_FOLDER_FROM_LIST, vbQuestion + vbYesNo, "PeldeNor Issue Tracker")
80:         If vstrResponse = vbYes Then
190:            For Each lvwItemX As ListViewItem In Me.fps.Items
                    lvwItemX.Remove()
200:            Next lvwItemX
100:            blnChanged = True
120:        End If
130:    End If
140:    Exit Sub

Error_Handler:
150:    Call subGlobalErrorHandler(Err, Erl(), "EmailMonitoring." & "cmdRemoveAll_Click", "")
    End Sub

    ''' <summary>
    ''' Closing without saving discards changes to the rows, because only SaveGlobalSettings writes
    ''' the folder list.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs for every close, including a close after a save, so the layout is always stored.
    ''' </summary>
    Private Sub fEmailMonitoring_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Editing starts only when exactly one row is selected.
    ''' </summary>
    Private Sub fps_DoubleClick(sender As Object, e As EventArgs) Handles fps.DoubleClick
10:     On Error GoTo Error_Handler
20:     If Me.fps.SelectedItems.Count <> 1 Then
            Exit Sub
        End If
30:     Dim vobjListView As ListViewItem = Me.fps.SelectedItems(0)
40:     If Not vobjListView Is Nothing Then
50:         EditFolder(vobjListView)
60:     End If
80:     Exit Sub

Error_Handler:
90:     Call subGlobalErrorHandler(Err, Erl(), "EmailMonitoring.fps_DoubleClick", "")
    End Sub

    ''' <summary>
    ''' Same rule as the double-click: exactly one row must be selected.
    ''' </summary>
    Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click
10:     On Error GoTo Error_Handler
20:     If Me.fps.SelectedItems.Count <> 1 Then
            Exit Sub
        End If
30:     Dim vobjListView As ListViewItem = Me.fps.SelectedItems(0)
40:     If Not vobjListView Is Nothing Then
50:         EditFolder(vobjListView)
60:     End If
80:     Exit Sub

Error_Handler:
90:     Call subGlobalErrorHandler(Err, Erl(), "EmailMonitoring." & "cmdEdit_Click", "")
    End Sub


    ''' <summary>
    ''' frmFields is filled from the row. On OK, its values are copied back into sub-items 1 to 6
    ''' and the Active check box. Checked technicians are joined with "/", so checked items A and B
    ''' give "A/B", and none gives an empty string. Any other dialog result leaves the row
    ''' unchanged. The dialog is closed afterwards, with errors ignored.
    ''' </summary>
    Private Sub EditFolder(selectedItem As ListViewItem)
10:     On Error GoTo Error_Handler
20:     Dim vstrSelectedFolder As String = ""

30:     vstrSelectedFolder = selectedItem.Name

40:     Dim frmFields As New frmFields
50:     frmFields.LoadFields(selectedItem)

60:     If frmFields.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
70:         With frmFields
                ' Sub-item indexes follow the shared column order; index 0 is the folder path and
                ' is never edited here.
                selectedItem.SubItems(1).Text = .cmbCategory.Text
                selectedItem.SubItems(2).Text = .cmbType.Text
                selectedItem.Checked = .chkActive.Checked
                selectedItem.SubItems(3).Text = .cmbStatus.Text
                selectedItem.SubItems(4).Text = .cmbSLA.Text

80:             Dim vstrTechnicians As String = ""
90:             If Not .lstTechnicians.CheckedItems Is Nothing Then
100:                If .lstTechnicians.CheckedItems.Count > 0 Then
110:                    For Each vItem In .lstTechnicians.CheckedItems
120:                        If vstrTechnicians = "" Then
130:                            vstrTechnicians = vItem
140:                        Else
150:                            vstrTechnicians = vstrTechnicians & "/" & vItem
160:                        End If
170:                    Next
180:                End If
190:            End If
                selectedItem.SubItems(5).Text = vstrTechnicians
                selectedItem.SubItems(6).Text = .cmbList.Text
200:        End With
        End If
210:    On Error Resume Next

220:    frmFields.Close()
230:    frmFields = Nothing
240:    Err.Clear()
250:    Exit Sub

' The error is reported under a different name than this form, so search the log for that name.
Error_Handler:
260:    Call subGlobalErrorHandler(Err, Erl(), "Search." & "cmdEdit_Click", "")
    End Sub

End Class
