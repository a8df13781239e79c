/*
 * A design-time helper for the entry box button. Its one member maps a named style preset to the
 * XML text stored for that preset in the assembly's resources, using the same twelve names as the
 * other EntryLib designers.
 */
using System.ComponentModel;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
	/// <summary>
	/// Designer for the entry box button.
	/// </summary>
	public class ELEntryBoxButtonDesigner : Draterio.Windows.Forms.v1.Common.Design.BaseEditorButtonDesigner
	{
		/// <summary>
		/// String switch cases compare ordinally, so a name differing only in case falls through
		/// and returns the empty string.
		/// </summary>
		protected override string GetItemStyleXML(string ItemName)
		{
			string xml=string.Empty;
			switch(ItemName)
			{
				case "Office2007ModernBlue":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELEntryBoxButton_Office2007ModernBlue;
					break;
				case "Office2007ClassicBlue":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELEntryBoxButton_Office2007ClassicBlue;
					break;
				case "Office2007ModernSilver":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELEntryBoxButton_Office2007ModernSilver;
					break;
				case "Office2007ClassicSilver":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELEntryBoxButton_Office2007ClassicSilver;
					break;
				case "Office2007ModernBlack":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELEntryBoxButton_Office2007ModernBlack;
					break;
				case "Office2007ClassicBlack":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELEntryBoxButton_Office2007ClassicBlack;
					break;
				case "Office2003":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELEntryBoxButton_Office2003;
					break;
				case "CoolBlue":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELEntryBoxButton_CoolBlue;
					break;
				case "SoftXP":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELEntryBoxButton_SoftXP;
					break;
				case "BurningRed":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELEntryBoxButton_BurningRed;
					break;
				case "IceBlue":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELEntryBoxButton_IceBlue;
					break;
				case "LiveGreen":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELEntryBoxButton_LiveGreen;
					break;
			}
			return xml;
		}
	}
}
