/*
 * Designer for KPanelControlBase panels that adds to the base quick-access menu. The new entries
 * edit the header and footer button collections or apply a named colour style. A clicked style
 * item does two things. ApplyItemStyle deserializes style XML into the panel inside a designer
 * transaction. ApplyButtonStyles then applies a button style to every header and footer button.
 * When the panel itself is being removed, its header and footer buttons are destroyed through the
 * designer host. SnapLines adds alignment lines at the header's bottom edge and the footer's top
 * edge.
 */
namespace Draterio.Windows.Forms.v1.Common.Design
{
    using Draterio.Windows.Forms.v1.Common.Properties;
    using System;
    using System.Collections;
    using System.ComponentModel;
    using System.ComponentModel.Design;
    using System.Drawing;
    using System.Windows.Forms;
    using System.Windows.Forms.Design;
    using System.Windows.Forms.Design.Behavior;
    using System.Xml;

    public class KBasePanelControlDesigner : KBaseControlDesigner
    {
        private IComponentChangeService MyComponentChangeService;

        /// <summary>
        /// Runs when a new panel is dropped on the form. The header text becomes the control's name
        /// (e.g. "kPanel1"), the footer text becomes "Footer of kPanel1", and the header height is
        /// set to 24.
        /// </summary>
        public override void OnSetComponentDefaults()
        {
            KPanelControlBase MyControl = (KPanelControlBase) base.Control;
            MyControl.HeaderStyle.TextStyle.Text = MyControl.Name;
            MyControl.HeaderStyle.TextStyle.TextAlign = ContentAlignment.MiddleLeft;
            MyControl.HeaderStyle.Height = 0x18;
            MyControl.FooterStyle.TextStyle.Text = "Footer of " + MyControl.Name;
            MyControl.FooterStyle.BackgroundStyle.GradientAngle = 45f;
            MyControl.FooterStyle.TextStyle.TextAlign = ContentAlignment.MiddleLeft;
            MyControl.ContainerStyle.BackgroundStyle.GradientAngle = 45f;
        }

        public override void Initialize(IComponent component)
        {
            base.Initialize(component);
            // The menu must be extended before MenuItemClicked is wired, so that the new items
            // exist when their clicks are dispatched by name.
            this.CustomizeQuickAccessMenu();
            base.MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(this.MyQAMButton_MenuItemClicked);
            this.MyComponentChangeService = (IComponentChangeService) base.GetService(typeof(IComponentChangeService));
            this.MyComponentChangeService.ComponentRemoving += new ComponentEventHandler(this.MyComponentChangeService_ComponentRemoving);
        }

        private void MyComponentChangeService_ComponentRemoving(object sender, ComponentEventArgs e)
        {
            // The service reports every component removal in the designer, so only removal of this
            // designer's own panel is handled.
            if (e.Component == base.Component)
            {
                KPanelControlBase MyControl = (KPanelControlBase) base.Control;
                IDesignerHost MyHost = (IDesignerHost) base.GetService(typeof(IDesignerHost));
                MemberDescriptor member = TypeDescriptor.GetProperties(base.Component)["Visible"];
                // The button removals are wrapped in change notifications for the panel, using its
                // Visible property descriptor, so the designer's change tracking records them as a
                // change to the component.
                this.MyComponentChangeService.OnComponentChanging(base.Component, member);
                // Always takes index 0 because each Remove shifts the rest down; the loop ends
                // when the collection is empty. Each removed button is also destroyed through the
                // designer host so it leaves the design container.
                while (MyControl.HeaderStyle.ButtonStyle.Buttons.Count > 0)
                {
                    HeaderButton btn = MyControl.HeaderStyle.ButtonStyle.Buttons[0];
                    MyControl.HeaderStyle.ButtonStyle.Buttons.Remove(btn);
                    MyHost.DestroyComponent(btn);
                }
                while (MyControl.FooterStyle.ButtonStyle.Buttons.Count > 0)
                {
                    HeaderButton btn = MyControl.FooterStyle.ButtonStyle.Buttons[0];
                    MyControl.FooterStyle.ButtonStyle.Buttons.Remove(btn);
                    MyHost.DestroyComponent(btn);
                }
                this.MyComponentChangeService.OnComponentChanged(base.Component, member, false, true);
            }
        }

