// The viewer's start and plumbing that the fragment (frmMain.Designer.cs) calls but does not hold:
// Load (the command line "outlookVersion||mdbPath" from the OLAP manager 051), the cube built from
// the database's tblTable, reset/close, the file dialogs, and the saved-view XML. Written after
// 046's VB twin (frmMain.vb, FrmMain.2.vb, frmMain.5.vb) of the single-user family.
namespace PeldeNor.TeamIssueTrackerOLAPStatistics
{
    extern alias olaphelper;
    using System;
    using System.Data;
    using System.IO;
    using System.Windows.Forms;
    using Microsoft.VisualBasic;
    using RadarSoft.Common;
    using RadarSoft.WinForms.Desktop;
    using RadarSoft.WinForms;
    using RadarSoft.WinForms.Grid;
    using OleDbConnection = olaphelper::System.Data.OleDb.OleDbConnection;
    using OleDbDataAdapter = olaphelper::System.Data.OleDb.OleDbDataAdapter;

    public partial class frmMain
    {
        /// <summary>The Outlook version the manager passed (field 0 of the command line).</summary>
        public long intOutlookVersion;

        private void frmMain_Load(object sender, EventArgs e)
        {
            try
            {
                TopMost = false;
                string buffer = Interaction.Command();
                if (buffer.Contains("||"))
                {
                    buffer = buffer.Replace("*_*", " ");
                    string[] strArray = Strings.Split(buffer, "||");
                    intOutlookVersion = (long)Conversion.Val(strArray[0]);
                    subLoadDB(strArray[1].Trim().Trim('"'));
                }
            }
            catch (Exception ex)
            {
                modErrorHandling.subGlobalErrorHandler(ex, 0, "fMain.Load", "");
            }
        }

        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
        }

        private void frmMain_Resize(object sender, EventArgs e)
        {
            if (WindowState == FormWindowState.Minimized) return;
            _tcOLAP.Refresh();
        }

