using System;
using System.Drawing;
using System.Windows.Forms;

namespace PeldeNor.ExchangeToEml
{
    /// <summary>
    /// The error report window of the Exchange Mailbox to EML Converter (title, build, report).
    /// The report is also written to standard error; with no window of the program open it goes
    /// there only.
    /// </summary>
    public class frmErrorReport : Form
    {
        internal Label lblTitle = new Label { Text = "Exchange Mailbox to EML Converter", Font = new Font("Microsoft Sans Serif", 12f) };
        internal Label lblBuild = new Label();
        internal TextBox txtReport = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical };
        internal Button cmdClose = new Button { Text = "Close" };

        public frmErrorReport()
        {
            lblTitle.SetBounds(12, 12, 460, 24);
            lblBuild.SetBounds(12, 40, 460, 18);
            txtReport.SetBounds(12, 64, 460, 200);
            cmdClose.SetBounds(392, 274, 80, 28);
            cmdClose.Click += (s, e) => Close();
            Controls.AddRange(new Control[] { lblTitle, lblBuild, txtReport, cmdClose });
            ClientSize = new Size(484, 314);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Error Report";
        }

        /// <summary>Shows one report: where it happened and what went wrong.</summary>
        public static void ShowReport(string strSubRoutine, string strDescription)
        {
            string strReport = "Exchange Mailbox to EML Converter: " + Application.ProductVersion + Environment.NewLine +
                "In Function: " + strSubRoutine + Environment.NewLine + "Exception Description: " + strDescription;
            Console.Error.WriteLine(strReport);
            if (Application.OpenForms.Count == 0) return;
            using (frmErrorReport frm = new frmErrorReport())
            {
                frm.lblBuild.Text = "Build " + Application.ProductVersion;
                frm.txtReport.Text = strReport;
                frm.ShowDialog();
            }
        }
    }
}
