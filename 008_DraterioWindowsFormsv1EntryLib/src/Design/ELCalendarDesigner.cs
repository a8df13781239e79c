/*
 * A design-time helper for ELCalendar. When the component is first created, it switches the
 * calendar's container to the Custom visual style with a solid background in the system window
 * color. It also maps a named style preset to the XML text stored for that preset in the
 * assembly's resources.
 */
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Windows.Forms.Design;

namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
	/// <summary>
	/// Designer for ELCalendar.
	/// </summary>
	public class ELCalendarDesigner : Draterio.Windows.Forms.v1.Common.Design.KBasePanelControlDesigner
	{
		public override void OnSetComponentDefaults()
		{
			// The base defaults are applied first, and the container style is then overwritten
			// with these values.
			base.OnSetComponentDefaults();

			ELCalendar _this=(ELCalendar)this.Component;

			_this.ContainerStyle.VisualStyle = Common.ControlVisualStyles.Custom;

			_this.ContainerStyle.BackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor;
			// SystemColors.Window follows the user's system colors, not a fixed RGB value.
			_this.ContainerStyle.BackgroundStyle.SolidColor = SystemColors.Window;
		}

		/// <summary>
		/// The match is exact and case-sensitive over the twelve preset names; any other name,
		/// including null, returns an empty string.
		/// </summary>
		protected override string GetItemStyleXML(string ItemName)
		{
			string xml=string.Empty;
			switch(ItemName)
			{
				case "Office2007ModernBlue":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELCalendar_Office2007ModernBlue;
					break;
				case "Office2007ClassicBlue":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELCalendar_Office2007ClassicBlue;
					break;
				case "Office2007ModernSilver":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELCalendar_Office2007ModernSilver;
					break;
				case "Office2007ClassicSilver":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELCalendar_Office2007ClassicSilver;
					break;
				case "Office2007ModernBlack":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELCalendar_Office2007ModernBlack;
					break;
				case "Office2007ClassicBlack":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELCalendar_Office2007ClassicBlack;
					break;
				case "Office2003":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELCalendar_Office2003;
					break;
				case "CoolBlue":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELCalendar_CoolBlue;
					break;
				case "SoftXP":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELCalendar_SoftXP;
					break;
				case "BurningRed":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELCalendar_BurningRed;
					break;
				case "IceBlue":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELCalendar_IceBlue;
					break;
				case "LiveGreen":
					xml=Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELCalendar_LiveGreen;
					break;
			}
			return xml;
		}
	}
}
