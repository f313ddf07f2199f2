/*
 * Main window of a statistics viewer for a SharePoint list. On load it adds the application
 * version to the title and restores UI and registry settings. It then reads the command line as
 * two "|"-separated values, turns each "*_*" marker back into a space, and passes both values to
 * subLoadDB. On closing it saves the same two groups of settings. The load handler stores its
 * progress in a numbered step variable, so the global error handler can report where a failure
 * happened. Helper methods map an aggregate's display name to a TFunction and convert spaces to
 * and from the "*_*" marker.
 */
#pragma warning disable 1591, 1573, 1572
namespace PeldeNor.OLAP.SharePoint.Statistics
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using RadarSoft.Common;
    using RadarSoft.WinForms.Desktop;
    using RadarSoft.WinForms.Grid;
    using RadarSoft.WinForms.Grid.Enums;
    using RadarSoft.WinForms.GridChart;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    [DesignerGenerated()]
    public partial class frmMain : System.Windows.Forms.Form
    {
        private const string DB_ACCESS = "OSS.mdb";
        private TreeNode objReportFolderNode;
        private string strCurrentActiveViewPath;

        public frmMain()
        {
            FormClosing += new System.Windows.Forms.FormClosingEventHandler(frmMain_FormClosing);
            Load += new System.EventHandler(frmMain_Load);
            this.Resize += new System.EventHandler(frmMain_Resize);
            // Starts as an empty string rather than null, before any view has been opened.
            strCurrentActiveViewPath = "";
            // The handlers are attached before the controls exist, which works because Load and
            // FormClosing fire only after construction has finished.
            InitializeComponent();
        }

        /// <summary>
        /// Designer container that owns components which are not controls, so they are disposed
        /// together with the form.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Controls built by InitializeComponent: an OLAP cube, a grid and a chart on two tabs,
        /// menu and toolbar items, open and save dialogs, and a status bar with two panels.
        /// </summary>
        private ImageList _ilReports;
        private TOLAPCube _TolapCube1;
        private TabControl _tcOLAP;
        private TabPage _tabGrid;
        private TOLAPGrid _TolapGrid1;
        private TabPage _tabChart;
        private TOLAPChart _TolapChart1;
        private MenuStrip _MenuStrip1;
        private ToolStripMenuItem _OptionsToolStripMenuItem;
        private ToolStripMenuItem _LoadOfflineCubeToolStripMenuItem;
        private ToolStripSeparator _ToolStripSeparator1;
        private ToolStripMenuItem _LoadReportViewFromFileToolStripMenuItem;
        private ToolStripSeparator _ToolStripMenuItem1;
        private ToolStripMenuItem _SaveOLAPViewAsToolStripMenuItem;
        private ToolStripSeparator _ToolStripMenuItem3;
        private ToolStripMenuItem _SaveCubeUncompressedToolStripMenuItem;
        private ToolStripMenuItem _GenerateOfflineCubeToolStripMenuItem;
        private ToolStripSeparator _ToolStripMenuItem2;
        private ToolStripMenuItem _CloseCubeToolStripMenuItem;
        private ToolStripMenuItem _ExitToolStripMenuItem;
        private ToolStripMenuItem _ViewsToolStripMenuItem;
        private ToolStripMenuItem _EmptyChartGridToolStripMenuItem;
        private ToolStripMenuItem _SynchronizeChartGridToolStripMenuItem;
        private ToolStrip _tsOLAP;
        private ToolStripButton _tsOpenSchema;
        private ToolStripSeparator _ToolStripSeparator2;
        private ToolStripButton _tsOpenView;
        private ToolStripSeparator _sep1;
        private ToolStripButton _tsSaveView;
        private ToolStripSeparator _sep2;
        private ToolStripButton _tsResetChartGrid;
        private ToolStripSeparator _sep3;
        private ToolStripButton _tsSyncChartGrid;
        private OpenFileDialog _OpenFileDialog1;
        private SaveFileDialog _SaveFileDialog1;
        private ToolStripMenuItem _SaveOLAPViewToolStripMenuItem;
        private StatusStrip _sb;
        private ToolStripStatusLabel _sbBar1;
        private ToolStripStatusLabel _sbBar2;

        /// <summary>
        /// Runs on every close attempt, saving UI settings first and registry values second.
        /// </summary>
        private void frmMain_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            SaveUISettings();
            SaveSettingsToRegistry();
        }

        private void frmMain_Load(object sender, System.EventArgs e)
        {
            // l holds the number of the last step reached. The catch filter accepts only the
            // listed values, so an exception raised at any other value would propagate past this
            // handler.
            int l = 0;

            l = 10;
            l = 20;
            l = 30;
            l = 40;
            l = 50;
            string strTempVal;
            object objArrTemp;
            string strOfflineCubeFile = "";
            l = 60;

            // Clears any leftover Err state, so the handler below reports only an error raised in
            // this method.
            Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();

            try
            {
                this.Text = this.Text + " - " + modErrorHandling.fncAppVersion();
                l = 70;
                OpenUISettings();
                l = 80;
                ReadSettingsFromRegistry();
                l = 90;
                // Returns the command-line text that follows the program name, as one string.
                strTempVal = Microsoft.VisualBasic.Interaction.Command();
                l = 100;
                // With no arguments, the form opens with nothing loaded.
                if (Operators.CompareString(strTempVal, "", false) != 0)
                {
                    l = 110;
                    objArrTemp = (strTempVal + "|").Split('|'); // a token without "|" gives a blank second part
                    l = 120;
                    // Elements are read through late binding. For the input "A|B*_*C", index 0
                    // decodes to "A" and becomes strOfflineCubeFile, and index 1 decodes to "B C"
                    // and replaces strTempVal.
                    strOfflineCubeFile = DecodeParameterFriendly(Conversions.ToString(modGlobal.fNZ(RuntimeHelpers.GetObjectValue(NewLateBinding.LateIndexGet(objArrTemp, new object[] { 0 }, null)), Microsoft.VisualBasic.VariantType.Char, false)));
                    l = 130;
                    strTempVal = DecodeParameterFriendly(Conversions.ToString(modGlobal.fNZ(RuntimeHelpers.GetObjectValue(NewLateBinding.LateIndexGet(objArrTemp, new object[] { 1 }, null)), Microsoft.VisualBasic.VariantType.Char, false)));
                    l = 140;
                    // If either part is empty, the user sees a message and nothing is loaded, so a
                    // single argument with no "|" always ends up here.
                    if (Operators.CompareString(strTempVal, "", false) == 0 | Operators.CompareString(strOfflineCubeFile, "", false) == 0)
                    {
                        l = 150;
                        Interaction.MsgBox("Please run this statistics tool from the Manager dialog!", MsgBoxStyle.Critical, null);
                        l = 160;
                    }
                    else
                    {
                        l = 170;
                        // The status bar shows the first part as the list name and hides the
                        // second panel.
                        this.sbBar1.Text = "SharePoint List: " + strOfflineCubeFile;
                        l = 180;
                        this.sbBar2.Visible = false;
                        l = 190;
                        // Argument order is swapped relative to the command line: the second part
                        // is passed first.
                        subLoadDB(strTempVal, strOfflineCubeFile);
                        l = 200;
                    }
                    l = 210;
                }
                l = 220;
            }
            catch (Exception exc) when (exc is Exception && (l == 10 || l == 20 || l == 30 || l == 40 || l == 50 || l == 60 || l == 70 || l == 80 || l == 90 || l == 100 || l == 110 || l == 120 || l == 130 || l == 140 || l == 150 || l == 160 || l == 170 || l == 180 || l == 190 || l == 200 || l == 210 || l == 220))
            {
                // Stores the exception together with the step number, so that Err().Description,
                // Err().Number and Erl() return them for the handler call.
                ProjectData.SetProjectError(exc, l);
                l = 230;
                modErrorHandling.subGlobalErrorHandler(Information.Err().Description, Information.Err().Number, Information.Erl(), "fMain.Load");
                ProjectData.ClearProjectError();
            }
        }

        /// <summary>
        /// Matching is exact and case-sensitive. Any name not listed falls through and returns
        /// default(TFunction), the enum's zero value.
        /// </summary>
        public TFunction GetMeasureFunction(string strFunctionDisplayName)
        {
            TFunction returnValue = default;
            string switchExpr = strFunctionDisplayName;
            switch (switchExpr)
            {
                case "Average":
                    {
                        returnValue = TFunction.Avg;
                        break;
                    }
                case "Count":
                    {
                        returnValue = TFunction.Count;
                        break;
                    }
                case "Distinct Count":
                    {
                        returnValue = TFunction.DistinctCount;
                        break;
                    }
                case "Max":
                    {
                        returnValue = TFunction.Max;
                        break;
                    }
                case "Min":
                    {
                        returnValue = TFunction.Min;
                        break;
                    }
                case "Median":
                    {
                        returnValue = TFunction.Median;
                        break;
                    }
                case "Sum":
                    {
                        returnValue = TFunction.Sum;
                        break;
                    }

            }
            return returnValue;
        }

        /// <summary>
        /// Replaces each space with the three-character marker "*_*", so "My Data" becomes
        /// "My*_*Data". This produces the form that the load step decodes.
        /// </summary>
        public string EncodeParameterFriendly(string strDBPath)
        {
            string returnValue = Strings.Replace(strDBPath, " ", "*_*");
            return returnValue;
        }

        /// <summary>
        /// Reverses EncodeParameterFriendly: "My*_*Data" becomes "My Data". Any "*_*" already
        /// present in the input is also turned into a space.
        /// </summary>
        public string DecodeParameterFriendly(string strRawPath)
        {
            string returnValue = Strings.Replace(strRawPath, "*_*", " ");
            return returnValue;
        }
    }
}
#pragma warning restore 1591, 1573, 1572
