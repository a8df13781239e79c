/*
 * Provides design-time support for a container control by adding a style submenu to an inherited
 * quick-access menu and applying the chosen style to the component being designed. Initialize runs
 * base initialization first, then adds the menu entries, then subscribes to the menu button's
 * item-click event. Clicks on submenu entries are sent through QAMSubMenuHandler into the same
 * switch as top-level clicks. Each known item name maps to an XML string resource, which
 * ApplyItemStyle deserializes onto the component inside a designer transaction, between
 * component-changing and component-changed notifications.
 */
namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
	using System;
	using System.Drawing.Drawing2D;
	using Draterio.Windows.Forms;
	using System.Security.Permissions;
	using System.ComponentModel.Design;
	using System.Xml;
	
	using Draterio.Windows.Forms.v1.Common;
	using Draterio.Windows.Forms.v1.Common.Design;
	using Draterio.Windows.Forms.v1.EntryLib;
	
	using DesignerAttribute = System.ComponentModel.DesignerAttribute;
	using CategoryAttribute = System.ComponentModel.CategoryAttribute;
    public class ELContainerDesigner : KBaseParentControlDesigner
	{ 	    		
    	public ELContainerDesigner() : base()
    	{
    	}
    	public override void Initialize(System.ComponentModel.IComponent component)
        {
            // Base initialization runs before MyQAMButton is touched, because that member is not
            // declared in this class.
            base.Initialize(component);
            CustomizeQuickAccessMenu();
            // ItemClicked on a menu fires only for its own direct items, so entries nested in
            // submenus get their own Click handler in CustomizeQuickAccessMenu.
            MyQAMButton.MenuItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);
        }
        private void CustomizeQuickAccessMenu()
        {
            //Get StyleMenu
            System.Windows.Forms.ToolStripMenuItem MIMainStyles = (System.Windows.Forms.ToolStripMenuItem)MyQAMButton.MyQAMMenu.Items[1];

            // This parent entry has no click handler and its name matches no case in the switch,
            // so choosing it only opens the six Office 2007 variants.
            System.Windows.Forms.ToolStripMenuItem MIOffice2007 = new System.Windows.Forms.ToolStripMenuItem("Office 2007", Properties.Resources.Style16, null, "MnOffice2007Style");
            // The fourth argument sets the item's Name, which the switch in
            // MyQAMButton_MenuItemClicked compares against; renaming one side without the other
            // leaves that entry doing nothing.
            MIOffice2007.DropDownItems.Add(new System.Windows.Forms.ToolStripMenuItem("Modern Blue", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ModernBlueStyle"));
            MIOffice2007.DropDownItems.Add(new System.Windows.Forms.ToolStripMenuItem("Classic Blue", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ClassicBlueStyle"));
            MIOffice2007.DropDownItems.Add(new System.Windows.Forms.ToolStripMenuItem("Modern Silver", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ModernSilverStyle"));
            MIOffice2007.DropDownItems.Add(new System.Windows.Forms.ToolStripMenuItem("Classic Silver", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ClassicSilverStyle"));
            MIOffice2007.DropDownItems.Add(new System.Windows.Forms.ToolStripMenuItem("Modern Black", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ModernBlackStyle"));
            MIOffice2007.DropDownItems.Add(new System.Windows.Forms.ToolStripMenuItem("Classic Black", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ClassicBlackStyle"));
            MIMainStyles.DropDownItems.Add(MIOffice2007);
            MIMainStyles.DropDownItems.Add(new System.Windows.Forms.ToolStripSeparator());
            MIMainStyles.DropDownItems.Add(new System.Windows.Forms.ToolStripMenuItem("Office 2003", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2003Style"));
            MIMainStyles.DropDownItems.Add(new System.Windows.Forms.ToolStripMenuItem("Cool Blue", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnCoolBlueStyle"));
            MIMainStyles.DropDownItems.Add(new System.Windows.Forms.ToolStripMenuItem("Soft XP", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnSoftXPStyle"));
            MIMainStyles.DropDownItems.Add(new System.Windows.Forms.ToolStripMenuItem("Burning Red", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnBurningRedStyle"));
            MIMainStyles.DropDownItems.Add(new System.Windows.Forms.ToolStripMenuItem("Ice Blue", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnIceBlueStyle"));
            MIMainStyles.DropDownItems.Add(new System.Windows.Forms.ToolStripMenuItem("Live Green", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnLiveGreenStyle"));
        }
        private void MyQAMButton_MenuItemClicked(object sender, System.Windows.Forms.ToolStripItemClickedEventArgs e)
        {
            // Unmatched names, such as the base menu's own items or the Office 2007 parent, fall
            // through without changing anything.
            switch (e.ClickedItem.Name)
            {
                //QAM Custom Styles
                case "MnCoolBlueStyle": ApplyItemStyle(Properties.Resources.ELContainer_CoolBlue); break;
                case "MnSoftXPStyle": ApplyItemStyle(Properties.Resources.ELContainer_SoftXP); break;
                case "MnBurningRedStyle": ApplyItemStyle(Properties.Resources.ELContainer_BurningRed); break;
                case "MnIceBlueStyle": ApplyItemStyle(Properties.Resources.ELContainer_IceBlue); break;
                case "MnLiveGreenStyle": ApplyItemStyle(Properties.Resources.ELContainer_LiveGreen); break;
                //QAM Office Styles
                case "MnOffice2003Style": ApplyItemStyle(Properties.Resources.ELContainer_Office2003); break;
                case "MnOffice2007ModernBlueStyle": ApplyItemStyle(Properties.Resources.ELContainer_Office2007ModernBlue); break;
                case "MnOffice2007ClassicBlueStyle": ApplyItemStyle(Properties.Resources.ELContainer_Office2007ClassicBlue); break;
                case "MnOffice2007ModernSilverStyle": ApplyItemStyle(Properties.Resources.ELContainer_Office2007ModernSilver); break;
                case "MnOffice2007ClassicSilverStyle": ApplyItemStyle(Properties.Resources.ELContainer_Office2007ClassicSilver); break;
                case "MnOffice2007ModernBlackStyle": ApplyItemStyle(Properties.Resources.ELContainer_Office2007ModernBlack); break;
                case "MnOffice2007ClassicBlackStyle": ApplyItemStyle(Properties.Resources.ELContainer_Office2007ClassicBlack); break;
            }
        }
        private void QAMSubMenuHandler(object sender, System.EventArgs e)
        {
            // Wraps the clicked submenu item in click event args so nested entries share the
            // top-level switch; sender must be a ToolStripItem or the cast throws.
            MyQAMButton_MenuItemClicked(sender, new System.Windows.Forms.ToolStripItemClickedEventArgs((System.Windows.Forms.ToolStripItem)sender));
        }
        private void ApplyItemStyle(string styleXml)
        {
            //Create Host Transaction
            System.ComponentModel.Design.IDesignerHost host = (System.ComponentModel.Design.IDesignerHost)GetService(typeof(System.ComponentModel.Design.IDesignerHost));
            // Groups all the following property changes into one undo step labelled "Apply Style".
            System.ComponentModel.Design.DesignerTransaction tran = host.CreateTransaction("Apply Style");

            //Raise Changing
            System.ComponentModel.MemberDescriptor member = System.ComponentModel.TypeDescriptor.GetProperties(Component)["VisualStyle"];
            // The changing notice must come before any property is altered, so that the designer
            // can record the prior state for undo and serialization.
            RaiseComponentChanging(member);

            //Load ItemStyle via XML
            XmlDocument xml = new XmlDocument();
            xml.LoadXml(styleXml);

            //Apply Style
            if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((System.ComponentModel.ISupportInitialize)Component).BeginInit();
            }
            // Writes the values from the loaded XML onto the existing component instance rather
            // than creating a new one.
            XmlSerializer.DeSerializeObjectFromXML(Component, xml);
            if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((System.ComponentModel.ISupportInitialize)Component).EndInit();
            }

            //Raise Changed
            RaiseComponentChanged(member, null, null);

            // Commit closes the transaction, so a single undo reverts the whole style application.
            tran.Commit();
        }
	}
}
