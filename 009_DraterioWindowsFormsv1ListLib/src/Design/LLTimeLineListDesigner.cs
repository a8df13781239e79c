/*
 * Adds design-time behavior for the timeline list: an "Edit Items" entry in the quick-access menu,
 * defaults for newly dropped controls, and a lookup from a style name to its XML resource. The
 * menu entry is handled by a switch on the clicked item's Name. The style lookup overrides
 * GetItemStyleXML from the base designer.
 */
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Collections;
using System.Drawing;

using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;
using Draterio.Windows.Forms.v1.ListLib;
using Draterio.Windows.Forms.v1.ListLib.Properties;

namespace Draterio.Windows.Forms.v1.ListLib.Design
{
	public class LLTimeLineListDesigner : KBasePanelControlDesigner
	{
		#region Methods (5) 

		// Public Methods (3) 

		public override void Initialize(IComponent component)
		{
			base.Initialize(component);
			this.CustomizeQuickAccessMenu();
			// The click handler is attached only after the menu has been customized, and both use
			// MyQAMButton from the base designer.
			this.MyQAMButton.MenuItemClicked +=new ToolStripItemClickedEventHandler(MyQAMButton_MenuClicked);
		}

		/// <summary>
		/// Runs when a new control is created on the design surface. The values set here become
		/// that control's starting appearance.
		/// </summary>
		public override void InitializeNewComponent(IDictionary defaultValues)
		{
			base.InitializeNewComponent(defaultValues);

			LLTimeLineList tl = this.Control as LLTimeLineList;

			// The container gets a solid white background with the Classic visual style.
			tl.ContainerStyle.BackgroundStyle.PaintType = PaintTypes.Solid;
			tl.ContainerStyle.BackgroundStyle.SolidColor = Color.White;
			tl.ContainerStyle.VisualStyle = ControlVisualStyles.Classic;

			// Items get rounded borders with an edge radius of 5, drawn anti-aliased. Their text
			// and image are centered.
			tl.ItemStyle.BorderStyle.EdgeRadius = 5;
			tl.ItemStyle.BorderStyle.SmoothingMode = SmoothingModes.AntiAlias;
			tl.ItemStyle.TextStyle.TextAlign = ContentAlignment.MiddleCenter;
			tl.ItemStyle.ImageStyle.ImageAlign = ContentAlignment.MiddleCenter;

			// Caption text and image are centered, and so is the header text.
			tl.CaptionAreaStyle.TextStyle.TextAlign = ContentAlignment.MiddleCenter;
			tl.CaptionAreaStyle.ImageStyle.ImageAlign = ContentAlignment.MiddleCenter;
			tl.HeaderAreaStyle.TextStyle.TextAlign = ContentAlignment.MiddleCenter;
		}

		/// <summary>
		/// Maps a style key such as "IceBlue" to the matching LLTimeLineList XML resource.
		/// </summary>
		protected override string GetItemStyleXML(string itemName)
		{
			string resultXml = string.Empty;

			switch (itemName)
			{
				case "Office2007ModernBlue":
					{
						resultXml = Draterio.Windows.Forms.v1.ListLib.Properties.Resources.LLTimeLineList_Office2007ModernBlue;
						break;
					}
				case "Office2007ClassicBlue":
					{
						resultXml = Draterio.Windows.Forms.v1.ListLib.Properties.Resources.LLTimeLineList_Office2007ClassicBlue;
						break;
					}
				case "Office2007ModernSilver":
					{
						resultXml = Draterio.Windows.Forms.v1.ListLib.Properties.Resources.LLTimeLineList_Office2007ModernSilver;
						break;
					}
				case "Office2007ClassicSilver":
					{
						resultXml = Draterio.Windows.Forms.v1.ListLib.Properties.Resources.LLTimeLineList_Office2007ClassicSilver;
						break;
					}
				case "Office2007ModernBlack":
					{
						resultXml = Draterio.Windows.Forms.v1.ListLib.Properties.Resources.LLTimeLineList_Office2007ModernBlack;
						break;
					}
				case "Office2007ClassicBlack":
					{
						resultXml = Draterio.Windows.Forms.v1.ListLib.Properties.Resources.LLTimeLineList_Office2007ClassicBlack;
						break;
					}
				case "Office2003":
					{
						resultXml = Draterio.Windows.Forms.v1.ListLib.Properties.Resources.LLTimeLineList_Office2003;
						break;
					}
				case "CoolBlue":
					{
						resultXml = Draterio.Windows.Forms.v1.ListLib.Properties.Resources.LLTimeLineList_CoolBlue;
						break;
					}
				case "SoftXP":
					{
						resultXml = Draterio.Windows.Forms.v1.ListLib.Properties.Resources.LLTimeLineList_SoftXP;
						break;
					}
				case "BurningRed":
					{
						resultXml = Draterio.Windows.Forms.v1.ListLib.Properties.Resources.LLTimeLineList_BurningRed;
						break;
					}
				case "IceBlue":
					{
						resultXml = Draterio.Windows.Forms.v1.ListLib.Properties.Resources.LLTimeLineList_IceBlue;
						break;
					}
				case "LiveGreen":
					{
						resultXml = Draterio.Windows.Forms.v1.ListLib.Properties.Resources.LLTimeLineList_LiveGreen;
						break;
					}
			}
			// A name that matches no case leaves resultXml at string.Empty.
			return resultXml;
		}

		// Private Methods (2) 

		private void MyQAMButton_MenuClicked(object sender, ToolStripItemClickedEventArgs e)
		{
			// Only "MnEditItems" is acted on, and every other clicked name falls through. A match
			// passes the control and the "Items" property to EditorServiceContext.EditValue.
			switch (e.ClickedItem.Name)
			{
				case "MnEditItems":
					LLTimeLineList control = this.Control as LLTimeLineList;
					EditorServiceContext.EditValue(this, control, "Items");
					break;
			}
		}

		private void CustomizeQuickAccessMenu()
		{
			ToolStripMenuItem miStyles = (ToolStripMenuItem)this.MyQAMButton.MyQAMMenu.Items[1];
			// Both inserts use index 1, so Edit Items ends at 1 and the separator at 2. The item
			// that was at 1 moves to 3.
			this.MyQAMButton.MyQAMMenu.Items.Insert(1, new System.Windows.Forms.ToolStripSeparator());
			this.MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripMenuItem("Edit Items", Draterio.Windows.Forms.v1.ListLib.Properties.Resources.Edit16, null, "MnEditItems"));
		}

		#endregion Methods 
	}
}
