' Lets the user build a list of Outlook folders to watch, each paired with a SharePoint list
' chosen from a drop-down and an active flag, all shown in a three-column FarPoint grid. On load,
' captions and an empty grid are set up first. The saved list is then parsed from registry text
' and each entry becomes a row, after which the folder column is locked so only the list and
' active cells stay editable. Folders are added through the pick and plus buttons, which share
' txtFolder, and removed through the two remove buttons. Saving reads the grid back into
' objMonitoredFolderSettingsList, hands it to the add-in's registry settings, and offers to
' process items for folders that are newly active.
Option Strict Off
Option Explicit On

Imports FarPoint
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports Microsoft.Office.Interop
Imports PeldeNor.SharePointPublisherHelperP
Public Class frmAuto
    ''' <summary>
    ''' Set True when rows are added or removed after confirmation; cmdRemoveFolder resets it to
    ''' False just before a delete.
    ''' </summary>
    Dim blnChanged As Boolean
    ''' <summary>
    ''' Working copy of the monitored folders: filled from registry text in subGetSettings and
    ''' rebuilt from the grid in SaveGlobalSettings before it replaces the add-in's list.
    ''' </summary>
    Dim objMonitoredFolderSettingsList As cMonitoredFolderDataList
    ''' <summary>
    ''' True only while frmAuto_Load runs subSetCaptions and subGetSettings.
    ''' </summary>
    Dim blnJustLoaded As Boolean


    ''' <summary>
    ''' Fixed widths for the folder path, SharePoint list and active columns; called once after
    ''' captions are set and again after the saved rows are loaded.
    ''' </summary>
    Public Sub subResizeSpreadSheets()
        With FPS.ActiveSheet
            .Columns(0).Width = 330
            .Columns(1).Width = 350
            .Columns(2).Width = 70
        End With
    End Sub

    ''' <summary>
    ''' Applies the lock state and a beige background to the block from (Row, Col) to (row2, col2);
    ''' the parameters come as column, column, row, row. Callers pass (0, 0, 0, RowCount - 1, True),
    ''' which locks column 0 on every row, so with 4 rows it locks rows 0 to 3 of the folder column.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean)
10:     On Error GoTo DoesListExists_Error
20:     FPS.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
30:     FPS.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = Color.Beige
40:     Exit Sub
' Erl carries the numeric label last reached, so the shared handler can report which statement
' failed.
DoesListExists_Error:
50:     subGlobalErrorHandler(Err, Erl, "LockCells", "")
    End Sub


    ''' <summary>
    ''' Removes the rows of the first selected range after a Yes/No confirmation, and acts only when
    ''' KeyCode is 46, the Windows Delete key code, which cmdRemoveFolder passes directly.
    ''' GetSelection runs under Resume Next, so a failure there leaves rngSelection Nothing and the
    ''' sub exits quietly. For a selection starting at row 2 and spanning 3 rows, rows 2 to 4 are
    ''' removed and blnChanged is set.
    ''' </summary>
    Private Sub DeleteRows(ByVal KeyCode As Integer)
10:     On Error GoTo DeleteRows_Error
40:     If KeyCode = 46 Then
60:         On Error Resume Next
70:         Dim rngSelection As CellRange = FPS.ActiveSheet.GetSelection(0)
80:         If rngSelection Is Nothing Then Exit Sub
90:         On Error GoTo DeleteRows_Error
100:        Dim RowCount As Integer = rngSelection.RowCount
110:        If RowCount > 0 Then
120:            Dim objResponse As MsgBoxResult = MsgBox(LANG_CONFIRMATION_REMOVE_SELECTED_FOLDERS_FROM_LIST, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "PeldeNor SharePoint Publisher Addin")
130:            If objResponse = MsgBoxResult.Yes Then
140:                FPS.ActiveSheet.RemoveRows(rngSelection.Row, RowCount)
150:                blnChanged = True
                End If
            End If
        End If
