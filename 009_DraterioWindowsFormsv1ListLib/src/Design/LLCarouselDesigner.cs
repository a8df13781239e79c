/*
 * Adds design-time support to the carousel control: the quick-access menu gets an "Edit Items"
 * entry and a style submenu, and each choice is handled through one switch keyed on the clicked
 * item's Name. Style choices load an XML resource and apply it to the component inside a single
 * designer transaction. Change notifications are raised around the update so the designer records
 * it. The menu must be built in Initialize before clicks can reach the handler.
 */
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Xml;
using System.ComponentModel.Design.Serialization;

using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;
using Draterio.Windows.Forms.v1.ListLib;
using Draterio.Windows.Forms.v1.ListLib.Properties;

namespace Draterio.Windows.Forms.v1.ListLib.Design
{
	public class LLCarouselDesigner : KBaseParentControlDesigner
	{
		#region Methods (6) 

		// Public Methods (1) 

		public override void Initialize(IComponent component)
		{
			// The base designer runs first. Both the menu customization and the event hookup after
			// it use MyQAMButton, which this class reads from the base.
			base.Initialize(component);
			this.CustomizeQuickAccessMenu();
			this.MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);
		}

		// Private Methods (5) 

		private void MyQAMButton_MenuItemClicked(object sender, System.Windows.Forms.ToolStripItemClickedEventArgs e)
		{
			// Top-level items reach this switch through MenuItemClicked, and style submenu items
			// reach it through QAMSubMenuHandler. Names that match no case, such as the
			// "MnOffice2007Style" group header, are ignored.
			switch (e.ClickedItem.Name)
			{
				case "MnOffice2007ModernBlueStyle":
					this.ApplyItemStyle(Resources.LLCarousel_Office2007ModernBlue);
					break;
				case "MnOffice2007ClassicBlueStyle":
					this.ApplyItemStyle(Resources.LLCarousel_Office2007ClassicBlue);
					break;
				case "MnOffice2007ModernSilverStyle":
					this.ApplyItemStyle(Resources.LLCarousel_Office2007ModernSilver);
					break;
				case "MnOffice2007ClassicSilverStyle":
					this.ApplyItemStyle(Resources.LLCarousel_Office2007ClassicSilver);
					break;
				case "MnOffice2007ModernBlackStyle":
					this.ApplyItemStyle(Resources.LLCarousel_Office2007ModernBlack);
					break;
				case "MnOffice2007ClassicBlackStyle":
					this.ApplyItemStyle(Resources.LLCarousel_Office2007ClassicBlack);
					break;
				case "MnOffice2003Style":
					this.ApplyItemStyle(Resources.LLCarousel_Office2003);
					break;
				case "MnCoolBlueStyle":
					this.ApplyItemStyle(Resources.LLCarousel_CoolBlue);
					break;
				case "MnSoftXPStyle":
					this.ApplyItemStyle(Resources.LLCarousel_SoftXP);
					break;
				case "MnBurningRedStyle":
					this.ApplyItemStyle(Resources.LLCarousel_BurningRed);
					break;
				case "MnIceBlueStyle":
					this.ApplyItemStyle(Resources.LLCarousel_IceBlue);
					break;
				case "MnLiveGreenStyle":
					this.ApplyItemStyle(Resources.LLCarousel_LiveGreen);
					break;
				case "MnEditItems":
					// The Items property is edited through EditorServiceContext with this designer
					// as context, as the collection editor would be opened from the property grid.
					LLCarousel control = this.Control as LLCarousel;
					EditorServiceContext.EditValue(this, control, "Items");
					break;
			}
		}

		/// <summary>
		/// Each style item is created with this method as its Click handler. It wraps the clicked
		/// item in ToolStripItemClickedEventArgs so that the shared switch, and not a second copy
		/// of it, picks the style by the item's Name.
		/// </summary>
		private void QAMSubMenuHandler(object sender, System.EventArgs e)
		{
			this.MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
		}

		private void CustomizeQuickAccessMenu()
		{
			// This relies on the base menu having a ToolStripMenuItem at index 1, which becomes
			// the style menu. The cast throws if that slot holds another item type.
			ToolStripMenuItem miStyles = (ToolStripMenuItem)this.MyQAMButton.MyQAMMenu.Items[1];

			// This group header has no Click handler. Its six children carry the Office 2007
			// variants, and each child's Name matches a case in the switch.
			ToolStripMenuItem miOffice2007 = new ToolStripMenuItem("Office 2007", Resources.Style16, null, "MnOffice2007Style");
			miOffice2007.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ModernBlueStyle"));
			miOffice2007.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ClassicBlueStyle"));
			miOffice2007.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ModernSilverStyle"));
			miOffice2007.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ClassicSilverStyle"));
			miOffice2007.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ModernBlackStyle"));
			miOffice2007.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ClassicBlackStyle"));
			miStyles.DropDownItems.Add(miOffice2007);
			miStyles.DropDownItems.Add(new ToolStripSeparator());
			miStyles.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2003Style"));
			miStyles.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Resources.SingleStyle16, QAMSubMenuHandler, "MnCoolBlueStyle")); ;
			miStyles.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Resources.SingleStyle16, QAMSubMenuHandler, "MnSoftXPStyle")); ;
			miStyles.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Resources.SingleStyle16, QAMSubMenuHandler, "MnBurningRedStyle")); ;
			miStyles.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Resources.SingleStyle16, QAMSubMenuHandler, "MnIceBlueStyle"));
			miStyles.DropDownItems.Add(new ToolStripMenuItem("Live Green", Resources.SingleStyle16, QAMSubMenuHandler, "MnLiveGreenStyle"));
			
			// Both inserts target index 1, so the later one lands first. The result is Edit Items
			// at 1, the separator at 2, and the style menu pushed from 1 to 3.
			this.MyQAMButton.MyQAMMenu.Items.Insert(1, new System.Windows.Forms.ToolStripSeparator());
			// No handler is attached to this item. It is handled through
			// MyQAMButton.MenuItemClicked under the name "MnEditItems".
			this.MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripMenuItem("Edit Items", Draterio.Windows.Forms.v1.ListLib.Properties.Resources.Edit16, null, "MnEditItems"));
		}

		private void ApplyItemStyle(string styleXml)
		{
			// A transaction groups the whole style change into one designer step named "Apply
			// Style". The change is committed only after the changed notification is raised.
			IDesignerHost dh = (IDesignerHost)this.GetService(typeof(IDesignerHost));
			DesignerTransaction t = dh.CreateTransaction("Apply Style");
			// The changing and changed notifications are raised against the VisualStyle property
			// descriptor. This tells the designer the component is being modified before any
			// values are written.
			MemberDescriptor mi = TypeDescriptor.GetProperties(this.Component)["VisualStyle"];
			RaiseComponentChanging(mi);

			XmlDocument doc = new XmlDocument();
			// LoadXml throws if the resource is not well-formed XML, which happens before any init
			// or serialization call.
			doc.LoadXml(styleXml);

			// The interface is looked up by name with case ignored. BeginInit and EndInit bracket
			// the deserialization only when the component implements ISupportInitialize.
			if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
				((ISupportInitialize)this.Component).BeginInit();

			// The parsed document and the live component are passed to the common library's
			// XmlSerializer, not to System.Xml.Serialization.
			XmlSerializer.DeSerializeObjectFromXML(this.Component, doc);

			if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
				((ISupportInitialize)this.Component).EndInit();

			RaiseComponentChanged(mi, null, null);
			t.Commit();
		}

		#endregion Methods 
	}
}
