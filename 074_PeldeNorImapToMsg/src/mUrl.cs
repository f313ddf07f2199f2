namespace PeldeNor.ImapToMsg
{
    using static mFileHandling;

    /// <summary>
    /// Shortcut methods to the vendor's web pages
    /// </summary>
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public sealed class mUrl
    {
        /// <summary>
        /// Opens the product purchase Url
        /// </summary>
        public static void PurchaseUrl() => ExecuteShell("https://www.vendor.example/imap-to-msg-converter/purchase/");

        /// <summary>
        /// Opens the product KB Url
        /// </summary>
        public static void KnowledgeBaseUrl() => ExecuteShell("https://www.vendor.example/imap-to-msg-converter/kb/");

        /// <summary>
        /// Opens the product Url
        /// </summary>
        public static void ProductUrl() => ExecuteShell("https://www.vendor.example/imap-to-msg-converter/");

        /// <summary>
        /// Opens the company Url
        /// </summary>
        public static void CompanyUrl() => ExecuteShell("https://www.vendor.example/");

        /// <summary>
        /// Opens the download Url
        /// </summary>
        public static void DownloadUrl() => ExecuteShell("https://www.vendor.example/imap-to-msg-converter/download-setup/");

        /// <summary>
        /// Gets the download Url used for download checks
        /// </summary>
        /// <returns></returns>
        public static string GetDownloadUrl() => "https://www.vendor.example/imap-to-msg-converter/download-setup/";
    }
}
