/*
 * Opens the product's fixed web pages by passing each address to mFileHandling.ExecuteShell.
 * GetDownloadUrl returns the download address as text without opening anything. That address
 * repeats the one DownloadUrl opens, so a change to one should be made to both.
 */
using GemBox.Email.Imap;
using System.Windows.Forms;

namespace PeldeNor.MsgToMbox
{
    public static class mUrl
    {
        public static void PurchaseUrl()
        {
            mFileHandling.ExecuteShell("https://www.vendor.example/msg-to-mbox-converter/purchase/");
        }

        public static void KnowledgeBaseUrl()
        {
            mFileHandling.ExecuteShell("https://www.vendor.example/msg-to-mbox-converter/kb/");
        }

        public static void ProductUrl()
        {
            mFileHandling.ExecuteShell("https://www.vendor.example/msg-to-mbox-converter/");
        }

        public static void CompanyUrl()
        {
            mFileHandling.ExecuteShell("https://www.vendor.example/");
        }

        public static void DownloadUrl()
        {
            mFileHandling.ExecuteShell("https://www.vendor.example/msg-to-mbox-converter/download-setup/");
        }

        /// <summary>
        /// Lets callers show or use the download address without launching a browser.
        /// </summary>
        public static string GetDownloadUrl()
        {
            string GetDownloadUrlRet = default;
            GetDownloadUrlRet = "https://www.vendor.example/msg-to-mbox-converter/download-setup/";
            return GetDownloadUrlRet;
        }
    }
}
