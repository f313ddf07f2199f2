// Classes the viewer fragment (frmMain.Designer.cs) calls and this part did not hold, written in C#
// after the family's VB twins: the view-layout classes (076 cViewFields/cViewField), modGlobal and
// modErrorHandling (046), the report-name and view-picker dialogs (046 frmReportName, frmViews),
// and the VB "My" default instances the fragment reaches (My.MyProject.Computer, .Forms).
namespace PeldeNor.TeamIssueTrackerOLAPStatistics
{
    using System;
    using System.IO;
    using System.Windows.Forms;
    using Microsoft.VisualBasic;

    /// <summary>The fields of a view: cViewField items keyed by display name.</summary>
    public class cViewFields
    {
        public Collection dicList = new Collection();
    }

    /// <summary>One field of a view: name, row/column, index and measure position.</summary>
    public class cViewField
    {
        public string DisplayName;
        public bool IsColumnField;
        public int IndexNumber;
        public int MeasurePosition;

        /// <summary>"name;column flag (-1/0);index;measure position".</summary>
        public string ToText()
        {
            return DisplayName + ";" + (IsColumnField ? -1 : 0) + ";" + IndexNumber + ";" + MeasurePosition;
        }

        public void FromText(string strField)
        {
            try
            {
                string[] result = strField.Split(';');
                DisplayName = result[0];
                IsColumnField = Conversion.Val(result[1]) != 0;
                IndexNumber = (int)Conversion.Val(result[2]);
                MeasurePosition = (int)Conversion.Val(result[3]);
            }
            catch (Exception ex)
            {
                modErrorHandling.subGlobalErrorHandler(ex, 0, "ViewField.FromText", strField);
            }
        }
    }

    internal static class modGlobal
    {
        public const string STRPRODUCTFOLDER = "Team Issue Tracker Statistics Views";

        /// <summary>The views folder under My Documents, with a trailing separator; made when absent.</summary>
        public static string GetViewsFolder()
        {
            string strFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), STRPRODUCTFOLDER) + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(strFolder);
            return strFolder;
        }
    }

    /// <summary>
    /// The viewer's error handler: the error, where it happened and the line reached, written to the
    /// error output and the status bar of the open viewer (no dialog, so a run never stops on it).
    /// </summary>
    internal static class modErrorHandling
    {
        public static void subGlobalErrorHandler(ErrObject objErr, int intErl, string strProc, string strInfo)
        {
            Report(objErr.Number + " " + objErr.Description, intErl, strProc, strInfo);
        }

        public static void subGlobalErrorHandler(Exception ex, int intErl, string strProc, string strInfo)
        {
            Report(ex.GetType().Name + " " + ex.Message, intErl, strProc, strInfo);
        }

        private static void Report(string strError, int intErl, string strProc, string strInfo)
        {
            string strLine = "Error in " + strProc + " (line " + intErl + "): " + strError + (strInfo != "" ? " [" + strInfo + "]" : "");
            Console.Error.WriteLine(strLine);
            foreach (Form f in Application.OpenForms)
                if (f is frmMain m) m.sbBar2.Text = strLine;
        }
    }

    /// <summary>Asks for the name a view is saved under.</summary>
    public class frmReportName : Form
    {
        public string strReportName = "";
        private readonly TextBox txtReport = new TextBox { Left = 12, Top = 12, Width = 260 };
        private readonly Button cmdSave = new Button { Text = "Save", Left = 116, Top = 44 };
        private readonly Button cmdCancel = new Button { Text = "Cancel", Left = 197, Top = 44 };

        public frmReportName()
        {
            Text = "Report Name";
            ClientSize = new System.Drawing.Size(284, 80);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            Controls.AddRange(new Control[] { txtReport, cmdSave, cmdCancel });
            cmdSave.Click += (s, e) =>
            {
                strReportName = txtReport.Text;
                if (strReportName == "") MessageBox.Show("Please enter a valid name", "Helpdesk Statistics");
                else DialogResult = DialogResult.OK;
            };
            cmdCancel.Click += (s, e) => { strReportName = ""; DialogResult = DialogResult.Cancel; };
        }
    }

    /// <summary>Lists the saved views (*.olapreport) of the views folder; ViewFieldPath is the one chosen.</summary>
    public class frmViews : Form
    {
        public string ViewFieldPath = "";
        private readonly ListView lv = new ListView { Dock = DockStyle.Fill, View = View.List, MultiSelect = false };
        private readonly Button cmdLoad = new Button { Text = "Load", Enabled = false };
        private readonly Button cmdRemove = new Button { Text = "Remove", Enabled = false };
        private readonly Button cmdCancel = new Button { Text = "Cancel" };

        public frmViews()
        {
            Text = "Views";
            ClientSize = new System.Drawing.Size(360, 300);
            StartPosition = FormStartPosition.CenterParent;
            var pnl = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 34, FlowDirection = FlowDirection.RightToLeft };
            pnl.Controls.AddRange(new Control[] { cmdCancel, cmdRemove, cmdLoad });
            Controls.Add(lv);
            Controls.Add(pnl);
            Load += (s, e) => LoadUserViewFiles();
            lv.SelectedIndexChanged += (s, e) => { cmdLoad.Enabled = cmdRemove.Enabled = lv.SelectedItems.Count > 0; };
            cmdLoad.Click += (s, e) =>
            {
                if (lv.SelectedItems.Count == 0) return;
                ViewFieldPath = (string)lv.SelectedItems[0].Tag;
                DialogResult = DialogResult.OK;
            };
            cmdRemove.Click += (s, e) =>
            {
                if (lv.SelectedItems.Count == 0) return;
                string strName = (string)lv.SelectedItems[0].Tag;
                if (MessageBox.Show("Are you sure you want to delete the view file '" + strName + "'?", Text, MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    File.Delete(strName);
                    LoadUserViewFiles();
                }
            };
            cmdCancel.Click += (s, e) => { ViewFieldPath = ""; DialogResult = DialogResult.Cancel; };
        }

        private void LoadUserViewFiles()
        {
            lv.Items.Clear();
            ViewFieldPath = "";
            cmdLoad.Enabled = cmdRemove.Enabled = false;
            foreach (string strFile in Directory.GetFiles(modGlobal.GetViewsFolder(), "*.olapreport"))
                lv.Items.Add(new ListViewItem(Path.GetFileNameWithoutExtension(strFile)) { Tag = strFile });
        }
    }

    namespace My
    {
        /// <summary>The VB "My" objects the fragment reaches from C#: the computer and default form instances.</summary>
        internal static class MyProject
        {
            public static readonly Microsoft.VisualBasic.Devices.Computer Computer = new Microsoft.VisualBasic.Devices.Computer();
            public static readonly MyForms Forms = new MyForms();

            internal sealed class MyForms
            {
                private frmReportName m_frmReportName;
                private frmViews m_frmViews;

                public frmReportName frmReportName
                {
                    get { if (m_frmReportName == null || m_frmReportName.IsDisposed) m_frmReportName = new frmReportName(); return m_frmReportName; }
                    set { m_frmReportName = value; }
                }

                public frmViews frmViews
                {
                    get { if (m_frmViews == null || m_frmViews.IsDisposed) m_frmViews = new frmViews(); return m_frmViews; }
                    set { m_frmViews = value; }
                }
            }
        }
    }
}