190:    Exit Sub
DeleteRows_Error:
200:    subGlobalErrorHandler(Err, Erl, "fEmailMonitoring.DeleteRows", "")
    End Sub


    ''' <summary>
    ''' Case-insensitive match of strNewFolder against each folder path in column 0, stopping at the
    ''' first hit. It returns False when the sheet is empty or nothing matches. The single Case
    ''' works as an equality test on the upper-cased strings, so "Inbox" matches "INBOX".
    ''' </summary>
    Private Function DoesFolderExists(ByVal strNewFolder As String) As Boolean
10:     On Error GoTo DoesFolderExists_Error
        Dim Row As Long
30:     Dim strValue As String = ""
50:     With FPS.ActiveSheet
60:         If .RowCount > 0 Then
70:             For Row = 0 To (.RowCount - 1)
80:                 strValue = .GetText(Row, 0)
90:                 Select Case UCase(strValue)
                        Case UCase(strNewFolder)
110:                        DoesFolderExists = True
120:                        Exit For
                    End Select
                Next
            End If
        End With
        Exit Function
DoesFolderExists_Error:
170:    subGlobalErrorHandler(Err, Erl, "EmailMonitoring.DoesFolderExists", "")
    End Function

    ''' <summary>
    ''' Appends one row for a saved entry: the path goes in column 0, a combo of the folder's
    ''' SharePoint lists goes in column 1 with the saved list name as its text, and a centered
    ''' checkbox goes in column 2. Each row gets its own ListBox as the combo's list control.
    ''' Math.Abs turns a stored -1 into 1, so a saved Active of -1 shows as checked, while 0 stays
    ''' unchecked.
    ''' </summary>
    Sub AddToView(ByVal objData As cMonitoredFolderData)
10:     On Error GoTo AddToView_Error
        Dim intRow As Long
30:     Dim strValue As String = ""
40:     With FPS.ActiveSheet
50:         .RowCount += 1
60:         intRow = .RowCount - 1
70:         strValue = objData.FolderPath
80:         .SetText(intRow, 0, strValue)
90:         Dim objCombo As New ComboBoxCellType
100:        .Cells(intRow, 1).CellType = objCombo
110:        Dim objMouseList As New ListBox
120:        GetSharePointListsDropDownFromFolderPath(objData.FolderPath, objMouseList)
130:        objMouseList.BackColor = Color.Beige
140:        objMouseList.BorderStyle = BorderStyle.Fixed3D
150:        objMouseList.ForeColor = Color.Red
160:        objMouseList.ItemHeight = 30
170:        objCombo.ListControl = objMouseList
180:        strValue = objData.SharePointList
190:        .SetText(intRow, 1, strValue)
200:        Dim objType As New CheckBoxCellType
210:        .Cells(intRow, 2).CellType = objType
220:        .Cells(intRow, 2).HorizontalAlignment = CellHorizontalAlignment.Center
230:        .Cells(intRow, 2).Text = Math.Abs(objData.Active)
        End With
250:    Exit Sub
AddToView_Error:
260:    subGlobalErrorHandler(Err, Erl, "fEmailMonitoring.AddToView", "")
    End Sub

    ''' <summary>
    ''' Resolves the path to an Outlook folder and fills objListBox with its lists. Resolution runs
    ''' under Resume Next and the error is then cleared, so a path that does not resolve leaves the
    ''' box empty instead of raising; only errors from GetLists reach the handler.
    ''' </summary>
    Private Sub GetSharePointListsDropDownFromFolderPath(ByVal strFolderPath As String, ByVal objListBox As System.Windows.Forms.ListBox)
        ' Stays Nothing when the path cannot be resolved, which skips GetLists.
        Dim objFolder As Outlook.MAPIFolder
20:     On Error Resume Next
30:     objFolder = funcFolderFromPath(strFolderPath, False)
40:     Err.Clear()

50:     On Error GoTo GetSharePointListsDropDownFromFolderPath_Error

60:     If Not objFolder Is Nothing Then
70:         GetLists(objFolder, objListBox)
        End If

90:     Exit Sub
GetSharePointListsDropDownFromFolderPath_Error:
100:    subGlobalErrorHandler(Err, Erl, "frmAuto.GetSharePointListsDropDownFromFolderPath", "")
    End Sub

    ''' <summary>
    ''' Fills the box with the folder's own configured lists first, each as "Name (URL)", then the
    ''' lists from GetCommonConfiguredListsForThisOutlook as "Common List - Name (URL)". For
    ''' example, a list named Docs on site S gives "Docs (S)". A missing common collection leaves
    ''' its count at 0, so its loop never touches it. A missing folder collection is replaced by an
    ''' empty one, and Nothing entries in either dictionary are skipped.
    ''' </summary>
    Private Sub GetLists(ByVal oufCurrentFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, ByVal objListBox As System.Windows.Forms.ListBox)
        Dim lngCommonListCount As Integer
        Dim intCount As Integer
        Dim objList As cConfiguredList

