/*
 * Provides design-time support for ELPanel. On initialization it adds a Styles submenu to the
 * inherited quick access menu, with Office 2007, Office 2003 and colour presets. Clicks on those
 * items are routed by item name to an XML style resource. Applying a style deserializes that XML
 * onto the component inside a designer transaction, between component-changing and
 * component-changed notifications for the VisualStyle property, and between BeginInit and EndInit
 * when the component supports them. New components get a 45-degree background gradient, and a
 * panel with no border gets a dashed outline painted in the designer.
 */
using System;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Reflection;

using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;

namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
    /// <summary>
    /// Supplies the designer for ELPanel
    /// </summary>
    public class ELPanelDesigner : KBaseScrollableControlDesigner
    {

        /// <summary>
        /// Creates a new instance of ELPanelDesigner
        /// </summary>
        public ELPanelDesigner()
        {
            
        }


        /// <summary>
        /// Called when the designer is first loaded.
        /// </summary>
        /// <param name="component">
        /// The base component this designer is designing.
        /// </param>
        public override void Initialize(IComponent component)
        {
            // The base initialization runs first, because the next two lines use the inherited
            // MyQAMButton and its menu.
            base.Initialize(component);
            CustomizeQuickAccessMenu();
            // Top-level clicks on the quick access button go to the same name-based switch that
            // the preset sub-items use through QAMSubMenuHandler.
            this.MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);
        }

        /// <summary>
        /// Sets the default value for the ELPanel background gradient angle
        /// </summary>
        public override void OnSetComponentDefaults()
        {
            // Base defaults are applied first, so the 45-degree angle set afterwards wins over any
            // angle the base sets.
            base.OnSetComponentDefaults();
            // The cast assumes the designer is attached only to an ELPanel; any other component
            // type throws InvalidCastException here.
            ELPanel C = (ELPanel)this.Component;
            C.BackgroundStyle.GradientAngle = 45F;
        }

        #region Layout related Methods

        private void CustomizeQuickAccessMenu()
        {
            // Takes the second entry of the inherited menu as the Styles parent; the cast throws
            // if that position holds anything other than a ToolStripMenuItem.
            ToolStripMenuItem StylesMenuItem = (ToolStripMenuItem)MyQAMButton.MyQAMMenu.Items[1];
            // This parent item has no click handler, and its name matches no case in the click
            // switch, so clicking it only opens its submenu.
            ToolStripMenuItem OfficeMenuItem = new ToolStripMenuItem("Office 2007",
                Properties.Resources.Style16, null, "MnOffice2007Style");
            // Each preset gets a caption, an icon, the shared handler and a name; the name is the
            // key MyQAMButton_MenuItemClicked switches on, so renaming an item without changing
            // its case leaves it with no effect.
            OfficeMenuItem.DropDownItems.Add(new ToolStripMenuItem("Modern Blue",
                Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlueStyle"));
            OfficeMenuItem.DropDownItems.Add(new ToolStripMenuItem("Classic Blue",
                Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlueStyle"));
            OfficeMenuItem.DropDownItems.Add(new ToolStripMenuItem("Modern Silver",
                Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernSilverStyle"));
            OfficeMenuItem.DropDownItems.Add(new ToolStripMenuItem("Classic Silver",
                Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicSilverStyle"));
            OfficeMenuItem.DropDownItems.Add(new ToolStripMenuItem("Modern Black",
                Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlackStyle"));
            OfficeMenuItem.DropDownItems.Add(new ToolStripMenuItem("Classic Black",
                Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlackStyle"));
            StylesMenuItem.DropDownItems.Add(OfficeMenuItem);
            StylesMenuItem.DropDownItems.Add(new ToolStripSeparator());
            // These presets sit directly under Styles, after the separator, rather than under the
            // Office 2007 group.
            StylesMenuItem.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Properties.Resources.SingleStyle16,
                new EventHandler(QAMSubMenuHandler), "MnOffice2003Style"));
            StylesMenuItem.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Properties.Resources.SingleStyle16,
                new EventHandler(QAMSubMenuHandler), "MnCoolBlueStyle"));
            StylesMenuItem.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Properties.Resources.SingleStyle16,
                new EventHandler(QAMSubMenuHandler), "MnSoftXPStyle"));
            StylesMenuItem.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Properties.Resources.SingleStyle16,
                new EventHandler(QAMSubMenuHandler), "MnBurningRedStyle"));
            StylesMenuItem.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Properties.Resources.SingleStyle16,
                new EventHandler(QAMSubMenuHandler), "MnIceBlueStyle"));
            StylesMenuItem.DropDownItems.Add(new ToolStripMenuItem("Live Green", Properties.Resources.SingleStyle16,
                new EventHandler(QAMSubMenuHandler), "MnLiveGreenStyle"));
        }

        #endregion

        #region QuickAcessMenu Event Handlers

        private void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            // Dispatches on Name rather than Text, so captions can change freely; any name without
            // a case, such as the Office 2007 group item, falls through and nothing happens.
            switch (e.ClickedItem.Name)
            {
                case "MnCoolBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELPanel_CoolBlue);
                    break;
                case "MnSoftXPStyle":
                    this.ApplyItemStyle(Properties.Resources.ELPanel_SoftXP);
                    break;
                case "MnBurningRedStyle":
                    this.ApplyItemStyle(Properties.Resources.ELPanel_BurningRed);
                    break;
                case "MnIceBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELPanel_IceBlue);
                    break;
                case "MnLiveGreenStyle":
                    this.ApplyItemStyle(Properties.Resources.ELPanel_LiveGreen);
                    break;
                case "MnOffice2003Style":
                    this.ApplyItemStyle(Properties.Resources.ELPanel_Office2003);
                    break;
                case "MnOffice2007ModernBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELPanel_Office2007ModernBlue);
                    break;
                case "MnOffice2007ClassicBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELPanel_Office2007ClassicBlue);
                    break;
                case "MnOffice2007ModernSilverStyle":
                    this.ApplyItemStyle(Properties.Resources.ELPanel_Office2007ModernSilver);
                    break;
                case "MnOffice2007ClassicSilverStyle":
                    this.ApplyItemStyle(Properties.Resources.ELPanel_Office2007ClassicSilver);
                    break;
                case "MnOffice2007ModernBlackStyle":
                    this.ApplyItemStyle(Properties.Resources.ELPanel_Office2007ModernBlack);
                    break;
                case "MnOffice2007ClassicBlackStyle":
                    this.ApplyItemStyle(Properties.Resources.ELPanel_Office2007ClassicBlack);
                    break;
            }
        }

        /// <summary>
        /// Wraps the clicked sub-item in ToolStripItemClickedEventArgs so it reuses the switch;
        /// sender must be a ToolStripItem, or the cast throws.
        /// </summary>
        void QAMSubMenuHandler(object sender, EventArgs e)
        {
            this.MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
        }

        #endregion

        private void ApplyItemStyle(string styleXml)
        {
            // The transaction groups every property write of the style into one "Apply Style"
            // unit, so the designer can undo it as a single step.
            IDesignerHost MyDesignerHost = (IDesignerHost)this.GetService(typeof(IDesignerHost));
            DesignerTransaction MyTransaction;
            MyTransaction = MyDesignerHost.CreateTransaction("Apply Style");
            // The VisualStyle descriptor is looked up by name and passed to both change
            // notifications, so the change service records the style change against that property.
            MemberDescriptor vsMember = TypeDescriptor.GetProperties(this.Component)["VisualStyle"];
            this.RaiseComponentChanging(vsMember);
            System.Xml.XmlDocument MyXmlDocument = new System.Xml.XmlDocument();
            // LoadXml throws XmlException on malformed resource text, before any property of the
            // component has been written.
            MyXmlDocument.LoadXml(styleXml);
            // The interface is found by name, ignoring case; when it is present, BeginInit and
            // EndInit surround the deserialized writes, so the component can defer its own
            // processing until every value is in.
            if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)this.Component).BeginInit();
            }
            // Writes the values described by the XML onto the live component.
            XmlSerializer.DeSerializeObjectFromXML(this.Component, MyXmlDocument);
            if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)this.Component).EndInit();
            }
            // No old or new value is passed; the notification only tells the change service that
            // VisualStyle has changed.
            this.RaiseComponentChanged(vsMember, null, null);
            MyTransaction.Commit();
        }

        /// <summary>
        /// Allows control designers to provide design-time drawing services
        /// </summary>
        /// <param name="pe">PaintEventArgs</param>
        protected override void OnPaintAdornments(PaintEventArgs pe)
        {
            base.OnPaintAdornments(pe);
            // Assumes the designed control derives from Panel, so that its BorderStyle can be
            // read.
            Panel P = (Panel)this.Control;
            if (P.BorderStyle == System.Windows.Forms.BorderStyle.None)
            {
                //REM: Just to better see the control in design time
                Pen PenBorder = new Pen(SystemColors.ControlDark);
                PenBorder.DashStyle = DashStyle.Dash;
                Rectangle BorderRectangle = new Rectangle(Point.Empty, this.Control.ClientSize);
                // DrawRectangle covers Width+1 by Height+1 pixels. For a 100x50 client area, the
                // rectangle becomes 99x49 and outlines pixels 0–99 by 0–49, staying inside the
                // control.
                BorderRectangle.Size -= new Size(1, 1);
                pe.Graphics.DrawRectangle(PenBorder, BorderRectangle);
                // A new pen is created on every paint, so it is disposed as soon as the outline is
                // drawn.
                PenBorder.Dispose();
            }
        }
    }
}
