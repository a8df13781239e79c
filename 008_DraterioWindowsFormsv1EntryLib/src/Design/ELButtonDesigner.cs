/*
 * Design-time support for ELButton: it sets starting values on a newly created button and adds a
 * style sub-menu to the quick access menu that the base designer provides. Initialize builds the
 * menu entries once base initialization has created the menu, then hooks the button's click event.
 * Every style entry ends in one switch on the item's Name, which picks an XML style resource and
 * passes it to ApplyItemStyle. ApplyItemStyle loads that XML into the component inside a designer
 * transaction, bracketed by change notifications so the whole style change can be undone as one
 * step.
 */
namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
    using System;
    using System.Drawing;
    using System.ComponentModel;
    using System.Drawing.Design;
    using System.Windows.Forms;
    using System.Windows.Forms.Design;
    using System.ComponentModel.Design;
    using System.Xml;

    using Draterio.Windows.Forms.v1.Common;
    using Draterio.Windows.Forms.v1.Common.Design;

    public class ELButtonDesigner : KBaseControlDesigner
    {
        public ELButtonDesigner()
        {
        }


        // required in order to customize the quickaccessmenu
        public override void Initialize(IComponent component)
        {
            // this register QAM on the surface
            base.Initialize(component);

            // Here i can subscribe to the menuitem selection
            this.CustomizeQuickAccessMenu();
            // Hooked after base.Initialize and CustomizeQuickAccessMenu, because MyQAMButton and
            // its menu are read in both places and must already exist.
            this.MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(this.MyQAMButton_MenuItemClicked);
        }

        /// <summary>
        /// Runs when a new component is created on the design surface; the base defaults are
        /// applied first and the values below then override them.
        /// </summary>
        public override void OnSetComponentDefaults()
        {
            base.OnSetComponentDefaults();

            // The cast requires the designed control to be an ELButton; any other control type
            // throws InvalidCastException here.
            ELButton currentElButton = (ELButton)this.Control;
            // The caption starts as the control's Name, so a button named elButton1 shows the text
            // elButton1.
            currentElButton.TextStyle.Text = this.Control.Name;
            currentElButton.TextStyle.TextAlign = ContentAlignment.MiddleCenter;

            currentElButton.ForegroundImageStyle.ImageAlign = ContentAlignment.MiddleCenter;

            // This colour only shows because PaintType is switched to SolidColor on the next line.
            currentElButton.FlashStyle.SolidColor = Color.FromArgb(253, 240, 191);
            currentElButton.FlashStyle.PaintType = PaintTypes.SolidColor;
        }

        #region Quick Access Menu

        /// <summary>
        /// Requires the item at index 1 of the quick access menu to be a ToolStripMenuItem, or the
        /// cast throws. It appends an Office 2007 sub-menu of six entries, then a separator, then
        /// six single-style entries. Each entry's Name is the key that MyQAMButton_MenuItemClicked
        /// matches, so a renamed entry here needs the matching case renamed too.
        /// </summary>
        private void CustomizeQuickAccessMenu()
        {
            // find the collection item where you want to add new style
            ToolStripMenuItem styleMenu = (ToolStripMenuItem)this.MyQAMButton.MyQAMMenu.Items[1];

            //Office 2007 sub-menu
            ToolStripMenuItem office2007Menu = new ToolStripMenuItem("Office 2007", Properties.Resources.Style16, null, "MnOffice2007Style");
            // Each leaf entry gets QAMSubMenuHandler as its Click handler. The Office 2007 parent
            // item gets null instead, so clicking the parent applies nothing.
            office2007Menu.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ModernBlueStyle"));
            office2007Menu.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ClassicBlueStyle"));
            office2007Menu.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ModernSilverStyle"));
            office2007Menu.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ClassicSilverStyle"));
            office2007Menu.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ModernBlackStyle"));
            office2007Menu.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ClassicBlackStyle"));

            // add some style sub menus
            styleMenu.DropDownItems.Add(office2007Menu);
            styleMenu.DropDownItems.Add(new ToolStripSeparator());

            styleMenu.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2003Style"));
            styleMenu.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnCoolBlueStyle"));
            styleMenu.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnSoftXPStyle"));
            styleMenu.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnBurningRedStyle"));
            styleMenu.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnIceBlueStyle"));
            styleMenu.DropDownItems.Add(new ToolStripMenuItem("Live Green", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnLiveGreenStyle"));
        }

        /// <summary>
        /// Works by matching ClickedItem.Name, not the item's text or position. A name with no
        /// case, such as MnOffice2007Style on the parent item, falls through and leaves the
        /// component unchanged.
        /// </summary>
        void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            // do what you want when a menu item is clicked
            switch (e.ClickedItem.Name)
            {
                case "MnCoolBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELButton_CoolBlue);
                    break;
                case "MnSoftXPStyle":
                    this.ApplyItemStyle(Properties.Resources.ELButton_SoftXP);
                    break;
                case "MnBurningRedStyle":
                    this.ApplyItemStyle(Properties.Resources.ELButton_BurningRed);
                    break;
                case "MnIceBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELButton_IceBlue);
                    break;
                case "MnLiveGreenStyle":
                    this.ApplyItemStyle(Properties.Resources.ELButton_LiveGreen);
                    break;
                case "MnOffice2003Style":
                    this.ApplyItemStyle(Properties.Resources.ELButton_Office2003);
                    break;
                case "MnOffice2007ModernBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELButton_Office2007ModernBlue);
                    break;
                case "MnOffice2007ClassicBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELButton_Office2007ClassicBlue);
                    break;
                case "MnOffice2007ModernSilverStyle":
                    this.ApplyItemStyle(Properties.Resources.ELButton_Office2007ModernSilver);
                    break;
                case "MnOffice2007ClassicSilverStyle":
                    this.ApplyItemStyle(Properties.Resources.ELButton_Office2007ClassicSilver);
                    break;
                case "MnOffice2007ModernBlackStyle":
                    this.ApplyItemStyle(Properties.Resources.ELButton_Office2007ModernBlack);
                    break;
                case "MnOffice2007ClassicBlackStyle":
                    this.ApplyItemStyle(Properties.Resources.ELButton_Office2007ClassicBlack);
                    break;
            }
        }

        /// <summary>
        /// Wraps a sub-menu item's plain Click in ToolStripItemClickedEventArgs, so nested items
        /// reach the same switch as the button's own MenuItemClicked event. The sender must be the
        /// clicked ToolStripItem itself.
        /// </summary>
        private void QAMSubMenuHandler(object sender, EventArgs e)
        {
            this.MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
        }

        /// <summary>
        /// styleXml is XML text taken from the resources and parsed with LoadXml; it is not a file
        /// path.
        /// </summary>
        private void ApplyItemStyle(string styleXml)
        {
            // do not rely on eventargs.ClickedItem

            // add undo/redo support
            IDesignerHost host;
            DesignerTransaction xaction;

            host = (IDesignerHost)(this.GetService(typeof(IDesignerHost)));

            // Everything up to Commit is grouped into one undo step named Apply Style.
            xaction = host.CreateTransaction("Apply Style");

            // The change is reported against the VisualStyle property as a whole, even though
            // deserialization can set many nested values at once.
            MemberDescriptor member = TypeDescriptor.GetProperties(this.Component)["VisualStyle"];
            this.RaiseComponentChanging(member); // use RaiseComponentChanging rather than
            // OnComponentChanged since otherwise collection editor does nto work
            // can't use ChangingEventArgs here since it is abstract class..

            XmlDocument MyConfig = new XmlDocument();
            MyConfig.LoadXml(styleXml);

            // DeSerialize calls ResetDefaultValues()
            // to prevent performance issues call BeginInit() and EndInit()

            if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)Component).BeginInit();
            }
            // Writes the XML values onto the component. The BeginInit/EndInit pair around this
            // call lets a component that supports ISupportInitialize defer its work until all
            // values are set.
            XmlSerializer.DeSerializeObjectFromXML(Component, MyConfig);
            // The interface check is repeated here, so EndInit is called exactly when BeginInit
            // was called.
            if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)Component).EndInit();
            }

            // Old and new values are passed as null. Listeners learn that VisualStyle changed, but
            // they do not receive the values.
            this.RaiseComponentChanged(member, null, null);

            // done editing
            xaction.Commit();
            // end undo/redo support
        }

        #endregion
    }
}
