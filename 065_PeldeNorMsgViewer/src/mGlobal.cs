using Microsoft.Win32;

namespace PeldeNor.MsgViewer
{
    /// <summary>Process-wide values of the MSG Viewer: the work fProgress runs, its output, the UI settings.</summary>
    public static class mGlobal
    {
        public enum eBatchMode
        {
            eBatchEmailsToEml = 1,
            eBatchEmailsToMhtml = 2,
            eBatchEmailsToHtml = 3
        }

        public static eBatchMode WorkMode;
        /// <summary>The file a single export writes, and the folder of a batch export.</summary>
        public static string strOutputEmailPdfFile = "";
        public static string strPdfDestinationFolder = "";
        public static cUISettings objUISettings = new cUISettings();
    }

    /// <summary>The viewer's last folders, kept in HKCU\Software\PeldeNor\MSGVW\UISettings.</summary>
    public class cUISettings
    {
        private const string KEY = @"Software\PeldeNor\MSGVW\UISettings";
        public string strDestinationFolder = "";
        public string strMsgFolder = "";

        public void ReadUICommon()
        {
            using (RegistryKey k = Registry.CurrentUser.OpenSubKey(KEY))
            {
                if (k == null) return;
                strDestinationFolder = (string)k.GetValue("strDestinationFolder", "");
                strMsgFolder = (string)k.GetValue("strMsgFolder", "");
            }
        }

        public void SaveUICommon()
        {
            using (RegistryKey k = Registry.CurrentUser.CreateSubKey(KEY))
            {
                k.SetValue("strDestinationFolder", strDestinationFolder ?? "");
                k.SetValue("strMsgFolder", strMsgFolder ?? "");
            }
        }
    }
}
