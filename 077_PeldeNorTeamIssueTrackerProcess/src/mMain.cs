/*
 * Runs a command-line batch pass over each configured SharePoint ticket list. It finds tickets
 * that have breached a service-level time or passed their response or due date, calls the
 * mNotifications senders for them, and then resets a per-ticket tracking flag. Main proceeds only
 * for one exact argument; it loads language phrases, user settings and team settings, then runs
 * four checks in a fixed order. Each check walks the configured lists and fetches matching tickets
 * as cDataEmpty objects keyed by ID. It notifies, collects the notified IDs in one of the shared
 * static Collections, hands that Collection to UpdateTITTrackingResumeBooleanFields, then clears
 * it. Every method records a step number that is reported as Erl to the global error handler, and
 * none rethrows.
 */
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
	[StandardModule]
	internal sealed partial class mMain
	{
		/// <summary>
		/// Scratch Collection for PerformDueDateLapsedCheck. Items are ticket IDs keyed by
		/// "PrefixCode-TicketID" for one configured list at a time; it is cleared after that list's
		/// batch update.
		/// </summary>
		public static Collection dicDueDateDictionaryOfAllLists = new Collection();

		/// <summary>
		/// Scratch Collection with the same item and key layout, used by
		/// PerformRespondDateLapsedCheck and cleared after each list.
		/// </summary>
		public static Collection dicRespondDateDictionaryOfAllLists = new Collection();

		/// <summary>
		/// Scratch Collection with the same item and key layout, used by
		/// PerformSLABreachDueTimeCheck and cleared after each list.
		/// </summary>
		public static Collection dicSLABreachDueTimeDictionaryOfAllLists = new Collection();

		/// <summary>
		/// Scratch Collection used by PerformSLABreachResponseTimeCheck. Because it is static, the
		/// loop relies on it being empty when a list starts, which the Clear after each list's
		/// batch provides on the normal path.
		/// </summary>
		public static Collection dicSLABreachResponseTimeDictionaryOfAllLists = new Collection();

		[STAThread]
		public static void Main()
		{
			bool flag;
			// intProcessStep records progress. In the catch it is passed to SetProjectError, so
			// Information.Erl() reports the last step reached as the failing line.
			short intProcessStep = 10;
			ProjectData.ClearProjectError();
			try
			{
				intProcessStep = 20;
				// Interaction.Command returns the arguments after the program name; the process
				// acts on a single exact argument only.
				string strCommandLine = Interaction.Command();
				intProcessStep = 30;
				// CompareString with false is a case-sensitive binary comparison and treats a null
				// string as equal to "". A launch with no arguments therefore shows the critical
				// message box and exits.
				if (Operators.CompareString(strCommandLine, "", false) == 0)
				{
					intProcessStep = 40;
					Interaction.MsgBox(mLanguages.LANG_DESIGNED_TO_BE_EXECUTED_FROM_OUTLOOK, MsgBoxStyle.Critical, "Team Issue Tracker Helper");
					intProcessStep = 50;
					return;
				}
				intProcessStep = 70;
				// Any other non-empty argument, including a different casing such as
				// "dodueDateLapsedCheck", ends the process silently before any settings are read.
				if (Operators.CompareString(strCommandLine, "DoDueDateLapsedCheck", false) != 0)
				{
					return;
				}
				intProcessStep = 80;
				mGenericLang.InitializeLanguagePhrases();
				intProcessStep = 90;
				intProcessStep = 100;
				flag = false;
				// Sets the shared add-in flag to false for this standalone run before the settings
				// objects are created.
				mVariables.blnAddinMode = false;
				intProcessStep = 110;
				mVariables.objMySettings = new cMySettings();
				intProcessStep = 120;
				// User settings must be read first because the SharePoint settings site URL tested
				// below comes from them.
				mVariables.objMySettings.ReadSettings();
				intProcessStep = 130;
				mRedemption.Bit64App = mOutlookCode.IsOutlook64Bit();
				intProcessStep = 140;
				// Trim makes a whitespace-only URL count as missing; in that case team settings
				// are not read and no check runs.
				if (Operators.CompareString(Strings.Trim(mVariables.objMySettings.SharePointSettingsSiteURL), "", false) != 0)
				{
					intProcessStep = 150;
					mVariables.objTeamSettings = new cTeamSettings();
					intProcessStep = 160;
					// The checks run only when ReadSettingsData returns true; they read their
					// enable flags and configured lists from mVariables.objTeamSettings.
					flag = mVariables.objTeamSettings.ReadSettingsData();
					intProcessStep = 170;
					if (flag)
					{
						intProcessStep = 180;
						// The four checks run in this order. Each catches its own exceptions, so a
						// failure in one still lets the following ones run.
						mMain.PerformSLABreachResponseTimeCheck();
						intProcessStep = 190;
						mMain.PerformSLABreachDueTimeCheck();
						intProcessStep = 200;
						mMain.PerformRespondDateLapsedCheck();
						intProcessStep = 210;
						mMain.PerformDueDateLapsedCheck();
						intProcessStep = 240;
					}
					intProcessStep = 250;
				}
				intProcessStep = 260;
			}
			catch (Exception ex)
			{
				// SetProjectError fills the VB Err object and sets Erl to the step number, which
				// subGlobalErrorHandler receives along with the procedure name. ClearProjectError
				// then resets Err.
				ProjectData.SetProjectError(ex, intProcessStep);
				intProcessStep = 270;
				modErrorHandling.subGlobalErrorHandler(Information.Err(), Information.Erl(), "Process.Main", "");
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Covers response-time SLA breaches for every configured list that maps
		/// TITSLAResponseTracking, ServiceLevel and ResponseDate. Tickets from
		/// GetTicketsWithSLABreachResponseTime that carry a service level get a supervisor
		/// notification, and their tracking flag is reset per list.
		/// </summary>
		private static void PerformSLABreachResponseTimeCheck()
		{
			short intProcessStep = 10;
			ProjectData.ClearProjectError();
			try
			{
				intProcessStep = 20;
				intProcessStep = 30;
				intProcessStep = 40;
				Dictionary<string, cDataEmpty> objDicTicketItems = null;
				cDataEmpty objTicketItem = null;
				string strLocalKeyValue = "";
				intProcessStep = 50;
				// A zero setting disables the whole check; any non-zero value enables it.
				if (mVariables.objTeamSettings.intNotifySupervisorsOnSLABreachRespondDate != 0)
				{
					intProcessStep = 60;
					intProcessStep = 70;
					foreach (cConfiguredList objConfiguredList in mVariables.objTeamSettings.objConfiguredListsMail.DicList.Values)
					{
						intProcessStep = 80;
						// Lists without the tracking mapping are skipped. The & below evaluates
						// both ContainsKey calls and passes only when both mappings exist.
						if (objConfiguredList.Mappings.dicList.ContainsKey("TITSLAResponseTracking"))
						{
							intProcessStep = 90;
							if (objConfiguredList.Mappings.dicList.ContainsKey("ServiceLevel") & objConfiguredList.Mappings.dicList.ContainsKey("ResponseDate"))
							{
								intProcessStep = 100;
								// The fetch returns null when it caught an exception. It returns
								// an empty dictionary when nothing matched or the list has no
								// server path, and both cases skip notification.
								objDicTicketItems = mMain.GetTicketsWithSLABreachResponseTime(objConfiguredList);
								intProcessStep = 110;
								if (objDicTicketItems != null)
								{
									intProcessStep = 120;
									if (objDicTicketItems.Count > 0)
									{
										intProcessStep = 130;
										foreach (cDataEmpty objCurrentTicket in objDicTicketItems.Values)
										{
											objTicketItem = objCurrentTicket;
											intProcessStep = 140;
											// Fills the ticket's local fields, including
											// strLocalServiceLevel, which is tested next; this
											// must come before that test.
											objTicketItem.PopulateToLocalVariables();
											intProcessStep = 150;
											// A ticket with an empty service level gets no
											// notification and is not added to the Collection, so
											// its tracking flag is not reset.
											if (Operators.CompareString(objTicketItem.strLocalServiceLevel, "", false) != 0)
											{
												intProcessStep = 160;
												mNotifications.SendEmailNotificationToSupervisorsOnSLABreachResponseTime(objTicketItem);
												intProcessStep = 170;
												// The key joins the list prefix and ticket ID; for
												// example, PrefixCode "HD" and TicketID 42 give
												// "HD-42".
												strLocalKeyValue = objConfiguredList.PrefixCode + "-" + Conversions.ToString(objTicketItem.TicketID);
												intProcessStep = 180;
												// VB Collection.Add throws on a duplicate key, so
												// this Contains check keeps a repeated ticket from
												// aborting the whole check.
												if (!mMain.dicSLABreachResponseTimeDictionaryOfAllLists.Contains(strLocalKeyValue))
												{
													intProcessStep = 190;
													// The stored item is the bare TicketID and the key
													// is the prefixed string; the batch update receives
													// the Collection holding these items.
													mMain.dicSLABreachResponseTimeDictionaryOfAllLists.Add(objTicketItem.TicketID, strLocalKeyValue);
													intProcessStep = 200;
												}
												intProcessStep = 210;
											}
											intProcessStep = 220;
										}
										intProcessStep = 230;
										if (mMain.dicSLABreachResponseTimeDictionaryOfAllLists.Count > 0)
										{
											intProcessStep = 240;
											// Resets TITSLAResponseTracking to "0" for this list's
											// notified tickets. The fetch query returns only items
											// whose flag equals 1, so once written, these tickets
											// are not selected again on a later run.
											mMain.UpdateTITTrackingResumeBooleanFields(objConfiguredList, mMain.dicSLABreachResponseTimeDictionaryOfAllLists, "TITSLAResponseTracking");
											intProcessStep = 250;
										}
										// Cleared per list so the next configured list's batch
										// holds only its own tickets.
										mMain.dicSLABreachResponseTimeDictionaryOfAllLists.Clear();
										intProcessStep = 260;
									}
									intProcessStep = 270;
								}
								intProcessStep = 280;
							}
							intProcessStep = 290;
						}
						intProcessStep = 300;
					}
					intProcessStep = 310;
				}
				intProcessStep = 320;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex, intProcessStep);
				intProcessStep = 330;
				modErrorHandling.subGlobalErrorHandler(Information.Err(), Information.Erl(), "Process.PerformSLABreachResponseTimeCheck", "");
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Follows the same pipeline as the response-time check, for due-time SLA breaches. It
		/// requires the TITSLADueTracking and ServiceLevel mappings, fetches via
		/// GetTicketsWithSLABreachDueTime, and resets TITSLADueTracking.
		/// </summary>
		private static void PerformSLABreachDueTimeCheck()
		{
			short intProcessStep = 10;
			ProjectData.ClearProjectError();
			try
			{
				intProcessStep = 20;
				intProcessStep = 30;
				intProcessStep = 40;
				Dictionary<string, cDataEmpty> objDicTicketItems = null;
				cDataEmpty objTicketItem = null;
				string strLocalKeyValue = "";
				intProcessStep = 50;
				// Gated by intNotifySupervisorsOnSLABreachDueDate; zero skips every list.
				if (mVariables.objTeamSettings.intNotifySupervisorsOnSLABreachDueDate != 0)
				{
					intProcessStep = 60;
					intProcessStep = 70;
					foreach (cConfiguredList objConfiguredList in mVariables.objTeamSettings.objConfiguredListsMail.DicList.Values)
					{
						intProcessStep = 80;
						if (objConfiguredList.Mappings.dicList.ContainsKey("TITSLADueTracking"))
						{
							intProcessStep = 90;
							// The ServiceLevel mapping must exist as well; the fetch query
							// compares the DueDate field with the current time.
							if (objConfiguredList.Mappings.dicList.ContainsKey("ServiceLevel"))
							{
								intProcessStep = 100;
								objDicTicketItems = mMain.GetTicketsWithSLABreachDueTime(objConfiguredList);
								intProcessStep = 110;
								if (objDicTicketItems != null)
								{
									intProcessStep = 120;
									if (objDicTicketItems.Count > 0)
									{
										intProcessStep = 130;
										foreach (cDataEmpty objCurrentTicket in objDicTicketItems.Values)
										{
											objTicketItem = objCurrentTicket;
											intProcessStep = 140;
											objTicketItem.PopulateToLocalVariables();
											intProcessStep = 150;
											// Tickets whose local service level is empty are
											// neither notified nor reset, so they keep their flag.
											if (Operators.CompareString(objTicketItem.strLocalServiceLevel, "", false) != 0)
											{
												intProcessStep = 160;
												mNotifications.SendEmailNotificationToSupervisorsOnSLABreachDueTime(objTicketItem);
												intProcessStep = 170;
												strLocalKeyValue = objConfiguredList.PrefixCode + "-" + Conversions.ToString(objTicketItem.TicketID);
												intProcessStep = 180;
												// Guards against Collection.Add throwing on a
												// repeated "PrefixCode-TicketID" key.
												if (!mMain.dicSLABreachDueTimeDictionaryOfAllLists.Contains(strLocalKeyValue))
												{
													intProcessStep = 190;
													mMain.dicSLABreachDueTimeDictionaryOfAllLists.Add(objTicketItem.TicketID, strLocalKeyValue);
													intProcessStep = 200;
												}
												intProcessStep = 210;
											}
											intProcessStep = 220;
										}
										intProcessStep = 230;
										if (mMain.dicSLABreachDueTimeDictionaryOfAllLists.Count > 0)
										{
											intProcessStep = 240;
											// Resets TITSLADueTracking to "0" for the notified
											// tickets; the due-time query selects only items where
											// that flag is 1.
											mMain.UpdateTITTrackingResumeBooleanFields(objConfiguredList, mMain.dicSLABreachDueTimeDictionaryOfAllLists, "TITSLADueTracking");
											intProcessStep = 250;
										}
										intProcessStep = 260;
										// Cleared per list so each batch update covers one
										// configured list.
										mMain.dicSLABreachDueTimeDictionaryOfAllLists.Clear();
										intProcessStep = 270;
									}
									intProcessStep = 280;
								}
								intProcessStep = 290;
							}
							intProcessStep = 300;
						}
						intProcessStep = 310;
					}
					intProcessStep = 320;
				}
				intProcessStep = 330;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex, intProcessStep);
				intProcessStep = 340;
				modErrorHandling.subGlobalErrorHandler(Information.Err(), Information.Erl(), "Process.PerformSLABreachDueTimeCheck", "");
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Covers lapsed response dates for every list with the TITResponseDateTracking and
		/// ResponseDate mappings. Each ticket from GetTicketsWithRespondDateLapsed goes to both the
		/// technician and stakeholder senders, then TITResponseDateTracking is reset for those
		/// tickets.
		/// </summary>
		private static void PerformRespondDateLapsedCheck()
		{
			short intProcessStep = 10;
			ProjectData.ClearProjectError();
			try
			{
				intProcessStep = 20;
				intProcessStep = 30;
				intProcessStep = 50;
				Dictionary<string, cDataEmpty> objDicTicketItems = null;
				cDataEmpty objTicketItem = null;
				string strLocalKeyValue = "";
				intProcessStep = 60;
				// The non-short-circuit | evaluates both settings, and the lists are scanned when
				// either is non-zero. Both senders are then called for each ticket.
				if (mVariables.objTeamSettings.intNotifyTechniciansOnRespondDateLapsed != 0 | mVariables.objTeamSettings.intNotifyStakeHoldersOnRespondDateLapse != 0)
				{
					intProcessStep = 100;
					intProcessStep = 110;
					foreach (cConfiguredList objConfiguredList in mVariables.objTeamSettings.objConfiguredListsMail.DicList.Values)
					{
						intProcessStep = 120;
						if (objConfiguredList.Mappings.dicList.ContainsKey("TITResponseDateTracking"))
						{
							if (objConfiguredList.Mappings.dicList.ContainsKey("ResponseDate"))
							{
								intProcessStep = 130;
								objDicTicketItems = mMain.GetTicketsWithRespondDateLapsed(objConfiguredList);
								intProcessStep = 140;
								if (objDicTicketItems != null)
								{
									intProcessStep = 150;
									if (objDicTicketItems.Count > 0)
									{
										intProcessStep = 160;
										foreach (cDataEmpty objCurrentTicket in objDicTicketItems.Values)
										{
											objTicketItem = objCurrentTicket;
											intProcessStep = 170;
											// Unlike the SLA checks, there is no service-level
											// test here; every returned ticket is notified and
											// queued for reset.
											objTicketItem.PopulateToLocalVariables();
											intProcessStep = 180;
											mNotifications.SendEmailNotificationToTechnicianOnRespondDateLapsed(objTicketItem);
											intProcessStep = 190;
											mNotifications.SendEmailNotificationToStakeHoldersOnResponseDateLapsed(objTicketItem);
											intProcessStep = 200;
											// Same key layout as the other checks; for example,
											// PrefixCode "HD" and TicketID 7 give "HD-7".
											strLocalKeyValue = objConfiguredList.PrefixCode + "-" + Conversions.ToString(objTicketItem.TicketID);
											intProcessStep = 210;
											// Prevents a duplicate-key exception from
											// Collection.Add for a ticket already queued.
											if (!mMain.dicRespondDateDictionaryOfAllLists.Contains(strLocalKeyValue))
											{
												intProcessStep = 220;
												mMain.dicRespondDateDictionaryOfAllLists.Add(objTicketItem.TicketID, strLocalKeyValue);
												intProcessStep = 230;
											}
											intProcessStep = 240;
										}
										intProcessStep = 290;
										if (mMain.dicRespondDateDictionaryOfAllLists.Count > 0)
										{
											intProcessStep = 300;
											// Resets TITResponseDateTracking to "0" for the
											// tickets notified from this list.
											mMain.UpdateTITTrackingResumeBooleanFields(objConfiguredList, mMain.dicRespondDateDictionaryOfAllLists, "TITResponseDateTracking");
											intProcessStep = 310;
										}
										// Cleared so the next list starts with an empty
										// Collection.
										mMain.dicRespondDateDictionaryOfAllLists.Clear();
										intProcessStep = 250;
									}
									intProcessStep = 260;
								}
							}
							intProcessStep = 270;
						}
						intProcessStep = 280;
					}
					intProcessStep = 320;
				}
				intProcessStep = 330;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex, intProcessStep);
				intProcessStep = 340;
				modErrorHandling.subGlobalErrorHandler(Information.Err(), Information.Erl(), "Process.PerformRespondDateLapsedCheck", "");
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Covers lapsed due dates. Only the TITDueDateTracking mapping is required; every ticket
		/// from GetTicketsWithDueDateLapsed is sent to the technician and stakeholder senders and
		/// has TITDueDateTracking reset.
		/// </summary>
		private static void PerformDueDateLapsedCheck()
		{
			short intProcessStep = 10;
			ProjectData.ClearProjectError();
			try
			{
				intProcessStep = 20;
				intProcessStep = 30;
				intProcessStep = 40;
				Dictionary<string, cDataEmpty> objDicTicketItems = null;
				cDataEmpty objTicketItem = null;
				string strLocalKeyValue = "";
				intProcessStep = 50;
				// Runs when either the technician or the stakeholder due-date setting is non-zero;
				// | evaluates both.
				if (mVariables.objTeamSettings.intNotifyTechnicianOnTicketDueDateLapsed != 0 | mVariables.objTeamSettings.intNotifyStakeHoldersOnDueDateLapsed != 0)
				{
					intProcessStep = 60;
					intProcessStep = 70;
					foreach (cConfiguredList objConfiguredList in mVariables.objTeamSettings.objConfiguredListsMail.DicList.Values)
					{
						intProcessStep = 80;
						// No other mapping is checked before fetching from this list.
						if (objConfiguredList.Mappings.dicList.ContainsKey("TITDueDateTracking"))
						{
							intProcessStep = 90;
							objDicTicketItems = mMain.GetTicketsWithDueDateLapsed(objConfiguredList);
							intProcessStep = 100;
							if (objDicTicketItems != null)
							{
								intProcessStep = 110;
								if (objDicTicketItems.Count > 0)
								{
									intProcessStep = 120;
									foreach (cDataEmpty objCurrentTicket in objDicTicketItems.Values)
									{
										objTicketItem = objCurrentTicket;
										intProcessStep = 130;
										objTicketItem.PopulateToLocalVariables();
										intProcessStep = 140;
										// Both senders are called for each ticket, with no
										// service-level filter.
										mNotifications.SendEmailNotificationToTechnicianOnDueDateLapsed(objTicketItem);
										intProcessStep = 150;
										mNotifications.SendEmailNotificationToStakeHoldersOnDueDateLapsed(objTicketItem);
										intProcessStep = 160;
										strLocalKeyValue = objConfiguredList.PrefixCode + "-" + Conversions.ToString(objTicketItem.TicketID);
										intProcessStep = 170;
										// Contains guard so a repeated key cannot make
										// Collection.Add throw.
										if (!mMain.dicDueDateDictionaryOfAllLists.Contains(strLocalKeyValue))
										{
											intProcessStep = 180;
											mMain.dicDueDateDictionaryOfAllLists.Add(objTicketItem.TicketID, strLocalKeyValue);
											intProcessStep = 190;
										}
										intProcessStep = 200;
									}
									intProcessStep = 210;
									if (mMain.dicDueDateDictionaryOfAllLists.Count > 0)
									{
										intProcessStep = 220;
										// Resets TITDueDateTracking to "0" for this list's
										// notified tickets.
										mMain.UpdateTITTrackingResumeBooleanFields(objConfiguredList, mMain.dicDueDateDictionaryOfAllLists, "TITDueDateTracking");
										intProcessStep = 230;
									}
									intProcessStep = 240;
									// Cleared per list so each batch holds one list's tickets.
									mMain.dicDueDateDictionaryOfAllLists.Clear();
									intProcessStep = 250;
								}
								intProcessStep = 260;
							}
							intProcessStep = 270;
						}
						intProcessStep = 280;
					}
					intProcessStep = 290;
				}
				intProcessStep = 300;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex, intProcessStep);
				intProcessStep = 310;
				modErrorHandling.subGlobalErrorHandler(Information.Err(), Information.Erl(), "Process.PerformDueDateLapsedCheck", "");
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Sets the named boolean tracking field to "0" on every ticket ID held in colItems through
		/// one batch call.
		/// </summary>
		public static void UpdateTITTrackingResumeBooleanFields(cConfiguredList objConfiguredList, Collection colItems, string BooleanFieldName)
		{
			int intProcessStep = 10;
			ProjectData.ClearProjectError();
			try
			{
				intProcessStep = 20;
				intProcessStep = 30;
				intProcessStep = 40;
				// The field set holds a single cNameValuePair keyed by its field name. For
				// example, BooleanFieldName "TITSLADueTracking" gives one entry
				// "TITSLADueTracking" whose value is "0".
				Dictionary<string, cNameValuePair> objCustomFields = new Dictionary<string, cNameValuePair>();
				intProcessStep = 50;
				cNameValuePair objFieldPair = new cNameValuePair();
				intProcessStep = 60;
				cNameValuePair objNameValuePair = objFieldPair;
				intProcessStep = 70;
				objNameValuePair.FieldName = BooleanFieldName;
				intProcessStep = 80;
				objNameValuePair.FieldValue = "0";
				intProcessStep = 90;
				// objNameValuePair is only an alias of objFieldPair; clearing it leaves the
				// already filled objFieldPair to be added.
				objNameValuePair = null;
				intProcessStep = 100;
				objCustomFields.Add(objFieldPair.FieldName, objFieldPair);
				intProcessStep = 110;
				// Sets the shared selected list to this configured list before the batch call, as
				// the fetch methods do before querying.
				mVariables.objSelectedConfigureList = objConfiguredList;
				intProcessStep = 120;
				// Exceptions here go to the global handler and are not rethrown, so the calling
				// check still clears its Collection afterwards.
				mSharePoint.UpdateTITTrackingResumeBooleanFieldsInBatch(colItems, objCustomFields);
				intProcessStep = 130;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex, intProcessStep);
				intProcessStep = 140;
				modErrorHandling.subGlobalErrorHandler(Information.Err(), Information.Erl(), "Process.Main.UpdateTITTrackingResumeBooleanFields", "");
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Queries the configured list for unresolved tickets that have a service level, a
		/// ResponseDate before now and TITSLAResponseTracking equal to 1. Each item becomes a
		/// cDataEmpty keyed by its ID as a string. The result is empty when the server path is
		/// empty, the query reports failure or nothing matches, and null when an exception is
		/// caught.
		/// </summary>
		public static Dictionary<string, cDataEmpty> GetTicketsWithSLABreachResponseTime(cConfiguredList objConfiguredList)
		{
			Dictionary<string, cDataEmpty> result = default(Dictionary<string, cDataEmpty>);
			int intProcessStep = 10;
			ProjectData.ClearProjectError();
			try
			{
				intProcessStep = 20;
				IEnumerable<ListItem> objItems = null;
				intProcessStep = 30;
				intProcessStep = 40;
				bool booReturnStatus = false;
				// The SharePoint connection is a shared global, created on first use and reused by
				// later calls.
				if (null == mVariables.objSharePoint)
				{
					intProcessStep = 50;
					mVariables.objSharePoint = new cSharePointConnection();
					intProcessStep = 60;
				}
				intProcessStep = 70;
				List<string> objViewFields = new List<string>();
				intProcessStep = 80;
				intProcessStep = 90;
				Dictionary<string, cDataEmpty> objItemList = new Dictionary<string, cDataEmpty>();
				intProcessStep = 100;
				intProcessStep = 110;
				intProcessStep = 120;
				intProcessStep = 130;
				intProcessStep = 140;
				int intLocalTicketID = 0;
				intProcessStep = 150;
				intProcessStep = 160;
				// The selected list is set globally first; the mapping loops below read it back
				// through mVariables.objSelectedConfigureList.
				mVariables.objSelectedConfigureList = objConfiguredList;
				intProcessStep = 170;
				// Assigns the server path and list on the shared connection; ServerPath is tested
				// below before any query is sent.
				mSharePoint.AssignSharePointPathAndName(mVariables.objSharePoint, mSharePoint.OperationMode.DataUpload);
				intProcessStep = 180;
				// The requested view fields are "ID" plus the SharePoint field of each mapping of
				// this list.
				objViewFields.Add("ID");
				intProcessStep = 190;
				foreach (cMapping objInnerMapping in mVariables.objSelectedConfigureList.Mappings.dicList.Values)
				{
					intProcessStep = 200;
					objViewFields.Add(objInnerMapping.SharePointField);
					intProcessStep = 210;
				}
				intProcessStep = 220;
				// A CAML And element takes exactly two children, so the three opening Ands nest
				// the four conditions as ((Resolved <> 1 And ServiceLevel IsNotNull) And
				// ResponseDate < now) And TITSLAResponseTracking = 1.
				string strLocalSharePointQuery = "<Query><Where><And><And><And>";
				intProcessStep = 230;
				// Mapped fields are resolved through GetSharePointFieldName, while the tracking
				// field below is passed by its literal name.
				strLocalSharePointQuery += mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", false);
				intProcessStep = 240;
				strLocalSharePointQuery += mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNotNull", false);
				intProcessStep = 250;
				strLocalSharePointQuery += "</And>";
				intProcessStep = 260;
				// DateAndTime.Now is the local clock at the moment the query is built.
				strLocalSharePointQuery += mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), DateAndTime.Now, "<", true);
				intProcessStep = 270;
				strLocalSharePointQuery += "</And>";
				intProcessStep = 280;
				strLocalSharePointQuery += mSharePoint.getQueryXMLLogicalOperator("TITSLAResponseTracking", "1", "Boolean", "=", false);
				intProcessStep = 290;
				strLocalSharePointQuery += "</And></Where></Query>";
				intProcessStep = 300;
				// With no server path the query is skipped and the empty dictionary is returned.
				if (Operators.CompareString(mVariables.objSharePoint.ServerPath, "", false) != 0)
				{
					intProcessStep = 310;
					objItems = mVariables.objSharePoint.GetListItems(objViewFields, strLocalSharePointQuery, ref booReturnStatus);
					intProcessStep = 320;
					intProcessStep = 330;
					intProcessStep = 340;
					// GetListItems reports success through the ref flag; false leaves the
					// dictionary empty.
					if (booReturnStatus)
					{
						intProcessStep = 350;
						if (objItems != null)
						{
							intProcessStep = 360;
							if (Enumerable.Count(objItems) > 0)
							{
								intProcessStep = 370;
								long intTicketCounter = 0L;
								foreach (ListItem objTicketItem in objItems)
								{
									intProcessStep = 380;
									intTicketCounter = checked(intTicketCounter + 1L);
									intProcessStep = 390;
									cDataEmpty objLocalTicket = new cDataEmpty();
									intProcessStep = 400;
									// The ID value passes through fncNZ and is converted to an
									// integer; results of 0 or less are dropped below.
									intLocalTicketID = Conversions.ToInteger(mCommonCodes.fncNZ(objTicketItem.FieldValues["ID"], VariantType.Integer));
									intProcessStep = 410;
									// For each returned field, the first mapping with the same
									// SharePoint field name (case-sensitive) copies the value into
									// dicList under that mapping's Outlook field. Fields without a
									// mapping are ignored.
									foreach (string strSharePointField in objTicketItem.FieldValues.Keys)
									{
										intProcessStep = 420;
										foreach (cMapping objInnerMapping in mVariables.objSelectedConfigureList.Mappings.dicList.Values)
										{
											intProcessStep = 430;
											if (Operators.CompareString(strSharePointField, objInnerMapping.SharePointField, false) == 0)
											{
												intProcessStep = 440;
												object objSharePointFieldValue = objTicketItem.FieldValues[strSharePointField];
												intProcessStep = 450;
												objLocalTicket.dicList.Add(objInnerMapping.OutlookField, RuntimeHelpers.GetObjectValue(objSharePointFieldValue));
												intProcessStep = 460;
												break;
											}
											intProcessStep = 480;
										}
										intProcessStep = 490;
									}
									intProcessStep = 500;
									// Only positive IDs are stored, under keys such as "42". A
									// later item with an ID already present is skipped, so the
									// first occurrence wins.
									if (intLocalTicketID > 0)
									{
										intProcessStep = 510;
										if (!objItemList.ContainsKey(Conversions.ToString(intLocalTicketID)))
										{
											intProcessStep = 520;
											objLocalTicket.TicketID = intLocalTicketID;
											intProcessStep = 530;
											objItemList.Add(Conversions.ToString(intLocalTicketID), objLocalTicket);
											intProcessStep = 540;
										}
										intProcessStep = 550;
									}
									intProcessStep = 560;
								}
								intProcessStep = 570;
							}
							intProcessStep = 580;
						}
						intProcessStep = 590;
					}
					intProcessStep = 600;
				}
				intProcessStep = 610;
				// result is assigned only here, so an exception anywhere above leaves it null.
				result = objItemList;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex, intProcessStep);
				intProcessStep = 630;
				modErrorHandling.subGlobalErrorHandler(Information.Err(), Information.Erl(), "Process.Main.GetTicketsWithSLABreachResponseTime", "");
				ProjectData.ClearProjectError();
			}
			return result;
		}

		/// <summary>
		/// Works like GetTicketsWithSLABreachResponseTime, except the date condition uses DueDate
		/// and the flag is TITSLADueTracking. It returns empty when the path is blank, the query
		/// fails or nothing matches, and null on exception.
		/// </summary>
		public static Dictionary<string, cDataEmpty> GetTicketsWithSLABreachDueTime(cConfiguredList objConfiguredList)
		{
			Dictionary<string, cDataEmpty> result = default(Dictionary<string, cDataEmpty>);
			int intProcessStep = 10;
			ProjectData.ClearProjectError();
			try
			{
				intProcessStep = 20;
				IEnumerable<ListItem> objItems = null;
				intProcessStep = 30;
				intProcessStep = 40;
				bool booReturnStatus = false;
				if (null == mVariables.objSharePoint)
				{
					intProcessStep = 50;
					mVariables.objSharePoint = new cSharePointConnection();
					intProcessStep = 60;
				}
				intProcessStep = 70;
				List<string> objViewFields = new List<string>();
				intProcessStep = 80;
				intProcessStep = 90;
				Dictionary<string, cDataEmpty> objItemList = new Dictionary<string, cDataEmpty>();
				intProcessStep = 100;
				intProcessStep = 110;
				intProcessStep = 120;
				intProcessStep = 130;
				intProcessStep = 140;
				int intLocalTicketID = 0;
				intProcessStep = 150;
				intProcessStep = 160;
				mVariables.objSelectedConfigureList = objConfiguredList;
				intProcessStep = 170;
				mSharePoint.AssignSharePointPathAndName(mVariables.objSharePoint, mSharePoint.OperationMode.DataUpload);
				intProcessStep = 180;
				objViewFields.Add("ID");
				intProcessStep = 190;
				foreach (cMapping objInnerMapping in mVariables.objSelectedConfigureList.Mappings.dicList.Values)
				{
					intProcessStep = 200;
					objViewFields.Add(objInnerMapping.SharePointField);
					intProcessStep = 210;
				}
				intProcessStep = 220;
				// Nests the conditions as ((Resolved <> 1 And ServiceLevel IsNotNull) And DueDate
				// < now) And TITSLADueTracking = 1, since each CAML And takes two children.
				string strLocalSharePointQuery = "<Query><Where><And><And><And>";
				intProcessStep = 230;
				strLocalSharePointQuery += mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", false);
				intProcessStep = 240;
				strLocalSharePointQuery += mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNotNull", false);
				intProcessStep = 250;
				strLocalSharePointQuery += "</And>";
				intProcessStep = 260;
				strLocalSharePointQuery += mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), DateAndTime.Now, "<", true);
				intProcessStep = 270;
				strLocalSharePointQuery += "</And>";
				intProcessStep = 280;
				strLocalSharePointQuery += mSharePoint.getQueryXMLLogicalOperator("TITSLADueTracking", "1", "Boolean", "=", false);
				intProcessStep = 290;
				strLocalSharePointQuery += "</And></Where></Query>";
				intProcessStep = 300;
				// A blank server path skips the query and yields an empty dictionary.
				if (Operators.CompareString(mVariables.objSharePoint.ServerPath, "", false) != 0)
				{
					intProcessStep = 310;
					objItems = mVariables.objSharePoint.GetListItems(objViewFields, strLocalSharePointQuery, ref booReturnStatus);
					intProcessStep = 320;
					intProcessStep = 330;
					intProcessStep = 340;
					if (booReturnStatus)
					{
						intProcessStep = 350;
						if (objItems != null)
						{
							intProcessStep = 360;
							if (Enumerable.Count(objItems) > 0)
							{
								intProcessStep = 370;
								long intTicketCounter = 0L;
								foreach (ListItem objTicketItem in objItems)
								{
									intProcessStep = 380;
									intTicketCounter = checked(intTicketCounter + 1L);
									intProcessStep = 390;
									cDataEmpty objLocalTicket = new cDataEmpty();
									intProcessStep = 400;
									// The ID is converted through fncNZ to an integer; values of 0
									// or less are not stored.
									intLocalTicketID = Conversions.ToInteger(mCommonCodes.fncNZ(objTicketItem.FieldValues["ID"], VariantType.Integer));
									intProcessStep = 410;
									// Copies each returned field whose name equals a mapping's
									// SharePoint field into dicList under that mapping's Outlook
									// field, stopping at the first match.
									foreach (string strSharePointField in objTicketItem.FieldValues.Keys)
									{
										intProcessStep = 420;
										foreach (cMapping objInnerMapping in mVariables.objSelectedConfigureList.Mappings.dicList.Values)
										{
											intProcessStep = 430;
											if (Operators.CompareString(strSharePointField, objInnerMapping.SharePointField, false) == 0)
											{
												intProcessStep = 440;
												object objSharePointFieldValue = objTicketItem.FieldValues[strSharePointField];
												intProcessStep = 450;
												objLocalTicket.dicList.Add(objInnerMapping.OutlookField, RuntimeHelpers.GetObjectValue(objSharePointFieldValue));
												intProcessStep = 460;
												break;
											}
											intProcessStep = 480;
										}
										intProcessStep = 490;
									}
									intProcessStep = 500;
									// Keeps positive IDs only; the first item with a given ID is
									// kept and later duplicates are skipped.
									if (intLocalTicketID > 0)
									{
										intProcessStep = 510;
										if (!objItemList.ContainsKey(Conversions.ToString(intLocalTicketID)))
										{
											intProcessStep = 520;
											objLocalTicket.TicketID = intLocalTicketID;
											intProcessStep = 530;
											objItemList.Add(Conversions.ToString(intLocalTicketID), objLocalTicket);
											intProcessStep = 540;
										}
										intProcessStep = 550;
									}
									intProcessStep = 560;
								}
								intProcessStep = 570;
							}
							intProcessStep = 580;
						}
						intProcessStep = 590;
					}
					intProcessStep = 600;
				}
				intProcessStep = 610;
				// Assigned last, so any caught exception leaves the result null for the caller's
				// null check.
				result = objItemList;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex, intProcessStep);
				intProcessStep = 630;
				modErrorHandling.subGlobalErrorHandler(Information.Err(), Information.Erl(), "Process.Main.GetTicketsWithSLABreachDueTime", "");
				ProjectData.ClearProjectError();
			}
			return result;
		}
	}
}
