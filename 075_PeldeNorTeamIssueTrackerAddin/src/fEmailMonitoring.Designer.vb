<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fEmailMonitoring
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fEmailMonitoring))
        Me.lblSelectAnOption = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdPickFolder = New System.Windows.Forms.Button()
        Me.optFolder = New System.Windows.Forms.RadioButton()
        Me.cmdPickMailbox = New System.Windows.Forms.Button()
        Me.optMailbox = New System.Windows.Forms.RadioButton()
        Me.lblSelectedMailbox = New System.Windows.Forms.Label()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.cmdAddFolder = New System.Windows.Forms.Button()
        Me.lblMonitoredFoldersList = New System.Windows.Forms.Label()
        Me.cmdDeactivateAll = New System.Windows.Forms.Button()
        Me.cmdActivateAll = New System.Windows.Forms.Button()
        Me.cmdRemoveAll = New System.Windows.Forms.Button()
        Me.cmdRemoveFolder = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.chkPublishUnprocessedItemsAtStartup = New System.Windows.Forms.CheckBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.fps = New FarPoint.Win.Spread.FpSpread()
        Me.fps_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1.SuspendLayout()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpMain.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSelectAnOption
        '
        Me.lblSelectAnOption.AutoSize = True
        Me.lblSelectAnOption.Location = New System.Drawing.Point(3, 6)
        Me.lblSelectAnOption.Name = "lblSelectAnOption"
        Me.lblSelectAnOption.Size = New System.Drawing.Size(87, 13)
        Me.lblSelectAnOption.TabIndex = 0
        Me.lblSelectAnOption.Text = "Select an option "
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdPickFolder)
        Me.Panel1.Controls.Add(Me.optFolder)
        Me.Panel1.Controls.Add(Me.cmdPickMailbox)
        Me.Panel1.Controls.Add(Me.optMailbox)
        Me.Panel1.Controls.Add(Me.lblSelectAnOption)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(898, 130)
        Me.Panel1.TabIndex = 1
        '
        'cmdPickFolder
        '
        Me.cmdPickFolder.Image = Global.PeldeNor.TeamIssueTrackerAddin.My.Resources.Resources.ExchangeFolder
        Me.cmdPickFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdPickFolder.Location = New System.Drawing.Point(48, 99)
        Me.cmdPickFolder.Name = "cmdPickFolder"
        Me.cmdPickFolder.Size = New System.Drawing.Size(246, 27)
        Me.cmdPickFolder.TabIndex = 3
        Me.cmdPickFolder.Text = "Select &Folder ..."
        Me.cmdPickFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPickFolder.UseVisualStyleBackColor = True
        '
        'optFolder
        '
        Me.optFolder.AutoSize = True
        Me.optFolder.Location = New System.Drawing.Point(26, 79)
        Me.optFolder.Name = "optFolder"
        Me.optFolder.Size = New System.Drawing.Size(343, 17)
        Me.optFolder.TabIndex = 2
        Me.optFolder.TabStop = True
        Me.optFolder.Text = "Exchange Folder - Add an exchange public folder or a shared folder"
        Me.optFolder.UseVisualStyleBackColor = True
        '
        'cmdPickMailbox
        '
        Me.cmdPickMailbox.Image = Global.PeldeNor.TeamIssueTrackerAddin.My.Resources.Resources.ChooseExchangeUserBook
        Me.cmdPickMailbox.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdPickMailbox.Location = New System.Drawing.Point(48, 46)
        Me.cmdPickMailbox.Name = "cmdPickMailbox"
        Me.cmdPickMailbox.Size = New System.Drawing.Size(246, 27)
        Me.cmdPickMailbox.TabIndex = 1
        Me.cmdPickMailbox.Text = "Select &Mailbox ..."
        Me.cmdPickMailbox.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPickMailbox.UseVisualStyleBackColor = True
        '
        'optMailbox
        '
        Me.optMailbox.AutoSize = True
        Me.optMailbox.Location = New System.Drawing.Point(26, 23)
        Me.optMailbox.Name = "optMailbox"
        Me.optMailbox.Size = New System.Drawing.Size(302, 17)
        Me.optMailbox.TabIndex = 0
        Me.optMailbox.TabStop = True
        Me.optMailbox.Text = "Exchange Mailbox - Add a shared exchange user's mailbox"
        Me.optMailbox.UseVisualStyleBackColor = True
        '
        'lblSelectedMailbox
        '
        Me.lblSelectedMailbox.AutoSize = True
        Me.lblSelectedMailbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSelectedMailbox.Location = New System.Drawing.Point(3, 0)
        Me.lblSelectedMailbox.Name = "lblSelectedMailbox"
        Me.lblSelectedMailbox.Size = New System.Drawing.Size(174, 26)
        Me.lblSelectedMailbox.TabIndex = 2
        Me.lblSelectedMailbox.Text = "New Selected mailbox/folder"
        Me.lblSelectedMailbox.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFolder
        '
        Me.txtFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFolder.Location = New System.Drawing.Point(183, 3)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(510, 20)
        Me.txtFolder.TabIndex = 3
        '
        'cmdAddFolder
        '
        Me.cmdAddFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdAddFolder.Image = Global.PeldeNor.TeamIssueTrackerAddin.My.Resources.Resources.folder_add
        Me.cmdAddFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAddFolder.Location = New System.Drawing.Point(696, 0)
        Me.cmdAddFolder.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdAddFolder.Name = "cmdAddFolder"
        Me.cmdAddFolder.Size = New System.Drawing.Size(200, 26)
        Me.cmdAddFolder.TabIndex = 4
        Me.cmdAddFolder.Text = "&Confirm && Add"
        Me.cmdAddFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddFolder.UseVisualStyleBackColor = True
        '
        'lblMonitoredFoldersList
        '
        Me.lblMonitoredFoldersList.AutoSize = True
        Me.lblMonitoredFoldersList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMonitoredFoldersList.Location = New System.Drawing.Point(3, 0)
        Me.lblMonitoredFoldersList.Name = "lblMonitoredFoldersList"
        Me.lblMonitoredFoldersList.Size = New System.Drawing.Size(174, 26)
        Me.lblMonitoredFoldersList.TabIndex = 5
        Me.lblMonitoredFoldersList.Text = "Monitored Folders list"
        Me.lblMonitoredFoldersList.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdDeactivateAll
        '
        Me.cmdDeactivateAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdDeactivateAll.Location = New System.Drawing.Point(746, 0)
        Me.cmdDeactivateAll.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdDeactivateAll.Name = "cmdDeactivateAll"
        Me.cmdDeactivateAll.Size = New System.Drawing.Size(150, 26)
        Me.cmdDeactivateAll.TabIndex = 7
        Me.cmdDeactivateAll.Text = "&De-Activate All"
        Me.cmdDeactivateAll.UseVisualStyleBackColor = True
        '
        'cmdActivateAll
        '
        Me.cmdActivateAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdActivateAll.Location = New System.Drawing.Point(596, 0)
        Me.cmdActivateAll.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cmdActivateAll.Name = "cmdActivateAll"
        Me.cmdActivateAll.Size = New System.Drawing.Size(147, 26)
        Me.cmdActivateAll.TabIndex = 8
        Me.cmdActivateAll.Text = "Activate All"
        Me.cmdActivateAll.UseVisualStyleBackColor = True
        '
        'cmdRemoveAll
        '
        Me.cmdRemoveAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdRemoveAll.Location = New System.Drawing.Point(746, 0)
        Me.cmdRemoveAll.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdRemoveAll.Name = "cmdRemoveAll"
        Me.cmdRemoveAll.Size = New System.Drawing.Size(150, 26)
        Me.cmdRemoveAll.TabIndex = 9
        Me.cmdRemoveAll.Text = "Remove &All"
        Me.cmdRemoveAll.UseVisualStyleBackColor = True
        '
        'cmdRemoveFolder
        '
        Me.cmdRemoveFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdRemoveFolder.Location = New System.Drawing.Point(596, 0)
        Me.cmdRemoveFolder.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cmdRemoveFolder.Name = "cmdRemoveFolder"
        Me.cmdRemoveFolder.Size = New System.Drawing.Size(147, 26)
        Me.cmdRemoveFolder.TabIndex = 10
        Me.cmdRemoveFolder.Text = "&Remove"
        Me.cmdRemoveFolder.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdCancel.Image = Global.PeldeNor.TeamIssueTrackerAddin.My.Resources.Resources.shutdown
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancel.Location = New System.Drawing.Point(746, 0)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(150, 30)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "E&xit"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdSave.Image = Global.PeldeNor.TeamIssueTrackerAddin.My.Resources.Resources.Save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.Location = New System.Drawing.Point(596, 0)
        Me.cmdSave.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(147, 30)
        Me.cmdSave.TabIndex = 13
        Me.cmdSave.Text = "&Save Changes"
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'chkPublishUnprocessedItemsAtStartup
        '
        Me.chkPublishUnprocessedItemsAtStartup.AutoSize = True
        Me.chkPublishUnprocessedItemsAtStartup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkPublishUnprocessedItemsAtStartup.Location = New System.Drawing.Point(3, 3)
        Me.chkPublishUnprocessedItemsAtStartup.Name = "chkPublishUnprocessedItemsAtStartup"
        Me.chkPublishUnprocessedItemsAtStartup.Size = New System.Drawing.Size(590, 20)
        Me.chkPublishUnprocessedItemsAtStartup.TabIndex = 14
        Me.chkPublishUnprocessedItemsAtStartup.Text = "Publish un-processed emails to tickets (if any) in these monitored folders during " &
    "Outlook Startup"
        Me.chkPublishUnprocessedItemsAtStartup.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatus.ForeColor = System.Drawing.Color.Red
        Me.lblStatus.Location = New System.Drawing.Point(183, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(410, 26)
        Me.lblStatus.TabIndex = 15
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fps
        '
        Me.fps.AccessibleDescription = ""
        Me.fps.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fps.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.fps.Location = New System.Drawing.Point(3, 196)
        Me.fps.Name = "fps"
        Me.fps.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fps_Sheet1})
        Me.fps.Size = New System.Drawing.Size(892, 320)
        Me.fps.TabIndex = 16
        Me.fps.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'fps_Sheet1
        '
        Me.fps_Sheet1.Reset()
        Me.fps_Sheet1.SheetName = "Sheet1"
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Controls.Add(Me.TableLayoutPanel4, 0, 5)
        Me.tlpMain.Controls.Add(Me.TableLayoutPanel1, 0, 2)
        Me.tlpMain.Controls.Add(Me.TableLayoutPanel3, 0, 4)
        Me.tlpMain.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.tlpMain.Controls.Add(Me.fps, 0, 3)
        Me.tlpMain.Controls.Add(Me.Panel1, 0, 0)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 6
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpMain.Size = New System.Drawing.Size(898, 624)
        Me.tlpMain.TabIndex = 17
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 3
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.cmdCancel, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.cmdSave, 1, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(1, 555)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(1)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(896, 68)
        Me.TableLayoutPanel4.TabIndex = 20
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cmdActivateAll, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdDeactivateAll, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblStatus, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblMonitoredFoldersList, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(1, 166)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(896, 26)
        Me.TableLayoutPanel1.TabIndex = 19
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.cmdRemoveAll, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdRemoveFolder, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.chkPublishUnprocessedItemsAtStartup, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(1, 520)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(1)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(896, 26)
        Me.TableLayoutPanel3.TabIndex = 19
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.txtFolder, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdAddFolder, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblSelectedMailbox, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(1, 131)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(896, 26)
        Me.TableLayoutPanel2.TabIndex = 18
        '
        'fEmailMonitoring
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(898, 624)
        Me.Controls.Add(Me.tlpMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fEmailMonitoring"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Email Monitoring and Live Ticketing"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpMain.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblSelectAnOption As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdPickFolder As System.Windows.Forms.Button
    Friend WithEvents optFolder As System.Windows.Forms.RadioButton
    Friend WithEvents cmdPickMailbox As System.Windows.Forms.Button
    Friend WithEvents optMailbox As System.Windows.Forms.RadioButton
    Friend WithEvents lblSelectedMailbox As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents cmdAddFolder As System.Windows.Forms.Button
    Friend WithEvents lblMonitoredFoldersList As System.Windows.Forms.Label
    Friend WithEvents cmdDeactivateAll As System.Windows.Forms.Button
    Friend WithEvents cmdActivateAll As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveAll As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveFolder As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents chkPublishUnprocessedItemsAtStartup As System.Windows.Forms.CheckBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents fps As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fps_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents tlpMain As TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
End Class