        /// <summary>
        /// Reads tblTable of the statistics database and builds the cube: ticket count and the
        /// duration/cost measures, the problem, caller, technician and ticket hierarchies, and a
        /// measure or hierarchy for each custom column after AssociatedUsers.
        /// </summary>
        public void subLoadDB(string strDBPath)
        {
            try
            {
                if (!File.Exists(strDBPath)) { sbBar1.Text = "The database does not exist: " + strDBPath; return; }
                ResetGrid();
                ResetChart();
                TolapCube1.Active = false;
                TolapCube1.Measures.Clear();
                TolapCube1.Dimensions.Clear();
                var Mytable = new DataTable("tblTable");
                string strProvider = intOutlookVersion < 12 ? "Microsoft.Jet.OLEDB.4.0" : "Microsoft.ACE.OLEDB.12.0";
                using (var cnnDB = new OleDbConnection("Provider=" + strProvider + ";Data Source=" + strDBPath))
                {
                    new OleDbDataAdapter("Select * FROM tblTable", cnnDB).Fill(Mytable);
                }
                if (Mytable.Rows.Count == 0) { sbBar1.Text = "No tickets in the database."; return; }
                TolapCube1.DataSource = Mytable;
                var m = TolapCube1.AddMeasure(Mytable, "AutoID", "Tickets");
                m.AggregateFunction = TFunction.flCount;
                foreach (var pair in new[] { new[] { "OpenDurationHrs", "Open Duration (Hrs)" }, new[] { "ResolutionDurationHrs", "Resolution Duration (Hrs)" },
                                             new[] { "BreachDurationHrs", "Breach Duration (Hrs)" }, new[] { "ResponseDurationHrs", "Response Duration (Hrs)" },
                                             new[] { "TimeSpent", "Time Spent" }, new[] { "TotalCost", "Total Cost" }, new[] { "Rate", "Ticket Rate" } })
                {
                    if (!Mytable.Columns.Contains(pair[0])) continue;
                    m = TolapCube1.AddMeasure(Mytable, pair[0], pair[1]);
                    m.AggregateFunction = TFunction.flSum;
                }
                var hrc = TolapCube1.AddHierarchy("Problems", Mytable, "ProblemType", null, "Problem Type");
                var hrc2 = TolapCube1.AddHierarchy("Problems", Mytable, "ProblemCategory", null, "Problem Category");
                TolapCube1.MakeUpCompositeHierarchy("Problems", "Category by Type", new TCubeHierarchy[] { hrc2, hrc });
                TolapCube1.AddHierarchy("Problems", Mytable, "ProblemStatus", null, "Problem Status");
                TolapCube1.AddHierarchy("Callers", Mytable, "SenderName", null, "Caller Name");
                TolapCube1.AddHierarchy("Callers", Mytable, "SenderCompanyName", null, "Caller Company");
                TolapCube1.AddHierarchy("Technicians", Mytable, "AssignTo", null, "Technicians");
                TolapCube1.AddHierarchy("Ticket", Mytable, "Subject", null, "Subject");
                TolapCube1.AddHierarchy("Ticket", Mytable, "SharePointList", null, "SharePoint List");
                TolapCube1.AddHierarchy("Ticket", Mytable, "PrefixCode", null, "Ticket Prefix Code");
                TolapCube1.AddHierarchy("Ticket", Mytable, "TicketType", null, "Ticket Type");
                TolapCube1.AddHierarchy("Ticket", Mytable, "Resolved", null, "Resolved");
                if (Mytable.Columns.Contains("AssociatedUsers"))
                {
                    TolapCube1.AddHierarchy("Ticket", Mytable, "AssociatedUsers", null, "Associated Users");
                    for (int c = Mytable.Columns["AssociatedUsers"].Ordinal + 1; c < Mytable.Columns.Count; c++)
                    {
                        string strCol = Mytable.Columns[c].Caption;
                        Type t = Mytable.Columns[c].DataType;
                        if (t == typeof(double) || t == typeof(decimal))
                            TolapCube1.AddMeasure(Mytable, strCol, strCol.Replace("_", " ")).AggregateFunction = TFunction.flSum;
                        else
                            TolapCube1.AddHierarchy("Custom Fields", Mytable, strCol, null, strCol.Replace("_", " "));
                    }
                }
                TolapCube1.Active = true;
                TolapGrid1.ShowToolbox = true; // the cube's tree, whose hierarchies and measures the user lays out
                TolapChart1.ShowToolbox = true;
                Text = "Team Issue Tracker Statistics - " + Mytable.Rows.Count + " tickets";
                sbBar1.Text = Path.GetFileName(strDBPath);
            }
            catch (Exception ex)
            {
                modErrorHandling.subGlobalErrorHandler(ex, 0, "fMain.subLoadDB", strDBPath);
            }
        }

        private void ResetGrid()
        {
            try
            {
                foreach (TDimension d in TolapGrid1.Dimensions)
                    foreach (THierarchy h in d.Hierarchies)
                    {
                        ResumeNext(() => TolapGrid1.PivotingOut(h, TLayoutArea.laColumn));
                        ResumeNext(() => TolapGrid1.PivotingOut(h, TLayoutArea.laRow));
                    }
                foreach (TMeasure ms in TolapGrid1.Measures) ms.Visible = false;
            }
            catch (Exception) { }
        }

        private void ResetChart()
        {
            try
            {
                foreach (TDimension d in TolapChart1.Dimensions)
                    foreach (THierarchy h in d.Hierarchies)
                    {
                        ResumeNext(() => TolapChart1.PivotingOut(h, TLayoutArea.laColumn));
                        ResumeNext(() => TolapChart1.PivotingOut(h, TLayoutArea.laRow));
                    }
                foreach (TMeasure ms in TolapChart1.Measures)
                {
                    ResumeNext(() => TolapChart1.PivotingOut(ms, TLayoutArea.laColumn));
                    ResumeNext(() => TolapChart1.PivotingOut(ms, TLayoutArea.laRow));
                }
            }
            catch (Exception) { }
        }