70:     On Error GoTo GetLists_Error

80:     Dim objCommonConfiguredLists As cConfiguredLists = GetCommonConfiguredListsForThisOutlook(oufCurrentFolder)
90:     If Not (objCommonConfiguredLists Is Nothing) Then
100:        lngCommonListCount = objCommonConfiguredLists.DicList.Count
        End If
        Dim objConfiguredLists As cConfiguredLists
120:    objConfiguredLists = mAddin.objRegistrySettings.GetConfiguredListsForFolder(oufCurrentFolder)
130:    If objConfiguredLists Is Nothing Then
140:        objConfiguredLists = New cConfiguredLists
        End If
160:    intCount = objConfiguredLists.DicList.Count

180:    If intCount > 0 Then
190:        For Each objList In objConfiguredLists.DicList.Values
200:            If Not (objList Is Nothing) Then
210:                objListBox.Items.Add(objList.ListName & " (" & objList.ListSiteURL & ")")
                End If
            Next
        End If

250:    If lngCommonListCount > 0 Then
270:        For Each objList In objCommonConfiguredLists.DicList.Values
280:            If Not (objList Is Nothing) Then
290:                objListBox.Items.Add("Common List - " & objList.ListName & " (" & objList.ListSiteURL & ")")
                End If
            Next
        End If
