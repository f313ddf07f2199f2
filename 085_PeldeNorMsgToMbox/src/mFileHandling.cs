using System.Diagnostics;

namespace PeldeNor.MsgToMbox
{
    /// <summary>The file helper the MSG to MBOX Converter's utilities call: opening a file or page.</summary>
    public static class mFileHandling
    {
        /// <summary>Opens a file or web address with the program the system associates with it.</summary>
        public static void ExecuteShell(string strFileorURL)
        {
            try
            {
                Process.Start(new ProcessStartInfo(strFileorURL) { UseShellExecute = true });
            }
            catch (System.Exception ex)
            {
                mErrorHandling.subGlobalErrorHandler(ex.Message, 5, 0, "mFileHandling.ExecuteShell");
            }
        }
    }
}
