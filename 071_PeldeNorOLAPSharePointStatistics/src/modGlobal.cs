// The statistics viewer's shared helpers: the OLAP library's (035) versions, by reference.
extern alias olaphelper;

namespace PeldeNor.OLAP.SharePoint.Statistics
{
    using Microsoft.VisualBasic;

    internal static class modGlobal
    {
        /// <summary>A null or DBNull value as the empty value of its type (035's fNZ).</summary>
        public static object fNZ(object varValue, VariantType intDataType = VariantType.Char, bool dbFormat = false)
        {
            return olaphelper::PeldeNor.OLAP.Helper.mFileHandling.fNZ(varValue, intDataType, dbFormat);
        }
    }

    internal static class modErrorHandling
    {
        public static string fncAppVersion()
        {
            return typeof(modErrorHandling).Assembly.GetName().Version.ToString();
        }

        /// <summary>The caller has loaded the error into Err (SetProjectError); the OLAP library's
        /// handler builds the report from it and shows the error report dialog.</summary>
        public static void subGlobalErrorHandler(string strDescription, int intNumber, int intErrorLine, string strSubRoutine)
        {
            olaphelper::PeldeNor.OLAP.Helper.modErrorHandling.subGlobalErrorHandler(Information.Err(), intErrorLine, strSubRoutine, strDescription + " (" + intNumber + ")");
        }
    }
}
