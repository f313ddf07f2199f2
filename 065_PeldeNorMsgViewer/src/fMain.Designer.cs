using System.Drawing;
using System.Windows.Forms;

namespace PeldeNor.MsgViewer
{
    // The MSG Viewer's main window (its designer file is absent): the list of .msg files of a
    // folder, a text preview, and the two export menus whose handlers fMain.cs holds.
    public partial class fMain
    {
        internal ListView lvEmails;
        internal FolderBrowserDialog FBD;
        internal SaveFileDialog SaveFileDialog1;
        internal TextBox txtPreview;
        internal Button cmdOpenFolder, cbSaveEmail, cbSaveFolder;
        internal ContextMenuStrip cmsEmail, cmsFolder;
        internal ToolStripMenuItem ToolStripMenuItem13, ToolStripMenuItem14, ToolStripMenuItem15, ToolStripMenuItem16, ToolStripMenuItem17, ToolStripMenuItem18, ToolStripMenuItem19;
        internal ToolStripMenuItem ToolStripMenuItem6, ToolStripMenuItem7, ToolStripMenuItem9;

        private void InitializeComponent()
        {
            lvEmails = new ListView { Location = new Point(12, 44), Size = new Size(560, 220), View = View.Details, CheckBoxes = true, FullRowSelect = true, HideSelection = false, MultiSelect = false };
            lvEmails.Columns.Add("Col_Subject", "Subject", 260);
            lvEmails.Columns.Add("Col_From", "From", 150);
            lvEmails.Columns.Add("Col_Received", "Received", 140);
            txtPreview = new TextBox { Location = new Point(12, 272), Size = new Size(560, 180), Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical };
            FBD = new FolderBrowserDialog();
            SaveFileDialog1 = new SaveFileDialog();
            cmdOpenFolder = new Button { Location = new Point(12, 10), Size = new Size(150, 26), Text = "Open MSG Folder..." };
            cbSaveEmail = new Button { Location = new Point(300, 10), Size = new Size(130, 26), Text = "Export to File ..." };
            cbSaveFolder = new Button { Location = new Point(436, 10), Size = new Size(136, 26), Text = "Export to Files ..." };

            ToolStripMenuItem13 = new ToolStripMenuItem("As Outlook Message Format (MSG)");
            ToolStripMenuItem14 = new ToolStripMenuItem("As Electronic Mail Format (EML)");
            ToolStripMenuItem15 = new ToolStripMenuItem("As MIME HTML Format (MHTML)");
            ToolStripMenuItem16 = new ToolStripMenuItem("As Web Document (HTML)");
            ToolStripMenuItem17 = new ToolStripMenuItem("As Rich Text Format (RTF)");
            ToolStripMenuItem18 = new ToolStripMenuItem("As Plain Text Format (TXT)");
            ToolStripMenuItem19 = new ToolStripMenuItem("As MBOX Format (MBOX)");
            cmsEmail = new ContextMenuStrip();
            cmsEmail.Items.AddRange(new ToolStripItem[] { ToolStripMenuItem13, ToolStripMenuItem14, ToolStripMenuItem15, ToolStripMenuItem16, ToolStripMenuItem17, ToolStripMenuItem18, new ToolStripSeparator(), ToolStripMenuItem19 });
            ToolStripMenuItem6 = new ToolStripMenuItem("As Electronic Mail Format (EML)");
            ToolStripMenuItem7 = new ToolStripMenuItem("As MIME HTML Format (MHTML)");
            ToolStripMenuItem9 = new ToolStripMenuItem("As Web Document (HTML)");
            cmsFolder = new ContextMenuStrip();
            cmsFolder.Items.AddRange(new ToolStripItem[] { ToolStripMenuItem6, ToolStripMenuItem7, ToolStripMenuItem9 });

            ToolStripMenuItem13.Click += ToolStripMenuItem13_Click;
            ToolStripMenuItem14.Click += ToolStripMenuItem14_Click;
            ToolStripMenuItem15.Click += ToolStripMenuItem15_Click;
            ToolStripMenuItem16.Click += ToolStripMenuItem16_Click;
            ToolStripMenuItem17.Click += ToolStripMenuItem17_Click;
            ToolStripMenuItem18.Click += ToolStripMenuItem18_Click;
            ToolStripMenuItem19.Click += ToolStripMenuItem19_Click;
            ToolStripMenuItem6.Click += ToolStripMenuItem6_Click;
            ToolStripMenuItem7.Click += ToolStripMenuItem7_Click;
            ToolStripMenuItem9.Click += ToolStripMenuItem9_Click;
            cmdOpenFolder.Click += cmdOpenFolder_Click;
            cbSaveEmail.Click += (s, e) => cmsEmail.Show(cbSaveEmail, new Point(0, cbSaveEmail.Height));
            cbSaveFolder.Click += (s, e) => cmsFolder.Show(cbSaveFolder, new Point(0, cbSaveFolder.Height));
            lvEmails.SelectedIndexChanged += lvEmails_SelectedIndexChanged;

            Text = "PeldeNor MSG Viewer";
            ClientSize = new Size(584, 464);
            StartPosition = FormStartPosition.CenterScreen;
            Controls.AddRange(new Control[] { cmdOpenFolder, cbSaveEmail, cbSaveFolder, lvEmails, txtPreview });
        }
    }
}
