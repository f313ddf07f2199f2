/*
 * Resolves which configured common list the user picked in a site chooser, for a given Outlook
 * folder. The folder's default item type selects one of the list collections held in the shared
 * registry settings object. Each list's display text is then rebuilt and compared with the chosen
 * text, and the matching list's key is returned. The shared objRegistrySettings must be populated
 * before any lookup runs.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;

namespace PeldeNor.SharePointPublisherHelperP
{
    [StandardModule]
    public sealed class mAddin
    {
        public const string CONST_FOLDER_MODE_TAG = "*FOLDER*";

        public const string CONST_COMMON_LIST_MODE_TAG = "*COMMON*";

        /// <summary>
        /// Prefix of the display text that GetKeyFromCommonLists rebuilds and compares with the
        /// selected site text.
        /// </summary>
        public const string CONST_COMMON_LIST = "Common List - ";

        /// <summary>
        /// If this is null when the folder type matches a branch, the dereference throws and the
        /// caller gets null back.
        /// </summary>
        public static cGlobalSettings objRegistrySettings;

        public static string GetKeyFromCommonLists(Microsoft.Office.Interop.Outlook.MAPIFolder objFolder, string strSelectedSite)
        {
            // Starts as null and is only assigned near the end, so an exception returns null while
            // "no match" returns an empty string.
            string GetKeyFromCommonLists = default;
            // Progress marker, raised after each step so the error handler can report how far
            // execution got.
            int lngPos = 10;
            ProjectData.ClearProjectError();

            try
            {
                lngPos = 20;
                cConfiguredLists objConfiguredLists = null;
                lngPos = 30;
                cConfiguredList objCommonList = null;
                lngPos = 40;
                string strKeyFromCommonLists = "";
                lngPos = 50;
                string strVal = "";
                lngPos = 60;
                if (objFolder.DefaultItemType == Microsoft.Office.Interop.Outlook.OlItemType.olMailItem | objFolder.DefaultItemType == Microsoft.Office.Interop.Outlook.OlItemType.olPostItem)
                {
                    lngPos = 70;
                    objConfiguredLists = objRegistrySettings.objConfiguredListsMail;
                    lngPos = 80;
                }
                else if (objFolder.DefaultItemType == Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem)
                {
                    lngPos = 90;
                    objConfiguredLists = objRegistrySettings.objConfiguredListsAppointment;
                    lngPos = 100;
                }
                else if (objFolder.DefaultItemType == Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem)
                {
                    lngPos = 110;
                    objConfiguredLists = objRegistrySettings.objConfiguredListsTask;
                    lngPos = 120;
                }
                else if (objFolder.DefaultItemType == Microsoft.Office.Interop.Outlook.OlItemType.olJournalItem)
                {
                    lngPos = 130;
                    objConfiguredLists = objRegistrySettings.objConfiguredListsJournal;
                    lngPos = 140;
                }
                else if (objFolder.DefaultItemType == Microsoft.Office.Interop.Outlook.OlItemType.olContactItem)
                {
                    lngPos = 150;
                    objConfiguredLists = objRegistrySettings.objConfiguredListsContact;
                    lngPos = 160;
                }

                lngPos = 170;
                // Folders of any other item type leave this null, so the loop is skipped and the
                // result is an empty string.
                if (objConfiguredLists is object)
                {
                    lngPos = 180;
                    foreach (cConfiguredList currentObjCommonList in objConfiguredLists.DicList.Values)
                    {
                        objCommonList = currentObjCommonList;
                        lngPos = 190;
                        // Example: ListName "Docs" and ListSiteURL "S" produce "Common List - Docs
                        // (S)", which must equal strSelectedSite exactly.
                        strVal = mAddin.CONST_COMMON_LIST + objCommonList.ListName + " (" + objCommonList.ListSiteURL + ")";
                        lngPos = 200;
                        // The false argument selects binary comparison, so letter case must match
                        // as well.
                        if (Operators.CompareString(strVal, strSelectedSite, false) == 0)
                        {
                            lngPos = 210;
                            // Only the first list whose text matches is used.
                            strKeyFromCommonLists = Conversions.ToString(mVariables.GetKeyName(objCommonList.ListSiteURL, objCommonList.ListName));
                            lngPos = 220;
                            break;
                        }

                        lngPos = 240;
                    }

                    lngPos = 250;
                }

                lngPos = 260;
                GetKeyFromCommonLists = strKeyFromCommonLists;
                lngPos = 270;
            }
            catch (Exception ex)
            {
                // Passing lngPos makes Erl() return the last position reached, which the global
                // handler then receives.
                ProjectData.SetProjectError(ex, lngPos);
                lngPos = 280;
                modErrorHandling.subGlobalErrorHandler(Information.Err(), Information.Erl(), "Main.GetKeyFromCommonLists", "");
                ProjectData.ClearProjectError();
            }

            return GetKeyFromCommonLists;
        }
    }
}
