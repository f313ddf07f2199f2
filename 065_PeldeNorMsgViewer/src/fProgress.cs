using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace PeldeNor.MsgViewer
{
    /// <summary>The MSG Viewer's progress window: runs the batch export of mMain on a background worker.</summary>
    public class fProgress : Form
    {
        private readonly Label lblStatus = new Label { Location = new Point(12, 12), Size = new Size(420, 20) };
        private readonly ProgressBar pb = new ProgressBar { Location = new Point(12, 38), Size = new Size(420, 20) };
        private readonly Button cmdCancel = new Button { Location = new Point(342, 68), Size = new Size(90, 26), Text = "Cancel" };
        private readonly BackgroundWorker BackgroundWorker1 = new BackgroundWorker { WorkerReportsProgress = true, WorkerSupportsCancellation = true };
        /// <summary>The number of files the last run saved.</summary>
        public int intSaved;

        public fProgress()
        {
            Text = "Progress Status";
            ClientSize = new Size(444, 104);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            Controls.AddRange(new Control[] { lblStatus, pb, cmdCancel });
            cmdCancel.Click += (s, e) => { BackgroundWorker1.CancelAsync(); Close(); };
            Load += (s, e) => BackgroundWorker1.RunWorkerAsync();
            BackgroundWorker1.DoWork += (s, e) => intSaved = mMain.ProcesEmailsToFiles(BackgroundWorker1, e);
            BackgroundWorker1.ProgressChanged += (s, e) =>
            {
                pb.Maximum = Math.Max(mMain.colItems.Count, e.ProgressPercentage);
                pb.Value = e.ProgressPercentage;
                lblStatus.Text = Convert.ToString(e.UserState);
            };
            BackgroundWorker1.RunWorkerCompleted += (s, e) => { DialogResult = DialogResult.OK; Close(); };
        }
    }
}