        /// <summary>A step whose error is skipped (the VB twin's On Error Resume Next): an item not on an axis is left as it is.</summary>
        private static void ResumeNext(Action step)
        {
            try { step(); } catch (Exception) { }
        }

        /// <summary>Close Cube (046's twin): the layouts are cleared, then the cube loses its data and goes inactive.</summary>
        private void CloseCubeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            EmptyGridChartReset();
            ResumeNext(() => TolapCube1.DataSource = null);
            ResumeNext(() => TolapCube1.Active = false);
        }

        private void EmptyGridChartReset()
        {
            ResetGrid();
            ResetChart();
        }

        private void SubEnd()
        {
            try
            {
                ResetGrid();
                ResetChart();
                TolapCube1.DataSource = null;
                Close();
            }
            catch (Exception) { }
        }

        private bool ShowOpenOfflineCubeFile(string strCubeFilePath = "")
        {
            try
            {
                string strFileSelected = strCubeFilePath;
                if (strFileSelected == "")
                {
                    OpenFileDialog1.Filter = "Offline Cube file (*.offlinecube)|*.offlinecube";
                    OpenFileDialog1.Multiselect = false;
                    if (OpenFileDialog1.ShowDialog() == DialogResult.OK) strFileSelected = OpenFileDialog1.FileName;
                }
                if (strFileSelected == "" || !File.Exists(strFileSelected)) return false;
                ResetGrid();
                ResetChart();
                TolapCube1.Active = false;
                TolapCube1.Load(strFileSelected);
                TolapCube1.Active = true;
                return true;
            }
            catch (Exception ex)
            {
                modErrorHandling.subGlobalErrorHandler(ex, 0, "fMain.ShowOpenOfflineCubeFile", "");
                return false;
            }
        }

        private void ShowOpenReportViewFromFile()
        {
            OpenFileDialog1.Filter = "OLAP Report View (*.olapreport)|*.olapreport";
            OpenFileDialog1.Multiselect = false;
            if (OpenFileDialog1.ShowDialog() == DialogResult.OK && File.Exists(OpenFileDialog1.FileName)) OpenCustomReport(OpenFileDialog1.FileName);
        }

        private string ShowSaveReportViewToFile()
        {
            SaveFileDialog1.Filter = "OLAP Report View (*.olapreport)|*.olapreport";
            return SaveFileDialog1.ShowDialog() == DialogResult.OK ? SaveFileDialog1.FileName : "";
        }

        /// <summary>Writes the view (its hierarchies and measures, each "name;column;index;position") as XML.</summary>
        public void SaveCustomReport(string strFullReportPath, ref cViewFields colHierarchy, ref cViewFields colMeasure, bool blnChartMode)
        {
            if (strFullReportPath == "") return;
            try
            {
                var xmlDoc = new System.Xml.XmlDocument();
                xmlDoc.AppendChild(xmlDoc.CreateProcessingInstruction("xml", "version=\"1.0\""));
                var xmlRoot = xmlDoc.CreateElement("OSAVIEW");
                xmlDoc.AppendChild(xmlRoot);
                foreach (var pair in new[] { Tuple.Create("DIMENSIONS", "DIMENSION", colHierarchy), Tuple.Create("MEASURES", "MEASURE", colMeasure) })
                {
                    if (pair.Item3.dicList.Count == 0) continue;
                    var xmlParent = xmlDoc.CreateElement(pair.Item1);
                    foreach (object aItem in pair.Item3.dicList)
                    {
                        if (aItem is cViewField f) xmlParent.AppendChild(xmlDoc.CreateElement(pair.Item2)).InnerText = f.ToText();
                    }
                    xmlRoot.AppendChild(xmlParent);
                }
                xmlDoc.Save(strFullReportPath);
            }
            catch (Exception ex)
            {
                modErrorHandling.subGlobalErrorHandler(ex, 0, "fMain.SaveCustomReport", strFullReportPath);
            }
        }
    }
}
