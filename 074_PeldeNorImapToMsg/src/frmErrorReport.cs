using System.Drawing;
using System.Windows.Forms;

namespace PeldeNor.ImapToMsg
{
    /// <summary>
    /// The error report window: the report text (read-only, to copy) and the build, closed with
    /// Close.
    /// </summary>
    public class frmErrorReport : Form
    {
        public Label lblTitle = new Label();
        public TextBox txtReport = new TextBox();
        public Label lblBuild = new Label();
        internal Button cmdCancel = new Button();

        public frmErrorReport()
        {
            Text = "Error Report - IMAP to MSG Converter";
            ClientSize = new Size(480, 300);
            StartPosition = FormStartPosition.CenterScreen;
            lblTitle.SetBounds(12, 10, 456, 20);
            lblTitle.Text = "An unexpected error occurred. The details below help to find its cause.";
            txtReport.SetBounds(12, 36, 456, 200);
            txtReport.Multiline = true;
            txtReport.ReadOnly = true;
            txtReport.ScrollBars = ScrollBars.Vertical;
            lblBuild.SetBounds(12, 244, 300, 20);
            cmdCancel.SetBounds(388, 262, 80, 28);
            cmdCancel.Text = "Close";
            cmdCancel.Click += (s, e) => Close();
            CancelButton = cmdCancel;
            Controls.AddRange(new Control[] { lblTitle, txtReport, lblBuild, cmdCancel });
        }
    }
}
