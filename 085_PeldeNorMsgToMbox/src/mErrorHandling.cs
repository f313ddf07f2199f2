using Microsoft.VisualBasic;

namespace PeldeNor.MsgToMbox
{
    /// <summary>
    /// The error report of the MSG to MBOX Converter's utilities: the routine, line and error, shown
    /// in a message box and kept in strLastErrorReport.
    /// </summary>
    public static class mErrorHandling
    {
        /// <summary>The last report, for whoever started the work.</summary>
        public static string strLastErrorReport = "";

        public static void subGlobalErrorHandler(string strErrorDescription, long intErrorNumber, int intErrorLine, string strSubRoutine)
        {
            strLastErrorReport = "MSG to MBOX Converter\r\nAt Line: " + intErrorLine + "\r\nIn Function: " + strSubRoutine +
                                 "\r\nException Number: " + intErrorNumber + "\r\nException Description: " + strErrorDescription + "\r\n";
            Interaction.MsgBox(strLastErrorReport, MsgBoxStyle.Critical, "MSG to MBOX Converter - Error");
        }
    }
}
