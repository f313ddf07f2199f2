<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMappingsKB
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMappingsKB))
        Me.lblMapFields = New System.Windows.Forms.Label()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblMandatoryFieldsForMapping = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmdAutoCreateSPFields = New System.Windows.Forms.Button()
        Me.cmdClearApp = New System.Windows.Forms.Button()
        Me.cmdSharePointListURL = New System.Windows.Forms.Button()
        Me.txtSharePointListURL = New System.Windows.Forms.TextBox()
        Me.lblSelectList = New System.Windows.Forms.Label()
        Me.FPS = New FarPoint.Win.Spread.FpSpread()
        Me.FPS_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.ctxFields = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AllFieldsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ForTheFollowingFieldsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPS_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctxFields.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMapFields
        '
        Me.lblMapFields.AutoSize = True
        Me.lblMapFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMapFields.Location = New System.Drawing.Point(-3, 65)
        Me.lblMapFields.Name = "lblMapFields"
        Me.lblMapFields.Size = New System.Drawing.Size(188, 13)
        Me.lblMapFields.TabIndex = 0
        Me.lblMapFields.Text = "Map fields from Outlook to SharePoint"
        '
        'cmdSave
        '
        Me.cmdSave.Image = My.Resources.Resources.Save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(3, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(153, 28)
        Me.cmdSave.TabIndex = 2
        Me.cmdSave.Text = "  &Save Mapping"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Location = New System.Drawing.Point(162, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(112, 28)
        Me.cmdExit.TabIndex = 3
        Me.cmdExit.Text = "&Cancel"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWarning.Location = New System.Drawing.Point(3, 3)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(317, 43)
        Me.lblWarning.TabIndex = 4
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.PeachPuff
        Me.PictureBox1.Location = New System.Drawing.Point(7, 40)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(34, 13)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'lblMandatoryFieldsForMapping
        '
        Me.lblMandatoryFieldsForMapping.AutoSize = True
        Me.lblMandatoryFieldsForMapping.Location = New System.Drawing.Point(47, 40)
        Me.lblMandatoryFieldsForMapping.Name = "lblMandatoryFieldsForMapping"
        Me.lblMandatoryFieldsForMapping.Size = New System.Drawing.Size(89, 13)
        Me.lblMandatoryFieldsForMapping.TabIndex = 6
        Me.lblMandatoryFieldsForMapping.Text = "Mandatory Fields"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.FPS, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(685, 571)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.lblWarning)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 504)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(679, 64)
        Me.Panel1.TabIndex = 8
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cmdExit)
        Me.Panel3.Controls.Add(Me.cmdSave)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(405, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(274, 64)
        Me.Panel3.TabIndex = 5
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmdAutoCreateSPFields)
        Me.Panel2.Controls.Add(Me.cmdClearApp)
        Me.Panel2.Controls.Add(Me.lblMandatoryFieldsForMapping)
        Me.Panel2.Controls.Add(Me.cmdSharePointListURL)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.txtSharePointListURL)
        Me.Panel2.Controls.Add(Me.lblSelectList)
        Me.Panel2.Controls.Add(Me.lblMapFields)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(679, 78)
        Me.Panel2.TabIndex = 9
        '
        'cmdAutoCreateSPFields
        '
        Me.cmdAutoCreateSPFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAutoCreateSPFields.Image = CType(resources.GetObject("cmdAutoCreateSPFields.Image"), System.Drawing.Image)
        Me.cmdAutoCreateSPFields.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAutoCreateSPFields.Location = New System.Drawing.Point(380, 40)
        Me.cmdAutoCreateSPFields.Name = "cmdAutoCreateSPFields"
        Me.cmdAutoCreateSPFields.Size = New System.Drawing.Size(288, 27)
        Me.cmdAutoCreateSPFields.TabIndex = 54
        Me.cmdAutoCreateSPFields.Text = "Auto Create && Map Fields..."
        Me.cmdAutoCreateSPFields.UseVisualStyleBackColor = True
        '
        'cmdClearApp
        '
        Me.cmdClearApp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClearApp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdClearApp.Location = New System.Drawing.Point(571, 12)
        Me.cmdClearApp.Name = "cmdClearApp"
        Me.cmdClearApp.Size = New System.Drawing.Size(97, 27)
        Me.cmdClearApp.TabIndex = 21
        Me.cmdClearApp.Text = "Clear"
        Me.cmdClearApp.UseVisualStyleBackColor = True
        '
        'cmdSharePointListURL
        '
        Me.cmdSharePointListURL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSharePointListURL.Image = CType(resources.GetObject("cmdSharePointListURL.Image"), System.Drawing.Image)
        Me.cmdSharePointListURL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSharePointListURL.Location = New System.Drawing.Point(380, 12)
        Me.cmdSharePointListURL.Name = "cmdSharePointListURL"
        Me.cmdSharePointListURL.Size = New System.Drawing.Size(185, 27)
        Me.cmdSharePointListURL.TabIndex = 20
        Me.cmdSharePointListURL.Text = "    Specify URL..."
        Me.cmdSharePointListURL.UseVisualStyleBackColor = True
        '
        'txtSharePointListURL
        '
        Me.txtSharePointListURL.BackColor = System.Drawing.Color.AliceBlue
        Me.txtSharePointListURL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSharePointListURL.Location = New System.Drawing.Point(7, 16)
        Me.txtSharePointListURL.Name = "txtSharePointListURL"
        Me.txtSharePointListURL.ReadOnly = True
        Me.txtSharePointListURL.Size = New System.Drawing.Size(367, 21)
        Me.txtSharePointListURL.TabIndex = 19
        '
        'lblSelectList
        '
        Me.lblSelectList.AutoSize = True
        Me.lblSelectList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectList.Location = New System.Drawing.Point(3, 0)
        Me.lblSelectList.Name = "lblSelectList"
        Me.lblSelectList.Size = New System.Drawing.Size(277, 13)
        Me.lblSelectList.TabIndex = 18
        Me.lblSelectList.Text = "SharePoint list to which KB articles would be published to"
        '
        'FPS
        '
        Me.FPS.AccessibleDescription = ""
        Me.FPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FPS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FPS.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.FPS.Location = New System.Drawing.Point(3, 87)
        Me.FPS.Name = "FPS"
        Me.FPS.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.FPS_Sheet1})
        Me.FPS.Size = New System.Drawing.Size(679, 411)
        Me.FPS.TabIndex = 10
        Me.FPS.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'FPS_Sheet1
        '
        Me.FPS_Sheet1.Reset()
        Me.FPS_Sheet1.SheetName = "Sheet1"
        '
        'ctxFields
        '
        Me.ctxFields.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllFieldsToolStripMenuItem, Me.ForTheFollowingFieldsToolStripMenuItem})
        Me.ctxFields.Name = "ctxFields"
        Me.ctxFields.Size = New System.Drawing.Size(205, 48)
        '
        'AllFieldsToolStripMenuItem
        '
        Me.AllFieldsToolStripMenuItem.Name = "AllFieldsToolStripMenuItem"
        Me.AllFieldsToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.AllFieldsToolStripMenuItem.Text = "For all unmapped fields"
        '
        'ForTheFollowingFieldsToolStripMenuItem
        '
        Me.ForTheFollowingFieldsToolStripMenuItem.Name = "ForTheFollowingFieldsToolStripMenuItem"
        Me.ForTheFollowingFieldsToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.ForTheFollowingFieldsToolStripMenuItem.Text = "For the following fields..."
        '
        'fMappingsKB
        '
        Me.AcceptButton = Me.cmdSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(685, 571)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "fMappingsKB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fields Mapping - KB Articles"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPS_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctxFields.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMapFields As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblMandatoryFieldsForMapping As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtSharePointListURL As System.Windows.Forms.TextBox
    Friend WithEvents lblSelectList As System.Windows.Forms.Label
    Friend WithEvents cmdSharePointListURL As System.Windows.Forms.Button
    Friend WithEvents cmdClearApp As System.Windows.Forms.Button
    Friend WithEvents FPS As FarPoint.Win.Spread.FpSpread
    Friend WithEvents FPS_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents cmdAutoCreateSPFields As System.Windows.Forms.Button
    Friend WithEvents ctxFields As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AllFieldsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ForTheFollowingFieldsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