330:    objConfiguredLists = Nothing
340:    objCommonConfiguredLists = Nothing
350:    objList = Nothing
360:    Exit Sub
GetLists_Error:
370:    subGlobalErrorHandler(Err, Erl, "Auto.GetLists", "")
    End Sub

    ''' <summary>
    ''' Reads the grid into the working list, then collects entries that are active and whose path
    ''' is not a key in the add-in's current monitored list. That comparison must run before the
    ''' add-in's list is replaced; done afterwards, every folder would already be present and none
    ''' would count as new. After saving, the form hides. If any folders are new, frmProcessAllItems
    ''' is shown modally only when its PromptToProcess returns True; if none are new,
    ''' RefreshMonitorMailFolders runs instead. The form then closes.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo SaveGlobalSettings_Error
20:     SaveGlobalSettings = True
        Dim objData As cMonitoredFolderData
30:     objMonitoredFolderSettingsList.FromFPS(FPS)

50:     Dim objNewOnly As New cMonitoredFolderDataList
60:     For Each objData In objMonitoredFolderSettingsList.dicList.Values
70:         If (mAddin.objRegistrySettings.objMonitoredFolderSettingsList.dicList.ContainsKey(objData.FolderPath) = False) Then
80:             If objData.Active <> 0 Then
90:                 objNewOnly.dicList.Add(objData.FolderPath, objData)
                End If
            End If
        Next

130:    mAddin.objRegistrySettings.objMonitoredFolderSettingsList = objMonitoredFolderSettingsList
150:    mAddin.objRegistrySettings.SaveMonitoredFolderListToRegistry()
160:    Me.Hide()
170:    If objNewOnly.dicList.Count > 0 Then
180:        Dim frmNewItemsProcess As New frmProcessAllItems
190:        frmNewItemsProcess.objNewFoldersList = objNewOnly
200:        If frmNewItemsProcess.PromptToProcess Then
210:            frmNewItemsProcess.ShowDialog()
            Else
230:            frmNewItemsProcess = Nothing
            End If
        Else
260:        RefreshMonitorMailFolders()
        End If
280:    objData = Nothing
290:    objNewOnly = Nothing
300:    Me.Close()
310:    Exit Function
SaveGlobalSettings_Error:
320:    subGlobalErrorHandler(Err, Erl, "ucFolderMonitoring.SaveGlobalSettings", "")
    End Function

    ''' <summary>
    ''' Asks the user for an Outlook folder. A cancelled pick (Nothing) clears the text box and
    ''' status and disables the plus button. A real pick puts the folder's full path in txtFolder,
    ''' shows a hint and enables the plus button, which is the only place in this form that enables
    ''' it.
    ''' </summary>
    Private Sub cmdPickFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPickFolder.Click
        Dim objNewFolder As Outlook.MAPIFolder

10:     On Error GoTo cmdPickFolder_Click_Error

30:     objNewFolder = funcPickOutlookFolder(Me)
40:     If objNewFolder Is Nothing Then
50:         txtFolder.Text = ""
60:         lblStatus.Text = ""
70:         lblStatus.Visible = False
80:         cmdAddFolder.Enabled = False
        Else
100:        txtFolder.Text = funcGetFullFolderPath(objNewFolder, ounCurrNameSpace)
110:        lblStatus.Text = CONST_CLICK_PLUS_TO_ADD_FOLDER
120:        cmdAddFolder.Enabled = True
130:        lblStatus.Visible = True
        End If
150:    objNewFolder = Nothing

160:    Exit Sub
cmdPickFolder_Click_Error:
170:    subGlobalErrorHandler(Err, Erl, "ucFolderMonitoring.cmdPickFolder.Click", "")
    End Sub


    ''' <summary>
    ''' Ignores empty or all-blank folder text. A path not already in column 0 (compared trimmed and
    ''' case-insensitively) is appended as a new active row, after which the input is cleared and
    ''' the plus button stays disabled until the next pick. A duplicate shows a popup with [X] in
    ''' the message replaced by the folder text.
    ''' </summary>
    Private Sub cmdAddFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddFolder.Click
10:     On Error GoTo cmdAddFolder_Click_Error

20:     If Trim(txtFolder.Text) = "" Then
            Exit Sub
        Else
30:         If DoesFolderExists(Trim(txtFolder.Text)) = False Then
40:             blnChanged = True
50:             AddNewMonitordFolder(txtFolder.Text)
60:             txtFolder.Text = ""
70:             txtFolder.Tag = ""
80:             Me.cmdAddFolder.Enabled = False
90:             lblStatus.Visible = False
            Else
110:            mPipes.PopupMessage(Replace(LANG_FOLDER_ALREADY_MONITORED, "[X]", txtFolder.Text), "PeldeNor SharePoint Publisher")
            End If
        End If

140:    Exit Sub
cmdAddFolder_Click_Error:
150:    subGlobalErrorHandler(Err, Erl, "ucFolderMonitoring.cmdAddFolder.Click", "")
    End Sub

    ''' <summary>
    ''' Appends a row for a newly picked folder. Unlike AddToView, the list cell starts blank and
    ''' the checkbox starts as 1, so new folders are active by default. It then relocks the folder
    ''' column across all rows, including the new one. Passing the ListBox first selects the
    ''' ListBox-first overload of GetSharePointListsDropDownFromFolderPath.
    ''' </summary>
    Private Sub AddNewMonitordFolder(ByVal strFolder As String)
10:     On Error GoTo AddNewMoitorFolder_Error

        Dim objCombo As ComboBoxCellType
        Dim lngRow As Long

30:     With FPS.ActiveSheet
40:         .RowCount += 1
50:         lngRow = .RowCount - 1
60:         .SetText(lngRow, 0, strFolder)

70:         objCombo = New ComboBoxCellType
80:         .Cells(lngRow, 1).CellType = objCombo
90:         Dim objMouseList As New ListBox

100:        GetSharePointListsDropDownFromFolderPath(objMouseList, strFolder)

110:        objMouseList.BackColor = Color.Beige
120:        objMouseList.BorderStyle = BorderStyle.Fixed3D
130:        objMouseList.ForeColor = Color.Red
140:        objMouseList.ItemHeight = 30
150:        objCombo.ListControl = objMouseList

            Dim objType As CheckBoxCellType
160:        objType = New CheckBoxCellType
170:        FPS.ActiveSheet.Cells(lngRow, 2).CellType = objType
180:        FPS.ActiveSheet.Cells(lngRow, 2).Text = "1"
190:        FPS.ActiveSheet.Cells(lngRow, 2).HorizontalAlignment = CellHorizontalAlignment.Center
        End With

210:    If FPS.ActiveSheet.RowCount > 0 Then
220:        LockCells(0, 0, 0, FPS.ActiveSheet.RowCount - 1, True)
        End If

240:    Exit Sub
AddNewMoitorFolder_Error:
250:    subGlobalErrorHandler(Err, Erl, "frmEmailMonitoring.AddNewMonitordFolder", "")

    End Sub
    ''' <summary>
    ''' Same steps as the String-first overload above with the arguments reversed; it routes to the
    ''' ListBox-first GetLists.
    ''' </summary>
    Private Sub GetSharePointListsDropDownFromFolderPath(ByRef listBox1 As System.Windows.Forms.ListBox, ByVal strFolderPath As String)
        Dim objFolder As Outlook.MAPIFolder
20:     On Error Resume Next
30:     objFolder = funcFolderFromPath(strFolderPath, False)
40:     Err.Clear()

50:     On Error GoTo GetSharePointListsDropDownFromFolderPath_Error

60:     If Not objFolder Is Nothing Then
70:         GetLists(listBox1, objFolder)
        End If

90:     Exit Sub
GetSharePointListsDropDownFromFolderPath_Error:
100:    subGlobalErrorHandler(Err, Erl, "frmAuto.GetSharePointListsDropDownFromFolderPath", "")
    End Sub

    ''' <summary>
    ''' Produces the same entries in the same order as the MAPIFolder-first GetLists; only the
    ''' parameter order differs.
    ''' </summary>
    Private Sub GetLists(ByRef listBox1 As System.Windows.Forms.ListBox, ByVal oufCurrentFolder As Microsoft.Office.Interop.Outlook.MAPIFolder)
        Dim lngCommonListCount As Integer
        Dim intCount As Integer
        Dim objList As cConfiguredList

70:     On Error GoTo GetLists_Error

80:     Dim objCommonConfiguredLists As cConfiguredLists = GetCommonConfiguredListsForThisOutlook(oufCurrentFolder)
90:     If Not (objCommonConfiguredLists Is Nothing) Then
100:        lngCommonListCount = objCommonConfiguredLists.DicList.Count
        End If
        Dim objConfiguredLists As cConfiguredLists
120:    objConfiguredLists = mAddin.objRegistrySettings.GetConfiguredListsForFolder(oufCurrentFolder)
130:    If objConfiguredLists Is Nothing Then
140:        objConfiguredLists = New cConfiguredLists
        End If
160:    intCount = objConfiguredLists.DicList.Count

180:    If intCount > 0 Then
190:        For Each objList In objConfiguredLists.DicList.Values
200:            If Not (objList Is Nothing) Then
210:                listBox1.Items.Add(objList.ListName & " (" & objList.ListSiteURL & ")")
                End If
            Next
        End If

250:    If lngCommonListCount > 0 Then
270:        For Each objList In objCommonConfiguredLists.DicList.Values
280:            If Not (objList Is Nothing) Then
290:                listBox1.Items.Add("Common List - " & objList.ListName & " (" & objList.ListSiteURL & ")")
                End If
            Next
        End If
330:    objConfiguredLists = Nothing
340:    objCommonConfiguredLists = Nothing
350:    objList = Nothing
360:    Exit Sub
GetLists_Error:
370:    subGlobalErrorHandler(Err, Erl, "Auto.GetLists", "")
    End Sub

    ''' <summary>
    ''' Delegates to SaveGlobalSettings, which hides, saves and closes the form along its own path.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If SaveGlobalSettings() Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Captions and grid layout must come before subGetSettings, because subSetCaptions sets
    ''' RowCount to 0 and would drop any rows already loaded.
    ''' </summary>
    Private Sub frmAuto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
10:     On Error GoTo frmAuto_Load_Error
20:     blnJustLoaded = True
30:     subSetCaptions()
40:     Call subGetSettings()
50:     blnJustLoaded = False
60:     Exit Sub
frmAuto_Load_Error:
70:     subGlobalErrorHandler(Err, Erl, "frmAuto.Form_Load", "")
    End Sub
    ''' <summary>
    ''' Sets every label, button and form caption from LANG_ constants, then shapes the grid into
    ''' three columns with localized headers, no row header and no rows. On error it reports and
    ''' resumes at Initialize_Exit, so the sub still ends normally.
    ''' </summary>
    Sub subSetCaptions()
