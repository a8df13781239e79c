/*
 * Adds a design-time style picker to the rich label's quick access menu and applies the chosen
 * style to the designed component. Initialize builds the style submenu once and subscribes to the
 * button's MenuItemClicked event. Every clicked style item ends in one switch that maps the item's
 * Name to an XML resource, whether the click comes through that event or through the item's own
 * Click handler. ApplyItemStyle then loads that XML into the component inside a designer
 * transaction. Change notifications on the VisualStyle property bracket the load so the designer
 * can record the edit.
 */
using System;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using Draterio.Windows.Forms.v1.Common.Design;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Xml;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
    public class ELRichLabelDesigner : KBaseControlDesigner
    {
        public ELRichLabelDesigner()
        {
        }

        #region BindingsMethods

        /// <summary>
        /// Inicializa el designer
        /// </summary>
        /// <param name="component">El componente que va a
        /// ser usado por este Designer</param>
        public override void Initialize(IComponent component)
        {
            // Runs before the menu changes below, which read MyQAMButton from the base designer.
            base.Initialize(component);

            this.CustomizeQuickAccessMenu();
            this.MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);
        }

        private void CustomizeQuickAccessMenu()
        {
            // Assumes the menu's second item, at index 1, is a ToolStripMenuItem. The cast throws
            // InvalidCastException otherwise, and a menu with fewer than two items throws
            // ArgumentOutOfRangeException.
            ToolStripMenuItem stylesMenu = (ToolStripMenuItem)this.MyQAMButton.MyQAMMenu.Items[1];

            // The Office 2007 parent gets no click handler. Its name MnOffice2007Style matches no
            // case in the switch, so only its six children apply a style.
            ToolStripMenuItem office2007Style = new ToolStripMenuItem("Office 2007", Properties.Resources.Style16, null, "MnOffice2007Style");
            // Each item's Name, the last argument, is the key the click switch matches, so a name
            // changed here must be changed in the switch too.
            office2007Style.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ModernBlueStyle"));
            office2007Style.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ClassicBlueStyle"));
            office2007Style.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ModernSilverStyle"));
            office2007Style.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ClassicSilverStyle"));
            office2007Style.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ModernBlackStyle"));
            office2007Style.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2007ClassicBlackStyle"));
            stylesMenu.DropDownItems.Add(office2007Style);

            stylesMenu.DropDownItems.Add(new ToolStripSeparator());

            stylesMenu.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnOffice2003Style"));
            stylesMenu.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnCoolBlueStyle"));
            stylesMenu.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnSoftXPStyle"));
            stylesMenu.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnBurningRedStyle"));
            stylesMenu.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnIceBlueStyle"));
            stylesMenu.DropDownItems.Add(new ToolStripMenuItem("Live Green", Properties.Resources.SingleStyle16, QAMSubMenuHandler, "MnLiveGreenStyle"));
        }

        /// <summary>
        /// Maps the clicked item's Name to its ELRichLabel_ XML resource. Names with no case, such
        /// as MnOffice2007Style, fall through with no effect.
        /// </summary>
        private void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            switch (e.ClickedItem.Name)
            {
                case "MnCoolBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELRichLabel_CoolBlue);
                    break;
                case "MnSoftXPStyle":
                    this.ApplyItemStyle(Properties.Resources.ELRichLabel_SoftXP);
                    break;
                case "MnBurningRedStyle":
                    this.ApplyItemStyle(Properties.Resources.ELRichLabel_BurningRed);
                    break;
                case "MnIceBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELRichLabel_IceBlue);
                    break;
                case "MnLiveGreenStyle":
                    this.ApplyItemStyle(Properties.Resources.ELRichLabel_LiveGreen);
                    break;
                case "MnOffice2003Style":
                    this.ApplyItemStyle(Properties.Resources.ELRichLabel_Office2003);
                    break;
                case "MnOffice2007ModernBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELRichLabel_Office2007ModernBlue);
                    break;
                case "MnOffice2007ClassicBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELRichLabel_Office2007ClassicBlue);
                    break;
                case "MnOffice2007ModernSilverStyle":
                    this.ApplyItemStyle(Properties.Resources.ELRichLabel_Office2007ModernSilver);
                    break;
                case "MnOffice2007ClassicSilverStyle":
                    this.ApplyItemStyle(Properties.Resources.ELRichLabel_Office2007ClassicSilver);
                    break;
                case "MnOffice2007ModernBlackStyle":
                    this.ApplyItemStyle(Properties.Resources.ELRichLabel_Office2007ModernBlack);
                    break;
                case "MnOffice2007ClassicBlackStyle":
                    this.ApplyItemStyle(Properties.Resources.ELRichLabel_Office2007ClassicBlack);
                    break;
            }
        }

        /// <summary>
        /// Routes a nested item's Click to the same switch by wrapping the sender in
        /// ToolStripItemClickedEventArgs. The sender must be a ToolStripItem or the cast throws.
        /// </summary>
        private void QAMSubMenuHandler(object sender, EventArgs e)
        {
            this.MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
        }

        /// <summary>
        /// Applies one style XML string to the designed component as a single designer transaction
        /// named Apply Style.
        /// </summary>
        private void ApplyItemStyle(string styleXml)
        {
            IDesignerHost designerHost = (IDesignerHost)this.GetService(typeof(IDesignerHost));
            DesignerTransaction transaction = designerHost.CreateTransaction("Apply Style");

            // Raising ComponentChanging on VisualStyle before the change, and ComponentChanged
            // after it, lets the designer host record the edit and mark the document as modified.
            MemberDescriptor member = TypeDescriptor.GetProperties(this.Component)["VisualStyle"];
            this.RaiseComponentChanging(member);

            XmlDocument doc = new XmlDocument();
            // LoadXml throws XmlException on malformed text, before the component is touched.
            doc.LoadXml(styleXml);

            // GetInterface looks the interface up by name, ignoring case. When it is found,
            // BeginInit and EndInit bracket the deserialization so the component can defer work
            // until all values are set.
            if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)this.Component).BeginInit();
            }

            XmlSerializer.DeSerializeObjectFromXML(this.Component, doc);

            if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)this.Component).EndInit();
            }

            this.RaiseComponentChanged(member, null, null);

            // Commit is reached only if every step above succeeded.
            transaction.Commit();
        }
        #endregion
    }
}
