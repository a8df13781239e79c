/*
 * Provides design-time support for the ELCheckBox control. It gives a newly dropped check box
 * default text, alignment and flash colours, and adds named style presets to the quick-access
 * menu. Initialize lets the base designer run first, then adds the preset items and hooks the
 * menu's click event. Every preset click ends in one switch keyed on the item's Name, which picks
 * an XML string from the resources. ApplyItemStyle deserializes that XML onto the component inside
 * a designer transaction, with change notifications around it and BeginInit/EndInit when the
 * component supports them.
 */
namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
    using System;
    using System.Windows.Forms;
    using System.Windows.Forms.Design.Behavior;
    using System.ComponentModel;
    using System.ComponentModel.Design;
    using System.Drawing;
    using System.Windows.Forms.Design;
    using System.Drawing.Design;
    using Draterio.Windows.Forms.v1.Common;
    using Draterio.Windows.Forms.v1.Common.Design;

    public class ELCheckBoxDesigner : KBaseControlDesigner
    {
        public ELCheckBoxDesigner() : base()
		{
		}

        /// <summary>
        /// Base defaults are applied first, so the values set here override them. The cast assumes
        /// this designer is attached only to an ELCheckBox.
        /// </summary>
        public override void OnSetComponentDefaults()
        {
            base.OnSetComponentDefaults();

            ELCheckBox tmpControl = (ELCheckBox)this.Control;
            // The text starts as the control's design-time name, so a control named checkBox1
            // shows checkBox1.
            tmpControl.TextStyle.Text = this.Control.Name;
            tmpControl.TextStyle.TextAlign = ContentAlignment.MiddleLeft;
            tmpControl.FlashStyle.SolidColor = Color.FromArgb(253, 240, 191);
            tmpControl.FlashStyle.PaintType = PaintTypes.Paint;               
        }

        public override void Initialize(IComponent component)
        {
            base.Initialize(component);

            // The menu is customized only after base.Initialize has run, and the click handler is
            // attached after the items exist.
            this.CustomizeQuickAccessMenu();
            this.MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);

        }

        private void CustomizeQuickAccessMenu()
        {
            // Assumes the menu has at least two items and that the second is a ToolStripMenuItem;
            // otherwise the index or the cast throws.
            ToolStripMenuItem ParentMenuItem = (ToolStripMenuItem)this.MyQAMButton.MyQAMMenu.Items[1];
            // This grouping item has no click handler, and its name MnOffice2007Style matches no
            // case in the switch, so clicking it applies nothing.
            ToolStripMenuItem Office2007Presets = new ToolStripMenuItem("Office 2007", Properties.Resources.Style16,
                null, "MnOffice2007Style");

            // The last argument becomes the item's Name, which is the key the switch matches;
            // renaming it without changing its case disables that preset.
            Office2007Presets.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlueStyle"));
            Office2007Presets.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlueStyle"));
            Office2007Presets.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernSilverStyle"));
            Office2007Presets.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicSilverStyle"));
            Office2007Presets.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlackStyle"));
            Office2007Presets.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlackStyle"));

            ParentMenuItem.DropDownItems.Add(Office2007Presets);
            ParentMenuItem.DropDownItems.Add(new ToolStripSeparator());
            ParentMenuItem.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnOffice2003Style"));
            ParentMenuItem.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnCoolBlueStyle"));
            ParentMenuItem.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnSoftXPStyle"));
            ParentMenuItem.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnBurningRedStyle"));
            ParentMenuItem.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnIceBlueStyle"));
            ParentMenuItem.DropDownItems.Add(new ToolStripMenuItem("Live Green", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnLiveGreenStyle"));
        }

        /// <summary>
        /// Names that match no case fall through and do nothing.
        /// </summary>
        private void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            switch (e.ClickedItem.Name)
            {
                case "MnCoolBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELCheckBox_CoolBlue);
                    break;
                case "MnSoftXPStyle":
                    this.ApplyItemStyle(Properties.Resources.ELCheckBox_SoftXP);
                    break;
                case "MnBurningRedStyle":
                    this.ApplyItemStyle(Properties.Resources.ELCheckBox_BurningRed);
                    break;
                case "MnIceBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELCheckBox_IceBlue);
                    break;
                case "MnLiveGreenStyle":
                    this.ApplyItemStyle(Properties.Resources.ELCheckBox_LiveGreen);
                    break;
                case "MnOffice2003Style":
                    this.ApplyItemStyle(Properties.Resources.ELCheckBox_Office2003);
                    break;
                case "MnOffice2007ModernBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELCheckBox_Office2007ModernBlue);
                    break;
                case "MnOffice2007ClassicBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELCheckBox_Office2007ClassicBlue);
                    break;
                case "MnOffice2007ModernSilverStyle":
                    this.ApplyItemStyle(Properties.Resources.ELCheckBox_Office2007ModernSilver);
                    break;
                case "MnOffice2007ClassicSilverStyle":
                    this.ApplyItemStyle(Properties.Resources.ELCheckBox_Office2007ClassicSilver);
                    break;
                case "MnOffice2007ModernBlackStyle":
                    this.ApplyItemStyle(Properties.Resources.ELCheckBox_Office2007ModernBlack);
                    break;
                case "MnOffice2007ClassicBlackStyle":
                    this.ApplyItemStyle(Properties.Resources.ELCheckBox_Office2007ClassicBlack);
                    break;
            }
        }

        /// <summary>
        /// Wraps a plain Click in ToolStripItemClickedEventArgs so submenu items share the same
        /// dispatch; the cast assumes the sender is a ToolStripItem.
        /// </summary>
        private void QAMSubMenuHandler(object sender, EventArgs e)
        {
            this.MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
        }

        private void ApplyItemStyle(string styleXml)
        {
            // The whole change runs in a transaction named Apply Style. ComponentChanging is
            // raised before any property is touched and ComponentChanged after, which is the order
            // the change service expects.
            IDesignerHost designerHost = (IDesignerHost)this.GetService(typeof(IDesignerHost));
            DesignerTransaction transaction = designerHost.CreateTransaction("Apply Style");
            // If the component has no VisualStyle property, the indexer returns null and that null
            // is passed to both notifications.
            MemberDescriptor visualStyleProperty = TypeDescriptor.GetProperties(this.Component)["VisualStyle"];
            this.RaiseComponentChanging(visualStyleProperty);

            System.Xml.XmlDocument xml = new System.Xml.XmlDocument();
            // LoadXml throws XmlException on malformed XML, and this happens before BeginInit is
            // called.
            xml.LoadXml(styleXml);

            // The interface is matched by name, ignoring case. BeginInit and EndInit use the same
            // test, so they stay paired.
            if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)this.Component).BeginInit();
            }

            Draterio.Windows.Forms.v1.Common.XmlSerializer.DeSerializeObjectFromXML(this.Component, xml);

            if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)this.Component).EndInit();
            }
            // Old and new values are passed as null, so listeners learn which member changed but
            // not its values.
            this.RaiseComponentChanged(visualStyleProperty, null, null);
            transaction.Commit();
        }
    }
}