10:     On Error GoTo Initialize_Error

20:     lblSelectAnOption.Text = LANG_lblSelectAnOption
30:     cmdPickFolder.Text = LANG_cmdPickFolder

40:     lblSelectedMailbox.Text = LANG_lblSelectedMailbox
50:     cmdAddFolder.Text = LANG_cmdAddFolder

60:     lblMonitoredFoldersList.Text = LANG_lblMonitoredFoldersList
70:     cmdActivateAll.Text = LANG_cmdActivateAll
80:     cmdDeactivateAll.Text = LANG_cmdDeactivateAll
90:     cmdRemoveFolder.Text = LANG_REMOVE
100:    cmdRemoveAll.Text = LANG_REMOVE_ALL
110:    cmdSave.Text = LANG_SAVE
120:    cmdCancel.Text = LANG_CANCEL
130:    Me.Text = LANG_AUTO_LIVE_PUBLISHING

140:    Dim sheetView As SheetView = FPS.ActiveSheet

        With sheetView
150:        .ColumnCount = 3
160:        .ColumnHeader.Cells(0, 0).Text = LANG_FOLDER
170:        .ColumnHeader.Cells(0, 1).Text = LANG_SHAREPOINT_LIST
180:        .ColumnHeader.Cells(0, 2).Text = LANG_ACTIVE
190:        .ColumnHeader.Cells(0, 2).HorizontalAlignment = CellHorizontalAlignment.Center
200:        .RowHeader.Visible = False
210:        .RowCount = 0
        End With

