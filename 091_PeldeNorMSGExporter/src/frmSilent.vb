Public Class frmSilent
    Sub New()
        InitializeComponent()
        ' The working area excludes the taskbar, so for a 1920x1040 area and a 300x200 form the
        ' form lands at (1620, 840).
        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
    End Sub

    Private Sub frmSilent_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler

20:     Dim strInfo As String = ""
30:     strInfo = String.Format("Version {0}", My.Application.Info.Version.ToString)
40:     strInfo &= vbNewLine & My.Application.Info.ProductName
50:     strInfo &= vbNewLine & My.Application.Info.Copyright
60:     lblInfo.Text = strInfo

140:    Exit Sub
ErrHandler:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.frmSilent_Load")
    End Sub

    ''' <summary>
    ''' Initial folder and title are applied only when non-empty, so otherwise the dialog keeps
    ''' whatever a previous call left.
    ''' </summary>
    Function BrowserForFolder(Optional strTitle As String = "", Optional strInitialFolder As String = "") As String
10:     Dim ErrCodeLine As Integer = 10
        Dim sFolder As String = ""
20:     On Error GoTo err_Handler

30:     Me.FolderBrowserDialog1.ShowNewFolderButton = True
40:     If strInitialFolder <> "" Then
50:         Me.FolderBrowserDialog1.SelectedPath = strInitialFolder
60:     End If
70:     If strTitle <> "" Then Me.FolderBrowserDialog1.Description = strTitle
80:     If Me.FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
90:         sFolder = Me.FolderBrowserDialog1.SelectedPath
100:    End If
110:    BrowserForFolder = sFolder

120:    Exit Function

err_Handler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "BrowserForFolder")

    End Function

    Function SaveFileToDisk(strFilter As String, Optional filename As String = "", Optional TargetFolder As String = "") As String
10:     Dim ErrCodeLine As Integer = 10
        Dim strFileName As String = ""

20:     On Error GoTo err_Handler
30:     Me.SaveFileDialog1.FileName = filename
        ' An explicit TargetFolder wins; otherwise the remembered folder is used only if set and
        ' still existing, so a deleted folder falls back to the dialog's default.
        If TargetFolder = "" Then
            'Show user the last selected Folder where file was saved
            If Not objGlobalSettings.LastSelectedFolder = "" Then
                If My.Computer.FileSystem.DirectoryExists(objGlobalSettings.LastSelectedFolder) Then
                    Me.SaveFileDialog1.InitialDirectory = objGlobalSettings.LastSelectedFolder
                End If
            End If
        Else
            Me.SaveFileDialog1.InitialDirectory = TargetFolder
        End If

40:     Me.SaveFileDialog1.Filter = strFilter
50:     Me.SaveFileDialog1.ValidateNames = True
60:     If Me.SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
70:         strFileName = Me.SaveFileDialog1.FileName
80:     End If

90:     SaveFileToDisk = strFileName
100:    Exit Function

err_Handler:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.SaveFileToDisk")

    End Function

    ''' <summary>
    ''' Disabling first makes the start-up work run once only.
    ''' </summary>
    Private Sub timerStartup_Tick(sender As Object, e As EventArgs) Handles timerStartup.Tick
10:     On Error GoTo ErrHandler

20:     Me.timerStartup.Enabled = False
30:     subStartingPoint(False)
40:     Me.Visible = False
50:     Exit Sub
ErrHandler:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.timerStartup_Tick")
    End Sub
    Private nTimes As Long
    ''' <summary>
    ''' A zero count is bumped to 1 before the comparison, so from 0 the count reaches 30 on the
    ''' 30th tick, the check runs, the count resets and the cycle repeats; errors are ignored and
    ''' cleared.
    ''' </summary>
    Private Sub timerExport_Tick(sender As Object, e As EventArgs) Handles timerExport.Tick
10:
20:     On Error Resume Next
30:     Dim nLimit As Integer = 030
40:     If Me.nTimes = 0 Then nTimes = 1
50:     If Me.nTimes = nLimit Then
60:         Call CheckForOldItemsToOutput()
70:         Me.nTimes = 0
80:     Else
90:         Me.nTimes = Me.nTimes + 1
100:    End If
110:    Err.Clear()
    End Sub

    Private Sub LinkLabelWwwpeldenorcom_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelWwwpeldenorcom.LinkClicked
        ShowHomePage()
    End Sub

    ''' <summary>
    ''' Enabled at start-up when the automatic check for a new version is on: checks once, silently.
    ''' </summary>
    Private Sub timerUpdateCheck_Tick(sender As Object, e As EventArgs) Handles timerUpdateCheck.Tick
        ' Disabled before the check so it runs once even if the check outlasts the timer interval.
        Me.timerUpdateCheck.Enabled = False
        subCheckUpgrade(True)
    End Sub
End Class
