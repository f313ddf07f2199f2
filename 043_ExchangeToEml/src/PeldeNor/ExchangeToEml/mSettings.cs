/*
 * Holds shared separator constants, static flags and option enums, with the account separators
 * doubling the plain row and column separators.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PeldeNor.ExchangeToEml
{
    public sealed class mSettings
    {
        public const string COLUMN_SEPARATOR = "|";
        public const string ROW_SEPARATOR = ">";
        public const string COLUMN_SEPARATOR_ACCOUNT = "||";
        public const string ROW_SEPARATOR_ACCOUNT = ">>";
        /// <summary>
        /// These static flags are shared across the process and start out false until something
        /// sets them.
        /// </summary>
        public static bool blnInitializedPDFWatermark;
        public static bool blnInitializedPDFBates;
        public static bool blnInitializePDFSecurity;

        /// <summary>
        /// Marks whether a watermark is absent, image-based or text-based.
        /// </summary>
        public enum enWatermarkType
        {
            None = 0,
            Image = 1,
            Text = 2
        }

   
        /// <summary>
        /// Numbers the six Bates positions from 0 to 5, the top row before the bottom row, each
        /// left to right.
        /// </summary>
        public enum enBatesPlacement : int
        {
            TopLeft = 0,
            TopCenter = 1,
            TopRight = 2,
            BottomLeft = 3,
            BottomCenter = 4,
            BottomRight = 5
        }
    }
}
