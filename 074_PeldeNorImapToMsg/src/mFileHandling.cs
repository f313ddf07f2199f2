using System.Diagnostics;
using Microsoft.VisualBasic.CompilerServices;
using static PeldeNor.ImapToMsg.mErrorHandling;

namespace PeldeNor.ImapToMsg
{
    /// <summary>
    /// File and shell helpers of the IMAP to MSG Converter.
    /// </summary>
    [StandardModule]
    public sealed class mFileHandling
    {
        /// <summary>
        /// Opens a file or web address with the program the desktop associates with it (a URL in
        /// the default browser). A failure goes to the error report.
        /// </summary>
        public static void ExecuteShell(string strFileorURL, string strParameters = "")
        {
            try
            {
                Process.Start(strFileorURL, strParameters);
            }
            catch (System.Exception ex)
            {
                subGlobalErrorHandler(ex.Message, ex.HResult, 0, "mFileHandling.ExecuteShell");
            }
        }
    }
}
