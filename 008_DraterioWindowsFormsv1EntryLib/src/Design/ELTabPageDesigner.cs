/*
 * Sets up design-time behavior for an ELTabPage. A new page gets its text, caption alignment and
 * gradient angle here, and several inherited properties are hidden from the designer. The page can
 * be selected but not moved or resized. Initialize adds style entries to the inherited
 * quick-access menu. A click on any entry, top-level or nested, is routed by the item's Name to
 * ApplyItemStyle, which loads an XML style resource and writes it onto the page inside one
 * designer transaction.
 */
using System;
using System.Collections;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using Draterio.Windows.Forms.v1.EntryLib;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;

namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
	public class ELTabPageDesigner: KBaseScrollableControlDesigner
	{
		public ELTabPageDesigner()
		{
		}

		/// <summary>
		/// Runs for a newly created page. The base defaults are applied first, so the values set
		/// here win. The page's Text starts as its component name: a page named elTabPage1 shows
		/// that caption.
		/// </summary>
		public override void OnSetComponentDefaults()
		{
			base.OnSetComponentDefaults();

			ELTabPage MyELTabPage = (ELTabPage)this.Control;
			MyELTabPage.Text = this.Control.Name;
			MyELTabPage.CaptionTextStyle.TextAlign = ContentAlignment.MiddleLeft;
			MyELTabPage.CaptionImageStyle.ImageAlign = ContentAlignment.MiddleLeft;
			MyELTabPage.BackgroundStyle.GradientAngle = 45;

		}

		/// <summary>
		/// The entries are removed after base.PreFilterProperties has run. This hides these
		/// inherited properties from the Properties window and from the descriptors the designer
		/// works with for this page.
		/// </summary>
		protected override void PreFilterProperties(IDictionary properties)
		{
			base.PreFilterProperties (properties);

			properties.Remove("BackColor");
			properties.Remove("BackgroundImage");
			properties.Remove("ForeColor");
			properties.Remove("Font");
			
			properties.Remove("Dock");
			properties.Remove("Anchor");
			properties.Remove("Enabled");
			properties.Remove("TabIndex");
			properties.Remove("TabStop");
			properties.Remove("ImeMode");
		}



		/// <summary>
		/// Visible without Moveable or Sizeable lets the page be selected but not dragged or
		/// resized. Locked marks it as fixed in place.
		/// </summary>
		public override SelectionRules SelectionRules
		{
			get
			{
				return SelectionRules.Visible | SelectionRules.Locked ;
			}
		}

		/// <summary>
		/// The menu changes and the click handler are attached only after base.Initialize, since
		/// both use MyQAMButton, which this class inherits rather than declares.
		/// </summary>
		public override void Initialize(IComponent component)
		{
			base.Initialize (component);
			
			CustomizeQuickAccessMenu();
			MyQAMButton.MenuItemClicked +=new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);
		}

		/// <summary>
		/// Assumes the menu's second item is a ToolStripMenuItem; the cast throws otherwise. Adds a
		/// nested group of six entries, a separator, and six flat entries. The fourth constructor
		/// argument of each item is its Name, which is the key MyQAMButton_MenuItemClicked switches
		/// on, so renaming an item stops it applying any style.
		/// </summary>
		private void CustomizeQuickAccessMenu()
		{
			ToolStripMenuItem MyMenuItem = (ToolStripMenuItem)MyQAMButton.MyQAMMenu.Items[1];

			ToolStripMenuItem MyOffice2007ThemesMenuItem = new ToolStripMenuItem("Office 2007", (Image)Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.Style16, null, "MnOffice2007Style");
			MyOffice2007ThemesMenuItem.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", (Image)Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlueStyle"));
			MyOffice2007ThemesMenuItem.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", (Image)Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlueStyle"));
			MyOffice2007ThemesMenuItem.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", (Image)Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernSilverStyle"));
			MyOffice2007ThemesMenuItem.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", (Image)Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicSilverStyle"));
			MyOffice2007ThemesMenuItem.DropDownItems.Add(new ToolStripMenuItem("Modern Black", (Image)Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlackStyle"));
			MyOffice2007ThemesMenuItem.DropDownItems.Add(new ToolStripMenuItem("Classic Black", (Image)Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlackStyle"));
			
			MyMenuItem.DropDownItems.Add(MyOffice2007ThemesMenuItem);
			MyMenuItem.DropDownItems.Add(new ToolStripSeparator());
			MyMenuItem.DropDownItems.Add(new ToolStripMenuItem("Office 2003", (Image)Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2003Style"));
			MyMenuItem.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", (Image)Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnCoolBlueStyle"));
			MyMenuItem.DropDownItems.Add(new ToolStripMenuItem("Soft XP", (Image)Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnSoftXPStyle"));
			MyMenuItem.DropDownItems.Add(new ToolStripMenuItem("Burning Red", (Image)Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnBurningRedStyle"));
			MyMenuItem.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", (Image)Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnIceBlueStyle"));
			MyMenuItem.DropDownItems.Add(new ToolStripMenuItem("Live Green", (Image)Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnLiveGreenStyle"));
		}
	
		/// <summary>
		/// Maps a clicked item's Name to the matching style resource. A name with no case here,
		/// such as the group item MnOffice2007Style, falls through and changes nothing.
		/// </summary>
		private void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
		{
			switch (e.ClickedItem.Name) 
			{
				case "MnCoolBlueStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELTabPage_CoolBlue);
					break;
				case "MnSoftXPStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELTabPage_SoftXP);
					break;
				case "MnBurningRedStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELTabPage_BurningRed);
					break;
				case "MnIceBlueStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELTabPage_IceBlue);
					break;
				case "MnLiveGreenStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELTabPage_LiveGreen);
					break;
				case "MnOffice2003Style":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELTabPage_Office2003);
					break;
				case "MnOffice2007ModernBlueStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELTabPage_Office2007ModernBlue);
					break;
				case "MnOffice2007ClassicBlueStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELTabPage_Office2007ClassicBlue);
					break;
				case "MnOffice2007ModernSilverStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELTabPage_Office2007ModernSilver);
					break;
				case "MnOffice2007ClassicSilverStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELTabPage_Office2007ClassicSilver);
					break;
				case "MnOffice2007ModernBlackStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELTabPage_Office2007ModernBlack);
					break;
				case "MnOffice2007ClassicBlackStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELTabPage_Office2007ClassicBlack);
					break;
			}
		}

		/// <summary>
		/// Each added entry gets this as its Click handler. It wraps the sender in
		/// ToolStripItemClickedEventArgs so the same name switch handles nested and top-level
		/// entries alike.
		/// </summary>
		private void QAMSubMenuHandler(object sender, EventArgs e)
		{
			MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
		}

		/// <summary>
		/// Example: choosing Ice Blue passes the ELTabPage_IceBlue resource string here.
		/// ComponentChanging and ComponentChanged, raised on the VisualStyle descriptor, bracket
		/// the write so the designer records the change. The transaction groups it into one
		/// undoable Apply Style step.
		/// </summary>
		private void ApplyItemStyle(string styleXml)
		{

			IDesignerHost MyDesignerHost = (IDesignerHost)this.GetService(typeof(IDesignerHost));


			DesignerTransaction MyDesignerTransaction = MyDesignerHost.CreateTransaction("Apply Style");
			MemberDescriptor member = TypeDescriptor.GetProperties(this.Component)["VisualStyle"];
			RaiseComponentChanging(member);
		

			System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
			// A null resolver keeps LoadXml from fetching external DTDs or entities referenced by
			// the style text.
			xmlDoc.XmlResolver = null;
			xmlDoc.LoadXml(styleXml);
			
			// The interface is matched by name, ignoring case. When the component implements
			// ISupportInitialize, BeginInit and EndInit bracket the deserialization so the
			// property writes happen inside one initialization batch.
			if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
				((ISupportInitialize)this.Component).BeginInit();
			
			Draterio.Windows.Forms.v1.Common.XmlSerializer.DeSerializeObjectFromXML(this.Component, xmlDoc);
			if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
				((ISupportInitialize)this.Component).EndInit();

			RaiseComponentChanged(member, null, null);
			MyDesignerTransaction.Commit();

		}
	}
}
