namespace PeldeNor.OLAP.SharePoint.Statistics
{
    using System;
    using System.Windows.Forms;

    /// <summary>Start of the statistics viewer: the main form reads the command line
    /// (cubeFile|dbPath) in its Load.</summary>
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
