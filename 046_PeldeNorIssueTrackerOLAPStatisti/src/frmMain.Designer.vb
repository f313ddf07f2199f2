Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ilReports As System.Windows.Forms.ImageList
    Friend WithEvents TolapCube1 As RadarSoft.WinForms.Desktop.TOLAPCube
    Friend WithEvents tcOLAP As System.Windows.Forms.TabControl
    Friend WithEvents tabGrid As System.Windows.Forms.TabPage
    Friend WithEvents TolapGrid1 As RadarSoft.WinForms.Grid.TOLAPGrid
    Friend WithEvents tabChart As System.Windows.Forms.TabPage
    Friend WithEvents TolapChart1 As RadarSoft.WinForms.GridChart.TOLAPChart
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveOLAPViewAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseCubeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmptyChartGridToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SynchronizeChartGridToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsOLAP As System.Windows.Forms.ToolStrip
    Friend WithEvents tsOpenSchema As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsOpenView As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSaveView As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsResetChartGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSyncChartGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GenerateOfflineCubeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadOfflineCubeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LoadReportViewFromFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SaveCubeUncompressedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PredefinedViewsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsPredefinedViews As System.Windows.Forms.ToolStripButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ilReports = New System.Windows.Forms.ImageList(Me.components)
        Me.TolapCube1 = New RadarSoft.WinForms.Desktop.TOLAPCube()
        Me.tcOLAP = New System.Windows.Forms.TabControl()
        Me.tabGrid = New System.Windows.Forms.TabPage()
        Me.TolapGrid1 = New RadarSoft.WinForms.Grid.TOLAPGrid()
        Me.tabChart = New System.Windows.Forms.TabPage()
        Me.TolapChart1 = New RadarSoft.WinForms.GridChart.TOLAPChart()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadOfflineCubeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.LoadReportViewFromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveOLAPViewAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveCubeUncompressedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenerateOfflineCubeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseCubeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PredefinedViewsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.EmptyChartGridToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SynchronizeChartGridToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsOLAP = New System.Windows.Forms.ToolStrip()
        Me.tsOpenSchema = New System.Windows.Forms.ToolStripButton()
        Me.tsOpenView = New System.Windows.Forms.ToolStripButton()
        Me.sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsSaveView = New System.Windows.Forms.ToolStripButton()
        Me.tsPredefinedViews = New System.Windows.Forms.ToolStripButton()
        Me.sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsResetChartGrid = New System.Windows.Forms.ToolStripButton()
        Me.sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsSyncChartGrid = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.tcOLAP.SuspendLayout()
        Me.tabGrid.SuspendLayout()
        Me.tabChart.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.tsOLAP.SuspendLayout()
        Me.SuspendLayout()
        '
        'ilReports
        '
        Me.ilReports.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilReports.ImageSize = New System.Drawing.Size(16, 16)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem, Me.ViewsToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadOfflineCubeToolStripMenuItem, Me.ToolStripSeparator1, Me.LoadReportViewFromFileToolStripMenuItem, Me.ToolStripMenuItem1, Me.SaveOLAPViewAsToolStripMenuItem, Me.ToolStripMenuItem3, Me.SaveCubeUncompressedToolStripMenuItem, Me.GenerateOfflineCubeToolStripMenuItem, Me.ToolStripMenuItem2, Me.CloseCubeToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Text = "&File"
        Me.LoadOfflineCubeToolStripMenuItem.Name = "LoadOfflineCubeToolStripMenuItem"
        Me.LoadOfflineCubeToolStripMenuItem.Text = "Load Offline Cube..."
        Me.LoadReportViewFromFileToolStripMenuItem.Name = "LoadReportViewFromFileToolStripMenuItem"
        Me.LoadReportViewFromFileToolStripMenuItem.Text = "Load Report View..."
        Me.SaveOLAPViewAsToolStripMenuItem.Name = "SaveOLAPViewAsToolStripMenuItem"
        Me.SaveOLAPViewAsToolStripMenuItem.Text = "Save Report View As..."
        Me.SaveCubeUncompressedToolStripMenuItem.Name = "SaveCubeUncompressedToolStripMenuItem"
        Me.SaveCubeUncompressedToolStripMenuItem.Text = "Save Cube Uncompressed..."
        Me.GenerateOfflineCubeToolStripMenuItem.Name = "GenerateOfflineCubeToolStripMenuItem"
        Me.GenerateOfflineCubeToolStripMenuItem.Text = "Generate Offline Cube..."
        Me.CloseCubeToolStripMenuItem.Name = "CloseCubeToolStripMenuItem"
        Me.CloseCubeToolStripMenuItem.Text = "Close Cube"
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Text = "Exit"
        Me.ViewsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PredefinedViewsToolStripMenuItem, Me.ToolStripSeparator2, Me.EmptyChartGridToolStripMenuItem, Me.SynchronizeChartGridToolStripMenuItem})
        Me.ViewsToolStripMenuItem.Name = "ViewsToolStripMenuItem"
        Me.ViewsToolStripMenuItem.Text = "&Views"
        Me.PredefinedViewsToolStripMenuItem.Name = "PredefinedViewsToolStripMenuItem"
        Me.PredefinedViewsToolStripMenuItem.Text = "Predefined Views..."
        Me.EmptyChartGridToolStripMenuItem.Name = "EmptyChartGridToolStripMenuItem"
        Me.EmptyChartGridToolStripMenuItem.Text = "Empty Chart and Grid"
        Me.SynchronizeChartGridToolStripMenuItem.Name = "SynchronizeChartGridToolStripMenuItem"
        Me.SynchronizeChartGridToolStripMenuItem.Text = "Synchronize Chart and Grid"
        '
        'tsOLAP
        '
        Me.tsOLAP.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsOpenSchema, Me.tsOpenView, Me.sep1, Me.tsSaveView, Me.tsPredefinedViews, Me.sep2, Me.tsResetChartGrid, Me.sep3, Me.tsSyncChartGrid})
        Me.tsOLAP.Name = "tsOLAP"
        Me.tsOpenSchema.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsOpenSchema.Name = "tsOpenSchema"
        Me.tsOpenSchema.Text = "Open Cube"
        Me.tsOpenView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsOpenView.Name = "tsOpenView"
        Me.tsOpenView.Text = "Open View"
        Me.tsSaveView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSaveView.Name = "tsSaveView"
        Me.tsSaveView.Text = "Save View"
        Me.tsPredefinedViews.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsPredefinedViews.Name = "tsPredefinedViews"
        Me.tsPredefinedViews.Text = "Predefined Views"
        Me.tsResetChartGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsResetChartGrid.Name = "tsResetChartGrid"
        Me.tsResetChartGrid.Text = "Reset"
        Me.tsSyncChartGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSyncChartGrid.Name = "tsSyncChartGrid"
        Me.tsSyncChartGrid.Text = "Synchronize"
        '
        'tcOLAP
        '
        Me.tcOLAP.Controls.Add(Me.tabGrid)
        Me.tcOLAP.Controls.Add(Me.tabChart)
        Me.tcOLAP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcOLAP.Name = "tcOLAP"
        Me.tcOLAP.SelectedIndex = 0
        Me.tabGrid.Controls.Add(Me.TolapGrid1)
        Me.tabGrid.Name = "tabGrid"
        Me.tabGrid.Text = "Grid"
        Me.tabChart.Controls.Add(Me.TolapChart1)
        Me.tabChart.Name = "tabChart"
        Me.tabChart.Text = "Chart"
        Me.TolapGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TolapGrid1.Name = "TolapGrid1"
        Me.TolapChart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TolapChart1.Name = "TolapChart1"
        '
        'OpenFileDialog1 / SaveFileDialog1
        '
        Me.OpenFileDialog1.FileName = ""
        Me.SaveFileDialog1.FileName = ""
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(860, 560)
        Me.Controls.Add(Me.tcOLAP)
        Me.Controls.Add(Me.tsOLAP)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Helpdesk Statistics"
        Me.tcOLAP.ResumeLayout(False)
        Me.tabGrid.ResumeLayout(False)
        Me.tabChart.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.tsOLAP.ResumeLayout(False)
        Me.tsOLAP.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
