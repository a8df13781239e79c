/*
 * Adds visual style entries to the ELProgress designer's quick access menu and, when one is
 * chosen, loads that style's XML from the library resources into the control at design time.
 * Initialize first runs the base designer setup, then builds the menu and subscribes to
 * MyQAMButton, which is inherited from the base designer. Clicks on the button's items and on the
 * nested style items both reach one switch keyed on the item Name. Applying a style wraps change
 * notification, XML parsing and deserialization in a single designer transaction named "Apply
 * Style".
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using Draterio.Windows.Forms.v1.Common.Design;
using System.Xml;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.EntryLib.Properties;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
    /// <summary>
    /// This class implements a Designer for the ELProgress control
    /// </summary>
    public class ELProgressDesigner : KBaseControlDesigner
    {
        /// <summary>
        /// Constructor
        /// </summary>
        public ELProgressDesigner()
            : base()
        {
        }

        /// <summary>
        /// Initialize and setup the Designer environment
        /// </summary>
        /// <param name="component"></param>
        public override void Initialize(IComponent component)
        {
            // The base call comes first; the menu customization and event subscription that follow
            // both work through the inherited MyQAMButton.
            base.Initialize(component);

            // Customize the Quick Access Menu
            CustomizeQuickAccessMenu();

            // Subscribe to item click event.
            MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);
        }

        /// <summary>
        /// Customize Quick Access Menu with Visual Styles menu items
        /// </summary>
        private void CustomizeQuickAccessMenu()
        {
            //
            // Visual Styles sub menu item
            //
            ToolStripMenuItem miVisualStyle = (ToolStripMenuItem)MyQAMButton.MyQAMMenu.Items[1];

            // The entry at index 1 of the base menu is cast to ToolStripMenuItem and treated as
            // the Visual Style parent. The Office 2007 item gets a null handler, so it only opens
            // its six-entry sub menu. Each leaf's last constructor argument is its Name, which is
            // the key matched in MyQAMButton_MenuItemClicked.
            ToolStripMenuItem miOffice2007 = new ToolStripMenuItem("Office 2007", Resources.Style16, null, "MnOffice2007Style");
            miOffice2007.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlueStyle"));
            miOffice2007.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlueStyle"));
            miOffice2007.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernSilverStyle"));
            miOffice2007.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicSilverStyle"));
            miOffice2007.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlackStyle"));
            miOffice2007.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlackStyle"));
            miVisualStyle.DropDownItems.Add(miOffice2007);

            // The separator splits the nested Office 2007 group from the single-level styles added
            // below it.
            miVisualStyle.DropDownItems.Add(new ToolStripSeparator());
            // All single-level entries share QAMSubMenuHandler, so their Names must match the case
            // labels exactly or a click does nothing.
            miVisualStyle.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2003Style"));
            miVisualStyle.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnCoolBlueStyle"));
            miVisualStyle.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnSoftXPStyle"));
            miVisualStyle.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnBurningRedStyle"));
            miVisualStyle.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnIceBlueStyle"));
            miVisualStyle.DropDownItems.Add(new ToolStripMenuItem("Live Green", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnLiveGreenStyle"));
        }

        //---------------------------------------------------------

        /// <summary>
        /// Handles the Click event of the QAM sub menu items
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            // Names without a case label fall through with no effect. This includes the Office
            // 2007 parent "MnOffice2007Style" and any other base menu items.
            switch (e.ClickedItem.Name)
            {
                // Styles
                case "MnCoolBlueStyle":
                    // Each case passes a resource string holding the style's XML. For example, the
                    // "Cool Blue" item is named MnCoolBlueStyle, so it leads here with
                    // Resources.ELProgress_CoolBlue.
                    ApplyItemStyle(Resources.ELProgress_CoolBlue);
                    break;
                case "MnSoftXPStyle":
                    ApplyItemStyle(Resources.ELProgress_SoftXP);
                    break;
                case "MnBurningRedStyle":
                    ApplyItemStyle(Resources.ELProgress_BurningRed);
                    break;
                case "MnIceBlueStyle":
                    ApplyItemStyle(Resources.ELProgress_IceBlue);
                    break;
                case "MnLiveGreenStyle":
                    ApplyItemStyle(Resources.ELProgress_LiveGreen);
                    break;
                case "MnOffice2003Style":
                    ApplyItemStyle(Resources.ELProgress_Office2003);
                    break;
                case "MnOffice2007ModernBlueStyle":
                    ApplyItemStyle(Resources.ELProgress_Office2007ModernBlue);
                    break;
                case "MnOffice2007ClassicBlueStyle":
                    ApplyItemStyle(Resources.ELProgress_Office2007ClassicBlue);
                    break;
                case "MnOffice2007ModernSilverStyle":
                    ApplyItemStyle(Resources.ELProgress_Office2007ModernSilver);
                    break;
                case "MnOffice2007ClassicSilverStyle":
                    ApplyItemStyle(Resources.ELProgress_Office2007ClassicSilver);
                    break;
                case "MnOffice2007ModernBlackStyle":
                    ApplyItemStyle(Resources.ELProgress_Office2007ModernBlack);
                    break;
                case "MnOffice2007ClassicBlackStyle":
                    ApplyItemStyle(Resources.ELProgress_Office2007ClassicBlack);
                    break;
            }
        }
        //---------------------------------------------------------

        /// <summary>
        /// Handles the Click event of the Visual Styles sub-items
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void QAMSubMenuHandler(object sender, EventArgs e)
        {
            // Wraps the sender in ToolStripItemClickedEventArgs so sub-item clicks reuse the same
            // name switch. The cast relies on sender being one of the ToolStripMenuItems wired in
            // CustomizeQuickAccessMenu.
            MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
        }

        /// <summary>
        /// Applicates the pre-defined style to this control
        /// </summary>
        /// <param name="styleXml"></param>
        private void ApplyItemStyle(string styleXml)
        {
            // The host service result is used directly. The transaction opened here groups every
            // following change into one designer step named "Apply Style".
            IDesignerHost designerHost = (IDesignerHost)this.GetService(typeof(IDesignerHost));
            DesignerTransaction tx = designerHost.CreateTransaction("Apply Style");

            // Notify the Designer about the change
            MemberDescriptor md = TypeDescriptor.GetProperties(Component)["VisualStyle"];            
            // The VisualStyle property descriptor is announced as changing before any value is
            // touched. It is paired with RaiseComponentChanged after deserialization, so the
            // designer sees a complete before/after around the edit.
            RaiseComponentChanging(md);

            XmlDocument xmlDoc = new XmlDocument();
            // A null resolver stops the parser from fetching external resources such as DTDs
            // referenced by the style XML.
            xmlDoc.XmlResolver = null;
            // LoadXml parses the resource string and throws XmlException if the text is not
            // well-formed XML.
            xmlDoc.LoadXml(styleXml);

            // Apply the style
            if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)Component).BeginInit();
            }
            // The interface lookup is by name with ignoreCase true. When it succeeds, this
            // deserialization runs between BeginInit and EndInit; otherwise it runs without them.
            // XmlSerializer here is the library's own type from the Common namespace.
            XmlSerializer.DeSerializeObjectFromXML(Component, xmlDoc);
            if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)Component).EndInit();
            }
            // Passing null for old and new values reports that VisualStyle changed without
            // supplying the values themselves.
            RaiseComponentChanged(md, null, null);
            // Commit closes the transaction opened at the start, ending the "Apply Style" unit of
            // work.
            tx.Commit();
        }
    }
}
