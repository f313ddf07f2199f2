namespace PeldeNor.TeamIssueTrackerOLAPStatistics
{
    using System;
    using System.Windows.Forms;

    /// <summary>Start of the statistics viewer that the OLAP manager (051) starts with
    /// "outlookVersion||mdbPath"; the main form reads the command line in its Load.</summary>
    internal static class Program
    {
        [STAThread]
        private static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new frmMain());
        }
    }
}
