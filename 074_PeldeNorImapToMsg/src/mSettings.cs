namespace PeldeNor.ImapToMsg
{
    /// <summary>
    /// Common variables
    /// </summary>
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public sealed class mSettings
    {
        /// <summary>
        /// Seperates fields when inputting a string
        /// </summary>
        public const string COLUMN_SEPARATOR = "|";

        /// <summary>
        /// Seperates rows when inputting a string
        /// </summary>
        public const string ROW_SEPARATOR = ">";

        /// <summary>
        /// Seperates fields when inputting a string specifically for the IMAP account
        /// </summary>
        public const string COLUMN_SEPARATOR_ACCOUNT = "||";

        /// <summary>
        /// Seperates rows when inputting a string specifically for the IMAP account
        /// </summary>
        public const string ROW_SEPARATOR_ACCOUNT = ">>";

        // PDF watermark
        public static bool blnInitializedPDFWatermark = false;
        // PDF Bates stamp
        public static bool blnInitializedPDFBates = false;
        /// <summary>
        /// Unlike the two flags above, this one has no comment; like them, it starts false and is
        /// shared across the whole program.
        /// </summary>
        public static bool blnInitializePDFSecurity = false;
    }
}
