namespace PeldeNor.TeamIssueTrackerOLAPStatistics
{
    using RadarSoft.WinForms.Desktop;
    using RadarSoft.WinForms.Grid;
    using RadarSoft.WinForms.GridChart;
    using System.Windows.Forms;

    public partial class frmMain
    {
        // The form's controls (written after 046's frmMain designer and 071's C# twin); the
        // methods in frmMain.Designer.cs reach them by name.
        private System.ComponentModel.IContainer components;
        private ImageList _ilReports;
        private TOLAPCube _TolapCube1;
        private TabControl _tcOLAP;
        private TabPage _tabGrid;
        private TOLAPGrid _TolapGrid1;
        private TabPage _tabChart;
        private TOLAPChart _TolapChart1;
        private MenuStrip _MenuStrip1;
        private ToolStripMenuItem _OptionsToolStripMenuItem, _LoadOfflineCubeToolStripMenuItem, _LoadReportViewFromFileToolStripMenuItem,
            _SaveOLAPViewToolStripMenuItem, _SaveOLAPViewAsToolStripMenuItem, _SaveCubeUncompressedToolStripMenuItem,
            _GenerateOfflineCubeToolStripMenuItem, _CloseCubeToolStripMenuItem, _ExitToolStripMenuItem, _ViewsToolStripMenuItem,
            _EmptyChartGridToolStripMenuItem, _SynchronizeChartGridToolStripMenuItem;
        private ToolStripSeparator _ToolStripSeparator1, _ToolStripMenuItem1, _ToolStripMenuItem3, _ToolStripMenuItem2, _ToolStripSeparator2, _sep1, _sep2, _sep3;
        private ToolStrip _tsOLAP;
        private ToolStripButton _tsOpenSchema, _tsOpenView, _tsSaveView, _tsResetChartGrid, _tsSyncChartGrid;
        private OpenFileDialog _OpenFileDialog1;
        private SaveFileDialog _SaveFileDialog1;
        private StatusStrip _sb;
        private ToolStripStatusLabel _sbBar1, _sbBar2;
        internal SaveFileDialog SaveFileDialog1 => _SaveFileDialog1;
        internal OpenFileDialog OpenFileDialog1 => _OpenFileDialog1;
        public TOLAPCube TolapCube1 => _TolapCube1;
        public TOLAPGrid TolapGrid1 => _TolapGrid1;
        public TOLAPChart TolapChart1 => _TolapChart1;
        internal TabControl tcOLAP => _tcOLAP;
        internal ToolStrip tsOLAP => _tsOLAP;
        internal StatusStrip sb => _sb;
        internal ToolStripStatusLabel sbBar1 => _sbBar1;
        internal ToolStripStatusLabel sbBar2 => _sbBar2;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            _ilReports = new ImageList(components);
            _TolapCube1 = new TOLAPCube();
            _tcOLAP = new TabControl();
            _tabGrid = new TabPage();
            _TolapGrid1 = new TOLAPGrid();
            _tabChart = new TabPage();
            _TolapChart1 = new TOLAPChart();
            _MenuStrip1 = new MenuStrip();
            _OptionsToolStripMenuItem = new ToolStripMenuItem();
            _LoadOfflineCubeToolStripMenuItem = new ToolStripMenuItem();
            _ToolStripSeparator1 = new ToolStripSeparator();
            _LoadReportViewFromFileToolStripMenuItem = new ToolStripMenuItem();
            _ToolStripMenuItem1 = new ToolStripSeparator();
            _SaveOLAPViewToolStripMenuItem = new ToolStripMenuItem();
            _SaveOLAPViewAsToolStripMenuItem = new ToolStripMenuItem();
            _ToolStripMenuItem3 = new ToolStripSeparator();
            _SaveCubeUncompressedToolStripMenuItem = new ToolStripMenuItem();
            _GenerateOfflineCubeToolStripMenuItem = new ToolStripMenuItem();
            _ToolStripMenuItem2 = new ToolStripSeparator();
            _CloseCubeToolStripMenuItem = new ToolStripMenuItem();
            _ExitToolStripMenuItem = new ToolStripMenuItem();
            _ViewsToolStripMenuItem = new ToolStripMenuItem();
            _EmptyChartGridToolStripMenuItem = new ToolStripMenuItem();
            _SynchronizeChartGridToolStripMenuItem = new ToolStripMenuItem();
            _tsOLAP = new ToolStrip();
            _tsOpenSchema = new ToolStripButton();
            _ToolStripSeparator2 = new ToolStripSeparator();
            _tsOpenView = new ToolStripButton();
            _sep1 = new ToolStripSeparator();
            _tsSaveView = new ToolStripButton();
            _sep2 = new ToolStripSeparator();
            _tsResetChartGrid = new ToolStripButton();
            _sep3 = new ToolStripSeparator();
            _tsSyncChartGrid = new ToolStripButton();
            _OpenFileDialog1 = new OpenFileDialog();
            _SaveFileDialog1 = new SaveFileDialog();
            _sb = new StatusStrip();
            _sbBar1 = new ToolStripStatusLabel();
            _sbBar2 = new ToolStripStatusLabel();
            SuspendLayout();