        private void CustomizeQuickAccessMenu()
        {
            // Item 1 is captured before the inserts, because each Insert at index 1 pushes it
            // further down. Inserting in reverse order yields: item 0, Edit Header Buttons, Edit
            // Footer Buttons, separator, then the captured item, which receives the style entries
            // below.
            ToolStripMenuItem i = (ToolStripMenuItem) base.MyQAMButton.MyQAMMenu.Items[1];
            base.MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripSeparator());
            base.MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripMenuItem("Edit Footer Buttons", Resources.Edit16, null, "MnEditFooterButtons"));
            base.MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripMenuItem("Edit Header Buttons", Resources.Edit16, null, "MnEditHeaderButtons"));
            ToolStripMenuItem styleSubMenu = new ToolStripMenuItem("Office 2007", Resources.Style16, null, "MnOffice2007Style");
            // Submenu items do not raise the top menu's MenuItemClicked, so each one gets
            // QAMSubMenuHandler as its click handler, which sends it into the same name-based
            // dispatch.
            styleSubMenu.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnOffice2007ModernBlueStyle"));
            styleSubMenu.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnOffice2007ClassicBlueStyle"));
            styleSubMenu.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnOffice2007ModernSilverStyle"));
            styleSubMenu.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnOffice2007ClassicSilverStyle"));
            styleSubMenu.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnOffice2007ModernBlackStyle"));
            styleSubMenu.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnOffice2007ClassicBlackStyle"));
            i.DropDownItems.Add(styleSubMenu);
            i.DropDownItems.Add(new ToolStripSeparator());
            i.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnOffice2003Style"));
            i.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnCoolBlueStyle"));
            i.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnSoftXPStyle"));
            i.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnBurningRedStyle"));
            i.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnIceBlueStyle"));
            i.DropDownItems.Add(new ToolStripMenuItem("Live Green", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnLiveGreenStyle"));
        }

        private void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            // Dispatch uses the item's Name string, so each case label must match the name given
            // in CustomizeQuickAccessMenu. A name with no matching case is ignored.
            switch (e.ClickedItem.Name)
            {
                case "MnOffice2007ModernBlueStyle":
                    // Each style case first deserializes the panel's own style XML for that name,
                    // then applies the matching header-button resource to all header and footer
                    // buttons.
                    this.ApplyItemStyle(this.GetItemStyleXML("Office2007ModernBlue"), base.Component);
                    this.ApplyButtonStyles(Resources.HeaderButton_Office2007ModernBlue);
                    return;

                case "MnOffice2007ClassicBlueStyle":
                    this.ApplyItemStyle(this.GetItemStyleXML("Office2007ClassicBlue"), base.Component);
                    this.ApplyButtonStyles(Resources.HeaderButton_Office2007ClassicBlue);
                    return;

                case "MnOffice2007ModernSilverStyle":
                    this.ApplyItemStyle(this.GetItemStyleXML("Office2007ModernSilver"), base.Component);
                    this.ApplyButtonStyles(Resources.HeaderButton_Office2007ModernSilver);
                    return;

                case "MnOffice2007ClassicSilverStyle":
                    this.ApplyItemStyle(this.GetItemStyleXML("Office2007ClassicSilver"), base.Component);
                    this.ApplyButtonStyles(Resources.HeaderButton_Office2007ClassicSilver);
                    return;

                case "MnOffice2007ModernBlackStyle":
                    this.ApplyItemStyle(this.GetItemStyleXML("Office2007ModernBlack"), base.Component);
                    this.ApplyButtonStyles(Resources.HeaderButton_Office2007ModernBlack);
                    return;

                case "MnOffice2007ClassicBlackStyle":
                    this.ApplyItemStyle(this.GetItemStyleXML("Office2007ClassicBlack"), base.Component);
                    this.ApplyButtonStyles(Resources.HeaderButton_Office2007ClassicBlack);
                    return;

                case "MnOffice2003Style":
                    this.ApplyItemStyle(this.GetItemStyleXML("Office2003"), base.Component);
                    this.ApplyButtonStyles(Resources.HeaderButton_Office2003);
                    return;

                case "MnCoolBlueStyle":
                    this.ApplyItemStyle(this.GetItemStyleXML("CoolBlue"), base.Component);
                    this.ApplyButtonStyles(Resources.HeaderButton_CoolBlue);
                    return;

                case "MnSoftXPStyle":
                    this.ApplyItemStyle(this.GetItemStyleXML("SoftXP"), base.Component);
                    this.ApplyButtonStyles(Resources.HeaderButton_SoftXP);
                    return;

                case "MnBurningRedStyle":
                    this.ApplyItemStyle(this.GetItemStyleXML("BurningRed"), base.Component);
                    this.ApplyButtonStyles(Resources.HeaderButton_BurningRed);
                    return;

                case "MnIceBlueStyle":
                    this.ApplyItemStyle(this.GetItemStyleXML("IceBlue"), base.Component);
                    this.ApplyButtonStyles(Resources.HeaderButton_IceBlue);
                    return;

                case "MnLiveGreenStyle":
                    this.ApplyItemStyle(this.GetItemStyleXML("LiveGreen"), base.Component);
                    this.ApplyButtonStyles(Resources.HeaderButton_LiveGreen);
                    return;

                case "MnEditHeaderButtons":
                    // Opens the designer's value editor for the Buttons property of the header's
                    // ButtonStyle object.
                    EditorServiceContext.EditValue(this, ((KPanelControlBase) base.Control).HeaderStyle.ButtonStyle, "Buttons");
                    return;

                case "MnEditFooterButtons":
                    EditorServiceContext.EditValue(this, ((KPanelControlBase) base.Control).FooterStyle.ButtonStyle, "Buttons");
                    return;
            }
        }

        private void QAMSubMenuHandler(object sender, EventArgs e)
        {
            // Wraps the clicked submenu item in ToolStripItemClickedEventArgs so it reaches the
            // same switch as top-level menu clicks.
            this.MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem) sender));
        }

        private void ApplyItemStyle(string styleXml, object MyObject)
        {
            IDesignerHost MyHost = (IDesignerHost) base.GetService(typeof(IDesignerHost));
            // Every call opens its own "Apply Style" transaction and commits it at the end.
            // ApplyButtonStyles therefore produces one transaction per button.
            DesignerTransaction MyTransaction = MyHost.CreateTransaction("Apply Style");
            // The change notification always names the panel's Enabled property, even when
            // MyObject is a header button.
            MemberDescriptor member = TypeDescriptor.GetProperties(base.Component)["Enabled"];
            base.RaiseComponentChanging(member);
            XmlDocument ItemDoc = new XmlDocument();
            ItemDoc.LoadXml(styleXml);
            // The interface is looked up by name, ignoring case. Objects that implement
            // ISupportInitialize are deserialized between BeginInit and EndInit, so they can defer
            // work until all properties are set.
            if (MyObject.GetType().GetInterface("ISupportInitialize", true) == null)
            {
                XmlSerializer.DeSerializeObjectFromXML(MyObject, ItemDoc);
            }
            else
            {
                ((ISupportInitialize) MyObject).BeginInit();
                XmlSerializer.DeSerializeObjectFromXML(MyObject, ItemDoc);
                ((ISupportInitialize) MyObject).EndInit();
            }
            base.RaiseComponentChanged(member, null, null);
            MyTransaction.Commit();
        }

        private void ApplyButtonStyles(string styleXml)
        {
            // Header buttons are processed before footer buttons, and each button goes through
            // ApplyItemStyle separately.
            foreach (HeaderButton btn in ((KPanelControlBase) base.Component).HeaderStyle.ButtonStyle.Buttons)
            {
                this.ApplyItemStyle(styleXml, btn);
            }
            foreach (HeaderButton btn in ((KPanelControlBase) base.Component).FooterStyle.ButtonStyle.Buttons)
            {
                this.ApplyItemStyle(styleXml, btn);
            }
        }

        /// <summary>
        /// Supplies the style XML for a given style name. It is virtual so a derived designer can
        /// return the XML for its own control type.
        /// </summary>
        protected virtual string GetItemStyleXML(string ItemName)
        {
            return string.Empty;
        }

        public override IList SnapLines
        {
            get
            {
                // Adds to the list from the base designer, which must be an ArrayList for this
                // cast to succeed.
                ArrayList snapLines = (ArrayList) base.SnapLines;
                KPanelControlBase MyControl = (KPanelControlBase) base.Control;
                if (MyControl.HeaderStyle.Visible)
                {
                    // The header's bottom edge is at y equal to its height (e.g. 24). Top and
                    // Bottom lines there let controls align against that edge from either side.
                    snapLines.Add(new SnapLine(SnapLineType.Top, MyControl.HeaderStyle.Height, SnapLinePriority.Always));
                    snapLines.Add(new SnapLine(SnapLineType.Bottom, MyControl.HeaderStyle.Height, SnapLinePriority.Always));
                }
                if (MyControl.FooterStyle.Visible)
                {
                    // The footer's top edge lies at the control's height minus the footer height,
                    // e.g. 300 - 24 = 276.
                    snapLines.Add(new SnapLine(SnapLineType.Top, MyControl.Height - MyControl.FooterStyle.Height, SnapLinePriority.Always));
                    snapLines.Add(new SnapLine(SnapLineType.Bottom, MyControl.Height - MyControl.FooterStyle.Height, SnapLinePriority.Always));
                }
                return snapLines;
            }
        }
    }
}
