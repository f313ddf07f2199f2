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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fEmailMonitoring))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblSelectAnOption = New System.Windows.Forms.Label()
        Me.cmdPickFolder = New System.Windows.Forms.Button()
        Me.lblSelectedMailbox = New System.Windows.Forms.Label()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.lblMonitoredFoldersList = New System.Windows.Forms.Label()
        Me.cmdDeactivateAll = New System.Windows.Forms.Button()
        Me.cmdActivateAll = New System.Windows.Forms.Button()
        Me.cmdRemoveAll = New System.Windows.Forms.Button()
        Me.cmdRemoveFolder = New System.Windows.Forms.Button()
        Me.chkPublishUnprocessedItemsAtStartup = New System.Windows.Forms.CheckBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.fps = New System.Windows.Forms.ListView()
        Me.colFolder = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colCategory = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSLA = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colAgents = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colList = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdAddFolder = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.tlpMain.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.Controls.Add(Me.lblSelectAnOption)
        Me.Panel1.Controls.Add(Me.cmdPickFolder)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(759, 42)
        Me.Panel1.TabIndex = 1
        '
        'lblSelectAnOption
        '
        Me.lblSelectAnOption.AutoSize = True
        Me.lblSelectAnOption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectAnOption.Location = New System.Drawing.Point(184, 19)
        Me.lblSelectAnOption.Name = "lblSelectAnOption"
        Me.lblSelectAnOption.Size = New System.Drawing.Size(225, 13)
        Me.lblSelectAnOption.TabIndex = 18
        Me.lblSelectAnOption.Text = "Select Outlook Inbox or folder for automation"
        '
        'cmdPickFolder
        '
        Me.cmdPickFolder.Image = My.Resources.Resources.ExchangeFolder
        Me.cmdPickFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdPickFolder.Location = New System.Drawing.Point(7, 12)
        Me.cmdPickFolder.Name = "cmdPickFolder"
        Me.cmdPickFolder.Size = New System.Drawing.Size(171, 27)
        Me.cmdPickFolder.TabIndex = 3
        Me.cmdPickFolder.Text = "Select &Folder ..."
        Me.cmdPickFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPickFolder.UseVisualStyleBackColor = True
        '
        'lblSelectedMailbox
        '
        Me.lblSelectedMailbox.AutoSize = True
        Me.lblSelectedMailbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSelectedMailbox.Location = New System.Drawing.Point(3, 0)
        Me.lblSelectedMailbox.Name = "lblSelectedMailbox"
        Me.lblSelectedMailbox.Size = New System.Drawing.Size(174, 26)
        Me.lblSelectedMailbox.TabIndex = 2
        Me.lblSelectedMailbox.Text = "New Selected Inbox"
        Me.lblSelectedMailbox.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFolder
        '
        Me.txtFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFolder.Location = New System.Drawing.Point(183, 3)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(371, 20)
        Me.txtFolder.TabIndex = 3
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
        Me.cmdDeactivateAll.ImageKey = "unselectall"
        Me.cmdDeactivateAll.ImageList = Me.il
        Me.cmdDeactivateAll.Location = New System.Drawing.Point(607, 0)
        Me.cmdDeactivateAll.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.cmdDeactivateAll.Name = "cmdDeactivateAll"
        Me.cmdDeactivateAll.Size = New System.Drawing.Size(144, 26)
        Me.cmdDeactivateAll.TabIndex = 7
        Me.cmdDeactivateAll.Text = "&De-Activate All"
        Me.cmdDeactivateAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdDeactivateAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDeactivateAll.UseVisualStyleBackColor = True
        '
        'cmdActivateAll
        '
        Me.cmdActivateAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdActivateAll.ImageKey = "selectall"
        Me.cmdActivateAll.ImageList = Me.il
        Me.cmdActivateAll.Location = New System.Drawing.Point(457, 0)
        Me.cmdActivateAll.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cmdActivateAll.Name = "cmdActivateAll"
        Me.cmdActivateAll.Size = New System.Drawing.Size(147, 26)
        Me.cmdActivateAll.TabIndex = 8
        Me.cmdActivateAll.Text = "Activate All"
        Me.cmdActivateAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdActivateAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdActivateAll.UseVisualStyleBackColor = True
        '
        'cmdRemoveAll
        '
        Me.cmdRemoveAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdRemoveAll.ImageKey = "remove_folder"
        Me.cmdRemoveAll.ImageList = Me.il
        Me.cmdRemoveAll.Location = New System.Drawing.Point(607, 0)
        Me.cmdRemoveAll.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.cmdRemoveAll.Name = "cmdRemoveAll"
        Me.cmdRemoveAll.Size = New System.Drawing.Size(144, 26)
        Me.cmdRemoveAll.TabIndex = 9
        Me.cmdRemoveAll.Text = "Remove &All"
        Me.cmdRemoveAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdRemoveAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdRemoveAll.UseVisualStyleBackColor = True
        '
        'cmdRemoveFolder
        '
        Me.cmdRemoveFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdRemoveFolder.ImageKey = "remove_folder"
        Me.cmdRemoveFolder.ImageList = Me.il
        Me.cmdRemoveFolder.Location = New System.Drawing.Point(457, 0)
        Me.cmdRemoveFolder.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cmdRemoveFolder.Name = "cmdRemoveFolder"
        Me.cmdRemoveFolder.Size = New System.Drawing.Size(147, 26)
        Me.cmdRemoveFolder.TabIndex = 10
        Me.cmdRemoveFolder.Text = "&Remove"
        Me.cmdRemoveFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdRemoveFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdRemoveFolder.UseVisualStyleBackColor = True
        '
        'chkPublishUnprocessedItemsAtStartup
        '
        Me.chkPublishUnprocessedItemsAtStartup.AutoSize = True
        Me.chkPublishUnprocessedItemsAtStartup.Location = New System.Drawing.Point(6, 3)
        Me.chkPublishUnprocessedItemsAtStartup.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.chkPublishUnprocessedItemsAtStartup.Name = "chkPublishUnprocessedItemsAtStartup"
        Me.chkPublishUnprocessedItemsAtStartup.Size = New System.Drawing.Size(448, 17)
        Me.chkPublishUnprocessedItemsAtStartup.TabIndex = 14
        Me.chkPublishUnprocessedItemsAtStartup.Text = "Publish un-processed emails to tickets (if any) in these monitored folders during " & _
            "Outlook Startup"
        Me.chkPublishUnprocessedItemsAtStartup.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatus.ForeColor = System.Drawing.Color.Red
        Me.lblStatus.Location = New System.Drawing.Point(183, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(271, 26)
        Me.lblStatus.TabIndex = 15
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Controls.Add(Me.fps, 0, 3)
        Me.tlpMain.Controls.Add(Me.TableLayoutPanel4, 0, 5)
        Me.tlpMain.Controls.Add(Me.TableLayoutPanel1, 0, 2)
        Me.tlpMain.Controls.Add(Me.TableLayoutPanel3, 0, 4)
        Me.tlpMain.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.tlpMain.Controls.Add(Me.Panel1, 0, 0)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 6
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.Size = New System.Drawing.Size(759, 535)
        Me.tlpMain.TabIndex = 17
        '
        'fps
        '
        Me.fps.CheckBoxes = True
        Me.fps.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFolder, Me.colCategory, Me.colType, Me.colStatus, Me.colSLA, Me.colAgents, Me.colList})
        Me.fps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fps.FullRowSelect = True
        Me.fps.Location = New System.Drawing.Point(6, 108)
        Me.fps.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.fps.Name = "fps"
        Me.fps.Size = New System.Drawing.Size(747, 319)
        Me.fps.SmallImageList = Me.il
        Me.fps.TabIndex = 44
        Me.fps.UseCompatibleStateImageBehavior = False
        Me.fps.View = System.Windows.Forms.View.Details
        '
        'colFolder
        '
        Me.colFolder.Text = "Folder"
        Me.colFolder.Width = 113
        '
        'colCategory
        '
        Me.colCategory.Text = "Category"
        Me.colCategory.Width = 97
        '
        'colType
        '
        Me.colType.Text = "Type"
        Me.colType.Width = 88
        '
        'colStatus
        '
        Me.colStatus.Text = "Status"
        '
        'colSLA
        '
        Me.colSLA.Text = "Service Level"
        Me.colSLA.Width = 106
        '
        'colAgents
        '
        Me.colAgents.Text = "Agents"
        Me.colAgents.Width = 88
        '
        'colList
        '
        Me.colList.Text = "SharePoint List"
        Me.colList.Width = 184
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        Me.il.Images.SetKeyName(0, "folder")
        Me.il.Images.SetKeyName(1, "add_mail_folder")
        Me.il.Images.SetKeyName(2, "remove_folder")
        Me.il.Images.SetKeyName(3, "save")
        Me.il.Images.SetKeyName(4, "selectall")
        Me.il.Images.SetKeyName(5, "unselectall")
        Me.il.Images.SetKeyName(6, "edit")
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 3
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.cmdCancel, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.cmdSave, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.chkPublishUnprocessedItemsAtStartup, 0, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(1, 466)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(1)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(757, 68)
        Me.TableLayoutPanel4.TabIndex = 20
        '
        'cmdCancel
        '
        Me.cmdCancel.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdCancel.Image = My.Resources.Resources.shutdown
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancel.Location = New System.Drawing.Point(607, 15)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(0, 15, 6, 0)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(144, 30)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdSave.Image = My.Resources.Resources.Save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.Location = New System.Drawing.Point(457, 15)
        Me.cmdSave.Margin = New System.Windows.Forms.Padding(0, 15, 3, 0)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(147, 30)
        Me.cmdSave.TabIndex = 13
        Me.cmdSave.Text = "&Save Changes"
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSave.UseVisualStyleBackColor = True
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(1, 78)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(757, 26)
        Me.TableLayoutPanel1.TabIndex = 19
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.cmdEdit, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdRemoveAll, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdRemoveFolder, 1, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(1, 431)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(1)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(757, 26)
        Me.TableLayoutPanel3.TabIndex = 19
        '
        'cmdEdit
        '
        Me.cmdEdit.AutoSize = True
        Me.cmdEdit.ImageKey = "edit"
        Me.cmdEdit.ImageList = Me.il
        Me.cmdEdit.Location = New System.Drawing.Point(6, 0)
        Me.cmdEdit.Margin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(151, 26)
        Me.cmdEdit.TabIndex = 45
        Me.cmdEdit.Text = "Edit"
        Me.cmdEdit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdEdit.UseVisualStyleBackColor = True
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
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(1, 43)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(757, 26)
        Me.TableLayoutPanel2.TabIndex = 18
        '
        'cmdAddFolder
        '
        Me.cmdAddFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdAddFolder.Image = My.Resources.Resources.folder_add
        Me.cmdAddFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAddFolder.Location = New System.Drawing.Point(557, 0)
        Me.cmdAddFolder.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.cmdAddFolder.Name = "cmdAddFolder"
        Me.cmdAddFolder.Size = New System.Drawing.Size(194, 26)
        Me.cmdAddFolder.TabIndex = 4
        Me.cmdAddFolder.Text = "&Confirm && Add"
        Me.cmdAddFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddFolder.UseVisualStyleBackColor = True
        '
        'fEmailMonitoring
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(759, 535)
        Me.Controls.Add(Me.tlpMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fEmailMonitoring"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Email Monitoring and Live Ticketing"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdPickFolder As System.Windows.Forms.Button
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
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSelectAnOption As System.Windows.Forms.Label
    Friend WithEvents fps As System.Windows.Forms.ListView
    Friend WithEvents colFolder As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCategory As System.Windows.Forms.ColumnHeader
    Friend WithEvents colType As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSLA As System.Windows.Forms.ColumnHeader
    Friend WithEvents colAgents As System.Windows.Forms.ColumnHeader
    Friend WithEvents colList As System.Windows.Forms.ColumnHeader
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
End Class