230:    subResizeSpreadSheets()

Initialize_Exit:
240:    Exit Sub
Initialize_Error:
250:    subGlobalErrorHandler(Err, Erl, "fEmailMonitoring.Initialize", "")
260:    Resume Initialize_Exit
    End Sub

    ''' <summary>
    ''' Builds a new working list from the PersonalMonitoredFoldersList registry text and adds one
    ''' row per entry through AddToView. It then sizes the columns and locks the folder column. With
    ''' no saved text or no entries, the grid stays empty and nothing is locked.
    ''' </summary>
    Sub subGetSettings()
        Dim objMonitoredFolderData As cMonitoredFolderData
10:     On Error GoTo subGetSettings_Error

40:     objMonitoredFolderSettingsList = New cMonitoredFolderDataList
50:     Dim strText As String = ReadSettingFromRegistry("", "PersonalMonitoredFoldersList", "")
60:     objMonitoredFolderSettingsList.FromText(strText)
80:     If objMonitoredFolderSettingsList.dicList.Count >= 1 Then
90:         For Each objMonitoredFolderData In objMonitoredFolderSettingsList.dicList.Values
100:            AddToView(objMonitoredFolderData)
            Next
        End If
130:    subResizeSpreadSheets()
140:    If FPS.ActiveSheet.RowCount > 0 Then
150:        LockCells(0, 0, 0, FPS.ActiveSheet.RowCount - 1, True)
        End If

170:    objMonitoredFolderData = Nothing
180:    Exit Sub
subGetSettings_Error:
190:    subGlobalErrorHandler(Err, Erl, "subGetSettings", "")
    End Sub

    ''' <summary>
    ''' Writes 1 into the active checkbox of every row and leaves a sheet with no rows as is.
    ''' Nothing is stored until SaveGlobalSettings reads the grid.
    ''' </summary>
    Private Sub cmdActivateAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdActivateAll.Click
        Dim Row As Long
10:     On Error GoTo cmdActivateAll_Error
30:     If FPS.ActiveSheet.RowCount > 0 Then
40:         For Row = 0 To FPS.ActiveSheet.RowCount - 1
50:             FPS.ActiveSheet.SetText(Row, 2, 1)
            Next
        End If

80:     Exit Sub
cmdActivateAll_Error:
90:     subGlobalErrorHandler(Err, Erl, "EmailMonitoring.cmdActivateAll_Click", "")

    End Sub

    ''' <summary>
    ''' Same as cmdActivateAll_Click but writes 0, clearing every active checkbox.
    ''' </summary>
    Private Sub cmdDeactivateAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDeactivateAll.Click
        Dim Row As Long
