using System;
using System.Diagnostics;

namespace PeldeNor.ExchangeToEml
{
    /// <summary>
    /// Shell helper of the Exchange Mailbox to EML Converter: opens a file or a link with the
    /// program the system registers for it.
    /// </summary>
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public sealed class mFileHandling
    {
        /// <summary>
        /// Starts the file or link with the given parameters; a failure is shown in the error
        /// report window rather than raised.
        /// </summary>
        public static void ExecuteShell(string strFileorURL, string strParameters = "")
        {
            try
            {
                Process.Start(strFileorURL, strParameters);
            }
            catch (Exception ex)
            {
                frmErrorReport.ShowReport("mFileHandling.ExecuteShell", ex.Message);
            }
        }
    }
}
