/*
 * Holds shared static error state: a public message string and one error report form, created when
 * the module is first used.
 */
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace PeldeNor.ImapToMsg
{
    [StandardModule]
    public sealed partial class mErrorHandling
    {
        
        
        public static string strErrorMessage;
        
        private static object oua;
        
        /// <summary>
        /// Static, so every caller shares this single form instance.
        /// </summary>
        private static frmErrorReport fErrorReport = new frmErrorReport();
    }
}
