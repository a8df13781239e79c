/*
 * Provides design-time behavior for panels that have a header, a footer and a container area, each
 * with its own style and button collections. Initialize extends the quick access menu that the
 * base designer supplies, adding button editors and a template submenu, and subscribes to that
 * menu's clicks and to component removal. Picking a template fetches style XML through the
 * overridable GetItemStyleXML and deserializes it onto the panel. It then applies a button style
 * resource to every header and footer button. Deleting the panel also destroys its buttons, and
 * the snap-line list gains guides at the header and footer edges.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms.Design;
using System.Windows.Forms;
using System.Design;
using System.ComponentModel.Design;
using System.Xml;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.Common.Design
{
    /// <summary>
    /// Every member casts Control or Component to KPanelControlBase, so this designer only works
    /// when attached to such a panel.
    /// </summary>
    public class KBasePanelParentControlDesigner : KBaseParentControlDesigner
    {
        /// <summary>
        /// Cached in Initialize so the removal handler can bracket its button cleanup with change
        /// notifications.
        /// </summary>
        IComponentChangeService MyComponentChangeService;
        public KBasePanelParentControlDesigner()
        {
        }

        /// <summary>
        /// Sets defaults for a newly placed panel. For a control named kPanel1, the header reads
        /// "kPanel1" and the footer reads "Footer of kPanel1", both left-aligned. The header height
        /// is 24, and the footer and container gradients are set to 45 degrees.
        /// </summary>
        public override void OnSetComponentDefaults()
        {
            KPanelControlBase MyBase = (KPanelControlBase)Control;
            MyBase.HeaderStyle.TextStyle.Text = MyBase.Name;
            MyBase.HeaderStyle.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            MyBase.HeaderStyle.Height = 24;
            MyBase.FooterStyle.TextStyle.Text = "Footer of " + MyBase.Name;
            MyBase.FooterStyle.BackgroundStyle.GradientAngle = 45;
            MyBase.FooterStyle.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            MyBase.ContainerStyle.BackgroundStyle.GradientAngle = 45;
        }

        public override void Initialize(System.ComponentModel.IComponent component)
        {
            // base.Initialize runs first so that Control and Component refer to the panel before
            // the rest of the setup uses them.
            base.Initialize(component);
            CustomizeQuickAccessMenu();
            MyQAMButton.MenuItemClicked += MyQAMButton_MenuItemClicked;
            // This event fires for every component removed from the design surface, not only this
            // panel, so the handler filters on its own component.
            MyComponentChangeService = (IComponentChangeService)GetService(typeof(IComponentChangeService));
            MyComponentChangeService.ComponentRemoving += MyComponentChangeService_ComponentRemoving;
        }

        void MyComponentChangeService_ComponentRemoving(object sender, ComponentEventArgs e)
        {
            // Only the deletion of this designer's own panel triggers the cleanup.
            if (e.Component == Component)
            {
                KPanelControlBase MyControl = (KPanelControlBase)Control;
                IDesignerHost MyDesignerHost = (IDesignerHost)GetService(typeof(IDesignerHost));

                // The panel's Visible descriptor is the member named in the changing and changed
                // notifications that bracket the button removal.
                System.ComponentModel.MemberDescriptor MyMemberDescriptor = System.ComponentModel.TypeDescriptor.GetProperties(Component)["Visible"];
                MyComponentChangeService.OnComponentChanging(Component, MyMemberDescriptor);
                // Each pass takes the first button, detaches it from the collection and then
                // destroys it through the designer host. The loop ends once the collection is
                // empty, and it also ends at once when the collection is empty from the start.
                while (MyControl.HeaderStyle.ButtonStyle.Buttons.Count > 0)
                {
                    HeaderButton MyButton = MyControl.HeaderStyle.ButtonStyle.Buttons[0];
                    MyControl.HeaderStyle.ButtonStyle.Buttons.Remove(MyButton);
                    MyDesignerHost.DestroyComponent(MyButton);
                }
                // Footer buttons are cleared the same way, after all header buttons.
                while (MyControl.FooterStyle.ButtonStyle.Buttons.Count > 0)
                {
                    HeaderButton MyButton = MyControl.FooterStyle.ButtonStyle.Buttons[0];
                    MyControl.FooterStyle.ButtonStyle.Buttons.Remove(MyButton);
                    MyDesignerHost.DestroyComponent(MyButton);
                }
                MyComponentChangeService.OnComponentChanged(Component, MyMemberDescriptor, false, true);
            }
        }

        /// <summary>
        /// Adds the button editor entries and fills the template submenu with style choices, all
        /// keyed by item Name.
        /// </summary>
        private void CustomizeQuickAccessMenu()
        {
            // The template item is read at index 1 before anything is inserted, so the menu must
            // already hold a ToolStripMenuItem at that index or the cast fails.
            ToolStripMenuItem MyTemplateMenuItem = (ToolStripMenuItem)MyQAMButton.MyQAMMenu.Items[1];

            // All three inserts target index 1 in reverse order. The result is Edit Header
            // Buttons, Edit Footer Buttons, separator, with the template item pushed from index 1
            // to index 4.
            MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripSeparator());
            MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripMenuItem("Edit Footer Buttons", Draterio.Windows.Forms.v1.Common.Properties.Resources.Edit16, null, "MnEditFooterButtons"));
            MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripMenuItem("Edit Header Buttons", Draterio.Windows.Forms.v1.Common.Properties.Resources.Edit16, null, "MnEditHeaderButtons"));

            // The Office 2007 entry has no click handler of its own and only groups its six
            // variants. Every leaf style item routes through QAMSubMenuHandler, and its Name is
            // the key the click switch matches.
            ToolStripMenuItem Mn2007 = new ToolStripMenuItem("Office 2007", Draterio.Windows.Forms.v1.Common.Properties.Resources.Style16, null, "MnOffice2007Style");
            Mn2007.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlueStyle"));
            Mn2007.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlueStyle"));
            Mn2007.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernSilverStyle"));
            Mn2007.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicSilverStyle"));
            Mn2007.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlackStyle"));
            Mn2007.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlackStyle"));
            MyTemplateMenuItem.DropDownItems.Add(Mn2007);
            MyTemplateMenuItem.DropDownItems.Add(new ToolStripSeparator());
            MyTemplateMenuItem.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2003Style"));
            MyTemplateMenuItem.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnCoolBlueStyle"));
            MyTemplateMenuItem.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnSoftXPStyle"));
            MyTemplateMenuItem.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnBurningRedStyle"));
            MyTemplateMenuItem.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnIceBlueStyle"));
            MyTemplateMenuItem.DropDownItems.Add(new ToolStripMenuItem("Live Green", Draterio.Windows.Forms.v1.Common.Properties.Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnLiveGreenStyle"));
        }

        /// <summary>
        /// Dispatches on the clicked item's Name; names without a case fall through and do nothing.
        /// </summary>
        void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            switch (e.ClickedItem.Name)
            {
                case "MnEditHeaderButtons":
                    // Opens the value editor for the Buttons property of the header's button style
                    // object.
                    EditorServiceContext.EditValue(this, ((KPanelControlBase)Control).HeaderStyle.ButtonStyle, "Buttons");
                    break;

                case "MnEditFooterButtons":
                    EditorServiceContext.EditValue(this, ((KPanelControlBase)Control).FooterStyle.ButtonStyle, "Buttons");
                    break;
                
                // Each template case first applies the panel style returned by GetItemStyleXML for
                // its key. It then applies the matching header button resource to all buttons, so
                // the panel is styled before its buttons.
                case "MnOffice2007ModernBlueStyle":
                    ApplyItemStyle(GetItemStyleXML("Office2007ModernBlue"), Component);
                    ApplyButtonStyles(Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_Office2007ModernBlue);
                    break;

                case "MnOffice2007ClassicBlueStyle":
                    ApplyItemStyle(GetItemStyleXML("Office2007ClassicBlue"), Component);
                    ApplyButtonStyles(Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_Office2007ClassicBlue);
                    break;

                case "MnOffice2007ModernSilverStyle":
                    ApplyItemStyle(GetItemStyleXML("Office2007ModernSilver"), Component);
                    ApplyButtonStyles(Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_Office2007ModernSilver);
                    break;

                case "MnOffice2007ClassicSilverStyle":
                    ApplyItemStyle(GetItemStyleXML("Office2007ClassicSilver"), Component);
                    ApplyButtonStyles(Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_Office2007ClassicSilver);
                    break;

                case "MnOffice2007ModernBlackStyle":
                    ApplyItemStyle(GetItemStyleXML("Office2007ModernBlack"), Component);
                    ApplyButtonStyles(Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_Office2007ModernBlack);
                    break;

                case "MnOffice2007ClassicBlackStyle":
                    ApplyItemStyle(GetItemStyleXML("Office2007ClassicBlack"), Component);
                    ApplyButtonStyles(Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_Office2007ClassicBlack);
                    break;

                case "MnOffice2003Style":
                    ApplyItemStyle(GetItemStyleXML("Office2003"), Component);
                    ApplyButtonStyles(Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_Office2003);
                    break;

                case "MnCoolBlueStyle":
                    ApplyItemStyle(GetItemStyleXML("CoolBlue"), Component);
                    ApplyButtonStyles(Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_CoolBlue);
                    break;

                case "MnSoftXPStyle":
                    ApplyItemStyle(GetItemStyleXML("SoftXP"), Component);
                    ApplyButtonStyles(Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_SoftXP);
                    break;

                case "MnBurningRedStyle":
                    ApplyItemStyle(GetItemStyleXML("BurningRed"), Component);
                    ApplyButtonStyles(Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_BurningRed);
                    break;

                case "MnIceBlueStyle":
                    ApplyItemStyle(GetItemStyleXML("IceBlue"), Component);
                    ApplyButtonStyles(Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_IceBlue);
                    break;

                case "MnLiveGreenStyle":
                    ApplyItemStyle(GetItemStyleXML("LiveGreen"), Component);
                    ApplyButtonStyles(Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_LiveGreen);
                    break;
            }
        }

        /// <summary>
        /// Wraps the clicked drop-down item in ToolStripItemClickedEventArgs so that submenu clicks
        /// go through the same Name switch as the top-level items.
        /// </summary>
        void QAMSubMenuHandler(object sender, EventArgs e)
        {
            MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
        }

        /// <summary>
        /// Loads styleXml and deserializes it onto MyObject, which may be the panel itself or a
        /// single button. The work runs inside a designer transaction named "Apply Style". The
        /// changing and changed notifications always name the panel's Enabled property, even when
        /// MyObject is a button.
        /// </summary>
        private void ApplyItemStyle(string styleXml, object MyObject)
        {
            IDesignerHost MyDesignerHost = (IDesignerHost)GetService(typeof(IDesignerHost));
            DesignerTransaction MyDesignerTransaction = MyDesignerHost.CreateTransaction("Apply Style");

            System.ComponentModel.MemberDescriptor MyMemberDescriptor = System.ComponentModel.TypeDescriptor.GetProperties(Component)["Enabled"];
            RaiseComponentChanging(MyMemberDescriptor);

            XmlDocument MyXmlDocument = new XmlDocument();
            // With no resolver set, loading does not fetch external resources such as DTDs.
            MyXmlDocument.XmlResolver = null;
            MyXmlDocument.LoadXml(styleXml);
            // The interface is looked up by name, ignoring case. Objects that implement it get
            // BeginInit before deserialization and EndInit after it, so they can defer updates
            // while properties are being set.
            if (MyObject.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((System.ComponentModel.ISupportInitialize)MyObject).BeginInit();
            }
            XmlSerializer.DeSerializeObjectFromXML(MyObject, MyXmlDocument);
            if (MyObject.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((System.ComponentModel.ISupportInitialize)MyObject).EndInit();
            }

            // The changed notification is raised before Commit, so it falls inside the same
            // transaction as the changing notification.
            RaiseComponentChanged(MyMemberDescriptor, null, null);
            MyDesignerTransaction.Commit();
        }

        /// <summary>
        /// The same XML string is applied to every header button and then to every footer button.
        /// Each call opens its own transaction, so three header buttons and two footer buttons
        /// produce five separate Apply Style transactions.
        /// </summary>
        private void ApplyButtonStyles(string styleXml)
        {
            foreach (HeaderButton MyButton in ((KPanelControlBase)Component).HeaderStyle.ButtonStyle.Buttons)
            {
                ApplyItemStyle(styleXml, MyButton);
            }

            foreach (HeaderButton MyButton in ((KPanelControlBase)Component).FooterStyle.ButtonStyle.Buttons)
            {
                ApplyItemStyle(styleXml, MyButton);
            }
        }

        /// <summary>
        /// Virtual, so a derived designer can return the style XML for a template key such as
        /// "Office2003"; this base version returns string.Empty.
        /// </summary>
        protected virtual string GetItemStyleXML(string ItemName)
        {
            return string.Empty;
        }

        /// <summary>
        /// Extends the base designer's snap lines with guides at the header's lower edge and the
        /// footer's upper edge, each with Always priority.
        /// </summary>
        public override System.Collections.IList SnapLines
        {
            get
            {
                System.Collections.ArrayList Lines = base.SnapLines as System.Collections.ArrayList;
                KPanelControlBase MyPanel = (KPanelControlBase)Control;

                // For a header height of 24, both a Top line and a Bottom line are added at offset
                // 24.
                if (MyPanel.HeaderStyle.Visible == true)
                {
                    Lines.Add(new System.Windows.Forms.Design.Behavior.SnapLine(System.Windows.Forms.Design.Behavior.SnapLineType.Top, MyPanel.HeaderStyle.Height, System.Windows.Forms.Design.Behavior.SnapLinePriority.Always));
                    Lines.Add(new System.Windows.Forms.Design.Behavior.SnapLine(System.Windows.Forms.Design.Behavior.SnapLineType.Bottom, MyPanel.HeaderStyle.Height, System.Windows.Forms.Design.Behavior.SnapLinePriority.Always));
                }
                // The footer edge is measured up from the panel's bottom: a 200-high panel with a
                // 24-high footer gets its lines at 176.
                if (MyPanel.FooterStyle.Visible == true)
                {
                    Lines.Add(new System.Windows.Forms.Design.Behavior.SnapLine(System.Windows.Forms.Design.Behavior.SnapLineType.Top, MyPanel.Height - MyPanel.FooterStyle.Height, System.Windows.Forms.Design.Behavior.SnapLinePriority.Always));
                    Lines.Add(new System.Windows.Forms.Design.Behavior.SnapLine(System.Windows.Forms.Design.Behavior.SnapLineType.Bottom, MyPanel.Height - MyPanel.FooterStyle.Height, System.Windows.Forms.Design.Behavior.SnapLinePriority.Always));
                }
                return Lines;
            }
        }
    }
}
