/*
 * Adds preset visual styles to the divider's design-time quick-access menu and applies the chosen
 * one to the component. Initialize builds the extra menu items under the menu's second entry and
 * subscribes to the button's MenuItemClicked event. Clicks reach MyQAMButton_MenuItemClicked
 * either from that event or through QAMSubMenuHandler, which repackages a plain Click. The clicked
 * item's Name selects an XML resource string. ApplyItemStyle then writes that XML onto the
 * component inside a designer transaction, between change notifications.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Xml;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;

namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
    public class ELDividerDesigner : KBaseControlDesigner
    {
        public ELDividerDesigner()
        {
        }
        #region Initialize
        public override void Initialize(IComponent component)
        {
            // Customization comes after base initialization and reads MyQAMButton.MyQAMMenu, so
            // that menu and its second item must exist by this point.
            base.Initialize(component);
            
            this.CustomizeQuickAccessMenu();
            // Submenu items are also wired to QAMSubMenuHandler, which calls the same dispatcher,
            // so a name listed in the switch is handled whichever path raises the click.
            this.MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);
        }
        #endregion
        #region CustomizeQuickAccessMenu
        private void CustomizeQuickAccessMenu()
        {
            // This assumes the menu has at least two items and that index 1 is a
            // ToolStripMenuItem. Otherwise the indexer throws ArgumentOutOfRangeException or the
            // cast throws InvalidCastException.
            ToolStripMenuItem MnCustomBuilts = (ToolStripMenuItem)(this.MyQAMButton.MyQAMMenu.Items[1]);

            // The group item gets no click handler, and its name matches no case in the switch, so
            // choosing it applies nothing; only its children apply styles.
            ToolStripMenuItem MnOffice2007Style = new ToolStripMenuItem("Office 2007", Properties.Resources.Style16, null, "MnOffice2007Style");
            // The fourth argument is the item's Name, which is the key the dispatcher switches on.
            // A new entry therefore needs a matching case that names its resource.
            MnOffice2007Style.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Properties.Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnOffice2007ModernBlueStyle"));
            MnOffice2007Style.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlueStyle"));
            MnOffice2007Style.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernSilverStyle"));
            MnOffice2007Style.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicSilverStyle"));
            MnOffice2007Style.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlackStyle"));
            MnOffice2007Style.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlackStyle"));
            MnCustomBuilts.DropDownItems.Add(MnOffice2007Style);

            // A separator's Name matches no case, so it is ignored if its click is reported.
            MnCustomBuilts.DropDownItems.Add(new ToolStripSeparator());

            // The flat entries go straight under the item at index 1, after the group and the
            // separator, in the order written here.
            MnCustomBuilts.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Properties.Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnOffice2003Style"));
            MnCustomBuilts.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnCoolBlueStyle"));
            MnCustomBuilts.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Properties.Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnSoftXPStyle"));
            MnCustomBuilts.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnBurningRedStyle"));
            MnCustomBuilts.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Properties.Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnIceBlueStyle"));
            MnCustomBuilts.DropDownItems.Add(new ToolStripMenuItem("Live Green", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnLiveGreenStyle"));
        }
        #endregion
        #region MyQAMButton_MenuItemClicked
        /// <summary>
        /// A name that is not listed falls through without effect. This covers the group item, the
        /// separator and any item the base menu supplies.
        /// </summary>
        private void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {

            switch (e.ClickedItem.Name)
            {
                case "MnCoolBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELDivider_CoolBlue);
                    break;
                case "MnSoftXPStyle":
                    this.ApplyItemStyle(Properties.Resources.ELDivider_SoftXP);
                    break;
                case "MnBurningRedStyle":
                    this.ApplyItemStyle(Properties.Resources.ELDivider_BurningRed);
                    break;
                case "MnIceBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELDivider_IceBlue);
                    break;
                case "MnLiveGreenStyle":
                    this.ApplyItemStyle(Properties.Resources.ELDivider_LiveGreen);
                    break;
                #region Built-in 2
                case "MnOffice2003Style":
                    this.ApplyItemStyle(Properties.Resources.ELDivider_Office2003);
                    break;

                case "MnOffice2007ModernBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELDivider_Office2007ModernBlue);
                    break;
                case "MnOffice2007ClassicBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELDivider_Office2007ClassicBlue);
                    break;

                case "MnOffice2007ModernSilverStyle":
                    this.ApplyItemStyle(Properties.Resources.ELDivider_Office2007ModernSilver);
                    break;
                case "MnOffice2007ClassicSilverStyle":
                    this.ApplyItemStyle(Properties.Resources.ELDivider_Office2007ClassicSilver);
                    break;

                case "MnOffice2007ModernBlackStyle":
                    this.ApplyItemStyle(Properties.Resources.ELDivider_Office2007ModernBlack);
                    break;
                case "MnOffice2007ClassicBlackStyle":
                    this.ApplyItemStyle(Properties.Resources.ELDivider_Office2007ClassicBlack);
                    break;
                #endregion
            }
        }
        #endregion
        #region QAMSubMenuHandler
        /// <summary>
        /// The cast holds because only ToolStripMenuItem instances are given this handler. Wrapping
        /// the sender lets the switch read its Name as e.ClickedItem.
        /// </summary>
        private void QAMSubMenuHandler(object sender, EventArgs e)
        {
            MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs(((ToolStripMenuItem)sender)));
        }
        #endregion
        #region ApplyItemStyle
        /// <summary>
        /// The steps are, in order: open the transaction, announce the change, load the XML, apply
        /// it inside BeginInit/EndInit, announce completion, then commit.
        /// </summary>
        private void ApplyItemStyle(string styleXml)
        {
            IDesignerHost idh = (IDesignerHost)this.GetService(typeof(IDesignerHost));
            // The transaction groups everything up to Commit into one designer change named "Apply
            // Style". It needs a designer host from GetService.
            DesignerTransaction pChangeColorTS = idh.CreateTransaction("Apply Style");

            // The notifications name the VisualStyle property. If the component has no such
            // property, the collection indexer yields null and the change is reported without a
            // member.
            MemberDescriptor member = TypeDescriptor.GetProperties(this.Component)["VisualStyle"];
            this.RaiseComponentChanging(member);

            XmlDocument xd = new XmlDocument();
            // LoadXml throws XmlException when the resource text is not well-formed XML.
            xd.LoadXml(styleXml);

            // GetInterface with ignoreCase true looks the interface up by name. Bracketing the
            // update with BeginInit/EndInit lets such a component defer reacting until every value
            // from the XML is set.
            if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
                ((ISupportInitialize)this.Component).BeginInit();

            // Values from the XML document are written onto the live component itself, not onto a
            // new object.
            XmlSerializer.DeSerializeObjectFromXML(this.Component, xd);

            if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
                ((ISupportInitialize)this.Component).EndInit();

            // Old and new values are passed as null, so listeners learn only which member changed.
            this.RaiseComponentChanged(member, null, null);
            pChangeColorTS.Commit();
        }
        #endregion
    }
}