10:     On Error GoTo cmdDeactivateAll_Error
30:     If FPS.ActiveSheet.RowCount > 0 Then
40:         For Row = 0 To FPS.ActiveSheet.RowCount - 1
50:             FPS.ActiveSheet.SetText(Row, 2, 0)
            Next
        End If
80:     Exit Sub
cmdDeactivateAll_Error:
90:     subGlobalErrorHandler(Err, Erl, "EmailMonitoring.cmdDeactivateAll_Click", "")
    End Sub

    ''' <summary>
    ''' Clears blnChanged, then reuses DeleteRows with 46 so the button behaves like pressing Delete
    ''' on the selection; DeleteRows sets blnChanged again only if the user confirms.
    ''' </summary>
    Private Sub cmdRemoveFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveFolder.Click
10:     On Error GoTo cmdRemoveFolder_Error

20:     blnChanged = False
30:     DeleteRows(46)
40:     Exit Sub
cmdRemoveFolder_Error:
50:     subGlobalErrorHandler(Err, Erl, "EmailMonitoring.cmdRemoveFolder.Click", "")
    End Sub

    ''' <summary>
    ''' After a Yes, removes all rows and sets RowCount to 0; an empty sheet shows no prompt.
    ''' </summary>
    Private Sub cmdRemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveAll.Click
10:     On Error GoTo cmdRemoveAll_Error

        Dim RowCount As Long
30:     RowCount = FPS.ActiveSheet.RowCount

40:     If RowCount > 0 Then
            Dim objResponse As MsgBoxResult
70:         objResponse = MsgBox(LANG_CONFIRMATION_REMOVE_ALL_MONITORED_FOLDERS, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "PeldeNor SharePoint Publisher Addin")
80:         If objResponse = MsgBoxResult.Yes Then
90:             FPS.ActiveSheet.RemoveRows(0, RowCount)
100:            blnChanged = True
110:            FPS.ActiveSheet.RowCount = 0
            End If
        End If
140:    Exit Sub
cmdRemoveAll_Error:
150:    subGlobalErrorHandler(Err, Erl, "EmailMonitoring.cmdRemoveAll_Click", "")
    End Sub

    ''' <summary>
    ''' Closes without saving, so grid edits are discarded and the add-in's monitored list is left
    ''' as it was.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
