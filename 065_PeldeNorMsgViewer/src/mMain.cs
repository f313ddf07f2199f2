using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace PeldeNor.MsgViewer
{
    /// <summary>
    /// The MSG Viewer's shared state and export work: the checked files (colItems), the progress
    /// window, the one-message MBOX writer and the batch exports fProgress runs.
    /// </summary>
    public static class mMain
    {
        /// <summary>The checked .msg files (key: path; value: the name shown).</summary>
        public static Dictionary<string, string> colItems = new Dictionary<string, string>();
        public static fProgress frmOutlookAlert = null;

        /// <summary>Writes a one-message MBOX from a temp MSG file, then deletes that file.</summary>
        public static void SaveToMboxFromMsgFile(string TmpMsgFile, string MboxFile)
        {
            try
            {
                GemBox.Email.MailMessage objEmail = GemBox.Email.MailMessage.Load(TmpMsgFile);
                if (objEmail != null)
                {
                    GemBox.Email.MailMessageCollection objMessageList = new GemBox.Email.MailMessageCollection();
                    objMessageList.Add(objEmail);
                    objMessageList.Save(MboxFile);
                }
                try { File.Delete(TmpMsgFile); } catch { }
            }
            catch (Exception ex)
            {
                mErrorHandling.subGlobalErrorHandler(ex.Message, 5, 0, "mMain.SaveToMboxFromMsgFile");
            }
        }

        /// <summary>
        /// Saves each file of colItems, opened through Redemption, in the format of the work mode
        /// (EML 1024, MHTML 1032, HTML 5) into strPdfDestinationFolder; returns the number saved.
        /// </summary>
        public static int ProcesEmailsToFiles(BackgroundWorker BackgroundWorker1, DoWorkEventArgs e)
        {
            int intDone = 0;
            string strExt; int intType;
            switch (mGlobal.WorkMode)
            {
                case mGlobal.eBatchMode.eBatchEmailsToMhtml: strExt = ".mhtml"; intType = 1032; break;
                case mGlobal.eBatchMode.eBatchEmailsToHtml: strExt = ".html"; intType = 5; break;
                default: strExt = ".eml"; intType = 1024; break;
            }
            try
            {
                if (mRedemption.objRdoSession == null) mRedemption.StartRdoSession();
                foreach (string strMsgFile in colItems.Keys)
                {
                    if (BackgroundWorker1.CancellationPending) { e.Cancel = true; break; }
                    BackgroundWorker1.ReportProgress(intDone + 1, "Emails : " + (intDone + 1) + " of " + colItems.Count);
                    Redemption.RDOMail objMail = ((Redemption.RDOSession)mRedemption.objRdoSession).GetMessageFromMsgFile(strMsgFile);
                    if (mOutlookCode.IsSupportedMessageClass(objMail.MessageClass))
                    {
                        string strName = mFileHandling.GetValidWindowsFileName(Path.GetFileNameWithoutExtension(strMsgFile));
                        objMail.SaveAs(Path.Combine(mGlobal.strPdfDestinationFolder, strName + strExt), intType);
                        intDone++;
                    }
                }
            }
            catch (Exception ex)
            {
                mErrorHandling.subGlobalErrorHandler(ex.Message, 5, 0, "mMain.ProcesEmailsToFiles");
            }
            return intDone;
        }

        public static void subEnd()
        {
            try { Directory.Delete(Path.Combine(Path.GetTempPath(), "PeldeNor-MSGVW"), true); } catch { }
            colItems.Clear();
        }
    }
}
