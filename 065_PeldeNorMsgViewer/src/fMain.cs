/*
 * Exports the Outlook item held in objSelectedEmail to a file the user picks, in one of several
 * formats, and starts batch EML or MHTML exports of the emails checked in lvEmails. Each
 * single-item method follows the same path. It checks the license and reads the item's message
 * class through late binding. It then opens a save dialog seeded with the item's Subject,
 * normalizes the chosen path into the shared mGlobal.strOutputEmailPdfFile, and makes a late-bound
 * SaveAs call whose format argument differs per method. The MBOX export instead saves to a
 * temporary .msg file and hands that file to mMain.SaveToMboxFromMsgFile. The batch methods fill
 * mMain.colItems, mGlobal.WorkMode and the destination folder, then open a modal fProgress dialog.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using PeldeNor.MsgViewer.My;

namespace PeldeNor.MsgViewer
{
	public partial class fMain : Form
	{
		/// <summary>
		/// Saves one item as .msg. ouiItem is used only through late binding, so any object
		/// exposing MessageClass, Subject and SaveAs is accepted. A null item or an unsupported
		/// message class ends the method with no dialog and no message.
		/// </summary>
		private void SaveEmailToMsg(object ouiItem)
		{
			// a is a progress marker: each step stores a new value, and on failure SetProjectError
			// passes the last one as the Erl the error handler receives. For example, a report
			// showing 50 means the failure came after the dialog, during path cleanup.
			int a = 10;
			// Clears any Err state left by earlier code, so Information.Err() in the catch
			// describes only a failure from this call.
			ProjectData.ClearProjectError();
			try
			{
				// When the license check returns true, the method returns at once, before the item
				// is read or any dialog is shown.
				if (mLicense.CheckLicenseRequirement())
					return;
				a = 20;

				if (ouiItem != null)
				{
					// MessageClass is read by name at run time; if the object lacks it, the call
					// throws and control goes to the catch.
					if (mOutlookCode.IsSupportedMessageClass(Conversions.ToString(NewLateBinding.LateGet(ouiItem, null, "MessageClass", new object[0], null, null, null))))
					{
						a = 30;
						// The item's Subject seeds the save dialog, and Trim strips surrounding
						// spaces, so " C:\Out\Report.msg " becomes "C:\Out\Report.msg". The result
						// overwrites whatever an earlier export left in the shared global.
						mGlobal.strOutputEmailPdfFile = Strings.Trim(AskForFilePathToSave("Outlook Message Format|*.msg", Conversions.ToString(NewLateBinding.LateGet(ouiItem, null, "Subject", new object[0], null, null, null))));

						a = 40;
						// CompareString treats null as an empty string, so either an empty or a
						// null result from the dialog skips the save.
						if (Operators.CompareString(mGlobal.strOutputEmailPdfFile, "", false) != 0)
						{
							a = 50;
							// The path loses its extension and passes through
							// GetFileName250characters and fncClearEndSlash before ".msg" is
							// appended. The saved file therefore always ends in .msg, whatever
							// extension was typed in the dialog.
							mGlobal.strOutputEmailPdfFile = mFileHandling.GetFilePathWithoutExtension(mGlobal.strOutputEmailPdfFile);

							a = 60;
							mGlobal.strOutputEmailPdfFile = mFileHandling.GetFileName250characters(mGlobal.strOutputEmailPdfFile);

							a = 80;
							mGlobal.strOutputEmailPdfFile = mFileHandling.fncClearEndSlash(mGlobal.strOutputEmailPdfFile) + ".msg";

							a = 200;
							// CopyBack flags for LateCall: true for the path lets SaveAs write it
							// back, and false keeps the format argument one-way. After the call,
							// LateCall leaves a flag true only if that argument was actually
							// copied back.
							bool[] argCorrectArgs = new bool[] { true, false };
							object[] Args = new object[] { mGlobal.strOutputEmailPdfFile, 1035 };

							// SaveAs receives the path first and the numeric format argument
							// second; the final true tells LateCall to ignore any return value.
							NewLateBinding.LateCall(ouiItem, null, "SaveAs", Args, null, null, argCorrectArgs, true);
							if (argCorrectArgs[0])
							{
								// Refreshes the shared path from the copied-back argument, so
								// later readers of strOutputEmailPdfFile see the value SaveAs
								// ended with.
								mGlobal.strOutputEmailPdfFile = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(Args[0]), typeof(string));
							}
							a = 210;
						}
					}
					a = 220;
				}
				a = 230;
			}
			catch (Exception e)
			{
				// Records the exception together with marker a, so Information.Err() and
				// Information.Erl() on the next lines describe this failure.
				ProjectData.SetProjectError(e, a);
				a = 240;
				// Errors are reported here and not rethrown; the method-name string identifies
				// where the report came from.
				mErrorHandling.subGlobalErrorHandler(Information.Err().Description, Information.Err().Number, Information.Erl(), "fMain.SaveEmailToMsg");
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Menu handler that exports the currently selected item as EML.
		/// </summary>
		private void ToolStripMenuItem14_Click(object sender, EventArgs e)
		{
			SaveEmailToEml(objSelectedEmail);
		}

		/// <summary>
		/// Same flow as SaveEmailToMsg; only the dialog filter, the ".eml" extension, the SaveAs
		/// format argument and the reported method name differ.
		/// </summary>
		private void SaveEmailToEml(object ouiItem)
		{
			int a = 10;
			ProjectData.ClearProjectError();
			try
			{
				if (mLicense.CheckLicenseRequirement())
					return;
				a = 20;

				if (ouiItem != null)
				{
					if (mOutlookCode.IsSupportedMessageClass(Conversions.ToString(NewLateBinding.LateGet(ouiItem, null, "MessageClass", new object[0], null, null, null))))
					{
						a = 30;
						mGlobal.strOutputEmailPdfFile = Strings.Trim(AskForFilePathToSave("Electronic Mail Format|*.eml", Conversions.ToString(NewLateBinding.LateGet(ouiItem, null, "Subject", new object[0], null, null, null))));

						a = 40;
						if (Operators.CompareString(mGlobal.strOutputEmailPdfFile, "", false) != 0)
						{
							a = 50;
							mGlobal.strOutputEmailPdfFile = mFileHandling.GetFilePathWithoutExtension(mGlobal.strOutputEmailPdfFile);

							a = 60;
							mGlobal.strOutputEmailPdfFile = mFileHandling.GetFileName250characters(mGlobal.strOutputEmailPdfFile);

							a = 80;
							mGlobal.strOutputEmailPdfFile = mFileHandling.fncClearEndSlash(mGlobal.strOutputEmailPdfFile) + ".eml";

							a = 200;
							bool[] argCorrectArgs = new bool[] { true, false };
							object[] Args = new object[] { mGlobal.strOutputEmailPdfFile, 1024 };

							NewLateBinding.LateCall(ouiItem, null, "SaveAs", Args, null, null, argCorrectArgs, true);
							if (argCorrectArgs[0])
							{
								mGlobal.strOutputEmailPdfFile = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(Args[0]), typeof(string));
							}
							a = 210;
						}
					}
					a = 220;
				}
				a = 230;
			}
			catch (Exception e)
			{
				ProjectData.SetProjectError(e, a);
				a = 240;
				mErrorHandling.subGlobalErrorHandler(Information.Err().Description, Information.Err().Number, Information.Erl(), "fMain.SaveEmailToEml");
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Menu handler that exports the currently selected item as MHTML.
		/// </summary>
		private void ToolStripMenuItem15_Click(object sender, EventArgs e)
		{
			SaveEmailToMhtml(objSelectedEmail);
		}

		/// <summary>
		/// Same flow as SaveEmailToMsg, using the MHTML filter, the ".mhtml" extension and its own
		/// SaveAs format argument.
		/// </summary>
		private void SaveEmailToMhtml(object ouiItem)
		{
			int a = 10;
			ProjectData.ClearProjectError();
			try
			{
				if (mLicense.CheckLicenseRequirement())
					return;
				a = 20;

				if (ouiItem != null)
				{
					if (mOutlookCode.IsSupportedMessageClass(Conversions.ToString(NewLateBinding.LateGet(ouiItem, null, "MessageClass", new object[0], null, null, null))))
					{
						a = 30;
						mGlobal.strOutputEmailPdfFile = Strings.Trim(AskForFilePathToSave("MIME HTML Format|*.mhtml", Conversions.ToString(NewLateBinding.LateGet(ouiItem, null, "Subject", new object[0], null, null, null))));

						a = 40;
						if (Operators.CompareString(mGlobal.strOutputEmailPdfFile, "", false) != 0)
						{
							a = 50;
							mGlobal.strOutputEmailPdfFile = mFileHandling.GetFilePathWithoutExtension(mGlobal.strOutputEmailPdfFile);

							a = 60;
							mGlobal.strOutputEmailPdfFile = mFileHandling.GetFileName250characters(mGlobal.strOutputEmailPdfFile);

							a = 80;
							mGlobal.strOutputEmailPdfFile = mFileHandling.fncClearEndSlash(mGlobal.strOutputEmailPdfFile) + ".mhtml";

							a = 200;
							bool[] argCorrectArgs = new bool[] { true, false };
							object[] Args = new object[] { mGlobal.strOutputEmailPdfFile, 1032 };

							NewLateBinding.LateCall(ouiItem, null, "SaveAs", Args, null, null, argCorrectArgs, true);
							if (argCorrectArgs[0])
							{
								mGlobal.strOutputEmailPdfFile = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(Args[0]), typeof(string));
							}
							a = 210;
						}
					}
					a = 220;
				}
				a = 230;
			}
			catch (Exception e)
			{
				ProjectData.SetProjectError(e, a);
				a = 240;
				mErrorHandling.subGlobalErrorHandler(Information.Err().Description, Information.Err().Number, Information.Erl(), "fMain.SaveEmailToMhtml");
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Menu handler that exports the currently selected item as HTML.
		/// </summary>
		private void ToolStripMenuItem16_Click(object sender, EventArgs e)
		{
			SaveEmailToHtml(objSelectedEmail);
		}

		/// <summary>
		/// Same flow as SaveEmailToMsg, using the HTML filter, the ".html" extension and its own
		/// SaveAs format argument.
		/// </summary>
		private void SaveEmailToHtml(object ouiItem)
		{
			int a = 10;
			ProjectData.ClearProjectError();
			try
			{
				if (mLicense.CheckLicenseRequirement())
					return;
				a = 20;

				if (ouiItem != null)
				{
					if (mOutlookCode.IsSupportedMessageClass(Conversions.ToString(NewLateBinding.LateGet(ouiItem, null, "MessageClass", new object[0], null, null, null))))
					{
						a = 30;
						mGlobal.strOutputEmailPdfFile = Strings.Trim(AskForFilePathToSave("HTML Format|*.html", Conversions.ToString(NewLateBinding.LateGet(ouiItem, null, "Subject", new object[0], null, null, null))));

						a = 40;
						if (Operators.CompareString(mGlobal.strOutputEmailPdfFile, "", false) != 0)
						{
							a = 50;
							mGlobal.strOutputEmailPdfFile = mFileHandling.GetFilePathWithoutExtension(mGlobal.strOutputEmailPdfFile);

							a = 60;
							mGlobal.strOutputEmailPdfFile = mFileHandling.GetFileName250characters(mGlobal.strOutputEmailPdfFile);

							a = 80;
							mGlobal.strOutputEmailPdfFile = mFileHandling.fncClearEndSlash(mGlobal.strOutputEmailPdfFile) + ".html";

							a = 200;
							bool[] argCorrectArgs = new bool[] { true, false };
							object[] Args = new object[] { mGlobal.strOutputEmailPdfFile, 5 };

							NewLateBinding.LateCall(ouiItem, null, "SaveAs", Args, null, null, argCorrectArgs, true);
							if (argCorrectArgs[0])
							{
								mGlobal.strOutputEmailPdfFile = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(Args[0]), typeof(string));
							}
							a = 210;
						}
					}
					a = 220;
				}
				a = 230;
			}
			catch (Exception e)
			{
				ProjectData.SetProjectError(e, a);
				a = 240;
				mErrorHandling.subGlobalErrorHandler(Information.Err().Description, Information.Err().Number, Information.Erl(), "fMain.SaveEmailToHtml");
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Menu handler that exports the currently selected item as RTF.
		/// </summary>
		private void ToolStripMenuItem17_Click(object sender, EventArgs e)
		{
			SaveEmailToRtf(objSelectedEmail);
		}

		/// <summary>
		/// Same flow as SaveEmailToMsg, using the RTF filter, the ".rtf" extension and its own
		/// SaveAs format argument.
		/// </summary>
		private void SaveEmailToRtf(object ouiItem)
		{
			int a = 10;
			ProjectData.ClearProjectError();
			try
			{
				if (mLicense.CheckLicenseRequirement())
					return;
				a = 20;

				if (ouiItem != null)
				{
					if (mOutlookCode.IsSupportedMessageClass(Conversions.ToString(NewLateBinding.LateGet(ouiItem, null, "MessageClass", new object[0], null, null, null))))
					{
						a = 30;
						mGlobal.strOutputEmailPdfFile = Strings.Trim(AskForFilePathToSave("Rich Text Format|*.rtf", Conversions.ToString(NewLateBinding.LateGet(ouiItem, null, "Subject", new object[0], null, null, null))));

						a = 40;
						if (Operators.CompareString(mGlobal.strOutputEmailPdfFile, "", false) != 0)
						{
							a = 50;
							mGlobal.strOutputEmailPdfFile = mFileHandling.GetFilePathWithoutExtension(mGlobal.strOutputEmailPdfFile);

							a = 60;
							mGlobal.strOutputEmailPdfFile = mFileHandling.GetFileName250characters(mGlobal.strOutputEmailPdfFile);

							a = 80;
							mGlobal.strOutputEmailPdfFile = mFileHandling.fncClearEndSlash(mGlobal.strOutputEmailPdfFile) + ".rtf";

							a = 200;
							bool[] argCorrectArgs = new bool[] { true, false };
							object[] Args = new object[] { mGlobal.strOutputEmailPdfFile, 1 };

							NewLateBinding.LateCall(ouiItem, null, "SaveAs", Args, null, null, argCorrectArgs, true);
							if (argCorrectArgs[0])
							{
								mGlobal.strOutputEmailPdfFile = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(Args[0]), typeof(string));
							}
							a = 210;
						}
					}
					a = 220;
				}
				a = 230;
			}
			catch (Exception e)
			{
				ProjectData.SetProjectError(e, a);
				a = 240;
				mErrorHandling.subGlobalErrorHandler(Information.Err().Description, Information.Err().Number, Information.Erl(), "fMain.SaveEmailToRtf");
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Menu handler that exports the currently selected item as plain text.
		/// </summary>
		private void ToolStripMenuItem18_Click(object sender, EventArgs e)
		{
			SaveEmailToTxt(objSelectedEmail);
		}

		/// <summary>
		/// Same flow as SaveEmailToMsg, using the text filter, the ".txt" extension and its own
		/// SaveAs format argument.
		/// </summary>
		private void SaveEmailToTxt(object ouiItem)
		{
			int a = 10;
			ProjectData.ClearProjectError();
			try
			{
				if (mLicense.CheckLicenseRequirement())
					return;
				a = 20;

				if (ouiItem != null)
				{
					if (mOutlookCode.IsSupportedMessageClass(Conversions.ToString(NewLateBinding.LateGet(ouiItem, null, "MessageClass", new object[0], null, null, null))))
					{
						a = 30;
						mGlobal.strOutputEmailPdfFile = Strings.Trim(AskForFilePathToSave("Plain Text Format|*.txt", Conversions.ToString(NewLateBinding.LateGet(ouiItem, null, "Subject", new object[0], null, null, null))));

						a = 40;
						if (Operators.CompareString(mGlobal.strOutputEmailPdfFile, "", false) != 0)
						{
							a = 50;
							mGlobal.strOutputEmailPdfFile = mFileHandling.GetFilePathWithoutExtension(mGlobal.strOutputEmailPdfFile);

							a = 60;
							mGlobal.strOutputEmailPdfFile = mFileHandling.GetFileName250characters(mGlobal.strOutputEmailPdfFile);

							a = 80;
							mGlobal.strOutputEmailPdfFile = mFileHandling.fncClearEndSlash(mGlobal.strOutputEmailPdfFile) + ".txt";

							a = 200;
							bool[] argCorrectArgs = new bool[] { true, false };
							object[] Args = new object[] { mGlobal.strOutputEmailPdfFile, 0 };

							NewLateBinding.LateCall(ouiItem, null, "SaveAs", Args, null, null, argCorrectArgs, true);
							if (argCorrectArgs[0])
							{
								mGlobal.strOutputEmailPdfFile = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(Args[0]), typeof(string));
							}
							a = 210;
						}
					}
					a = 220;
				}
				a = 230;
			}
			catch (Exception e)
			{
				ProjectData.SetProjectError(e, a);
				a = 240;
				mErrorHandling.subGlobalErrorHandler(Information.Err().Description, Information.Err().Number, Information.Erl(), "fMain.SaveEmailToTxt");
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Menu handler that exports the currently selected item as MBOX.
		/// </summary>
		private void ToolStripMenuItem19_Click(object sender, EventArgs e)
		{
			SaveEmailToMbox(objSelectedEmail);
		}

		/// <summary>
		/// Unlike the other single-item exports, this one uses the
		/// IsSupportedMessageClassForPdfExport check and tells the user when the item is rejected.
		/// It also produces the final file through mMain.SaveToMboxFromMsgFile rather than through
		/// SaveAs directly.
		/// </summary>
		private void SaveEmailToMbox(object ouiItem)
		{
			int a = 10;
			ProjectData.ClearProjectError();
			try
			{
				a = 20;

				if (mLicense.CheckLicenseRequirement())
					return;
				a = 30;

				if (ouiItem != null)
				{
					a = 40;
					if (mOutlookCode.IsSupportedMessageClassForPdfExport(Conversions.ToString(NewLateBinding.LateGet(ouiItem, null, "MessageClass", new object[0], null, null, null))))
					{
						a = 50;
						mGlobal.strOutputEmailPdfFile = Strings.Trim(AskForFilePathToSave("MBOX Format|*.mbox", Conversions.ToString(NewLateBinding.LateGet(ouiItem, null, "Subject", new object[0], null, null, null))));

						a = 60;
						if (Operators.CompareString(mGlobal.strOutputEmailPdfFile, "", false) != 0)
						{
							a = 70;
							mGlobal.strOutputEmailPdfFile = mFileHandling.GetFilePathWithoutExtension(mGlobal.strOutputEmailPdfFile);

							a = 80;
							mGlobal.strOutputEmailPdfFile = mFileHandling.GetFileName250characters(mGlobal.strOutputEmailPdfFile);

							a = 90;
							// The dialog result is normalized as in the other exports, but the
							// resulting ".mbox" path is used only as the conversion target.
							mGlobal.strOutputEmailPdfFile = mFileHandling.fncClearEndSlash(mGlobal.strOutputEmailPdfFile) + ".mbox";

							a = 100;
							string strTempFilePath = "";

							a = 110;
							// intLength is passed by reference to GenerateRandomString, so it has
							// to be a variable; 8 is the requested length of the random name that
							// GetTempFile receives with ".msg" appended.
							int intLength = 8;
							strTempFilePath = mFileHandling.GetTempFile(mFileHandling.GenerateRandomString(ref intLength) + ".msg");

							a = 120;
							bool[] argCorrectArgs = new bool[] { true, false };
							// The item is saved to the temporary .msg path, not to the chosen
							// .mbox path.
							object[] Args = new object[] { strTempFilePath, 3 };

							NewLateBinding.LateCall(ouiItem, null, "SaveAs", Args, null, null, argCorrectArgs, true);
							if (argCorrectArgs[0])
							{
								// Uses the copied-back path, if any, so the conversion reads the
								// file SaveAs actually wrote.
								strTempFilePath = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(Args[0]), typeof(string));
							}

							a = 130;
							// Source comes first and destination second: the temporary .msg is
							// converted into the normalized .mbox path.
							mMain.SaveToMboxFromMsgFile(strTempFilePath, mGlobal.strOutputEmailPdfFile);

							a = 140;
						}
						a = 150;
					}
					else
					{
						a = 160;
						// Reached only when ouiItem is not null but fails the class check; a null
						// item shows nothing.
						Interaction.MsgBox("Only Mail item is supported for MBOX export.", MsgBoxStyle.Information, "PeldeNor MSG Viewer");

						a = 170;
					}
					a = 180;
				}
				a = 190;
			}
			catch (Exception e)
			{
				ProjectData.SetProjectError(e, a);
				a = 200;
				mErrorHandling.subGlobalErrorHandler(Information.Err().Description, Information.Err().Number, Information.Erl(), "fMain.SaveEmailToMbox");
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Menu handler that starts the batch EML export of the checked emails.
		/// </summary>
		private void ToolStripMenuItem6_Click(object sender, EventArgs e)
		{
			subSaveEmailsToEmls();
		}

		/// <summary>
		/// Starts a batch EML export of the checked rows. Nothing further happens if no row is
		/// checked or the folder dialog is not confirmed, though colItems has already been emptied
		/// by then.
		/// </summary>
		private void subSaveEmailsToEmls()
		{
			int a = 10;
			ProjectData.ClearProjectError();
			try
			{
				a = 20;
				if (mLicense.CheckLicenseRequirement())
					return;
				a = 30;

				// Emptied before anything else, so entries from an earlier batch are never carried
				// into this one, even if this run stops early.
				mMain.colItems.Clear();
				a = 40;

				if (lvEmails.CheckedItems.Count > 0)
				{
					a = 50;
					// The stored destination folder preselects the dialog only if it still exists
					// on disk; otherwise the dialog keeps its current SelectedPath.
					if (PeldeNor.MsgViewer.My.MyProject.Computer.FileSystem.DirectoryExists(mGlobal.objUISettings.strDestinationFolder))
					{
						a = 60;
						FBD.SelectedPath = mGlobal.objUISettings.strDestinationFolder;
						a = 70;
					}
					a = 80;
					FBD.ShowNewFolderButton = true;
					a = 90;
					FBD.Description = "Choose a destination folder from your disk where the EML files would be saved.";
					a = 100;
					if (FBD.ShowDialog() == DialogResult.OK)
					{
						a = 110;
						// The chosen folder is stored as the working destination and in the UI
						// settings. SaveUICommon persists it, so a later batch can preselect the
						// same folder.
						mGlobal.strPdfDestinationFolder = FBD.SelectedPath;
						a = 120;
						mGlobal.objUISettings.strDestinationFolder = FBD.SelectedPath;

						a = 130;
						mGlobal.objUISettings.SaveUICommon();

						a = 140;
						// WorkMode is set before colItems is filled and before fProgress opens, so
						// the shared state is complete once the progress dialog starts.
						mGlobal.WorkMode = mGlobal.eBatchMode.eBatchEmailsToEml;

						a = 150;
						IEnumerator itemsForUICopyToclipboardEnumerator = lvEmails.CheckedItems.GetEnumerator();
						ListViewItem lviItem;
						while (itemsForUICopyToclipboardEnumerator.MoveNext())
						{
							lviItem = (ListViewItem)itemsForUICopyToclipboardEnumerator.Current;
							a = 160;
							// Each checked row adds its Name and its Tag converted to a string, in
							// the order the ListView reports its checked items.
							mMain.colItems.Add(lviItem.Name, Conversions.ToString(lviItem.Tag));
							a = 170;
						}

						// Disposes the enumerator when it supports IDisposable, as a foreach loop
						// would.
						if (itemsForUICopyToclipboardEnumerator is IDisposable)
							(itemsForUICopyToclipboardEnumerator as IDisposable).Dispose();
						a = 180;

						// The progress dialog opens only when at least one entry was collected.
						if (mMain.colItems.Count > 0)
						{
							a = 190;
							// The main form stays hidden while the modal fProgress dialog runs
							// with this form as its owner, and is shown again once ShowDialog
							// returns.
							this.Hide();

							a = 200;
							// A new fProgress is created for each batch and stored in the shared
							// mMain.frmOutlookAlert field rather than in a local.
							mMain.frmOutlookAlert = new fProgress();
							a = 210;

							a = 220;
							DialogResult dRes = mMain.frmOutlookAlert.ShowDialog(this);

							a = 230;
							this.Show();
							a = 240;
						}
						a = 250;
					}
					a = 260;
				}

				a = 270;
			}
			catch (Exception e)
			{
				ProjectData.SetProjectError(e, a);
				a = 280;
				mErrorHandling.subGlobalErrorHandler(Information.Err().Description, Information.Err().Number, Information.Erl(), "fMain.subSaveEmailsToEmls");
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Menu handler that starts the batch MHTML export of the checked emails.
		/// </summary>
		private void ToolStripMenuItem7_Click(object sender, EventArgs e)
		{
			subSaveEmailsToMhtmls();
		}

		/// <summary>
		/// Same steps as subSaveEmailsToEmls; only the dialog description, the eBatchEmailsToMhtml
		/// work mode and the reported method name differ.
		/// </summary>
		private void subSaveEmailsToMhtmls()
		{
			int a = 10;
			ProjectData.ClearProjectError();
			try
			{
				a = 20;
				if (mLicense.CheckLicenseRequirement())
					return;
				a = 30;

				mMain.colItems.Clear();
				a = 40;

				if (lvEmails.CheckedItems.Count > 0)
				{
					a = 50;
					if (PeldeNor.MsgViewer.My.MyProject.Computer.FileSystem.DirectoryExists(mGlobal.objUISettings.strDestinationFolder))
					{
						a = 60;
						FBD.SelectedPath = mGlobal.objUISettings.strDestinationFolder;
						a = 70;
					}
					a = 80;
					FBD.ShowNewFolderButton = true;
					a = 90;
					FBD.Description = "Choose a destination folder from your disk where the MHTML files would be saved.";
					a = 100;
					if (FBD.ShowDialog() == DialogResult.OK)
					{
						a = 110;
						mGlobal.strPdfDestinationFolder = FBD.SelectedPath;
						a = 120;
						mGlobal.objUISettings.strDestinationFolder = FBD.SelectedPath;

						a = 130;
						mGlobal.objUISettings.SaveUICommon();

						a = 140;
						mGlobal.WorkMode = mGlobal.eBatchMode.eBatchEmailsToMhtml;

						a = 150;
						IEnumerator itemsForUICopyToclipboardEnumerator = lvEmails.CheckedItems.GetEnumerator();
						ListViewItem lviItem;
						while (itemsForUICopyToclipboardEnumerator.MoveNext())
						{
							lviItem = (ListViewItem)itemsForUICopyToclipboardEnumerator.Current;
							a = 160;
							mMain.colItems.Add(lviItem.Name, Conversions.ToString(lviItem.Tag));
							a = 170;
						}

						if (itemsForUICopyToclipboardEnumerator is IDisposable)
							(itemsForUICopyToclipboardEnumerator as IDisposable).Dispose();
						a = 180;

						if (mMain.colItems.Count > 0)
						{
							a = 190;
							this.Hide();

							a = 200;
							mMain.frmOutlookAlert = new fProgress();
							a = 210;

							a = 220;
							DialogResult dRes = mMain.frmOutlookAlert.ShowDialog(this);

							a = 230;
							this.Show();
							a = 240;
						}
						a = 250;
					}
					a = 260;
				}

				a = 270;
			}
			catch (Exception e)
			{
				ProjectData.SetProjectError(e, a);
				a = 280;
				mErrorHandling.subGlobalErrorHandler(Information.Err().Description, Information.Err().Number, Information.Erl(), "fMain.subSaveEmailsToMhtmls");
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Menu handler that starts the batch HTML export through subSaveEmailsToHtmls.
		/// </summary>
		private void ToolStripMenuItem9_Click(object sender, EventArgs e)
		{
			subSaveEmailsToHtmls();
		}
	}//end of fMain class
}//end of root namespace
