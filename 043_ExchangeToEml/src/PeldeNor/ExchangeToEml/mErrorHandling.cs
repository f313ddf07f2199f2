/*
 * Holds static error state shared across the program: a message string, an untyped object and one
 * error report form.
 */
using Microsoft.VisualBasic;
using System.Windows.Forms;


namespace PeldeNor.ExchangeToEml
{
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public sealed class mErrorHandling
    {
        public static string strErrorMessage;
        private static object oUa;

        /// <summary>
        /// This one form instance is built when the class is first used and is then shared by all
        /// callers.
        /// </summary>
        private static frmErrorReport fErrorReport = new frmErrorReport();
    }
}
