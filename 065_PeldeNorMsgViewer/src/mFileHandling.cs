using System;
using System.IO;
using System.Text;

namespace PeldeNor.MsgViewer
{
    /// <summary>The MSG Viewer's path helpers (after the suite's mFileHandling).</summary>
    public static class mFileHandling
    {
        /// <summary>"C:\Out\a.pdf" gives "C:\Out\a".</summary>
        public static string GetFilePathWithoutExtension(string strPath)
        {
            string strExt = Path.GetExtension(strPath);
            return strExt.Length > 0 ? strPath.Substring(0, strPath.Length - strExt.Length) : strPath;
        }

        /// <summary>A path cut to 250 characters, so that an extension still fits under the system's limit.</summary>
        public static string GetFileName250characters(string strPath)
        {
            return strPath.Length > 250 ? strPath.Substring(0, 250) : strPath;
        }

        public static string fncClearEndSlash(string strPath)
        {
            return strPath.EndsWith("\\") || strPath.EndsWith("/") ? strPath.Substring(0, strPath.Length - 1) : strPath;
        }

        /// <summary>A path of that name in the viewer's temp folder, which the end of the run removes.</summary>
        public static string GetTempFile(string strName)
        {
            string strFolder = Path.Combine(Path.GetTempPath(), "PeldeNor-MSGVW");
            Directory.CreateDirectory(strFolder);
            return Path.Combine(strFolder, strName);
        }

        public static string GenerateRandomString(ref int intLength)
        {
            const string strChars = "abcdefghijklmnopqrstuvwxyz0123456789";
            Random r = new Random(Guid.NewGuid().GetHashCode());
            StringBuilder sb = new StringBuilder(intLength);
            for (int i = 0; i < intLength; i++) sb.Append(strChars[r.Next(strChars.Length)]);
            return sb.ToString();
        }

        /// <summary>The file name itself valid on disk: characters Windows forbids are removed.</summary>
        public static string GetValidWindowsFileName(string strName)
        {
            foreach (char c in "\\/:*?\"<>|\t") strName = strName.Replace(c.ToString(), "");
            return strName.Trim() == "" ? "Untitled" : strName;
        }
    }

    /// <summary>Which Outlook item classes the viewer exports.</summary>
    public static class mOutlookCode
    {
        /// <summary>Mail, posts, reports, meetings, tasks, contacts, appointments and journal items.</summary>
        public static bool IsSupportedMessageClass(string strMessageClass)
        {
            string s = (strMessageClass ?? "").ToUpperInvariant();
            foreach (string p in new[] { "IPM.NOTE", "IPM.POST", "IPM.SCHEDULE.MEETING", "IPM.TASK", "IPM.CONTACT", "IPM.APPOINTMENT", "IPM.ACTIVITY" })
                if (s == p || s.StartsWith(p + ".")) return true;
            return s == "IPM" || s.StartsWith("REPORT.IPM");
        }

        /// <summary>Items with a mail form (MBOX and PDF exports): mail, posts and reports.</summary>
        public static bool IsSupportedMessageClassForPdfExport(string strMessageClass)
        {
            string s = (strMessageClass ?? "").ToUpperInvariant();
            return s == "IPM" || s == "IPM.NOTE" || s.StartsWith("IPM.NOTE.") || s == "IPM.POST" || s.StartsWith("REPORT.IPM");
        }
    }
}
