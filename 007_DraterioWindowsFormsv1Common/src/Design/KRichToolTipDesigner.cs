/*
 * Adds visual style entries to the quick access menu inherited from the base designer and, when
 * one is clicked, loads the matching XML style text from the resources onto the designed
 * component. Initialize builds the menu and then subscribes to the menu button's click event, and
 * Dispose removes that subscription. Sub menu items reach the same name switch through
 * QAMSubMenuHandler, so each Name given in CustomizeQuickAccessMenu must equal a case label.
 * ApplyItemStyle wraps the load in a designer transaction and component change notifications so
 * the host records it as one change.
 */
namespace Draterio.Windows.Forms.v1.Common.Design
{
	using System;
	using System.Windows.Forms;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using Draterio.Windows.Forms.v1.Common;
	using System.Xml;

	/// <summary>
	/// Designer of the RichToolTip.
	/// </summary>
	public class KRichToolTipDesigner : KBaseComponentDesigner
	{

		/// <summary>
		/// <see cref="IDesigner.Initialize"/>
		/// </summary>
		public override void Initialize(IComponent component)
		{
			base.Initialize(component);

			CustomizeQuickAccessMenu();

			// Top level menu clicks arrive here. Nested items are wired to QAMSubMenuHandler
			// instead, but both paths end in the same switch.
			MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);
		}


		/// <summary>
		/// <see cref="ComponentDesigner.Dispose"/>
		/// </summary>
		protected override void Dispose(bool disposing) 
		{
			if (disposing)
			{
				// A fresh delegate still removes the earlier subscription, because delegate
				// equality compares target and method. Without this line the button would keep a
				// reference to the disposed designer.
				MyQAMButton.MenuItemClicked -= new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);
			}

