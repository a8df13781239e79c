/*
 * Gives each new ELRadioButton its starting look and adds a style submenu to the quick-access menu
 * that it gets from KBaseControlDesigner. Initialize runs the base setup first. It then builds the
 * submenu entries and hooks the menu's click event. Every style entry carries a Name, and
 * MyQAMButton_MenuItemClicked maps that Name to an XML style resource. ApplyItemStyle loads the
 * chosen XML into the component inside a designer transaction and reports the change through the
 * VisualStyle property. Clicks on nested items come in through QAMSubMenuHandler, which passes
 * them on to the same switch.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel.Design;
using System.Xml;

using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;

namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
	/// <summary>
	/// Both OnSetComponentDefaults and the style code cast Control to ELRadioButton, so this
	/// designer only works on that control type.
	/// </summary>
	public class ELRadioButtonDesigner: KBaseControlDesigner
	{
        /// <summary>
        /// Initializes a new instance of the <see cref="ELRadioButtonDesigner"/> class.
        /// </summary>
		public ELRadioButtonDesigner()
		{
			
		}

        /// <summary>
        /// Called when [set component defaults].
        /// </summary>
		public override void OnSetComponentDefaults()
		{
			// The base defaults are applied first, so the values set below replace any that the
			// base gives these properties.
			base.OnSetComponentDefaults();
			// Throws InvalidCastException if the designed control is not an ELRadioButton.
			ELRadioButton MyControl = (ELRadioButton) Control;
			// The caption starts out as the design-time name, so a control named radioButton1
			// first shows the text radioButton1.
			MyControl.TextStyle.Text = Control.Name;
			MyControl.TextStyle.TextAlign = ContentAlignment.MiddleLeft;
			// FromArgb with three arguments gives an opaque colour (alpha 255).
			MyControl.FlashStyle.SolidColor = Color.FromArgb(253, 240, 191);
			MyControl.FlashStyle.PaintType = PaintTypes.Solid;
		}
        /// <summary>
        /// Initializes the component.
        /// </summary>
        /// <param name="component">The component.</param>
		public override void Initialize(IComponent component)
		{
			// The next two lines read MyQAMButton, which belongs to the base class, so they run
			// only after the base has been initialized.
			base.Initialize (component);
			CustomizeQuickAccessMenu();
			// ItemClicked on this menu sees only the menu's own direct items, so the nested style
			// entries get QAMSubMenuHandler as their click handler.
			MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);
		}

		#region QuickAccessMenu Implementation
		/// <summary>
		/// Puts the styles under Items[1] of the base menu, and the cast fails if that item is not
		/// a ToolStripMenuItem. The fourth constructor argument of each item is its Name, which the
		/// click switch compares against. A new style therefore needs the same string here and in
		/// that switch.
		/// </summary>
		private void CustomizeQuickAccessMenu() 
		{
			ToolStripMenuItem MyStyleMenu = (ToolStripMenuItem) MyQAMButton.MyQAMMenu.Items[1];
			// The Office 2007 parent entry has no handler, and its name has no case in the switch,
			// so only its six children apply a style.
			ToolStripMenuItem MyOffice2007Menu = new ToolStripMenuItem("Office 2007", Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.Style16, null, "MnOffice2007Style");			
			MyOffice2007Menu.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlueStyle"));
            MyOffice2007Menu.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlueStyle"));
			MyOffice2007Menu.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernSilverStyle"));
            MyOffice2007Menu.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicSilverStyle"));
			MyOffice2007Menu.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlackStyle"));
            MyOffice2007Menu.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlackStyle"));
			// The final order under the style menu is the Office 2007 submenu, a separator, and
			// then the six single-level styles.
			MyStyleMenu.DropDownItems.Add(MyOffice2007Menu);			
			MyStyleMenu.DropDownItems.Add(new ToolStripSeparator());            
			MyStyleMenu.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2003Style"));
			MyStyleMenu.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnCoolBlueStyle"));
			MyStyleMenu.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnSoftXPStyle"));
			MyStyleMenu.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnBurningRedStyle"));
			MyStyleMenu.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnIceBlueStyle"));
			MyStyleMenu.DropDownItems.Add(new ToolStripMenuItem("Live Green", Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnLiveGreenStyle"));
		}
		/// <summary>
		/// Clicks on items whose Name has no case here, such as the Office 2007 parent, pass
		/// through without any change.
		/// </summary>
		private void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e) 
		{
			switch (e.ClickedItem.Name) 
			{
				case "MnCoolBlueStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELRadioButton_CoolBlue);
					break;
				case "MnSoftXPStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELRadioButton_SoftXP);
					break;
				case "MnBurningRedStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELRadioButton_BurningRed);
					break;
				case "MnIceBlueStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELRadioButton_IceBlue);
					break;
				case "MnLiveGreenStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELRadioButton_LiveGreen);
					break;
				case "MnOffice2003Style":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELRadioButton_Office2003);
					break;				
                case "MnOffice2007ModernBlueStyle":
                    ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELRadioButton_Office2007ModernBlue);
                    break;
                case "MnOffice2007ClassicBlueStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELRadioButton_Office2007ClassicBlue);
					break;
				case "MnOffice2007ModernSilverStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELRadioButton_Office2007ModernSilver);
					break;
				case "MnOffice2007ClassicSilverStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELRadioButton_Office2007ClassicSilver);
					break;
				case "MnOffice2007ModernBlackStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELRadioButton_Office2007ModernBlack);
					break;
				case "MnOffice2007ClassicBlackStyle":
					ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELRadioButton_Office2007ClassicBlack);
					break;
			}
		}
		/// <summary>
		/// Wraps the clicked item in ToolStripItemClickedEventArgs so that submenu clicks go
		/// through the same switch. The sender must be a ToolStripItem.
		/// </summary>
		private void QAMSubMenuHandler(object sender, EventArgs e) 
		{
			MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem) sender));
		}
		/// <summary>
		/// styleXml is the XML text of a style resource. It is loaded into the designed component
		/// as a single change.
		/// </summary>
		private void ApplyItemStyle(string styleXml) 
		{
			IDesignerHost MyIDesignerHost = (IDesignerHost) GetService(typeof(IDesignerHost));
			// Groups the property changes made below into one transaction, which is committed at
			// the end of this method.
			DesignerTransaction MyTransaction = MyIDesignerHost.CreateTransaction("Apply Style");
			// Reports the change through the VisualStyle property descriptor, so the designer
			// records the whole style load as a change to that property.
			MemberDescriptor MyDescriptor = TypeDescriptor.GetProperties(Component)["VisualStyle"];
			RaiseComponentChanging(MyDescriptor);
			XmlDocument MyXmlDocument = new XmlDocument();
			// With no resolver, LoadXml does not fetch any external DTDs or entities while it
			// parses.
			MyXmlDocument.XmlResolver = null;
			MyXmlDocument.LoadXml(styleXml);
			// GetInterface with ignoreCase set to true finds ISupportInitialize by name. When the
			// component implements it, BeginInit and EndInit wrap the deserialization.
			if (Component.GetType().GetInterface("ISupportInitialize", true) != null) 
			{
				((ISupportInitialize) Component).BeginInit();
			}			
			XmlSerializer.DeSerializeObjectFromXML(Component, MyXmlDocument);
			if (Component.GetType().GetInterface("ISupportInitialize", true) != null) 
			{
				((ISupportInitialize) Component).EndInit();
			}			
			// Passes null for the old and new values, so the notice only says that VisualStyle
			// changed.
			RaiseComponentChanged(MyDescriptor, null, null);
			MyTransaction.Commit();
		}
		#endregion
	}

	
}
