extern alias olaphelper;

namespace PeldeNor.OLAP.SharePoint.Statistics
{
    using Microsoft.VisualBasic;
    using Microsoft.Win32;
    using RadarSoft.Common;
    using RadarSoft.WinForms;
    using System;
    using System.Data;
    using System.IO;
    using System.Windows.Forms;
    using OleDbConnection = olaphelper::System.Data.OleDb.OleDbConnection;
    using OleDbDataAdapter = olaphelper::System.Data.OleDb.OleDbDataAdapter;

    public partial class frmMain
    {
        private const string REG_SETTINGS = @"Software\PeldeNor\OSS\GridSettings";

        private static string GetSettingsFolder()
        {
            string strFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "PeldeNor", "OSS");
            Directory.CreateDirectory(strFolder);
            return strFolder;
        }

        /// <summary>
        /// Opens the SharePoint list's cube (its measures, dimensions and the table they read) and
        /// fills it with the list's current rows from the statistics database, then shows every
        /// measure against the cube's first hierarchy in the grid and the chart.
        /// </summary>
        public void subLoadDB(string strDBPath, string strCubeFile)
        {
            int l = 0;
            try
            {
                l = 10;
                if (!File.Exists(strDBPath))
                {
                    Interaction.MsgBox("The database does not exists!", MsgBoxStyle.Critical, null);
                    return;
                }
                l = 20;
                if (!File.Exists(strCubeFile))
                {
                    Interaction.MsgBox("The cube file does not exists!", MsgBoxStyle.Critical, null);
                    return;
                }
                l = 30;
                TolapCube1.Active = false;
                TolapCube1.Load(strCubeFile);
                l = 40;
                string strTable = TolapCube1.Table.TableName;
                DataTable myTable = new DataTable(strTable);
                using (OleDbConnection myconnection = new OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + strDBPath))
                {
                    OleDbDataAdapter mydataadapter = new OleDbDataAdapter("SELECT * FROM [" + strTable + "]", myconnection);
                    mydataadapter.Fill(myTable);
                }
                l = 50;
                TolapCube1.DataSource = myTable;
                TolapCube1.Active = true;
                l = 60;
                ShowDefaultView(TolapGrid1);
                ShowDefaultView(TolapChart1);
                l = 70;
                this.Text = "SharePoint List Statistics - " + Path.GetFileNameWithoutExtension(strCubeFile);
            }
            catch (Exception exc)
            {
                Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(exc, l);
                modErrorHandling.subGlobalErrorHandler(Information.Err().Description, Information.Err().Number, Information.Erl(), "fMain.subLoadDB");
                Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }
        }

        /// <summary>The cube's first hierarchy on the rows, every measure shown.</summary>
        private void ShowDefaultView(TCustomOLAPControl objGrid)
        {
            objGrid.BeginUpdate();
            foreach (TDimension oDim in objGrid.Dimensions)
            {
                if (oDim.Hierarchies.Count > 0)
                {
                    objGrid.PivotingLast(oDim.Hierarchies[0], TLayoutArea.laRow);
                    break;
                }
            }
            foreach (TMeasure oMeasure in objGrid.Measures)
                oMeasure.Visible = true;
            objGrid.EndUpdate();
        }

        private void frmMain_Resize(object sender, EventArgs e)
        {
            // The list name takes the status bar's room; nothing to lay out while minimized.
            if (WindowState != FormWindowState.Minimized)
                sbBar1.Width = Math.Max(100, ClientSize.Width - sbBar2.Width - 20);
        }

        /// <summary>The grid's and chart's layouts, as the viewer left them last time.</summary>
        private void OpenUISettings()
        {
            try
            {
                string strGrid = Path.Combine(GetSettingsFolder(), "GridUISettings.uinterface");
                string strChart = Path.Combine(GetSettingsFolder(), "ChartUISettings.uinterface");
                if (File.Exists(strGrid)) TolapGrid1.LoadDockFrom(strGrid);
                if (File.Exists(strChart)) TolapChart1.LoadDockFrom(strChart);
            }
            catch (Exception)
            {
                // a missing or unreadable layout leaves the controls as they are
            }
        }

        private void SaveUISettings()
        {
            try
            {
                TolapGrid1.SaveAsXml(Path.Combine(GetSettingsFolder(), "GridUISettings.uinterface"));
                TolapChart1.SaveAsXml(Path.Combine(GetSettingsFolder(), "ChartUISettings.uinterface"));
            }
            catch (Exception)
            {
            }
        }

        /// <summary>The export settings (author, title) and the tab shown last.</summary>
        private void ReadSettingsFromRegistry()
        {
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(REG_SETTINGS))
            {
                if (key == null) return;
                TolapGrid1.OLAPExport.Options.Author = Convert.ToString(key.GetValue("Author", ""));
                TolapGrid1.OLAPExport.Options.Title = Convert.ToString(key.GetValue("Title", ""));
                int intTab = Convert.ToInt32(key.GetValue("ActiveTab", 0));
                if (intTab >= 0 && intTab < tcOLAP.TabCount) tcOLAP.SelectedIndex = intTab;
            }
        }

        private void SaveSettingsToRegistry()
        {
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(REG_SETTINGS))
            {
                key.SetValue("Author", TolapGrid1.OLAPExport.Options.Author ?? "");
                key.SetValue("Title", TolapGrid1.OLAPExport.Options.Title ?? "");
                key.SetValue("ActiveTab", tcOLAP.SelectedIndex);
            }
        }
    }
}
