/*
 * Holds one SharePoint list column's settings, copied from a client-side Field by FromSPField.
 * Values are read one at a time, so if a read throws, those already copied keep their new values
 * and the rest keep their old ones.
 */
using System;
using PeldeNor.SharePointPublisherHelper;
using Microsoft.SharePoint.Client;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PeldeNor.SharePointPublisherHelperP
{
	public class cSharePointField
	{
		public string Name;

		public string Caption;

		public bool bReadOnly;

		public FieldType FieldType;

		public string ColName;

		public bool Merge;

		public object Alternatives;

		public bool Hidden;

		public bool Sealed;

		public cSharePointField()
		{
		}

		public void FromSPField(Field objField)
		{
			checked
			{
				// num records the last step reached, so the error handler can report it through
				// Erl.
				int num = 10;
				ProjectData.ClearProjectError();
				try
				{
					num = 20;
					this.bReadOnly = objField.ReadOnlyField;
					num = 30;
					this.Caption = objField.Title;
					num = 40;
					this.FieldType = objField.FieldTypeKind;
					num = 50;
					// The "B" format writes the GUID in braces with hyphens.
					this.ColName = objField.Id.ToString("B");
					num = 60;
					this.Name = objField.InternalName;
					num = 70;
					this.Hidden = objField.Hidden;
					num = 80;
					this.Sealed = objField.Sealed;
					num = 90;
				}
				catch (Exception ex)
				{
					// Registers the exception and step number so Err and Erl below return them.
					ProjectData.SetProjectError(ex, num);
					num = 100;
					modErrorHandling.subGlobalErrorHandler(Information.Err(), Information.Erl(), "SPField.FromSPField", "");
					ProjectData.ClearProjectError();
				}
			}
		}
	}
}
