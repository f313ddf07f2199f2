using PeldeNor.TeamIssueTrackerHelper;
using Microsoft.SharePoint.Client;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;

namespace PeldeNor.TeamIssueTrackerProcess
{
	/// <summary>
	/// The respond-date and due-date lookups of the background check: open tickets of a list whose
	/// date has passed (or lapses within the team's custom hours) and whose tracking flag is still 1.
	/// </summary>
	internal sealed partial class mMain
	{
		/// <summary>
		/// Open tickets whose ResponseDate is before now (plus the custom hours when the team checks
		/// "about to lapse") with TITResponseDateTracking still 1, keyed by ID; null on an error.
		/// </summary>
		public static Dictionary<string, cDataEmpty> GetTicketsWithRespondDateLapsed(cConfiguredList objConfiguredList)
		{
			DateTime dtLimit = DateAndTime.Now;
			if (mVariables.objTeamSettings.intRespondDateLapseCheck != 0)
			{
				dtLimit = dtLimit.AddHours(mVariables.objTeamSettings.intRespondDateCustomHours);
			}
			return GetOpenTicketsWithDateBefore(objConfiguredList, "ResponseDate", dtLimit, "TITResponseDateTracking", "Process.Main.GetTicketsWithRespondDateLapsed");
		}

		/// <summary>As GetTicketsWithRespondDateLapsed, for DueDate and TITDueDateTracking.</summary>
		public static Dictionary<string, cDataEmpty> GetTicketsWithDueDateLapsed(cConfiguredList objConfiguredList)
		{
			DateTime dtLimit = DateAndTime.Now;
			if (mVariables.objTeamSettings.intDueDateLapseCheck != 0)
			{
				dtLimit = dtLimit.AddHours(mVariables.objTeamSettings.intDueDateCustomHours);
			}
			return GetOpenTicketsWithDateBefore(objConfiguredList, "DueDate", dtLimit, "TITDueDateTracking", "Process.Main.GetTicketsWithDueDateLapsed");
		}

		private static Dictionary<string, cDataEmpty> GetOpenTicketsWithDateBefore(cConfiguredList objConfiguredList, string strDateField, DateTime dtLimit, string strTrackingField, string strRoutine)
		{
			Dictionary<string, cDataEmpty> result = null;
			int intProcessStep = 10;
			ProjectData.ClearProjectError();
			try
			{
				bool booReturnStatus = false;
				if (null == mVariables.objSharePoint)
				{
					mVariables.objSharePoint = new cSharePointConnection();
				}
				intProcessStep = 20;
				Dictionary<string, cDataEmpty> objItemList = new Dictionary<string, cDataEmpty>();
				mVariables.objSelectedConfigureList = objConfiguredList;
				mSharePoint.AssignSharePointPathAndName(mVariables.objSharePoint, mSharePoint.OperationMode.DataUpload);
				intProcessStep = 30;
				List<string> objViewFields = new List<string> { "ID" };
				foreach (cMapping objInnerMapping in mVariables.objSelectedConfigureList.Mappings.dicList.Values)
				{
					objViewFields.Add(objInnerMapping.SharePointField);
				}
				intProcessStep = 40;
				// (not resolved And date set) And date before the limit, then And tracking flag 1.
				string strQuery = "<Query><Where><And><And><And>";
				strQuery += mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", false);
				strQuery += mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName(strDateField), "", "DateTime", "IsNotNull", false);
				strQuery += "</And>";
				strQuery += mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName(strDateField), dtLimit, "<", true);
				strQuery += "</And>";
				strQuery += mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName(strTrackingField), "1", "Boolean", "=", false);
				strQuery += "</And></Where></Query>";
				intProcessStep = 50;
				if (Operators.CompareString(mVariables.objSharePoint.ServerPath, "", false) != 0)
				{
					IEnumerable<ListItem> objItems = mVariables.objSharePoint.GetListItems(objViewFields, strQuery, ref booReturnStatus);
					intProcessStep = 60;
					if (booReturnStatus && objItems != null)
					{
						foreach (ListItem objTicketItem in objItems)
						{
							intProcessStep = 70;
							cDataEmpty objLocalTicket = new cDataEmpty();
							int intLocalTicketID = Conversions.ToInteger(mCommonCodes.fncNZ(objTicketItem.FieldValues["ID"], VariantType.Integer));
							foreach (cMapping objInnerMapping in mVariables.objSelectedConfigureList.Mappings.dicList.Values)
							{
								if (objTicketItem.FieldValues.ContainsKey(objInnerMapping.SharePointField) && !objLocalTicket.dicList.ContainsKey(objInnerMapping.OutlookField))
								{
									objLocalTicket.dicList.Add(objInnerMapping.OutlookField, RuntimeHelpers.GetObjectValue(objTicketItem.FieldValues[objInnerMapping.SharePointField]));
								}
							}
							if (intLocalTicketID > 0 && !objItemList.ContainsKey(Conversions.ToString(intLocalTicketID)))
							{
								objLocalTicket.TicketID = intLocalTicketID;
								objItemList.Add(Conversions.ToString(intLocalTicketID), objLocalTicket);
							}
						}
					}
				}
				result = objItemList;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex, intProcessStep);
				modErrorHandling.subGlobalErrorHandler(Information.Err(), Information.Erl(), strRoutine, "");
				ProjectData.ClearProjectError();
			}
			return result;
		}
	}
}
