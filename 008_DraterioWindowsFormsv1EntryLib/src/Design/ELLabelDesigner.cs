/*
 * Provides design-time support for the label control. When a label is first added, it gets fixed
 * defaults. Initialize adds a tree of style entries to the quick-access menu that the base
 * designer provides. A click arrives either through the menu's MenuItemClicked event or through
 * each style item's own Click handler, and both paths reach the same switch on the item's Name.
 * That switch picks a resource XML string and hands it to ApplyItemStyle, which loads it into the
 * component inside one designer transaction.
 */
namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
    using System;
    using System.Windows.Forms.Design;
    using System.ComponentModel;
    using System.Windows.Forms.Design.Behavior;
    using System.Windows.Forms;
    using System.ComponentModel.Design.Serialization;
    using System.ComponentModel.Design;
    using System.Drawing;
    using Draterio.Windows.Forms.v1.EntryLib;
    using Draterio.Windows.Forms.v1.Common;
    using Draterio.Windows.Forms.v1.EntryLib.Properties;
    using Draterio.Windows.Forms.v1.EntryLib.Design;
    using System.Xml;
    using Draterio.Windows.Forms.v1.Common.Design;

    public class ELLabelDesigner : KBaseControlDesigner
    {
        public ELLabelDesigner()
        {
            
        }

        /// <summary>
        /// The base defaults run first, then these values override them: no tab stop, display text
        /// equal to the control's name, and a fixed solid colour drawn as a gradient for the flash
        /// style.
        /// </summary>
        public override void OnSetComponentDefaults()
        {
            base.OnSetComponentDefaults();
            // The cast assumes this designer is attached only to ELLabel. Any other component type
            // throws InvalidCastException here.
            ELLabel myBtn = (ELLabel)base.Component;
            myBtn.TabStop = false;
            myBtn.TextStyle.Text = base.Control.Name;
            myBtn.FlashStyle.SolidColor = Color.FromArgb(253, 240, 191);
            myBtn.FlashStyle.PaintType = PaintTypes.Gradient;
        }

        /// <summary>
        /// The menu is customised and the handler hooked only after base.Initialize, so MyQAMButton
        /// is used after the base setup has run.
        /// </summary>
        public override void Initialize(IComponent component)
        {
            base.Initialize(component);
            CustomizeQuickAccessMenu();
            MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);
        }

        private void CustomizeQuickAccessMenu()
        {
            // This relies on the base menu's second item being a ToolStripMenuItem. A menu with
            // fewer than two items throws ArgumentOutOfRangeException, and an item of another type
            // throws InvalidCastException.
            ToolStripMenuItem myBtn = (ToolStripMenuItem)MyQAMButton.MyQAMMenu.Items[1];
            // The "Office 2007" parent has no click handler, and its name "MnOffice2007Style" is
            // not one of the switch cases. Clicking it only opens its submenu and applies nothing.
            ToolStripMenuItem o2007MnItem = new ToolStripMenuItem("Office 2007", Resources.Style16, null, "MnOffice2007Style");
            // The last argument, the item Name, is the key that MyQAMButton_MenuItemClicked
            // matches; the display text is not. Renaming a Name here without changing the matching
            // case leaves that entry doing nothing.
            o2007MnItem.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlueStyle"));
            o2007MnItem.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlueStyle"));
            o2007MnItem.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernSilverStyle"));
            o2007MnItem.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicSilverStyle"));
            o2007MnItem.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlackStyle"));
            o2007MnItem.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlackStyle"));            
            myBtn.DropDownItems.Add(o2007MnItem);
            myBtn.DropDownItems.Add(new ToolStripSeparator());
            myBtn.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2003Style"));
            myBtn.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnCoolBlueStyle"));
            myBtn.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnSoftXPStyle"));
            myBtn.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnBurningRedStyle"));
            myBtn.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnIceBlueStyle"));
            myBtn.DropDownItems.Add(new ToolStripMenuItem("Live Green", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnLiveGreenStyle"));
        }

        /// <summary>
        /// This routes a clicked item's Name to the matching ELLabel resource XML. Any name not
        /// listed, such as the "Office 2007" parent or the base menu's own items, falls through
        /// with no change.
        /// </summary>
        private void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            switch (e.ClickedItem.Name)
            {
                case "MnCoolBlueStyle":
                    ApplyItemStyle(Resources.ELLabel_CoolBlue);
                    break;

                case "MnSoftXPStyle":
                    ApplyItemStyle(Resources.ELLabel_SoftXP);
                    break;

                case "MnBurningRedStyle":
                    ApplyItemStyle(Resources.ELLabel_BurningRed);
                    break;

                case "MnIceBlueStyle":
                    ApplyItemStyle(Resources.ELLabel_IceBlue);
                    break;

                case "MnLiveGreenStyle":
                    ApplyItemStyle(Resources.ELLabel_LiveGreen);
                    break;

                case "MnOffice2003Style":
                    ApplyItemStyle(Resources.ELLabel_Office2003);
                    break;

                case "MnOffice2007ModernBlueStyle":
                    ApplyItemStyle(Resources.ELLabel_Office2007ModernBlue);
                    break;

                case "MnOffice2007ClassicBlueStyle":
                    ApplyItemStyle(Resources.ELLabel_Office2007ClassicBlue);
                    break;

                case "MnOffice2007ModernSilverStyle":
                    ApplyItemStyle(Resources.ELLabel_Office2007ModernSilver);
                    break;

                case "MnOffice2007ClassicSilverStyle":
                    ApplyItemStyle(Resources.ELLabel_Office2007ClassicSilver);
                    break;

                case "MnOffice2007ModernBlackStyle":
                    ApplyItemStyle(Resources.ELLabel_Office2007ModernBlack);
                    break;

                case "MnOffice2007ClassicBlackStyle":
                    ApplyItemStyle(Resources.ELLabel_Office2007ClassicBlack);
                    break;
            }
        }

        /// <summary>
        /// This adapts a plain Click event to the clicked-item signature so that submenu items
        /// share the same name switch. The sender must be a ToolStripItem, or the cast throws.
        /// </summary>
        private void QAMSubMenuHandler(object sender, EventArgs e)
        {
            MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
        }

        /// <summary>
        /// The whole style load is wrapped in a designer transaction named "Apply Style" and
        /// bracketed by component-changing and component-changed notifications. The designer host
        /// therefore sees the change to the component as one recorded edit.
        /// </summary>
        private void ApplyItemStyle(string styleXml)
        {
            IDesignerHost host = (IDesignerHost)GetService(typeof(IDesignerHost));
            DesignerTransaction t = host.CreateTransaction("Apply Style");

            // The property is looked up by name. If the component has no "VisualStyle" property,
            // the collection's indexer returns null, and the notifications are raised with a null
            // member, which means the component as a whole changed.
            MemberDescriptor property = TypeDescriptor.GetProperties(base.Component)["VisualStyle"];
            base.RaiseComponentChanging(property);

            XmlDocument _doc = new XmlDocument();
            // Malformed XML makes LoadXml throw XmlException. That happens after the transaction
            // is opened and the changing notification is raised.
            _doc.LoadXml(styleXml);

            // The interface check is by simple name, ignoring case. When the component implements
            // ISupportInitialize, BeginInit and EndInit bracket the deserialization so it can
            // defer work until all values are set.
            if (base.Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)base.Component).BeginInit();
            }
            XmlSerializer.DeSerializeObjectFromXML(base.Component, _doc);
            if (base.Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)base.Component).EndInit();
            }

            // Null old and new values are passed, so the notification reports that the property
            // changed without carrying its values.
            base.RaiseComponentChanged(property, null, null);
            t.Commit();
        }
    }
}
