using System;
using System.Windows.Forms;

namespace PeldeNor.ImapToMsg
{
    public sealed partial class mErrorHandling
    {
        /// <summary>
        /// Builds the error report (program, version, line, routine, number, description, OS) into
        /// strErrorMessage and shows it in the shared report window. With no window of the program
        /// open (a run without its screens) it goes to standard error only. Errors inside the
        /// handler are swallowed, never raised.
        /// </summary>
        public static void subGlobalErrorHandler(string strErrorDescription, long intErrorNumber, int intErrorLine, string strSubRoutine)
        {
            try
            {
                strErrorMessage = "IMAP to MSG Converter: " + Application.ProductVersion + Environment.NewLine
                    + "At Line: " + intErrorLine + Environment.NewLine
                    + "In Function: " + strSubRoutine + Environment.NewLine
                    + "Exception Number: " + intErrorNumber + Environment.NewLine
                    + "Exception Description: " + strErrorDescription + Environment.NewLine
                    + "OS:" + Environment.OSVersion.ToString() + Environment.NewLine;
                Console.Error.WriteLine(strErrorMessage);
                if (Application.OpenForms.Count > 0)
                {
                    if (fErrorReport.IsDisposed) fErrorReport = new frmErrorReport();
                    fErrorReport.txtReport.Text = strErrorMessage;
                    fErrorReport.lblBuild.Text = "Build: " + Application.ProductVersion;
                    fErrorReport.ShowDialog();
                }
            }
            catch (Exception)
            {
            }
        }
    }
}