			// Always do base class process.
			base.Dispose(disposing);
		}


		/// <summary>
		/// Handles MenuItemClicked of the Quick Access Menu button.
		/// </summary>
		private void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
		{
			// The switch keys on the item's Name, not its display text. Names not listed here,
			// such as "MnOffice2007Style" or items supplied by the base menu, fall through and
			// change nothing.
			switch (e.ClickedItem.Name)
			{
				case "MnCoolBlueStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.Common.Properties.Resources.KRichToolTip_CoolBlue);
					break;
				case "MnSoftXPStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.Common.Properties.Resources.KRichToolTip_SoftXP);
					break;
				case "MnBurningRedStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.Common.Properties.Resources.KRichToolTip_BurningRed);
					break;
				case "MnIceBlueStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.Common.Properties.Resources.KRichToolTip_IceBlue);
					break;
				case "MnLiveGreenStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.Common.Properties.Resources.KRichToolTip_LiveGreen);
					break;				
				case "MnOffice2003Style":
					ApplyItemStyle(Draterio.Windows.Forms.v1.Common.Properties.Resources.KRichToolTip_Office2003);
					break;
				case "MnOffice2007ModernBlueStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.Common.Properties.Resources.KRichToolTip_Office2007ModernBlue);
					break;
				case "MnOffice2007ClassicBlueStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.Common.Properties.Resources.KRichToolTip_Office2007ClassicBlue);
					break;
				case "MnOffice2007ModernSilverStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.Common.Properties.Resources.KRichToolTip_Office2007ModernSilver);
					break;
				case "MnOffice2007ClassicSilverStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.Common.Properties.Resources.KRichToolTip_Office2007ClassicSilver);
					break;
				case "MnOffice2007ModernBlackStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.Common.Properties.Resources.KRichToolTip_Office2007ModernBlack);
					break;
				case "MnOffice2007ClassicBlackStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.Common.Properties.Resources.KRichToolTip_Office2007ClassicBlack);
					break;
				case "MnSystemStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.Common.Properties.Resources.KRichToolTip_System);
					break;
			}
		}


		/// <summary>
		/// Handles MenuItemClicked of sub menus in Quick Access Menu.
		/// </summary>
		private void QAMSubMenuHandler(object sender, EventArgs e)
		{
			// The clicked sub item is wrapped in ToolStripItemClickedEventArgs so the name switch
			// above can be reused. The cast assumes only ToolStripItem senders are wired to this
			// handler.
			MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
		}


		/// <summary>
		/// Customizes the Quick Access Menu added by <see cref="KBaseComponentDesigner"/>
		/// </summary>
		private void CustomizeQuickAccessMenu()
		{
			// This relies on the base menu's second item being a ToolStripMenuItem. With fewer
			// than two items the indexer throws, and with another item type the cast throws.
			ToolStripMenuItem MnVisualStyle = (ToolStripMenuItem)MyQAMButton.MyQAMMenu.Items[1];

			// The handler argument is null, so this group item only opens its drop down. Its name
			// matches no case in the switch.
			ToolStripMenuItem MnOffice2007Style = new ToolStripMenuItem("Office 2007", Draterio.Windows.Forms.v1.Common.Properties.Resources.Style16, null, "MnOffice2007Style"); 
			// The fourth argument is the Name matched by the switch. For example, clicking "Modern
			// Blue" leads to the "MnOffice2007ModernBlueStyle" case.
			MnOffice2007Style.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlueStyle"));
			MnOffice2007Style.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlueStyle"));
			MnOffice2007Style.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernSilverStyle"));
			MnOffice2007Style.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicSilverStyle"));
			MnOffice2007Style.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlackStyle"));
			MnOffice2007Style.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlackStyle"));

			MnVisualStyle.DropDownItems.Add(MnOffice2007Style);

			// The separator sets the Office 2007 group apart from the single style entries that
			// follow it.
			MnVisualStyle.DropDownItems.Add(new ToolStripSeparator());

			MnVisualStyle.DropDownItems.Add(new ToolStripMenuItem("System", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnSystemStyle"));
			MnVisualStyle.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2003Style"));

			MnVisualStyle.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnCoolBlueStyle"));
			MnVisualStyle.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnSoftXPStyle"));
			MnVisualStyle.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnBurningRedStyle"));
			MnVisualStyle.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnIceBlueStyle"));
			MnVisualStyle.DropDownItems.Add(new ToolStripMenuItem("Live Green", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnLiveGreenStyle"));
		}


		/// <summary>
		/// Applies given Xml style to current component by using <see cref="XmlSerializer"/>.
		/// </summary>
		/// <param name="styleXml">The style Xml which will be applied to the component</param>
		private void ApplyItemStyle(string styleXml)
		{
			// If no IDesignerHost service is available, host is null and the next line throws
			// before anything is changed.
			IDesignerHost host = (IDesignerHost)GetService(typeof(IDesignerHost));
			// Every step up to Commit belongs to this one named transaction.
			DesignerTransaction transaction = host.CreateTransaction("Apply Style");

			// Raises the ComponentChanging event for the component. 
			MemberDescriptor member = TypeDescriptor.GetProperties(this.Component)["VisualStyle"];
			// The notifications name the VisualStyle property. If the component has no such
			// property, the indexer yields null and member is passed as null.
			this.RaiseComponentChanging(member);

			// Loads style die Xml data
			XmlDocument styleXmlDoc = new XmlDocument();
			// Malformed XML throws here. That happens after ComponentChanging has been raised and
			// before Commit runs.
			styleXmlDoc.LoadXml(styleXml);

			// Styling
			if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
				((ISupportInitialize)Component).BeginInit();
			// BeginInit and EndInit bracket the deserialization so an ISupportInitialize component
			// can hold back its own processing until all style values are set. The interface is
			// looked up by name, ignoring case.
			XmlSerializer.DeSerializeObjectFromXML(Component, styleXmlDoc);
			// The same check is repeated so that EndInit runs exactly when BeginInit ran.
			if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
				((ISupportInitialize)Component).EndInit();
			
			// Raises the ComponentChanged event for the component. 
			this.RaiseComponentChanged(member, null, null);

			// Commits all changes made.
			transaction.Commit();
		}
	}
}
