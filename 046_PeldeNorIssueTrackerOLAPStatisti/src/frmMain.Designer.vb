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

End Class