            _LoadOfflineCubeToolStripMenuItem.Text = "Load Offline Cube...";
            _LoadReportViewFromFileToolStripMenuItem.Text = "Load Report View from File...";
            _SaveOLAPViewToolStripMenuItem.Text = "Save OLAP View";
            _SaveOLAPViewAsToolStripMenuItem.Text = "Save OLAP View As...";
            _SaveCubeUncompressedToolStripMenuItem.Text = "Save Cube Uncompressed...";
            _GenerateOfflineCubeToolStripMenuItem.Text = "Generate Offline Cube...";
            _CloseCubeToolStripMenuItem.Text = "Close Cube";
            _ExitToolStripMenuItem.Text = "Exit";
            _OptionsToolStripMenuItem.Text = "Options";
            _OptionsToolStripMenuItem.DropDownItems.AddRange(new ToolStripItem[] {
                _LoadOfflineCubeToolStripMenuItem, _ToolStripSeparator1, _LoadReportViewFromFileToolStripMenuItem,
                _ToolStripMenuItem1, _SaveOLAPViewToolStripMenuItem, _SaveOLAPViewAsToolStripMenuItem, _ToolStripMenuItem3,
                _SaveCubeUncompressedToolStripMenuItem, _GenerateOfflineCubeToolStripMenuItem, _ToolStripMenuItem2,
                _CloseCubeToolStripMenuItem, _ExitToolStripMenuItem });
            _EmptyChartGridToolStripMenuItem.Text = "Empty Chart && Grid";
            _SynchronizeChartGridToolStripMenuItem.Text = "Synchronize Chart && Grid";
            _ViewsToolStripMenuItem.Text = "Views";
            _ViewsToolStripMenuItem.DropDownItems.AddRange(new ToolStripItem[] { _EmptyChartGridToolStripMenuItem, _SynchronizeChartGridToolStripMenuItem });
            _MenuStrip1.Items.AddRange(new ToolStripItem[] { _OptionsToolStripMenuItem, _ViewsToolStripMenuItem });

            _tsOpenSchema.Text = "Open Cube";
            _tsOpenView.Text = "Open View";
            _tsSaveView.Text = "Save View";
            _tsResetChartGrid.Text = "Reset";
            _tsSyncChartGrid.Text = "Synchronize";
            _tsOLAP.Items.AddRange(new ToolStripItem[] { _tsOpenSchema, _ToolStripSeparator2, _tsOpenView, _sep1, _tsSaveView, _sep2, _tsResetChartGrid, _sep3, _tsSyncChartGrid });

            _TolapGrid1.Dock = DockStyle.Fill;
            _TolapGrid1.Cube = _TolapCube1;
            _tabGrid.Text = "Grid";
            _tabGrid.Controls.Add(_TolapGrid1);
            _TolapChart1.Dock = DockStyle.Fill;
            _TolapChart1.Cube = _TolapCube1;
            _tabChart.Text = "Chart";
            _tabChart.Controls.Add(_TolapChart1);
            _tcOLAP.TabPages.Add(_tabGrid);
            _tcOLAP.TabPages.Add(_tabChart);
            _tcOLAP.Dock = DockStyle.Fill;

            _sbBar1.Spring = true;
            _sbBar1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            _sb.Items.AddRange(new ToolStripItem[] { _sbBar1, _sbBar2 });

            // The menu and toolbar handlers of frmMain.Designer.cs.
            _ExitToolStripMenuItem.Click += ExitToolStripMenuItem_Click;
            _CloseCubeToolStripMenuItem.Click += CloseCubeToolStripMenuItem_Click;
            _tsOpenView.Click += tsOpenView_Click;
            _SaveOLAPViewToolStripMenuItem.Click += tsSaveView_Click;
            _SaveOLAPViewAsToolStripMenuItem.Click += SaveOLAPViewAsToolStripMenuItem_Click;
            _EmptyChartGridToolStripMenuItem.Click += EmptyChartGridToolStripMenuItem_Click;
            _tsSaveView.Click += tsSaveView_Click;
            _SynchronizeChartGridToolStripMenuItem.Click += SynchronizeChartGridToolStripMenuItem_Click;
            _tsSyncChartGrid.Click += tsSyncChartGrid_Click;
            _tsResetChartGrid.Click += tsResetChartGrid_Click;
            _tsOpenSchema.Click += tsOpenSchema_Click;
            _LoadOfflineCubeToolStripMenuItem.Click += LoadOfflineCubeToolStripMenuItem_Click;
            _LoadReportViewFromFileToolStripMenuItem.Click += LoadReportViewFromFileToolStripMenuItem_Click;
            _GenerateOfflineCubeToolStripMenuItem.Click += GenerateOfflineCubeToolStripMenuItem_Click;
            _SaveCubeUncompressedToolStripMenuItem.Click += SaveCubeUncompressedToolStripMenuItem_Click;

            ClientSize = new System.Drawing.Size(900, 600);
            Controls.Add(_tcOLAP);
            Controls.Add(_tsOLAP);
            Controls.Add(_MenuStrip1);
            Controls.Add(_sb);
            MainMenuStrip = _MenuStrip1;
            Name = "frmMain";
            Text = "Team Issue Tracker Statistics";
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
