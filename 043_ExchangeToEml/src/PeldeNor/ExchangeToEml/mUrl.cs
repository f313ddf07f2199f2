/*
 * Opens fixed product web pages by passing each address to mFileHandling.ExecuteShell, while
 * GetDownloadUrl returns its address as a string without opening anything.
 */
using Microsoft.VisualBasic;

namespace PeldeNor.ExchangeToEml
{
    public sealed class mUrl
    {
        public static void PurchaseUrl()
        {
            // This method adds no error handling of its own, so any failure comes from
            // ExecuteShell.
            mFileHandling.ExecuteShell("https://www.vendor-site.example/exchange-mailbox-to-eml-converter/purchase/");
        }

        public static void KnowledgeBaseUrl()
        {
            mFileHandling.ExecuteShell("https://www.vendor-site.example/exchange-mailbox-to-eml-converter/kb/");
        }

        public static void ProductUrl()
        {
            mFileHandling.ExecuteShell("https://www.vendor-site.example/exchange-mailbox-to-eml-converter/");
        }

        public static void CompanyUrl()
        {
            mFileHandling.ExecuteShell("https://www.vendor-site.example/");
        }

        public static void DownloadUrl()
        {
            // This is the same address that GetDownloadUrl returns.
            mFileHandling.ExecuteShell("https://www.vendor-site.example/exchange-mailbox-to-eml-converter/download-setup/");
        }

        /// <summary>
        /// The address is repeated in DownloadUrl, so a change to one must be made in both.
        /// </summary>
        public static string GetDownloadUrl()
        {
            return "https://www.vendor-site.example/exchange-mailbox-to-eml-converter/download-setup/";
        }
    }
}
