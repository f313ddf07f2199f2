<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManagerList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManagerList))
        Me.tlp1 = New System.Windows.Forms.TableLayoutPanel()
        Me.tb = New System.Windows.Forms.ToolStrip()
        Me.cmdImport = New System.Windows.Forms.ToolStripButton()
        Me.sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdApply = New System.Windows.Forms.ToolStripButton()
        Me.cmdSave = New System.Windows.Forms.ToolStripButton()
        Me.sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdExit = New System.Windows.Forms.ToolStripButton()
        Me.FPS = New FarPoint.Win.Spread.FpSpread()
        Me.FPS_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.cmdImportSP = New System.Windows.Forms.ToolStripButton()
        Me.tlp1.SuspendLayout()
        Me.tb.SuspendLayout()
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPS_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlp1
        '
        Me.tlp1.ColumnCount = 1
        Me.tlp1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp1.Controls.Add(Me.tb, 0, 0)
        Me.tlp1.Controls.Add(Me.FPS, 0, 1)
        Me.tlp1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlp1.Location = New System.Drawing.Point(0, 0)
        Me.tlp1.Name = "tlp1"
        Me.tlp1.RowCount = 2
        Me.tlp1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlp1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp1.Size = New System.Drawing.Size(642, 469)
        Me.tlp1.TabIndex = 0
        '
        'tb
        '
        Me.tb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdImportSP, Me.cmdImport, Me.sep1, Me.cmdApply, Me.cmdSave, Me.sep2, Me.cmdExit})
        Me.tb.Location = New System.Drawing.Point(0, 0)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(642, 40)
        Me.tb.TabIndex = 0
        Me.tb.Text = "ToolStrip1"
        '
        'cmdImport
        '
        Me.cmdImport.Image = CType(resources.GetObject("cmdImport.Image"), System.Drawing.Image)
        Me.cmdImport.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(151, 37)
        Me.cmdImport.Text = "Import from Address Book"
        Me.cmdImport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'sep1
        '
        Me.sep1.Name = "sep1"
        Me.sep1.Size = New System.Drawing.Size(6, 40)
        '
        'cmdApply
        '
        Me.cmdApply.Image = CType(resources.GetObject("cmdApply.Image"), System.Drawing.Image)
        Me.cmdApply.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(54, 37)
        Me.cmdApply.Text = "  &Apply  "
        Me.cmdApply.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(47, 37)
        Me.cmdSave.Text = "  &Save  "
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'sep2
        '
        Me.sep2.Name = "sep2"
        Me.sep2.Size = New System.Drawing.Size(6, 40)
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(47, 37)
        Me.cmdExit.Text = "   E&xit   "
        Me.cmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'FPS
        '
        Me.FPS.AccessibleDescription = ""
        Me.FPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FPS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FPS.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.FPS.Location = New System.Drawing.Point(3, 43)
        Me.FPS.Name = "FPS"
        Me.FPS.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.FPS_Sheet1})
        Me.FPS.Size = New System.Drawing.Size(636, 423)
        Me.FPS.TabIndex = 1
        Me.FPS.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'FPS_Sheet1
        '
        Me.FPS_Sheet1.Reset()
        Me.FPS_Sheet1.SheetName = "Sheet1"
        '
        'cmdImportSP
        '
        Me.cmdImportSP.Image = CType(resources.GetObject("cmdImportSP.Image"), System.Drawing.Image)
        Me.cmdImportSP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdImportSP.Name = "cmdImportSP"
        Me.cmdImportSP.Size = New System.Drawing.Size(136, 37)
        Me.cmdImportSP.Text = "Import from SharePoint"
        Me.cmdImportSP.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'frmManagerList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(642, 469)
        Me.Controls.Add(Me.tlp1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmManagerList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Administration Panel"
        Me.tlp1.ResumeLayout(False)
        Me.tlp1.PerformLayout()
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPS_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlp1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tb As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdImport As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdApply As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents FPS As FarPoint.Win.Spread.FpSpread
    Friend WithEvents FPS_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cmdImportSP As System.Windows.Forms.ToolStripButton
End Class
