namespace PeldeNor.MsgToMbox
{
    /// <summary>
    /// Flags chosen when asking the shell for a file icon; the two values differ only in the lowest
    /// bit.
    /// </summary>
    public enum ShellIconSize : uint
    {
        // Retrieve the large icon.
        LargeIcon = 0x000000100,
        // Retrieve the small icon.
        SmallIcon = 0x000000101
    }

    /// <summary>
    /// Shared settings constants. The flags start false and record whether each PDF option group
    /// has been set up.
    /// </summary>
    public static class mSettings
    {
        /// <summary>
        /// Separators for settings stored as text: "|" between columns, "&gt;" between rows. Values
        /// that contain either character would split wrongly.
        /// </summary>
        public const string COLUMN_SEPARATOR = "|";
        public const string ROW_SEPARATOR = ">";

        // Settings For PDF Watermark
        public static bool blnInitializedPDFWatermark = false;
        public enum enWatermarkType
        {
            None = 0,
            Image = 1,
            Text = 2
        }

        // Settings For PDF Bates Number
        public static bool blnInitializedPDFBates = false;
        /// <summary>
        /// Where the Bates page number is placed; the numbers 0 to 5 run top row then bottom row,
        /// left to right.
        /// </summary>
        public enum enBatesPlacement
        {
            TopLeft = 0,
            TopCenter = 1,
            TopRight = 2,
            BottomLeft = 3,
            BottomCenter = 4,
            BottomRight = 5
        }

        // Settings For PDF Security
        public static bool blnInitializePDFSecurity = false;
    }
}
