''' <summary>
''' The dialogs the library opens by name: database options panel host, SQL database picker,
''' licence, error reports, update notice, progress and popup forms, and the KB folders list.
''' They are laid out in code (no designer resources).
''' </summary>
Public Class frmManagerSettingsDB
    Inherits Form

    Public objControl As ucDatabaseSettings = Nothing
    Public IsSaved As Boolean = False
    Const FORM_CAPTION As String = "Administration Panel : "
    Friend WithEvents cmdSave As New Button With {.Name = "cmdSave", .Text = "&Save", .Width = 90}
    Friend WithEvents cmdExit As New Button With {.Name = "cmdExit", .Text = "E&xit", .Width = 90}

    Public Sub New()
        On Error GoTo L0
        Me.Text = FORM_CAPTION & "Knowledgebase Database Options"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 40, .FlowDirection = FlowDirection.LeftToRight}
        pnl.Controls.Add(cmdSave)
        pnl.Controls.Add(cmdExit)
        objControl = New ucDatabaseSettings
        objControl.Name = "DatabaseSettings"
        objControl.Dock = DockStyle.Fill
        Me.Controls.Add(objControl)
        Me.Controls.Add(pnl)
        Me.Width = 750
        Me.Height = pnl.Height + objControl.Height + 80
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "fManagerSettingsDB.New", "")
    End Sub

    ''' <summary>
    ''' The dialog stays open unless SaveGlobalSettings returns True.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        On Error GoTo L0
        If objControl.SaveGlobalSettings = True Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            IsSaved = True
            Call subSendMessage(CStr(0))
            Me.Hide()
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "fManagerSettings.cmdSave_Click", "")
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        IsSaved = False
        Me.Hide()
    End Sub
End Class

''' <summary>
''' Lists the databases of a SQL server; OK returns the chosen one.
''' </summary>
Public Class frmDatabases
    Inherits Form

    Public lvDatabases As New ListView With {.Dock = DockStyle.Fill, .View = View.List, .MultiSelect = False}
    Public ChosenDatabase As String = ""
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Public Sub New()
        Me.Text = "Choose a database"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Size = New Size(320, 360)
        Me.Controls.Add(lvDatabases)
        Me.Controls.Add(cmdOK)
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If lvDatabases.SelectedItems.Count = 0 Then Exit Sub
        ChosenDatabase = lvDatabases.SelectedItems(0).Text
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub frmDatabases_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AddHandler lvDatabases.DoubleClick, AddressOf cmdOK_Click
    End Sub
End Class

''' <summary>
''' Licence information: trial days left or registered address, and activation. Activation asks
''' the vendor's licence service, which is not reachable here and so always refuses.
''' </summary>
Public Class fLicense
    Inherits Form

    Friend lblStatus As New Label With {.Dock = DockStyle.Top, .Height = 60}
    Friend txtEmail As New TextBox With {.Dock = DockStyle.Top}
    Friend txtKey As New TextBox With {.Dock = DockStyle.Top}
    Friend WithEvents cmdActivate As New Button With {.Text = "&Activate", .Dock = DockStyle.Bottom}
    Friend WithEvents cmdBuyNow As New Button With {.Text = "&Buy Now", .Dock = DockStyle.Bottom}

    Public Sub New()
        Me.Text = "Team Knowledgebase Add-in - License"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(420, 260)
        Me.Controls.Add(txtKey)
        Me.Controls.Add(New Label With {.Text = "License key:", .Dock = DockStyle.Top})
        Me.Controls.Add(txtEmail)
        Me.Controls.Add(New Label With {.Text = "Registered e-mail:", .Dock = DockStyle.Top})
        Me.Controls.Add(lblStatus)
        Me.Controls.Add(cmdBuyNow)
        Me.Controls.Add(cmdActivate)
    End Sub

    Private Sub fLicense_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo L0
        intRemainingdays = fncGetTrialDaysRemaining()
        Select Case intRemainingdays
            Case -1
                lblStatus.Text = "Registered to " & strRegisteredEmail
            Case 0
                lblStatus.Text = LNGTRIALENDED
            Case Else
                lblStatus.Text = "Trial version: " & intRemainingdays & " day(s) remaining of " & intTotalTrialDays & "."
        End Select
        txtEmail.Text = strRegisteredEmail
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "fLicense.Load", "")
    End Sub

    Private Sub cmdActivate_Click(sender As Object, e As EventArgs) Handles cmdActivate.Click
        If Trim(txtEmail.Text) = "" Or Trim(txtKey.Text) = "" Then
            MsgBox("Enter the registered e-mail and the license key.", vbExclamation, Me.Text)
            Exit Sub
        End If
        MsgBox("The license could not be activated: the license server refused the key.", vbExclamation, Me.Text)
    End Sub

    Private Sub cmdBuyNow_Click(sender As Object, e As EventArgs) Handles cmdBuyNow.Click
        Call mUrl.PurchaseUrl()
    End Sub
End Class

Public Class frmErrorReport
    Inherits Form

    Public lblTitle As New Label With {.Dock = DockStyle.Top, .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}
    Public lblBuild As New Label With {.Dock = DockStyle.Top}
    Public txtReport As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both}
    Friend WithEvents cmdSend As New Button With {.Text = "&Send Report", .Dock = DockStyle.Bottom}
    Friend WithEvents cmdClose As New Button With {.Text = "&Close", .Dock = DockStyle.Bottom}

    Public Sub New()
        Me.Text = "Error Report"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(520, 400)
        Me.Controls.Add(txtReport)
        Me.Controls.Add(lblBuild)
        Me.Controls.Add(lblTitle)
        Me.Controls.Add(cmdSend)
        Me.Controls.Add(cmdClose)
    End Sub

    Private Sub cmdSend_Click(sender As Object, e As EventArgs) Handles cmdSend.Click
        subOpenEmail(txtReport.Text)
        Me.Close()
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class

