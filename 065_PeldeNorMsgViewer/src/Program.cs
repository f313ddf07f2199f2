using System;
using System.Windows.Forms;

// The tests (tests/065_PeldeNorMsgViewer.Tests) use the form's list and listing.
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("065_PeldeNorMsgViewer.Tests")]

namespace PeldeNor.MsgViewer
{
    /// <summary>
    /// The start of the MSG Viewer (its own Main is absent; this is the shortest start that opens the
    /// main form): settings and licence are read as the suite's programs read them.
    /// </summary>
    public static class Program
    {
        [STAThread]
        public static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            StartLikeMain();
            new fMain().ShowDialog();
            mMain.subEnd();
        }

        /// <summary>Settings, the trial marker on first start, the UI settings and the licence.</summary>
        public static void StartLikeMain()
        {
            mFunctions.objGlobalSettings = new cSettings();
            mFunctions.objGlobalSettings.ReadSettings();
            if (mFunctions.objGlobalSettings.strLicenseXML == "")
                mLicense.subMarkItem(false);
            mGlobal.objUISettings = new cUISettings();
            mGlobal.objUISettings.ReadUICommon();
            mLicense.subGetLicense();
        }
    }
}

namespace PeldeNor.MsgViewer.My
{
    /// <summary>The Visual Basic "My" objects the form reads (My.Computer).</summary>
    internal static class MyProject
    {
        public static readonly Microsoft.VisualBasic.Devices.Computer Computer = new Microsoft.VisualBasic.Devices.Computer();
    }
}
