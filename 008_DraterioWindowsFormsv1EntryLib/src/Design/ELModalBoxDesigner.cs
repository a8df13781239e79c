/*
 * Adds preset visual styles to the design-time quick-access menu of an ELModalBox and applies the
 * chosen one to the component being designed. Initialize first lets the base designer set up, then
 * appends the style entries to the menu and subscribes to the button's MenuItemClicked event.
 * Clicks on the entries arrive either through that event or through QAMSubMenuHandler, and both
 * end in one switch keyed on the item's Name. ApplyItemStyle parses the style XML from the
 * resources and deserializes it onto the component. It does this inside a designer transaction
 * with change notifications around it.
 */
using System;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Xml;
using System.Reflection;
using Draterio.Windows.Forms.v1.Common.Design;
using Draterio.Windows.Forms.v1.EntryLib.Properties;

namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
    public class ELModalBoxDesigner : KBaseComponentDesigner
    {
        /// <summary>
        /// Base initialization runs first so that Component and the designer's services are
        /// available before the menu is changed and the handler is attached.
        /// </summary>
        public override void Initialize(IComponent component)
        {
            base.Initialize(component);
            CustomizeQuickAccessMenu();
            MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);
        }

        /// <summary>
        /// Selects a style resource by the clicked item's Name, so every case label must match a
        /// name given in CustomizeQuickAccessMenu. Any other name, such as the "MnOffice2007Style"
        /// parent item, falls to default and changes nothing.
        /// </summary>
        void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            switch (e.ClickedItem.Name)
            {
                case "MnCoolBlueStyle":
                    ApplyItemStyle(Resources.ELModalBox_CoolBlue);
                    break;
                case "MnSoftXPStyle":
                    ApplyItemStyle(Resources.ELModalBox_SoftXP);
                    break;
                case "MnBurningRedStyle":
                    ApplyItemStyle(Resources.ELModalBox_BurningRed);
                    break;
                case "MnIceBlueStyle":
                    ApplyItemStyle(Resources.ELModalBox_IceBlue);
                    break;
                case "MnLiveGreenStyle":
                    ApplyItemStyle(Resources.ELModalBox_LiveGreen);
                    break;
                case "MnOffice2003Style":
                    ApplyItemStyle(Resources.ELModalBox_Office2003);
                    break;
                case "MnOffice2007ModernBlueStyle":
                    ApplyItemStyle(Resources.ELModalBox_Office2007ModernBlue);
                    break;
                case "MnOffice2007ClassicBlueStyle":
                    ApplyItemStyle(Resources.ELModalBox_Office2007ClassicBlue);
                    break;
                case "MnOffice2007ModernSilverStyle":
                    ApplyItemStyle(Resources.ELModalBox_Office2007ModernSilver);
                    break;
                case "MnOffice2007ClassicSilverStyle":
                    ApplyItemStyle(Resources.ELModalBox_Office2007ClassicSilver);
                    break;
                case "MnOffice2007ModernBlackStyle":
                    ApplyItemStyle(Resources.ELModalBox_Office2007ModernBlack);
                    break;
                case "MnOffice2007ClassicBlackStyle":
                    ApplyItemStyle(Resources.ELModalBox_Office2007ClassicBlack);
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Wraps the clicked item in ToolStripItemClickedEventArgs so submenu clicks reuse the same
        /// switch. The sender must be a ToolStripItem or the cast throws InvalidCastException.
        /// </summary>
        void QAMSubMenuHandler(object sender, EventArgs e)
        {
            MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
        }

        private void ApplyItemStyle(string styleXml)
        {
            IDesignerHost host = (IDesignerHost)GetService(typeof(IDesignerHost));
            // Groups the whole style change into one undoable designer transaction named "Apply
            // Style".
            DesignerTransaction transaction = host.CreateTransaction("Apply Style");
            MemberDescriptor property = TypeDescriptor.GetProperties(Component)["VisualStyle"];
            // Raised before any property is touched so the change service can record the
            // component's state as it was.
            RaiseComponentChanging(property);
            XmlDocument Xdoc = new XmlDocument();
            // With no resolver, parsing loads no external documents or entities that the style XML
            // refers to.
            Xdoc.XmlResolver = null;
            Xdoc.LoadXml(styleXml);
            // Looks up the interface by name, ignoring case. Components that lack
            // ISupportInitialize are deserialized without the BeginInit/EndInit bracket.
            if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
                ((ISupportInitialize)Component).BeginInit();
            Common.XmlSerializer.DeSerializeObjectFromXML(Component, Xdoc);
            if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
                ((ISupportInitialize)Component).EndInit();
            // Passing null old and new values reports that VisualStyle changed without naming
            // specific values, so the designer marks the component as modified.
            RaiseComponentChanged(property, null, null);
            transaction.Commit();
        }

        private void CustomizeQuickAccessMenu()
        {
            // The entries go under the second item of the menu, which must exist and be a
            // ToolStripMenuItem, or this indexer or cast throws.
            ToolStripMenuItem Item = (ToolStripMenuItem)MyQAMButton.MyQAMMenu.Items[1];

            // The "Office 2007" parent has no click handler, so only its six children apply a
            // style.
            ToolStripMenuItem SubItem = new ToolStripMenuItem("Office 2007", Resources.Style16, null, "MnOffice2007Style");
            SubItem.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ModernBlueStyle"));
            SubItem.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ClassicBlueStyle"));
            SubItem.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ModernSilverStyle"));
            SubItem.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ClassicSilverStyle"));
            SubItem.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ModernBlackStyle"));
            SubItem.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ClassicBlackStyle"));
            Item.DropDownItems.Add(SubItem);

            Item.DropDownItems.Add(new ToolStripSeparator());
            Item.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2003Style"));
            Item.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Resources.SingleStyle16, QAMSubMenuHandler, "MnCoolBlueStyle"));
            Item.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Resources.SingleStyle16, QAMSubMenuHandler, "MnSoftXPStyle"));
            Item.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Resources.SingleStyle16, QAMSubMenuHandler, "MnBurningRedStyle"));
            Item.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Resources.SingleStyle16, QAMSubMenuHandler, "MnIceBlueStyle"));
            Item.DropDownItems.Add(new ToolStripMenuItem("Live Green", Resources.SingleStyle16, QAMSubMenuHandler, "MnLiveGreenStyle"));
        }
    }
}