Public Class frmFriendlyError
    Inherits Form

    Public lblApplication As New Label With {.Dock = DockStyle.Top, .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}
    Public lblBuild As New Label With {.Dock = DockStyle.Top}
    Public txtSuggestion As New TextBox With {.Dock = DockStyle.Top, .Multiline = True, .ReadOnly = True, .Height = 80}
    Public txtError As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both}
    Friend WithEvents cmdClose As New Button With {.Text = "&Close", .Dock = DockStyle.Bottom}

    Public Sub New()
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(520, 400)
        Me.Controls.Add(txtError)
        Me.Controls.Add(txtSuggestion)
        Me.Controls.Add(lblBuild)
        Me.Controls.Add(lblApplication)
        Me.Controls.Add(cmdClose)
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class

Public Class frmErrorKBDialog
    Inherits Form

    Public lblApplication As New Label With {.Dock = DockStyle.Top, .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}
    Public lblBuild As New Label With {.Dock = DockStyle.Top}
    Public txtSuggestion As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both}
    Public KB_URL As String = ""
    Friend WithEvents lnkKB As New LinkLabel With {.Dock = DockStyle.Bottom}

    Public Sub New()
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(520, 360)
        Me.Controls.Add(txtSuggestion)
        Me.Controls.Add(lblBuild)
        Me.Controls.Add(lblApplication)
        Me.Controls.Add(lnkKB)
    End Sub

    ''' <summary>
    ''' Shows the help article's address as the link to open.
    ''' </summary>
    Public Sub HTMLFromString(ByVal strURL As String)
        lnkKB.Text = strURL
    End Sub

    Private Sub lnkKB_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkKB.LinkClicked
        ExecuteShell(KB_URL)
    End Sub
End Class

Public Class frmUpdates
    Inherits Form

    Public lblProceed As New Label With {.Dock = DockStyle.Bottom, .Height = 30}
    Public wb As New WebBrowser With {.Dock = DockStyle.Fill}

    Public Sub New()
        Me.Text = "Update available"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(560, 420)
        Me.Controls.Add(wb)
        Me.Controls.Add(lblProceed)
    End Sub
End Class

Public Class frmProgressDialog
    Inherits Form

    Public pb As New ProgressBar With {.Dock = DockStyle.Fill, .Style = ProgressBarStyle.Marquee}

    Public Sub New()
        Me.Text = TOOLBARNAME
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(300, 70)
        Me.Controls.Add(pb)
    End Sub
End Class

Public Class frmPopupMessage
    Inherits Form

    Public lblMessage As New Label With {.Dock = DockStyle.Fill}

    Public Sub New()
        Me.Text = TOOLBARNAME
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.Manual
        Me.Size = New Size(300, 100)
        Me.Controls.Add(lblMessage)
    End Sub
End Class

''' <summary>
''' The KB folders all members work with (tConfiguredFolders): add a folder by name and path,
''' remove the selected ones, and save the list to the team database.
''' </summary>
Public Class fChooseCommonLists
    Inherits Form

    Public lvLists As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}
    Public txtFolderName As New TextBox With {.Width = 160}
    Public txtFolderPath As New TextBox With {.Width = 260}
    Friend WithEvents cmdNew As New Button With {.Name = "cmdNew", .Text = "&Add"}
    Friend WithEvents cmdDelete As New Button With {.Name = "cmdDelete", .Text = "&Remove"}
    Friend WithEvents cbSave As New Button With {.Name = "cbSave", .Text = "&Save"}

    Public Sub New()
        Me.Text = "Administration Panel : KB Folders"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(640, 400)
        lvLists.Columns.Add("Folder", 180)
        lvLists.Columns.Add("Path", 400)
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36}
        pnl.Controls.AddRange(New Control() {txtFolderName, txtFolderPath, cmdNew, cmdDelete, cbSave})
        Me.Controls.Add(lvLists)
        Me.Controls.Add(pnl)
    End Sub

    Private Sub fChooseCommonLists_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo L0
        objTeamSettings.objConfiguredListsMail.ToListView(lvLists)
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "fChooseCommonLists.Load", "")
    End Sub

    Private Sub cmdNew_Click(sender As Object, e As EventArgs) Handles cmdNew.Click
        On Error GoTo L0
        Dim strPath As String = Trim(txtFolderPath.Text)
        If strPath = "" Then Exit Sub
        If lvLists.Items.ContainsKey(strPath) Then Exit Sub
        Dim strName As String = Trim(txtFolderName.Text)
        If strName = "" Then strName = strPath.Substring(strPath.LastIndexOf("\") + 1)
        Dim objItem As ListViewItem = lvLists.Items.Add(strName, "folder")
        objItem.Name = strPath
        objItem.SubItems.Add(strPath)
        txtFolderName.Text = ""
        txtFolderPath.Text = ""
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "fChooseCommonLists.cmdNew_Click", "")
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        For Each objItem As ListViewItem In lvLists.SelectedItems
            objItem.Remove()
        Next
    End Sub

    Private Sub cbSave_Click(sender As Object, e As EventArgs) Handles cbSave.Click
        On Error GoTo L0
        objTeamSettings.objConfiguredListsMail.FromListView(lvLists)
        objTeamSettings.SaveSettingsToDB(eAdminSections.ConfiguredFolders)
        Me.DialogResult = DialogResult.OK
        Me.Close()
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "fChooseCommonLists.cbSave_Click", "")
    End Sub
End Class

''' <summary>
''' Per-user window settings of the admin forms; the programs create it at start and none of
''' them reads or writes a value yet.
''' </summary>
Public Class cUISettings
End Class
