<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPreviewEmail
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreviewEmail))
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.tlpMessageDetail = New System.Windows.Forms.TableLayoutPanel()
        Me.wbPreview = New System.Windows.Forms.WebBrowser()
        Me.tbFolder = New System.Windows.Forms.TextBox()
        Me.lvFiles = New System.Windows.Forms.ListView()
        Me.colAttachment = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ilFiles = New System.Windows.Forms.ImageList(Me.components)
        Me.tlpSubject = New System.Windows.Forms.TableLayoutPanel()
        Me.tbCC = New System.Windows.Forms.TextBox()
        Me.tbSubject = New System.Windows.Forms.TextBox()
        Me.tbTo = New System.Windows.Forms.TextBox()
        Me.cmdSaveAsMsgEmail = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.tbFrom = New System.Windows.Forms.TextBox()
        Me.cmsAttachments = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.tlpMessageDetail.SuspendLayout()
        Me.tlpSubject.SuspendLayout()
        Me.cmsAttachments.SuspendLayout()
        Me.SuspendLayout()
        '
        'il16
        '
        Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il16.TransparentColor = System.Drawing.Color.Transparent
        Me.il16.Images.SetKeyName(0, "print")
        Me.il16.Images.SetKeyName(1, "msg")
        '
        'tlpMessageDetail
        '
        Me.tlpMessageDetail.ColumnCount = 1
        Me.tlpMessageDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMessageDetail.Controls.Add(Me.wbPreview, 0, 4)
        Me.tlpMessageDetail.Controls.Add(Me.tbFolder, 0, 0)
        Me.tlpMessageDetail.Controls.Add(Me.lvFiles, 0, 3)
        Me.tlpMessageDetail.Controls.Add(Me.tlpSubject, 0, 2)
        Me.tlpMessageDetail.Controls.Add(Me.tbFrom, 0, 1)
        Me.tlpMessageDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMessageDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlpMessageDetail.Location = New System.Drawing.Point(0, 0)
        Me.tlpMessageDetail.Margin = New System.Windows.Forms.Padding(9, 6, 9, 9)
        Me.tlpMessageDetail.Name = "tlpMessageDetail"
        Me.tlpMessageDetail.Padding = New System.Windows.Forms.Padding(3)
        Me.tlpMessageDetail.RowCount = 5
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMessageDetail.Size = New System.Drawing.Size(968, 762)
        Me.tlpMessageDetail.TabIndex = 1
        '
        'wbPreview
        '
        Me.wbPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbPreview.Location = New System.Drawing.Point(3, 192)
        Me.wbPreview.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.wbPreview.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbPreview.Name = "wbPreview"
        Me.wbPreview.Size = New System.Drawing.Size(959, 567)
        Me.wbPreview.TabIndex = 0
        '
        'tbFolder
        '
        Me.tbFolder.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbFolder.Location = New System.Drawing.Point(6, 6)
        Me.tbFolder.Name = "tbFolder"
        Me.tbFolder.ReadOnly = True
        Me.tbFolder.Size = New System.Drawing.Size(956, 16)
        Me.tbFolder.TabIndex = 2
        Me.tbFolder.Text = "Folder:"
        '
        'lvFiles
        '
        Me.lvFiles.AllowColumnReorder = True
        Me.lvFiles.AllowDrop = True
        Me.lvFiles.BackColor = System.Drawing.SystemColors.Window
        Me.lvFiles.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colAttachment})
        Me.lvFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvFiles.HideSelection = False
        Me.lvFiles.LabelWrap = False
        Me.lvFiles.Location = New System.Drawing.Point(3, 122)
        Me.lvFiles.Margin = New System.Windows.Forms.Padding(0)
        Me.lvFiles.Name = "lvFiles"
        Me.lvFiles.Size = New System.Drawing.Size(962, 70)
        Me.lvFiles.SmallImageList = Me.ilFiles
        Me.lvFiles.TabIndex = 2
        Me.lvFiles.UseCompatibleStateImageBehavior = False
        Me.lvFiles.View = System.Windows.Forms.View.SmallIcon
        '
        'colAttachment
        '
        Me.colAttachment.Text = "Attachment"
        '
        'ilFiles
        '
        Me.ilFiles.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilFiles.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilFiles.TransparentColor = System.Drawing.Color.Transparent
        '
        'tlpSubject
        '
        Me.tlpSubject.ColumnCount = 3
        Me.tlpSubject.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSubject.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpSubject.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpSubject.Controls.Add(Me.tbCC, 0, 2)
        Me.tlpSubject.Controls.Add(Me.tbSubject, 0, 0)
        Me.tlpSubject.Controls.Add(Me.tbTo, 0, 1)
        Me.tlpSubject.Controls.Add(Me.cmdSaveAsMsgEmail, 1, 0)
        Me.tlpSubject.Controls.Add(Me.cmdPrint, 2, 0)
        Me.tlpSubject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpSubject.Location = New System.Drawing.Point(3, 47)
        Me.tlpSubject.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpSubject.Name = "tlpSubject"
        Me.tlpSubject.RowCount = 3
        Me.tlpSubject.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSubject.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpSubject.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSubject.Size = New System.Drawing.Size(962, 75)
        Me.tlpSubject.TabIndex = 1
        '
        'tbCC
        '
        Me.tbCC.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbCC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCC.Location = New System.Drawing.Point(3, 55)
        Me.tbCC.Name = "tbCC"
        Me.tbCC.ReadOnly = True
        Me.tbCC.Size = New System.Drawing.Size(774, 16)
        Me.tbCC.TabIndex = 4
        '
        'tbSubject
        '
        Me.tbSubject.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbSubject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbSubject.Location = New System.Drawing.Point(3, 3)
        Me.tbSubject.Name = "tbSubject"
        Me.tbSubject.ReadOnly = True
        Me.tbSubject.Size = New System.Drawing.Size(774, 22)
        Me.tbSubject.TabIndex = 0
        Me.tbSubject.Text = "Subject:"
        '
        'tbTo
        '
        Me.tbTo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbTo.Location = New System.Drawing.Point(3, 31)
        Me.tbTo.Name = "tbTo"
        Me.tbTo.ReadOnly = True
        Me.tbTo.Size = New System.Drawing.Size(774, 16)
        Me.tbTo.TabIndex = 3
        '
        'cmdSaveAsMsgEmail
        '
        Me.cmdSaveAsMsgEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSaveAsMsgEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveAsMsgEmail.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSaveAsMsgEmail.ImageKey = "msg"
        Me.cmdSaveAsMsgEmail.ImageList = Me.il16
        Me.cmdSaveAsMsgEmail.Location = New System.Drawing.Point(783, 0)
        Me.cmdSaveAsMsgEmail.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdSaveAsMsgEmail.Name = "cmdSaveAsMsgEmail"
        Me.cmdSaveAsMsgEmail.Size = New System.Drawing.Size(144, 28)
        Me.cmdSaveAsMsgEmail.TabIndex = 1
        Me.cmdSaveAsMsgEmail.Text = "Save as MSG"
        Me.cmdSaveAsMsgEmail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveAsMsgEmail.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdPrint.ImageKey = "print"
        Me.cmdPrint.ImageList = Me.il16
        Me.cmdPrint.Location = New System.Drawing.Point(930, 0)
        Me.cmdPrint.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(29, 28)
        Me.cmdPrint.TabIndex = 2
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'tbFrom
        '
        Me.tbFrom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbFrom.Location = New System.Drawing.Point(6, 28)
        Me.tbFrom.Name = "tbFrom"
        Me.tbFrom.ReadOnly = True
        Me.tbFrom.Size = New System.Drawing.Size(956, 16)
        Me.tbFrom.TabIndex = 0
        Me.tbFrom.Text = "From:"
        '
        'cmsAttachments
        '
        Me.cmsAttachments.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmsAttachments.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.ToolStripMenuItem2, Me.SaveAsToolStripMenuItem, Me.SaveAllToolStripMenuItem, Me.ToolStripMenuItem1})
        Me.cmsAttachments.Name = "cmsAttachments"
        Me.cmsAttachments.Size = New System.Drawing.Size(196, 82)
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(192, 6)
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save As"
        '
        'SaveAllToolStripMenuItem
        '
        Me.SaveAllToolStripMenuItem.Name = "SaveAllToolStripMenuItem"
        Me.SaveAllToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.SaveAllToolStripMenuItem.Text = "Save All Attachments..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(192, 6)
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'frmPreviewEmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(968, 762)
        Me.Controls.Add(Me.tlpMessageDetail)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPreviewEmail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Loading Preview - Please wait....."
        Me.tlpMessageDetail.ResumeLayout(False)
        Me.tlpMessageDetail.PerformLayout()
        Me.tlpSubject.ResumeLayout(False)
        Me.tlpSubject.PerformLayout()
        Me.cmsAttachments.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents il16 As ImageList
    Friend WithEvents tlpMessageDetail As TableLayoutPanel
    Friend WithEvents lvFiles As ListView
    Friend WithEvents colAttachment As ColumnHeader
    Friend WithEvents tlpSubject As TableLayoutPanel
    Friend WithEvents tbSubject As TextBox
    Friend WithEvents tbTo As TextBox
    Friend WithEvents cmdSaveAsMsgEmail As Button
    Friend WithEvents cmdPrint As Button
    Friend WithEvents tbFrom As TextBox
    Friend WithEvents wbPreview As WebBrowser
    Friend WithEvents tbFolder As TextBox
    Friend WithEvents ilFiles As ImageList
    Friend WithEvents cmsAttachments As ContextMenuStrip
    Friend WithEvents OpenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents SaveAsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents tbCC As TextBox
End Class
