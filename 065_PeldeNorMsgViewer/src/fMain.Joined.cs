using System;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace PeldeNor.MsgViewer
{
    // The members of the MSG Viewer's main form that fMain.cs calls and that were found nowhere:
    // the constructor, the folder listing and selection, the save prompt, the MSG and HTML exports.
    public partial class fMain
    {
        /// <summary>The .msg file selected in the list, opened through Redemption.</summary>
        private object objSelectedEmail;

        public fMain()
        {
            InitializeComponent();
            Text = "PeldeNor MSG Viewer (" + mFunctions.fncAppVersion() + ") " + (mLicense.blnRegistered ? "REGISTERED EDITION" : "FREE EDITION (" + mLicense.PremiumCaption() + ")");
        }

        private void cmdOpenFolder_Click(object sender, EventArgs e)
        {
            if (Directory.Exists(mGlobal.objUISettings.strMsgFolder)) FBD.SelectedPath = mGlobal.objUISettings.strMsgFolder;
            FBD.Description = "Choose a folder that holds MSG files.";
            if (FBD.ShowDialog() == DialogResult.OK)
            {
                mGlobal.objUISettings.strMsgFolder = FBD.SelectedPath;
                mGlobal.objUISettings.SaveUICommon();
                ListEmailsInLV(FBD.SelectedPath);
            }
        }

        /// <summary>Lists the .msg files of a folder (subject, sender, date), each checked.</summary>
        internal void ListEmailsInLV(string strFolder)
        {
            try
            {
                lvEmails.Items.Clear();
                if (mRedemption.objRdoSession == null) mRedemption.StartRdoSession();
                foreach (string strFile in Directory.GetFiles(strFolder, "*.msg"))
                {
                    Redemption.RDOMail objMail = ((Redemption.RDOSession)mRedemption.objRdoSession).GetMessageFromMsgFile(strFile);
                    ListViewItem itm = new ListViewItem(new[] { objMail.Subject, objMail.SenderName, Convert.ToString(objMail.ReceivedTime) });
                    itm.Name = strFile;
                    itm.Tag = Path.GetFileNameWithoutExtension(strFile);
                    itm.Checked = true;
                    lvEmails.Items.Add(itm);
                }
            }
            catch (Exception ex)
            {
                mErrorHandling.subGlobalErrorHandler(ex.Message, 5, 0, "fMain.ListEmailsInLV");
            }
        }

        private void lvEmails_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (lvEmails.SelectedItems.Count != 1) return;
            try
            {
                Redemption.RDOMail objMail = ((Redemption.RDOSession)mRedemption.objRdoSession).GetMessageFromMsgFile(lvEmails.SelectedItems[0].Name);
                objSelectedEmail = objMail;
                txtPreview.Text = "From: " + objMail.SenderName + " <" + objMail.SenderEmailAddress + ">\r\nTo: " + objMail.To +
                                  "\r\nSubject: " + objMail.Subject + "\r\n\r\n" + objMail.Body;
            }
            catch (Exception ex)
            {
                mErrorHandling.subGlobalErrorHandler(ex.Message, 5, 0, "fMain.lvEmails_SelectedIndexChanged");
            }
        }

        /// <summary>Asks where to save one email; "" when cancelled.</summary>
        private string AskForFilePathToSave(string strFilter, string strName)
        {
            if (Directory.Exists(mGlobal.objUISettings.strDestinationFolder)) SaveFileDialog1.InitialDirectory = mGlobal.objUISettings.strDestinationFolder;
            SaveFileDialog1.Filter = strFilter;
            SaveFileDialog1.FileName = mFileHandling.GetValidWindowsFileName(strName ?? "");
            if (SaveFileDialog1.ShowDialog(this) != DialogResult.OK) return "";
            mGlobal.objUISettings.strDestinationFolder = Path.GetDirectoryName(SaveFileDialog1.FileName);
            mGlobal.objUISettings.SaveUICommon();
            return SaveFileDialog1.FileName;
        }

        private void ToolStripMenuItem13_Click(object sender, EventArgs e)
        {
            SaveEmailToMsg(objSelectedEmail);
        }

        /// <summary>The checked emails as HTML files in a chosen folder, through fProgress (as the EML and MHTML exports).</summary>
        private void subSaveEmailsToHtmls()
        {
            try
            {
                if (mLicense.CheckLicenseRequirement()) return;
                mMain.colItems.Clear();
                if (lvEmails.CheckedItems.Count == 0) return;
                if (Directory.Exists(mGlobal.objUISettings.strDestinationFolder)) FBD.SelectedPath = mGlobal.objUISettings.strDestinationFolder;
                FBD.ShowNewFolderButton = true;
                FBD.Description = "Choose a destination folder from your disk where the HTML files would be saved.";
                if (FBD.ShowDialog() != DialogResult.OK) return;
                mGlobal.strPdfDestinationFolder = FBD.SelectedPath;
                mGlobal.objUISettings.strDestinationFolder = FBD.SelectedPath;
                mGlobal.objUISettings.SaveUICommon();
                mGlobal.WorkMode = mGlobal.eBatchMode.eBatchEmailsToHtml;
                foreach (ListViewItem lviItem in lvEmails.CheckedItems) mMain.colItems.Add(lviItem.Name, Convert.ToString(lviItem.Tag));
                if (mMain.colItems.Count > 0)
                {
                    Hide();
                    mMain.frmOutlookAlert = new fProgress();
                    mMain.frmOutlookAlert.ShowDialog(this);
                    Show();
                }
            }
            catch (Exception ex)
            {
                mErrorHandling.subGlobalErrorHandler(ex.Message, 5, 0, "fMain.subSaveEmailsToHtmls");
            }
        }
    }
}
