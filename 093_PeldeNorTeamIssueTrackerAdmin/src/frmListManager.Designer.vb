<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListManager))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.tb = New System.Windows.Forms.ToolStrip()
        Me.cmdApply = New System.Windows.Forms.ToolStripButton()
        Me.cmdSave = New System.Windows.Forms.ToolStripButton()
        Me.sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdExit = New System.Windows.Forms.ToolStripButton()
        Me.cmdUpdateToKBList = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdResetColumns = New System.Windows.Forms.ToolStripButton()
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblProblemCategories = New System.Windows.Forms.Label()
        Me.fpsParent = New FarPoint.Win.Spread.FpSpread()
        Me.fpsParent_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblProblemTypes = New System.Windows.Forms.Label()
        Me.fpsChild = New FarPoint.Win.Spread.FpSpread()
        Me.fpsChild_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tb.SuspendLayout()
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.fpsParent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fpsParent_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.fpsChild, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fpsChild_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.tb)
        Me.TableLayoutPanel1.Controls.Add(Me.splitMain)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(801, 479)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'tb
        '
        Me.tb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdApply, Me.cmdSave, Me.sep2, Me.cmdExit, Me.cmdUpdateToKBList, Me.ToolStripSeparator1, Me.cmdResetColumns})
        Me.tb.Location = New System.Drawing.Point(0, 0)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(801, 40)
        Me.tb.TabIndex = 5
        Me.tb.Text = "ToolStrip1"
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
        'cmdUpdateToKBList
        '
        Me.cmdUpdateToKBList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdUpdateToKBList.Image = CType(resources.GetObject("cmdUpdateToKBList.Image"), System.Drawing.Image)
        Me.cmdUpdateToKBList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdUpdateToKBList.Name = "cmdUpdateToKBList"
        Me.cmdUpdateToKBList.Size = New System.Drawing.Size(148, 37)
        Me.cmdUpdateToKBList.Text = "Sync to SharePoint KB List"
        Me.cmdUpdateToKBList.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 40)
        '
        'cmdResetColumns
        '
        Me.cmdResetColumns.Image = Global.PeldeNor.TeamIssueTrackerAdmin.My.Resources.Resources.measureline
        Me.cmdResetColumns.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdResetColumns.Name = "cmdResetColumns"
        Me.cmdResetColumns.Size = New System.Drawing.Size(113, 37)
        Me.cmdResetColumns.Text = "Reset Columns Size"
        Me.cmdResetColumns.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitMain.Location = New System.Drawing.Point(3, 43)
        Me.splitMain.Name = "splitMain"
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.TableLayoutPanel2)
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.TableLayoutPanel3)
        Me.splitMain.Size = New System.Drawing.Size(795, 433)
        Me.splitMain.SplitterDistance = 274
        Me.splitMain.TabIndex = 3
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.lblProblemCategories, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.fpsParent, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(274, 433)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'lblProblemCategories
        '
        Me.lblProblemCategories.AutoSize = True
        Me.lblProblemCategories.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProblemCategories.Location = New System.Drawing.Point(3, 0)
        Me.lblProblemCategories.Name = "lblProblemCategories"
        Me.lblProblemCategories.Size = New System.Drawing.Size(118, 13)
        Me.lblProblemCategories.TabIndex = 0
        Me.lblProblemCategories.Text = "Problem Categories"
        '
        'fpsParent
        '
        Me.fpsParent.AccessibleDescription = ""
        Me.fpsParent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fpsParent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fpsParent.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.fpsParent.Location = New System.Drawing.Point(3, 19)
        Me.fpsParent.Name = "fpsParent"
        Me.fpsParent.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fpsParent_Sheet1})
        Me.fpsParent.Size = New System.Drawing.Size(268, 411)
        Me.fpsParent.TabIndex = 1
        Me.fpsParent.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'fpsParent_Sheet1
        '
        Me.fpsParent_Sheet1.Reset()
        Me.fpsParent_Sheet1.SheetName = "Sheet1"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.lblProblemTypes, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.fpsChild, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(517, 433)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'lblProblemTypes
        '
        Me.lblProblemTypes.AutoSize = True
        Me.lblProblemTypes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProblemTypes.Location = New System.Drawing.Point(3, 0)
        Me.lblProblemTypes.Name = "lblProblemTypes"
        Me.lblProblemTypes.Size = New System.Drawing.Size(91, 13)
        Me.lblProblemTypes.TabIndex = 1
        Me.lblProblemTypes.Text = "Problem Types"
        '
        'fpsChild
        '
        Me.fpsChild.AccessibleDescription = ""
        Me.fpsChild.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fpsChild.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fpsChild.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.fpsChild.Location = New System.Drawing.Point(3, 19)
        Me.fpsChild.Name = "fpsChild"
        Me.fpsChild.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fpsChild_Sheet1})
        Me.fpsChild.Size = New System.Drawing.Size(511, 411)
        Me.fpsChild.TabIndex = 2
        Me.fpsChild.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'fpsChild_Sheet1
        '
        Me.fpsChild_Sheet1.Reset()
        Me.fpsChild_Sheet1.SheetName = "Sheet1"
        '
        'frmListManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(801, 479)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmListManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Problems List"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel2.ResumeLayout(False)
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitMain.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.fpsParent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fpsParent_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.fpsChild, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fpsChild_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents splitMain As System.Windows.Forms.SplitContainer
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblProblemCategories As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblProblemTypes As System.Windows.Forms.Label
    Friend WithEvents tb As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdApply As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents fpsParent As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fpsParent_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents fpsChild As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fpsChild_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cmdUpdateToKBList As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdResetColumns As System.Windows.Forms.ToolStripButton
End Class
