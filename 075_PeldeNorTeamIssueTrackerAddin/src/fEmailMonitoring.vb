' Lets the user choose Outlook folders or Exchange mailboxes to monitor and set ticket defaults
' for each one in a FarPoint Spread grid. On load, subSetCaptions restores saved layout values and
' sets up the grid columns, then subGetSettings reads the saved folder list from the registry and
' adds one row per folder through AddToView. New entries come from the pick buttons, then
' cmdAddFolder, which rejects duplicates and calls AddNewMonitordFolder. On save, the grid is read
' back into the folder list, stored in the team settings and the registry, and folders that were
' not monitored before are offered for processing in fProcessAllItems. Grid columns are 0 folder,
' 1 category, 2 type, 3 status, 4 service level, 5 technician button, 6 SharePoint list, 7 active,
' 8 ticket mode and 9 hidden technician text.
Imports System
Imports System.Math

Imports FarPoint
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Imports PeldeNor.TeamIssueTrackerHelper
Imports PeldeNor.TeamIssueTrackerHelper.mVariables
Imports PeldeNor.TeamIssueTrackerHelper.mLanguages


Public Class fEmailMonitoring

    Private EntryID As String
    Private StoreID As String
    ''' <summary>
    ''' Set to True when rows are added or removed, and reset to False by cmdRemoveFolder just
    ''' before it deletes rows.
    ''' </summary>
    Private blnChanged As Boolean
    ''' <summary>
    ''' Working copy of the folder list: subGetSettings fills it from the registry,
    ''' SaveGlobalSettings refills it from the grid and then makes it the team settings' list.
    ''' </summary>
    Private objMonitoredFolderSettingsList As cMonitoredFolderDataList
    ''' <summary>
    ''' True only while the Load handler runs subSetCaptions and subGetSettings.
    ''' </summary>
    Private blnJustLoaded As Boolean

    ''' <summary>
    ''' Called from FormClosing, so the layout is written on every close, whether the user saves or
    ''' cancels.
    ''' </summary>
    Private Sub SaveUISettings()

        On Error GoTo L0
        Dim intMailMode As Integer
        With mVariables.objUISettings

            ' The mailbox option is stored as 0 and the folder option as 1; subSetCaptions reads 0
            ' back as mailbox and any other value as folder.
            If optMailbox.Checked = True Then
                intMailMode = 0
            Else
                intMailMode = 1
            End If
            .AutoMonitoring_FolderIndex = intMailMode
            ' Widths are saved for columns 0 to 8 in the same order subSetCaptions restores them;
            ' hidden column 9 has no saved width.
            .AutoMonitoring_FolderWidth = CInt(fps.ActiveSheet.Columns(0).Width)
            .AutoMonitoring_CategoryWidth = CInt(fps.ActiveSheet.Columns(1).Width)
            .AutoMonitoring_TypeWidth = CInt(fps.ActiveSheet.Columns(2).Width)
            .AutoMonitoring_StatusWidth = CInt(fps.ActiveSheet.Columns(3).Width)
            .AutoMonitoring_ServiceLevelWidth = CInt(fps.ActiveSheet.Columns(4).Width)
            .AutoMonitoring_TechniciansWidth = CInt(fps.ActiveSheet.Columns(5).Width)
            .AutoMonitoring_SharePointListWidth = CInt(fps.ActiveSheet.Columns(6).Width)
            .AutoMonitoring_ActiveWidth = CInt(fps.ActiveSheet.Columns(7).Width)
            .AutoMonitoring_TicketModeWidth = CInt(fps.ActiveSheet.Columns(8).Width)

            ' A minimized state is not stored, so the form never reopens minimized; the last
            ' non-minimized state is kept instead.
            If Me.WindowState <> FormWindowState.Minimized Then
                .AutoMonitoring_WindowState = CInt(Me.WindowState)
            End If
            ' Size is taken only in the Normal state, so the bounds of a maximized window do not
            ' replace the normal size.
            If Me.WindowState = FormWindowState.Normal Then
                .AutoMonitoring_Width = Me.Width
                .AutoMonitoring_Height = Me.Height
            End If

        End With
        mVariables.objUISettings.SaveAutoMonitoringUIValues()
        Exit Sub
L0:     Me.TopMost = False
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "fEmailMonitoring.SaveUISettings", "")
    End Sub

    ''' <summary>
    ''' The arguments come column first, but Cells takes row, column, row2, column2. Callers pass
    ''' (0, 0, 0, RowCount - 1), which locks column 0 in every row; with 3 rows this becomes
    ''' Cells(0, 0, 2, 0). As a result the folder path cannot be edited and its cells turn beige.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean)
        On Error GoTo L0

        fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
        fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = Color.Beige

        Exit Sub
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "LockCells", "")
    End Sub

    ''' <summary>
    ''' Must run after subSetCaptions, which sets RowCount to 0 and assigns the column cell types
    ''' that these rows then take on. It sets the localized captions, loads the saved list, fills
    ''' the grid and locks the folder column.
    ''' </summary>
    Private Sub subGetSettings()

        On Error GoTo L0
        Dim objData As cMonitoredFolderData
        Dim MonitoredFolderList As String
        Dim I As Long

        lblSelectAnOption.Text = LANG_SELECT_AN_OPTION
        optMailbox.Text = LANG_optMailbox
        optFolder.Text = LANG_optFolder
        cmdPickMailbox.Text = LANG_cmdPickMailbox
        cmdPickFolder.Text = LANG_cmdPickFolder
        lblSelectedMailbox.Text = LANG_lblSelectedMailbox
        cmdAddFolder.Text = LANG_cmdAddFolder
        lblMonitoredFoldersList.Text = LANG_lblMonitoredFoldersList
        cmdActivateAll.Text = LANG_cmdActivateAll
        cmdDeactivateAll.Text = LANG_cmdDeactivateAll
        chkPublishUnprocessedItemsAtStartup.Text = LANG_chkPublishUnprocessedItemsAtStartup
        cmdRemoveFolder.Text = LANG_REMOVE
        cmdRemoveAll.Text = LANG_REMOVE_ALL
        cmdSave.Text = LANG_SAVE
        cmdCancel.Text = LANG_EXIT
        Me.Text = LANG_TICKETS_AUTOMATION

        objMonitoredFolderSettingsList = New cMonitoredFolderDataList

        ' The list is stored as one string under "MonitoredFoldersList", and an empty string is
        ' the default when the value does not exist. FromString turns it into dictionary entries.
        MonitoredFolderList = mCommonCodes.ReadSettingFromRegistry("", "MonitoredFoldersList", "")

        objMonitoredFolderSettingsList.FromString(MonitoredFolderList)


        ' Any nonzero value ticks the box, so the -1 that SaveGlobalSettings stores for True reads
        ' back as checked.
        chkPublishUnprocessedItemsAtStartup.Checked = (mVariables.objTeamSettings.intPublishUnprocessedItemsAtStartup <> 0)


        If objMonitoredFolderSettingsList.dicList.Count >= 1 Then

            ' Rows appear in the order the dictionary returns its values.
            For Each objData In objMonitoredFolderSettingsList.dicList.Values
                AddToView(objData)
            Next
        End If

        ' The guard avoids passing -1 as the last row when the list is empty.
        If fps.ActiveSheet.RowCount > 0 Then


            Call LockCells(0, 0, 0, fps.ActiveSheet.RowCount - 1, True)


        End If

        objData = Nothing

        ' This runs after subSetCaptions, so the folder option ends up selected whatever index was
        ' restored. Its CheckedChanged handler clears txtFolder and enables only the folder
        ' picker.
        optFolder.Checked = True
        Exit Sub
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "fEmailMonitoring.subGetSettings", "")
    End Sub

    ''' <summary>
    ''' Returns "" for DBNull and otherwise the value converted with CStr; if the conversion fails,
    ''' the global handler runs and the function returns its default value.
    ''' </summary>
    Public Function GetSafeValueFromObject(objValue As Object) As String

        On Error GoTo L0
        Dim strValue As String

        strValue = ""

        If Not IsDBNull(objValue) Then
            strValue = CStr(objValue)
        End If

        GetSafeValueFromObject = strValue
        Exit Function
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "fEmailMonitoring.GetSafeValueFromObject", "")
    End Function

    ''' <summary>
    ''' Adds one grid row from a saved folder entry. The new row index is RowCount - 1, taken after
    ''' the increment. The type column gets a per-row combo only when the category is a known
    ''' problem category and its type list can be found; otherwise the type stays as plain text.
    ''' </summary>
    Public Sub AddToView(objData As cMonitoredFolderData)

        On Error GoTo L0
        Dim I As Long
        Dim strTemp As String = ""

        Dim objList As cSingleList
        Dim strCat As String = ""

        With fps.ActiveSheet

            .RowCount += 1
            I = .RowCount - 1

            strTemp = objData.FolderPath
            .SetText(I, 0, strTemp)

            strTemp = objData.DefaultProblemCategory

            strCat = GetSafeValueFromObject(strTemp)

            .SetText(I, 1, strTemp)

            strTemp = objData.DefaultProblemType

            ' The category-to-types collection is loaded on first use and reused after that.
            If mVariables.objTeamSettings.problemCategoryTypes.Count = 0 Then
                mVariables.objTeamSettings.LoadProblemTypeCollection()
            End If

            If strCat <> "" Then
                If mVariables.objTeamSettings.dicProblemCategories.dicList.ContainsKey(strCat) Then
                    ' The indexer can fail for a category that has no type list. Errors are
                    ' ignored only for this lookup, which leaves objList as Nothing, and normal
                    ' handling resumes right after.
                    On Error Resume Next
                    objList = mVariables.objTeamSettings.problemCategoryTypes(strCat)
                    Err.Clear()
                    On Error GoTo L0
                    If Not objList Is Nothing Then


                        Dim cb As New ComboBoxCellType

                        .Cells(I, 2).CellType = cb

                        Dim lstcombo As New System.Windows.Forms.ListBox
                        objList.ToListbox(lstcombo)

                        lstcombo.BackColor = Color.Beige
                        lstcombo.BorderStyle = BorderStyle.Fixed3D
                        lstcombo.ForeColor = Color.Red
                        lstcombo.ItemHeight = 30
                        cb.ListControl = lstcombo

                    End If
                End If

            End If

            ' The saved type is written whether or not a combo was attached.
            .SetText(I, 2, strTemp)

            strTemp = objData.DefaultStatus
            .SetText(I, 3, strTemp)

            strTemp = objData.DefaultSLA
            .SetText(I, 4, strTemp)

            Dim strAssign As String
            ' An empty technician list shows the localized "Assign..." caption. The same text also
            ' goes into hidden column 9, which fps_ButtonClicked reads.
            If objData.DefaultTechnician = "" Then
                strAssign = LANG_ASSIGN & "..."
            Else
                strAssign = objData.DefaultTechnician
            End If

            Dim cbt As ButtonCellType

            cbt = Nothing
            ' Each row gets its own ButtonCellType so it can show its own caption instead of the
            ' column-level button set in subSetCaptions.
            cbt = New ButtonCellType
            fps.ActiveSheet.Cells(I, 5).CellType = cbt
            cbt.Text = strAssign
            fps.ActiveSheet.SetText(I, 9, strAssign)

            strTemp = objData.SharePointList

            .SetText(I, 6, strTemp)


            ' Active is written here as "True" or "False" text, while the activate buttons and
            ' AddNewMonitordFolder write "1" or "0" into the same column.
            strTemp = CStr(objData.Active)
            .SetText(I, 7, CStr(CBool(strTemp)))
            .Cells(I, 7).HorizontalAlignment = CellHorizontalAlignment.Center


            strTemp = objData.ActionMode
            .SetText(I, 8, strTemp)

        End With
        objList = Nothing

        Exit Sub
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "fEmailMonitoring.AddToView", "")
    End Sub


    ''' <summary>
    ''' Writes "1" into the Active column of every row; an empty grid is skipped.
    ''' </summary>
    Private Sub cmdActivateAll_Click(sender As Object, e As EventArgs) Handles cmdActivateAll.Click

        On Error GoTo L0
        Dim I As Long

        If fps.ActiveSheet.RowCount > 0 Then

            For I = 0 To fps.ActiveSheet.RowCount - 1

                fps.ActiveSheet.SetText(I, 7, CStr(1))

            Next
        End If
        Exit Sub
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "EmailMonitoring.cmdActivateAll_Click", "")
    End Sub

    ''' <summary>
    ''' Writes "0" into the Active column of every row; an empty grid is skipped.
    ''' </summary>
    Private Sub cmdDeactivateAll_Click(sender As Object, e As EventArgs) Handles cmdDeactivateAll.Click

        On Error GoTo L0
        Dim I As Long

        If fps.ActiveSheet.RowCount > 0 Then

            For I = 0 To fps.ActiveSheet.RowCount - 1

                fps.ActiveSheet.SetText(I, 7, CStr(0))

            Next
        End If
        Exit Sub
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "EmailMonitoring.cmdDeactivateAll_Click", "")
    End Sub

    ''' <summary>
    ''' The form closes only when SaveGlobalSettings returns True.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click

        If SaveGlobalSettings() = True Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Reads the edited grid back into the folder list, then finds folders that the current team
    ''' settings do not already monitor, keyed by folder path. The comparison has to happen before
    ''' the team list is replaced below; afterwards every folder would count as already monitored.
    ''' Example: with A and B monitored and A and C in the grid, only C is collected as new, and B
    ''' leaves the saved list.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean

        On Error GoTo L0
        SaveGlobalSettings = True

        objMonitoredFolderSettingsList.FromFPS(fps)

        Dim objOldfolders As cMonitoredFolderData
        Dim objNewfolders As cMonitoredFolderDataList

        objNewfolders = New cMonitoredFolderDataList

        For Each objOldfolders In objMonitoredFolderSettingsList.dicList.Values

            If mVariables.objTeamSettings.objMonitoredFolderSettingsList.dicList.ContainsKey(objOldfolders.FolderPath) = False Then
                'if the folder is not in the monitored folder list
                objNewfolders.dicList.Add(objOldfolders.FolderPath, objOldfolders)
                'then add it to the folder list so that we can pre-process them
            End If
        Next
        ' The working list becomes the team settings' list and is written to the registry before
        ' the checkbox value is cached.
        mVariables.objTeamSettings.objMonitoredFolderSettingsList = objMonitoredFolderSettingsList
        mVariables.objTeamSettings.SaveMonitoredFolderListToRegistry()

        ' CInt(True) is -1 and CInt(False) is 0 in Visual Basic; subGetSettings treats any nonzero
        ' value as checked.
        mVariables.objTeamSettings.intPublishUnprocessedItemsAtStartup = CInt(chkPublishUnprocessedItemsAtStartup.Checked)

        mVariables.objTeamSettings.SaveSettingsToLocalCache()


        ' Hides the form so it is out of sight before the processing prompt or dialog appears.
        Me.Hide()
        If objNewfolders.dicList.Count > 0 Then
            'only show this dialog is there is something new to process
            Dim frmPreProcessFolder As New fProcessAllItems

            frmPreProcessFolder.objNewFoldersList = objNewfolders

            ' The processing dialog opens modally only when PromptToProcess returns True;
            ' otherwise the form instance is dropped.
            If frmPreProcessFolder.PromptToProcess() = True Then

                frmPreProcessFolder.ShowDialog()

            Else

                frmPreProcessFolder = Nothing

            End If
        Else


            ' RefreshMonitorMailFolders is called here only when no folder is new; the new-folder
            ' branch above does not call it.
            mMain.RefreshMonitorMailFolders()


        End If

        objOldfolders = Nothing
        objNewfolders = Nothing
        Me.Hide()

        Exit Function
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "ucFolderMonitoring.SaveGlobalSettings", "")

    End Function

    ''' <summary>
    ''' Errors are ignored for the whole load so that a failure in one step does not stop the form
    ''' from opening. subSetCaptions runs first because it prepares the columns and clears the rows
    ''' that subGetSettings then fills.
    ''' </summary>
    Private Sub fEmailMonitoring_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        On Error Resume Next


        blnJustLoaded = True

        subSetCaptions()

        subGetSettings()

        blnJustLoaded = False

        Err.Clear()


    End Sub

    ''' <summary>
    ''' Acts only when KeyCode is Keys.Delete (46), and uses only the first selection range.
    ''' Example: a selection covering rows 2 to 4 gives RowCount 3, so RemoveRows(2, 3) runs after
    ''' the user confirms.
    ''' </summary>
    Private Sub DeleteRows(KeyCode As Integer)

        On Error GoTo L0
        Dim strDefault As String
        Dim lngRows As Integer


        If KeyCode = Keys.Delete Then
            Dim intMsg As MsgBoxResult


            'First get the number of sheet rows selected
            On Error Resume Next
            Dim cr As FarPoint.Win.Spread.Model.CellRange
            cr = fps.ActiveSheet.GetSelection(0)

            ' With no selection the method ends silently, and error trapping stays in ignore mode
            ' until the exit.
            If cr Is Nothing Then Exit Sub

            On Error GoTo L0
            lngRows = cr.RowCount

            If lngRows > 0 Then

                intMsg = MsgBox(LANG_REMOVE_FOLDER_FROM_LIST, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Issue Tracker Addin")

                If intMsg = MsgBoxResult.Yes Then

                    fps.ActiveSheet.RemoveRows(cr.Row, lngRows)
                    blnChanged = True
                End If
            End If
        End If
        Exit Sub
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "fEmailMonitoring.DeleteRows", "")
    End Sub


    ''' <summary>
    ''' Switching to mailbox mode clears the chosen path and enables only the mailbox picker.
    ''' </summary>
    Private Sub optMailbox_CheckedChanged(sender As Object, e As EventArgs) Handles optMailbox.CheckedChanged

        txtFolder.Text = ""

        cmdPickFolder.Enabled = False
        cmdPickMailbox.Enabled = True

    End Sub

    ''' <summary>
    ''' Switching to folder mode clears the chosen path and enables only the folder picker.
    ''' </summary>
    Private Sub optFolder_CheckedChanged(sender As Object, e As EventArgs) Handles optFolder.CheckedChanged

        txtFolder.Text = ""

        cmdPickFolder.Enabled = True
        cmdPickMailbox.Enabled = False

    End Sub

    ''' <summary>
    ''' funcPickOutlookFolder returns Nothing when no folder is chosen, which clears the text and
    ''' hides the status label. Only folders whose default item type is mail or post are accepted.
    ''' </summary>
    Private Sub cmdPickFolder_Click(sender As Object, e As EventArgs) Handles cmdPickFolder.Click


        On Error GoTo L0

        Dim objNewFolder As Microsoft.Office.Interop.Outlook.MAPIFolder

        objNewFolder = mOutlookCode.funcPickOutlookFolder(Me)

        If objNewFolder Is Nothing Then
            txtFolder.Text = ""
            lblStatus.Text = ""
            lblStatus.Visible = False

        Else
            If objNewFolder.DefaultItemType <> Microsoft.Office.Interop.Outlook.OlItemType.olMailItem And objNewFolder.DefaultItemType <> Microsoft.Office.Interop.Outlook.OlItemType.olPostItem Then
                lblStatus.Text = LANG_INVALID_FOLDER
                lblStatus.Visible = True
                ' A rejected folder leaves the earlier path text and the Add button state as they
                ' were.
                Exit Sub
            End If


            ' The full folder path is the text that DoesFolderExists compares against and that
            ' becomes the grid key.
            txtFolder.Text = mOutlookCode.funcGetFullFolderPath(objNewFolder, mOutlookCode.ounCurrNameSpace)

            lblStatus.Text = CONST_CLICK_PLUS_TO_ADD_FOLDER

            ' The Tag records that the text came from the folder picker; cmdAddFolder clears it
            ' after adding.
            txtFolder.Tag = "publicfolder"
            cmdAddFolder.Enabled = True

            lblStatus.Visible = True


        End If
        objNewFolder = Nothing
        Exit Sub
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "ucFolderMonitoring.cmdPickFolder.Click", "")
    End Sub

    Private Sub cmdPickMailbox_Click(sender As Object, e As EventArgs) Handles cmdPickMailbox.Click

        On Error GoTo L0

        Dim strMailBox As String
        Dim strTitle As String

        strTitle = CONST_DIALOG_SELECT_MAILBOX
        ' An empty string from the mailbox picker means nothing was selected.
        strMailBox = mRedemption.PickExchangeMailboxUser(strTitle, False)

        If strMailBox <> "" Then
            txtFolder.Text = strMailBox

            txtFolder.Tag = "mailbox"

            lblStatus.Text = CONST_CLICK_PLUS_TO_ADD_MAILBOX
            cmdAddFolder.Enabled = True
        Else
            lblStatus.Text = LANG_INVALID_MAILBOX
        End If
        Exit Sub
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "EmailMonitoring.cmdPickMailbox.Click", "")
    End Sub

    ''' <summary>
    ''' Compares column 0 of each row to the candidate after upper-casing both, so "Inbox\Support"
    ''' matches "INBOX\SUPPORT". The function returns False when no row matches or the grid is
    ''' empty.
    ''' </summary>
    Private Function DoesFolderExists(strNewFolder As String) As Boolean

        On Error GoTo L0

        Dim I As Long
        Dim strTmp As String = ""
        Dim strCat As String
        With fps.ActiveSheet
            If .RowCount > 0 Then
                For I = 0 To .RowCount - 1
                    strTmp = .GetText(I, 0)
                    strCat = strTmp
                    If UCase(strCat) = UCase(strNewFolder) Then
                        DoesFolderExists = True
                        Exit For
                    End If
                Next
            End If
        End With
        Exit Function
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "EmailMonitoring.DoesFolderExists", "")
    End Function

    ''' <summary>
    ''' Blank input is ignored. A path that is already listed only triggers a popup, where [FOLDER]
    ''' in the message is replaced by the text. A new path adds a row and resets the picker fields.
    ''' </summary>
    Private Sub cmdAddFolder_Click(sender As Object, e As EventArgs) Handles cmdAddFolder.Click

        On Error GoTo L0

        If Trim(txtFolder.Text) = "" Then
            Exit Sub

        End If

        If DoesFolderExists(Trim(txtFolder.Text)) = False Then

            blnChanged = True
            AddNewMonitordFolder(txtFolder.Text)
            txtFolder.Text = ""
            txtFolder.Tag = ""
            cmdAddFolder.Enabled = False
            lblStatus.Visible = False

        Else

            mPipes.PopupMessage(Replace(LANG_FOLDER_ALREADY_IN_LIST, "[FOLDER]", txtFolder.Text), "Issue Tracker Addin")

        End If
        Exit Sub
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "ucFolderMonitoring.cmdAddFolder.Click", "")
    End Sub

    ''' <summary>
    ''' Besides setting headers, this creates a fresh cUISettings from saved values, restores column
    ''' widths, the mail option, the window state and the window size, and assigns column-level cell
    ''' types. An error is reported and then Resume L0 exits normally, which clears the error state.
    ''' </summary>
    Public Sub subSetCaptions()
        On Error GoTo L1
        mVariables.objUISettings = New cUISettings
        mVariables.objUISettings.ReadAutoMonitoringUIValues()

        Dim cbt As ButtonCellType
        Dim cct As CheckBoxCellType

        With fps.ActiveSheet

            ' Ten columns are needed because column 9 is a hidden copy of the technician text that
            ' the button cells in column 5 cannot hold.
            .ColumnCount = 10

            .ColumnHeader.Cells(0, 0).Text = LANG_FOLDER_MAILBOX
            .ColumnHeader.Cells(0, 1).Text = LANG_CATEGORY
            .ColumnHeader.Cells(0, 2).Text = LANG_TYPE
            .ColumnHeader.Cells(0, 3).Text = LANG_STATUS
            .ColumnHeader.Cells(0, 4).Text = LANG_SERVICE_LEVEL
            .ColumnHeader.Cells(0, 5).Text = LANG_TECHNICIANS
            .ColumnHeader.Cells(0, 9).Text = LANG_TECHNICIANS
            .Columns(9).Visible = False
            .ColumnHeader.Cells(0, 6).Text = LANG_SHAREPOINT_LIST
            .ColumnHeader.Cells(0, 7).Text = LANG_ACTIVE
            .ColumnHeader.Cells(0, 8).HorizontalAlignment = CellHorizontalAlignment.Center
            .ColumnHeader.Cells(0, 8).Text = LANG_TICKET_MODE

            .RowHeader.Visible = False

            ' Clears any existing rows so that subGetSettings starts from an empty grid.
            .RowCount = 0
            .Columns(0).Width = objUISettings.AutoMonitoring_FolderWidth
            .Columns(1).Width = objUISettings.AutoMonitoring_CategoryWidth
            .Columns(2).Width = objUISettings.AutoMonitoring_TypeWidth
            .Columns(3).Width = objUISettings.AutoMonitoring_StatusWidth
            .Columns(4).Width = objUISettings.AutoMonitoring_ServiceLevelWidth
            .Columns(5).Width = objUISettings.AutoMonitoring_TechniciansWidth
            .Columns(6).Width = objUISettings.AutoMonitoring_SharePointListWidth
            .Columns(7).Width = objUISettings.AutoMonitoring_ActiveWidth
            .Columns(8).Width = objUISettings.AutoMonitoring_TicketModeWidth

        End With

        If objUISettings.AutoMonitoring_FolderIndex = 0 Then
            optMailbox.Checked = True
        Else
            optFolder.Checked = True
        End If

        ' Each lookup column gets a combo only when its source list has entries; otherwise it
        ' keeps the default text cell type.
        If mVariables.objTeamSettings.dicProblemCategories.dicList.Count > 0 Then

            With fps.ActiveSheet
                Dim cb As New ComboBoxCellType

                .Columns(1).CellType = cb

                Dim lstcombo As New System.Windows.Forms.ListBox
                mVariables.objTeamSettings.dicProblemCategories.ToListbox(lstcombo)

                lstcombo.BackColor = Color.Beige
                lstcombo.BorderStyle = BorderStyle.Fixed3D
                lstcombo.ForeColor = Color.Red
                lstcombo.ItemHeight = 30
                cb.ListControl = lstcombo

            End With


        End If

        If mVariables.objTeamSettings.dicProblemStatuses.dicList.Count > 0 Then

            With fps.ActiveSheet
                Dim cb As New ComboBoxCellType

                .Columns(3).CellType = cb

                Dim lstcombo As New System.Windows.Forms.ListBox
                mVariables.objTeamSettings.dicProblemStatuses.ToListbox(lstcombo)

                lstcombo.BackColor = Color.Beige
                lstcombo.BorderStyle = BorderStyle.Fixed3D
                lstcombo.ForeColor = Color.Red
                lstcombo.ItemHeight = 30
                cb.ListControl = lstcombo
            End With

        End If


        If mVariables.objTeamSettings.SLAs.dicList.Count > 0 Then

            With fps.ActiveSheet
                Dim cb As New ComboBoxCellType

                .Columns(4).CellType = cb

                Dim lstcombo As New System.Windows.Forms.ListBox
                mVariables.objTeamSettings.SLAs.ToListBox(lstcombo)

                lstcombo.BackColor = Color.Beige
                lstcombo.BorderStyle = BorderStyle.Fixed3D
                lstcombo.ForeColor = Color.Red
                lstcombo.ItemHeight = 30
                cb.ListControl = lstcombo

            End With

        End If

        cbt = Nothing

        cbt = New ButtonCellType

        fps.ActiveSheet.Columns(5).CellType = cbt
        cbt.ButtonColor = Color.Silver
        ' Always draws the buttons in every cell, not only in the active one.
        fps.ButtonDrawMode = ButtonDrawModes.Always
        cbt.Text = LANG_ASSIGN & "..."

        ' The background colour is set before the column may be turned into a combo below.
        fps.ActiveSheet.Columns(6).BackColor = Color.AliceBlue

        If mVariables.objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then

            With fps.ActiveSheet
                Dim cb As New ComboBoxCellType

                .Columns(6).CellType = cb

                Dim lstcombo As New System.Windows.Forms.ListBox
                mVariables.objTeamSettings.objConfiguredListsMail.ToListbox(lstcombo)

                lstcombo.BackColor = Color.Beige
                lstcombo.BorderStyle = BorderStyle.Fixed3D
                lstcombo.ForeColor = Color.Red
                lstcombo.ItemHeight = 30
                cb.ListControl = lstcombo
            End With

        End If


        ' Active is shown as a checkbox, and ticket mode as a fixed three-item combo of update,
        ' new and both.
        cct = New CheckBoxCellType

        fps.ActiveSheet.Columns(7).CellType = cct
        With fps.ActiveSheet
            Dim cb As New ComboBoxCellType

            .Columns(8).CellType = cb

            Dim lstcombo As New System.Windows.Forms.ListBox
            lstcombo.Items.Add(LANG_UPDATE)
            lstcombo.Items.Add(LANG_NEW)
            lstcombo.Items.Add(LANG_BOTH)
            lstcombo.BackColor = Color.Beige
            lstcombo.BorderStyle = BorderStyle.Fixed3D
            lstcombo.ForeColor = Color.Red
            lstcombo.ItemHeight = 30
            cb.ListControl = lstcombo
        End With

        ' The window state is restored first, and the saved width and height are applied after it.
        WindowState = CType(objUISettings.AutoMonitoring_WindowState, FormWindowState)

        Me.Width = objUISettings.AutoMonitoring_Width
        Me.Height = objUISettings.AutoMonitoring_Height

L0:     Exit Sub
L1:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "fEmailMonitoring.Initialize", "")
        Resume L0

    End Sub

    ''' <summary>
    ''' Adds a blank row for a new folder, with per-cell types built like the column setup in
    ''' subSetCaptions. The type column stays plain until a category is picked, which
    ''' fps_ComboCloseUp handles. New rows start with Active set to "1" and the ticket mode set to
    ''' both.
    ''' </summary>
    Private Sub AddNewMonitordFolder(strFolder As String)
        On Error GoTo L0
        Dim I As Long
        Dim strTmp As String
        Dim intIndex As Integer

        With fps.ActiveSheet
            .RowCount += 1
            I = .RowCount - 1
            strTmp = strFolder

            .SetText(I, 0, strTmp)

            If mVariables.objTeamSettings.dicProblemCategories.dicList.Count > 0 Then
                Dim cb As New ComboBoxCellType

                .Cells(I, 1).CellType = cb

                Dim lstcombo As New System.Windows.Forms.ListBox

                mVariables.objTeamSettings.dicProblemCategories.ToListbox(lstcombo)

                lstcombo.BackColor = Color.Beige
                lstcombo.BorderStyle = BorderStyle.Fixed3D
                lstcombo.ForeColor = Color.Red
                lstcombo.ItemHeight = 30
                cb.ListControl = lstcombo

            End If


            If mVariables.objTeamSettings.dicProblemStatuses.dicList.Count > 0 Then
                Dim cb As New ComboBoxCellType

                .Cells(I, 3).CellType = cb

                Dim lstcombo As New System.Windows.Forms.ListBox

                mVariables.objTeamSettings.dicProblemStatuses.ToListbox(lstcombo)

                lstcombo.BackColor = Color.Beige
                lstcombo.BorderStyle = BorderStyle.Fixed3D
                lstcombo.ForeColor = Color.Red
                lstcombo.ItemHeight = 30
                cb.ListControl = lstcombo

            End If

            If mVariables.objTeamSettings.SLAs.dicList.Count > 0 Then
                Dim cb As New ComboBoxCellType

                .Cells(I, 4).CellType = cb

                Dim lstcombo As New System.Windows.Forms.ListBox

                mVariables.objTeamSettings.SLAs.ToListBox(lstcombo)

                lstcombo.BackColor = Color.Beige
                lstcombo.BorderStyle = BorderStyle.Fixed3D
                lstcombo.ForeColor = Color.Red
                lstcombo.ItemHeight = 30
                cb.ListControl = lstcombo

            End If

            Dim cbt As ButtonCellType

            cbt = Nothing

            cbt = New ButtonCellType

            fps.ActiveSheet.Columns(5).CellType = cbt
            cbt.ButtonColor = Color.Silver
            fps.ButtonDrawMode = ButtonDrawModes.Always
            cbt.Text = LANG_ASSIGN & "..."


            If mVariables.objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
                Dim cb As New ComboBoxCellType

                .Cells(I, 6).CellType = cb
                Dim lstcombo As New System.Windows.Forms.ListBox

                mVariables.objTeamSettings.objConfiguredListsMail.ToListbox(lstcombo)

                lstcombo.BackColor = Color.Beige
                lstcombo.BorderStyle = BorderStyle.Fixed3D
                lstcombo.ForeColor = Color.Red
                lstcombo.ItemHeight = 30
                cb.ListControl = lstcombo
            End If

            Dim cct As CheckBoxCellType


            cct = New CheckBoxCellType
            fps.ActiveSheet.Cells(I, 7).CellType = cct
            ' New folders start as active.
            fps.ActiveSheet.Cells(I, 7).Text = "1"
            fps.ActiveSheet.Cells(I, 7).HorizontalAlignment = CellHorizontalAlignment.Center

            Dim cb2 As New ComboBoxCellType
            .Cells(I, 8).CellType = cb2

            Dim lstcombo2 As New System.Windows.Forms.ListBox

            lstcombo2.Items.Add(LANG_UPDATE)
            lstcombo2.Items.Add(LANG_NEW)
            lstcombo2.Items.Add(LANG_BOTH)

            lstcombo2.BackColor = Color.Beige
            lstcombo2.BorderStyle = BorderStyle.Fixed3D
            lstcombo2.ForeColor = Color.Red
            lstcombo2.ItemHeight = 30
            cb2.ListControl = lstcombo2

            ' The default ticket mode is the "both" entry of the combo.
            .SetText(I, 8, LANG_BOTH)

        End With

        ' The lock is reapplied over all rows so that the new row's folder path is read-only too.
        If fps.ActiveSheet.RowCount > 0 Then


            Call LockCells(0, 0, 0, fps.ActiveSheet.RowCount - 1, True)


        End If

        Exit Sub
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "frmEmailMonitoring.AddNewMonitordFolder", "")
    End Sub

    ''' <summary>
    ''' 46 is the value of Keys.Delete, so this click runs the same confirm-and-remove path as
    ''' pressing Delete in the grid.
    ''' </summary>
    Private Sub cmdRemoveFolder_Click(sender As Object, e As EventArgs) Handles cmdRemoveFolder.Click

        On Error GoTo L0

        blnChanged = False
        DeleteRows(46)

        Exit Sub
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "EmailMonitoring.cmdRemoveFolder.Click", "")
    End Sub

    ''' <summary>
    ''' After the user confirms, all rows are removed and RowCount is set to 0 explicitly.
    ''' </summary>
    Private Sub cmdRemoveAll_Click(sender As Object, e As EventArgs) Handles cmdRemoveAll.Click

        On Error GoTo L0
        Dim intMsg As MsgBoxResult
        Dim lngRows As Long

        lngRows = fps.ActiveSheet.RowCount

        If lngRows > 0 Then

            intMsg = MsgBox(LANG_REMOVE_ALL_FOLDER_FROM_LIST, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Issue Tracker Addin")

            If intMsg = MsgBoxResult.Yes Then

                fps.ActiveSheet.RemoveRows(0, CInt(lngRows))
                blnChanged = True
                fps.ActiveSheet.RowCount = 0

            End If
        End If
        Exit Sub
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "EmailMonitoring.cmdRemoveAll_Click", "")

    End Sub

    ''' <summary>
    ''' When a category combo in column 1 closes on a known category, the type combo for that row is
    ''' rebuilt from that category's types. The type text is then cleared so a type belonging to the
    ''' previous category is not kept.
    ''' </summary>
    Private Sub fps_ComboCloseUp(sender As Object, e As EditorNotifyEventArgs) Handles fps.ComboCloseUp

        On Error GoTo L0
        Dim objList As cSingleList
        Dim strCat As String = ""
        Dim strFolderCat As String
        Dim I As Long

        If e.Column = 1 Then
            strFolderCat = fps.ActiveSheet.Cells(e.Row, 1).Text

            If strFolderCat <> "" Then

                strCat = strFolderCat

                If mVariables.objTeamSettings.dicProblemCategories.dicList.ContainsKey(strCat) Then


                    With fps.ActiveSheet


                        ' The types collection is loaded on first use, as in AddToView.
                        If mVariables.objTeamSettings.problemCategoryTypes.Count = 0 Then
                            mVariables.objTeamSettings.LoadProblemTypeCollection()
                        End If

                        If mVariables.objTeamSettings.problemCategoryTypes.Count > 0 Then

                            Dim cb As New ComboBoxCellType

                            .Cells(e.Row, 2).CellType = cb

                            Dim lstcombo As New System.Windows.Forms.ListBox

                            mVariables.objTeamSettings.problemCategoryTypes(strCat).ToListbox(lstcombo)

                            lstcombo.BackColor = Color.Beige
                            lstcombo.BorderStyle = BorderStyle.Fixed3D
                            lstcombo.ForeColor = Color.Red
                            lstcombo.ItemHeight = 30
                            cb.ListControl = lstcombo

                        End If

                        ' The type is cleared even when no types collection could be loaded.
                        .SetText(e.Row, 2, "")

                    End With


                End If

            End If

        End If

        Exit Sub
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "EmailMonitoring.FPS.ComboSelChange", "")
    End Sub

    ''' <summary>
    ''' Passes every released key on; DeleteRows ignores everything except Delete.
    ''' </summary>
    Private Sub fps_KeyUp(sender As Object, e As KeyEventArgs) Handles fps.KeyUp

        DeleteRows(CInt(e.KeyCode))

    End Sub

    ''' <summary>
    ''' Closing raises FormClosing, which saves the layout.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    Private Sub fEmailMonitoring_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        SaveUISettings()
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Only technician buttons in column 5 react. The current selection is read from hidden column
    ''' 9 and split on "/" for the chooser. The chooser returns names separated by ":", which are
    ''' turned into "/", so "A:B" becomes "A/B". A new per-cell button then shows the result, or
    ''' "Assign..." when the result is empty.
    ''' </summary>
    Private Sub fps_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles fps.ButtonClicked
        On Error GoTo L0
        If e.Column = 5 Then

            Dim strAgentName As String
            Dim strAgents As String

            Dim objList As New cSingleList
            strAgents = fps.ActiveSheet.GetText(e.Row, 9)

            objList.FromString(strAgents, "/")

            Dim objChooseAgents As New frmChooseAgents
            Dim result As DialogResult = DialogResult.Cancel

            objChooseAgents.TechniciansList = objList

            result = objChooseAgents.ShowDialog()

            ' Any result other than OK leaves the row unchanged.
            If result = DialogResult.OK Then


                If Not objChooseAgents Is Nothing Then
                    strAgents = objChooseAgents.strTechnicians
                    strAgents = Replace(strAgents, ":", "/")

                    With fps.ActiveSheet
                        Dim cbt As ButtonCellType

                        cbt = New ButtonCellType
                        fps.ActiveSheet.Cells(e.Row, 5).CellType = cbt
                        If strAgents <> "" Then
                            cbt.Text = strAgents
                            fps.ActiveSheet.Cells(e.Row, 9).Text = strAgents
                        Else
                            cbt.Text = LANG_ASSIGN & "..."
                            fps.ActiveSheet.Cells(e.Row, 5).Text = ""

                        End If
                        cbt = Nothing
                    End With
                End If
            End If
        End If

        Exit Sub
L0:     modErrorHandling.subGlobalErrorHandler(Err, Erl, "fEmailMonitoring.fps_ButtonClicked", "")
    End Sub

End Class
