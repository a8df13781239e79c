/*
 * Design-time support for controls derived from KCaptionControlBase. It limits the resize handles
 * while AutoSize is on, adds a baseline snap line at the bottom of the control's MyTextBox, and
 * adds style entries to the quick-access menu of the inherited MyQAMButton. A click on an entry is
 * mapped from the item's Name to a style key. GetItemStyleXML turns that key into XML, and
 * ApplyItemStyle deserializes the XML onto the component inside one designer transaction.
 * Initialize calls base.Initialize first because Control and Component are only set once the base
 * designer has run.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Windows.Forms.Design.Behavior;
using System.Drawing.Design;
using System.Xml;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.Common.Design
{
    public class KBaseCaptionControlDesigner : KBaseControlDesigner
    {
        #region Properties

        public override System.Windows.Forms.Design.SelectionRules SelectionRules
        {
            get
            {
                // With AutoSize on, only the left and right handles are offered, so the width can
                // be dragged in the designer but the height cannot.
                if (((KCaptionControlBase)Control).AutoSize == true)
                    return SelectionRules.Moveable | SelectionRules.Visible | SelectionRules.LeftSizeable | SelectionRules.RightSizeable;
                else
                    return SelectionRules.Moveable | SelectionRules.Visible | SelectionRules.TopSizeable | SelectionRules.BottomSizeable | SelectionRules.LeftSizeable | SelectionRules.RightSizeable;
            }
        }

        public override System.Collections.IList SnapLines
        {
            get
            {
                // Snap lines are added to the list the base designer returns, so its own lines are
                // kept.
                System.Collections.ArrayList snapLines = base.SnapLines as System.Collections.ArrayList;
                KCaptionControlBase quickAccessButton = (Control as KCaptionControlBase);
                // MyTextBox.Bottom is measured in its parent's coordinates, so the baseline lines
                // up with the bottom edge of the inner text box.
                snapLines.Add(new SnapLine(SnapLineType.Baseline, quickAccessButton.MyTextBox.Bottom, SnapLinePriority.Always));
                return snapLines;
            }
        }

        #endregion Properties

        #region Methods

        public override void Initialize(System.ComponentModel.IComponent component)
        {
            base.Initialize(component);
            CustomizeQuickAccessMenu();
            // Clicks on the menu's own items come through this event; the sub-items added above
            // also reach the same switch through QAMSubMenuHandler.
            this.MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);
        }

        /// <summary>
        /// A newly dropped control shows its own Name as the caption text, e.g. a control named
        /// kCaption1 displays "kCaption1".
        /// </summary>
        public override void OnSetComponentDefaults()
        {
            ((KCaptionControlBase)Control).CaptionStyle.TextStyle.Text = ((KCaptionControlBase)Control).Name;
        }

        /// <summary>
        /// Customize Quick Acccess Menu
        /// Add Office 2007 Default Style Items
        /// </summary>
        private void CustomizeQuickAccessMenu()
        {
            // This expects the menu's second item to exist and to be a ToolStripMenuItem;
            // otherwise the index or the cast throws.
            ToolStripMenuItem StyleMenuItem = (ToolStripMenuItem)this.MyQAMButton.MyQAMMenu.Items[1];

            // The group item has no click handler, so clicking it only opens its drop-down. The
            // last argument of each item is its Name, which MyQAMButton_MenuItemClicked matches;
            // renaming an item means changing the matching case.
            ToolStripMenuItem Office2007 = new ToolStripMenuItem("Office 2007", Properties.Resources.Style16, null, "MnOffice2007Style");
            Office2007.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlueStyle"));
            Office2007.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlueStyle"));
            Office2007.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernSilverStyle"));
            Office2007.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicSilverStyle"));
            Office2007.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlackStyle"));
            Office2007.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlackStyle"));

            // The order is the group first, then a separator, then the single-level style entries.
            StyleMenuItem.DropDownItems.Add(Office2007);
            StyleMenuItem.DropDownItems.Add(new ToolStripSeparator());

            StyleMenuItem.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2003Style"));
            StyleMenuItem.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnCoolBlueStyle"));
            StyleMenuItem.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnSoftXPStyle"));
            StyleMenuItem.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnBurningRedStyle"));
            StyleMenuItem.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnIceBlueStyle"));
            StyleMenuItem.DropDownItems.Add(new ToolStripMenuItem("Live Green", Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnLiveGreenStyle"));
        }

        /// <summary>
        /// Quick Acccess Menu ItemClicked
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            // Items are told apart by Name only. Names with no case, such as the group item, do
            // nothing. For example, "MnIceBlueStyle" leads to GetItemStyleXML("IceBlue"), and the
            // returned text is passed to ApplyItemStyle.
            switch (e.ClickedItem.Name)
            {
                #region VisualStyle
                case "MnOffice2007ModernBlueStyle":
                    ApplyItemStyle(GetItemStyleXML("Office2007ModernBlue"));
                    break;
                case "MnOffice2007ClassicBlueStyle":
                    ApplyItemStyle(GetItemStyleXML("Office2007ClassicBlue"));
                    break;
                case "MnOffice2007ModernSilverStyle":
                    ApplyItemStyle(GetItemStyleXML("Office2007ModernSilver"));
                    break;
                case "MnOffice2007ClassicSilverStyle":
                    ApplyItemStyle(GetItemStyleXML("Office2007ClassicSilver"));
                    break;
                case "MnOffice2007ModernBlackStyle":
                    ApplyItemStyle(GetItemStyleXML("Office2007ModernBlack"));
                    break;
                case "MnOffice2007ClassicBlackStyle":
                    ApplyItemStyle(GetItemStyleXML("Office2007ClassicBlack"));
                    break;
                case "MnOffice2003Style":
                    ApplyItemStyle(GetItemStyleXML("Office2003"));
                    break;
                case "MnCoolBlueStyle":
                    ApplyItemStyle(GetItemStyleXML("CoolBlue"));
                    break;
                case "MnSoftXPStyle":
                    ApplyItemStyle(GetItemStyleXML("SoftXP"));
                    break;
                case "MnBurningRedStyle":
                    ApplyItemStyle(GetItemStyleXML("BurningRed"));
                    break;
                case "MnIceBlueStyle":
                    ApplyItemStyle(GetItemStyleXML("IceBlue"));
                    break;
                case "MnLiveGreenStyle":
                    ApplyItemStyle(GetItemStyleXML("LiveGreen"));
                    break;
                #endregion VisualStyle
            }
        }

        /// <summary>
        /// Quick Access Button Menu SubItem ItemClicked Handler
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void QAMSubMenuHandler(object sender, EventArgs e)
        {
            // The clicked sub-item is wrapped in ToolStripItemClickedEventArgs so that it goes
            // through the same switch; sender must be a ToolStripItem or the cast throws.
            MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
        }

        /// <summary>
        /// Apply Item Style
        /// </summary>
        /// <param name="styleXml"></param>
        private void ApplyItemStyle(string styleXml)
        {
            IDesignerHost host = (IDesignerHost)GetService(typeof(IDesignerHost));
            // The transaction groups every property change below into one undo unit named "Apply
            // Style".
            DesignerTransaction transaction = host.CreateTransaction("Apply Style");
            MemberDescriptor member = TypeDescriptor.GetProperties(Component)["VisualStyle"];

            // Changing is raised before any property is touched so that the designer can record
            // the state to restore on undo.
            RaiseComponentChanging(member);

            XmlDocument xsetting = new XmlDocument();
            // LoadXml throws on an empty or malformed string, so a subclass has to return a
            // complete document from GetItemStyleXML for these entries to work.
            xsetting.LoadXml(styleXml);
            // The interface is looked up by name with case ignored. BeginInit and EndInit bracket
            // the deserialization only when the component supports them, so the property sets are
            // applied as one batch.
            if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
                ((ISupportInitialize)Component).BeginInit();

            XmlSerializer.DeSerializeObjectFromXML(Component, xsetting);

            if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
                ((ISupportInitialize)Component).EndInit();

            // The change is reported with null old and new values after all properties have been
            // written.
            RaiseComponentChanged(member, null, null);
            // Committing closes the transaction, so the whole style change is undone in one step.
            transaction.Commit();
        }

        /// <summary>
        /// Hook for derived designers that maps a style key from the switch, such as "Office2003",
        /// to settings XML; this class returns an empty string.
        /// </summary>
        protected virtual string GetItemStyleXML(string ItemName)
        {
            return string.Empty;
        }
        #endregion Methods
    }
}
