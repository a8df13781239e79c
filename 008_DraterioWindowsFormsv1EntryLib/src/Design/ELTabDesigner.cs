/*
 * Design-time support for the ELTab control in the Windows Forms designer. Initialize subscribes
 * to selection, page-change and resize events and extends the quick-access menu. Menu clicks go
 * through one switch keyed by item Name, which either adds a tab page or applies an embedded XML
 * style to the tab and then to each of its pages, inside designer transactions. OnSelectionChanged
 * keeps the tabControlSelected flag, which GetHitTest and the page-change and resize handlers read
 * to decide whether header clicks reach the control and whether the menu button is raised.
 * CanParent accepts only ELTabPage children.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Collections;
using System.Windows.Forms.Design;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Text;
using System.Drawing.Drawing2D;
using System.Xml;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;
using Draterio.Windows.Forms.v1.EntryLib.Properties;


namespace Draterio.Windows.Forms.v1.EntryLib.Design{
	/// <summary>
	/// ELTabDesigner.
	/// </summary>
    public class ELTabDesigner : KBaseParentControlDesigner {

        /// <summary>
        /// Filled on the first read of Verbs and reused after that, so the "Add TabPage" verb is
        /// added to the collection only once.
        /// </summary>
        private DesignerVerbCollection verbs = null;
        /// <summary>
        /// True only when the ELTab itself is selected and no selected component sits inside one of
        /// its own pages. OnSelectionChanged sets it, and GetHitTest and the BringToFront handlers
        /// read it.
        /// </summary>
        private bool tabControlSelected = false;
        private bool disableDrawGrid = false;

        #region   --------  Constructor  --------

        /// <summary>
        /// Public Constructor
        /// </summary>
        public ELTabDesigner() {
        }

        #endregion      /// Constructor

        #region    --------  Initialization  --------

        /// <summary>
        /// Initialize
        /// </summary>
        /// <param name="component">IComponent</param>
        public override void Initialize(System.ComponentModel.IComponent component) {

            // Always call the base class method first.
            base.Initialize(component);

            // The selection service can be missing, for example outside a full designer host. In
            // that case the flag is never updated and stays false.
            ISelectionService ss = (ISelectionService)GetService(typeof(ISelectionService));
            if (ss != null) {
                ss.SelectionChanged += new EventHandler(this.OnSelectionChanged);
            }
            ((ELTab)this.Control).SelectedTabPageChanged += new EventHandler(ELTabDesigner_SelectedTabPageChanged);
            // A resize or a page switch can put other controls above the quick-access button, so
            // both handlers raise it again while the tab is selected.
            this.Control.Resize += new EventHandler(ELTabDesigner_Resize);
            // The menu is extended before the click handler is attached, and the handler matches
            // items by the Name values given to them there.
            CustomizeQuickAccessMenu();
            this.MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);
        }

        /// <summary>
        /// Called when the component gets created
        /// </summary>
        public override void OnSetComponentDefaults() {
            // Base defaults are applied first, so the focus-style settings below override anything
            // the base set for the same properties.
            base.OnSetComponentDefaults();

            ELTab c = (ELTab)this.Component;
            c.TabCaptionStyle.StateStyles.FocusStyle.BackgroundPaintType = PaintTypes.Solid;
            c.TabCaptionStyle.StateStyles.FocusStyle.BackgroundSolidColor = SystemColors.ActiveCaption;
        }

        #endregion      /// Initialization

        #region   --------  QAM  --------

        /// <summary>
        /// Extends the base quick-access menu. It relies on the base menu already holding at least
        /// two items and on the item that starts at index 1 being a ToolStripMenuItem that takes
        /// the style entries.
        /// </summary>
        private void CustomizeQuickAccessMenu() {
            //Add Separator and "Add TabPage"
            // Insert at 1 instead of Add because there's another menuitem named "Edit Text"
            this.MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripSeparator());
            // Both inserts use index 1, so the later insert comes first: [X, Y, ...] becomes [X,
            // sep, Y] and then [X, Add TabPage, sep, Y].
            this.MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripMenuItem("Add TabPage", Resources.Add, null, "MnAddTabPage"));
            // After the two inserts the item that was at index 1 has moved to index 3, so this is
            // that original item (Y in the example above). The cast fails if it isn't a
            // ToolStripMenuItem.
            ToolStripMenuItem Styles = (ToolStripMenuItem)this.MyQAMButton.MyQAMMenu.Items[3];

            // Nested drop-down items get their own Click handler, QAMSubMenuHandler, which passes
            // them on to the shared switch.
            ToolStripMenuItem Office2007Styles = new ToolStripMenuItem("Office 2007", Resources.Style16, null, "MnOffice2007Style");
            #region  -- Add Office2007 Styles --
            Office2007Styles.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlueStyle"));
            Office2007Styles.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlueStyle"));
            Office2007Styles.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernSilverStyle"));
            Office2007Styles.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicSilverStyle"));
            Office2007Styles.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlackStyle"));
            Office2007Styles.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlackStyle"));
            Styles.DropDownItems.Add(Office2007Styles);
            #endregion      /// Add Office2007 Styles
            Styles.DropDownItems.Add(new ToolStripSeparator());
            Styles.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2003Style"));
            Styles.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnCoolBlueStyle"));
            Styles.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnSoftXPStyle"));
            Styles.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnBurningRedStyle"));
            Styles.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnIceBlueStyle"));
            Styles.DropDownItems.Add(new ToolStripMenuItem("Live Green", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnLiveGreenStyle"));
        }

        /// <summary>
        /// Dispatches on the clicked item's Name. Names not listed, such as the menu's other base
        /// items, fall through and do nothing here. Each style case restyles the ELTab first and
        /// then every page it holds.
        /// </summary>
        private void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e) {
            switch (e.ClickedItem.Name) {
                case "MnAddTabPage":
                    OnAdd(this, EventArgs.Empty);
                    break;

                #region -- Apply Styles --
                case "MnCoolBlueStyle":
                    ApplyItemStyle(Resources.ELTab_CoolBlue, this.Component);
                    ApplyTabPageStyles(Resources.ELTabPage_CoolBlue);
                    break;

                case "MnSoftXPStyle":
                    ApplyItemStyle(Resources.ELTab_SoftXP, this.Component);
                    ApplyTabPageStyles(Resources.ELTabPage_SoftXP);
                    break;

                case "MnBurningRedStyle":
                    ApplyItemStyle(Resources.ELTab_BurningRed, this.Component);
                    ApplyTabPageStyles(Resources.ELTabPage_BurningRed);
                    break;

                case "MnIceBlueStyle":
                    ApplyItemStyle(Resources.ELTab_IceBlue, this.Component);
                    ApplyTabPageStyles(Resources.ELTabPage_IceBlue);
                    break;

                case "MnLiveGreenStyle":
                    ApplyItemStyle(Resources.ELTab_LiveGreen, this.Component);
                    ApplyTabPageStyles(Resources.ELTabPage_LiveGreen);
                    break;

                case "MnOffice2003Style":
                    ApplyItemStyle(Resources.ELTab_Office2003, this.Component);
                    ApplyTabPageStyles(Resources.ELTabPage_Office2003);
                    break;

                case "MnOffice2007ModernBlueStyle":
                    ApplyItemStyle(Resources.ELTab_Office2007ModernBlue, this.Component);
                    ApplyTabPageStyles(Resources.ELTabPage_Office2007ModernBlue);
                    break;

                case "MnOffice2007ClassicBlueStyle":
                    ApplyItemStyle(Resources.ELTab_Office2007ClassicBlue, this.Component);
                    ApplyTabPageStyles(Resources.ELTabPage_Office2007ClassicBlue);
                    break;

                case "MnOffice2007ModernSilverStyle":
                    ApplyItemStyle(Resources.ELTab_Office2007ModernSilver, this.Component);
                    ApplyTabPageStyles(Resources.ELTabPage_Office2007ModernSilver);
                    break;

                case "MnOffice2007ClassicSilverStyle":
                    ApplyItemStyle(Resources.ELTab_Office2007ClassicSilver, this.Component);
                    ApplyTabPageStyles(Resources.ELTabPage_Office2007ClassicSilver);
                    break;

                case "MnOffice2007ModernBlackStyle":
                    ApplyItemStyle(Resources.ELTab_Office2007ModernBlack, this.Component);
                    ApplyTabPageStyles(Resources.ELTabPage_Office2007ModernBlack);
                    break;

                case "MnOffice2007ClassicBlackStyle":
                    ApplyItemStyle(Resources.ELTab_Office2007ClassicBlack, this.Component);
                    ApplyTabPageStyles(Resources.ELTabPage_Office2007ClassicBlack);
                    break;
                #endregion
            }
        }

        private void QAMSubMenuHandler(object sender, EventArgs e) {
            // Wraps the nested item in click arguments so nested items and top-level items go
            // through the same switch.
            this.MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
        }

        /// <summary>
        /// Loads styleXml and deserializes it onto MyObject. The change is always reported on this
        /// designer's own "VisualStyle" property, even when MyObject is a tab page, and it is
        /// enclosed in one designer transaction that is committed at the end.
        /// </summary>
        private void ApplyItemStyle(string styleXml, object MyObject) {
            IDesignerHost DH = (IDesignerHost)this.GetService(typeof(IDesignerHost));
            DesignerTransaction transaction = DH.CreateTransaction("Apply Style");

            MemberDescriptor VSMember = TypeDescriptor.GetProperties(this.Component)["VisualStyle"];
            this.RaiseComponentChanging(VSMember);

            XmlDocument Doc = new XmlDocument();
            // With no resolver, LoadXml does not fetch any external DTD or entity that the style
            // text refers to.
            Doc.XmlResolver = null;
            Doc.LoadXml(styleXml);
            // The interface is looked up by its name, ignoring case. When it is found, the
            // property writes from deserialization are wrapped in BeginInit/EndInit as one batch.
            if (MyObject.GetType().GetInterface("ISupportInitialize", true) != null) {
                ((System.ComponentModel.ISupportInitialize)MyObject).BeginInit();
            }
            Draterio.Windows.Forms.v1.Common.XmlSerializer.DeSerializeObjectFromXML(MyObject, Doc);
            if (MyObject.GetType().GetInterface("ISupportInitialize", true) != null) {
                ((System.ComponentModel.ISupportInitialize)MyObject).EndInit();
            }
            
            // The changing and changed notifications enclose the deserialization, so the designer
            // can record the style change and undo it.
            this.RaiseComponentChanged(VSMember, null, null);
            transaction.Commit();
        }

        /// <summary>
        /// Calls ApplyItemStyle once per page, so a tab with 3 pages produces 3 transactions here,
        /// plus 1 for the tab itself. With no pages nothing happens.
        /// </summary>
        private void ApplyTabPageStyles(string styleXml) {
            foreach (ELTabPage tp in ((ELTab)this.Component).TabPages) {
                ApplyItemStyle(styleXml, tp);
            }
        }

        #endregion      /// QAM

        #region   --------  Public Methods  --------

        private void ELTabDesigner_SelectedTabPageChanged(object sender, EventArgs e) {
            if (this.tabControlSelected)
                this.MyQAMButton.BringToFront();
        }

        private void ELTabDesigner_Resize(object sender, EventArgs e) {
            if (this.tabControlSelected)
                this.MyQAMButton.BringToFront();
        }

        /// <summary>
        /// Returns the strip of the client area that holds the tab captions, TabsHeaderHeight
        /// thick. Example: a client area of 200x150 with a header of 24 and Bottom alignment gives
        /// Y = 150 - 24 = 126 and Height = 24.
        /// </summary>
        private Rectangle GetTabsArea(ELTab control) {
            int headerHeight = control.TabsHeaderHeight;
            Rectangle TabRect = control.ClientRectangle;
            switch (control.TabCaptionStyle.CaptionAlignment) {
                case TabAlignment.Top:
                    TabRect.Height = headerHeight;
                    break;
                case TabAlignment.Bottom:
                    TabRect.Y = TabRect.Bottom - headerHeight;
                    TabRect.Height = headerHeight;
                    break;
                case TabAlignment.Left:
                case TabAlignment.Right:
                    // The strip sits at the left edge when alignment is Left in left-to-right
                    // layout, or Right in right-to-left layout, so the right-to-left setting
                    // mirrors the side.
                    if ((control.RightToLeft == RightToLeft.No && control.TabCaptionStyle.CaptionAlignment == TabAlignment.Left) ||
                        (control.RightToLeft == RightToLeft.Yes && control.TabCaptionStyle.CaptionAlignment == TabAlignment.Right)) 
                        TabRect.Width = headerHeight;
                    else {
                        // In every other Left/Right case the strip is the rightmost headerHeight
                        // pixels: X = Right - headerHeight.
                        TabRect.X = TabRect.Right - headerHeight;
                        TabRect.Width = headerHeight;
                    }
                    break;
            }
            return TabRect;
        }


        #endregion		/// Public Methods

        #region   --------  Event Handlers  --------

        /// <summary>
        /// Called for each control underneath the mouse
        /// while dragging or resizing controls.
        /// </summary>
        protected override bool GetHitTest(Point point) {
            // The designer passes a screen point, so it is converted to client coordinates before
            // testing the header strip.
            ELTab currentTabControl = (ELTab)this.Control;
            if(this.tabControlSelected) {
                Point screenPt = currentTabControl.PointToClient(point);
                Rectangle HeaderRectangle = GetTabsArea(currentTabControl);
                Boolean IsOnHeader = HeaderRectangle.Contains(screenPt);
                // Returning true sends the mouse to the control itself, so captions can be clicked
                // to switch pages at design time. This happens only while the tab is selected and
                // only over the header.
                if (IsOnHeader) {
                    return true;
                }
                }
            // Anywhere else, or when the tab is not selected, the base designer decides.
            return base.GetHitTest(point);
            }

        /// <summary>
        /// This method overrides the CanParent method in ParentControlDesigner.
        /// Return true if the control can be parented to this parent control.
        /// </summary>
        /// <param name="control">Control</param>
        /// <returns>bool</returns>
        public override bool CanParent(Control control) {
            // Any other control dropped on the tab is refused; only ELTabPage can become a direct
            // child here.
            return (control is ELTabPage);
        }

        /// <summary>
        /// DesignerVerb
        /// </summary>
        public override DesignerVerbCollection Verbs {
                        get {
                // Built on the first read: the base verbs plus "Add TabPage", which goes to the
                // same OnAdd as the menu item.
                if (this.verbs == null) {
                    this.verbs = base.Verbs;
                    this.verbs.Add(new DesignerVerb("Add TabPage", new EventHandler(OnAdd)));
                }
                return this.verbs;
            }
        }

        /// <summary>
        /// Adds a tabPage to the tabControl
        /// </summary>
        /// <param name="sender">object</param>
        /// <param name="e">EventArgs</param>
        public void OnAdd(object sender, EventArgs e) {
            // First, Get the associated control	
            ELTab tabControl = (ELTab)this.Component;

            // To create a new component and add it to the form, you need to:
            MemberDescriptor tabProp = TypeDescriptor.GetProperties(this.Component)["TabPages"];
            IDesignerHost host = (IDesignerHost)this.GetService(typeof(IDesignerHost));
            // Without a designer host the page cannot be created, so the call returns and nothing
            // changes.
            if (host == null)
                return;
            // Create a transaction
            DesignerTransaction transaction = host.CreateTransaction("Add ELTabPage");
            // Raise the componentChanging
            this.RaiseComponentChanging(tabProp);

            // The host creates the page as a component in the design container; the name it reads
            // back below becomes the page's caption text.
            ELTabPage tabPage = (ELTabPage)host.CreateComponent(typeof(ELTabPage));
            string name = null;
            // Only set the Text property if the new component has a Name property.
            PropertyDescriptor prop = TypeDescriptor.GetProperties(tabPage)["Name"];
            // The name is read through the property descriptor and used only when it is a string.
            if (prop != null && prop.PropertyType == typeof(string))
                name = (string)prop.GetValue(tabPage);
            if (name != null) 
                tabPage.Text = name;

            // The page is added between the changing and changed notifications on "TabPages", so
            // the designer records the addition under this one transaction.
            tabControl.TabPages.Add(tabPage);
            // Raise the componentChanged		
            this.RaiseComponentChanged(tabProp, null, null);
            // Commit the transaction		
            transaction.Commit();
        }


        /// <summary>
        /// Called when the current selection changes.
        /// </summary>
        /// <param name="sender">object</param>
        /// <param name="e">EventArgs</param>
        private void OnSelectionChanged(object sender, EventArgs e) {
            // Clears the flag, then scans the selection. If the tab itself is selected, the flag
            // is set and the menu button is raised. If a selected component lies inside one of
            // this tab's own pages, the flag is cleared again, that page is shown and the scan
            // stops. Example: selecting a button on the second page switches the tab to the second
            // page.
            ISelectionService selectionService = (ISelectionService)GetService(typeof(ISelectionService));
            tabControlSelected = false;
            if (selectionService != null) {
                ICollection selectedComponents = selectionService.GetSelectedComponents();
                ELTab tab = (ELTab)Component;
                foreach (object comp in selectedComponents) {
                    if (comp == tab) {
                        tabControlSelected = true;
                        this.MyQAMButton.BringToFront();
                    }
                    // The nearest enclosing page may belong to a nested ELTab. Its Parent is then
                    // the inner tab, so this outer tab does not switch pages.
                    ELTabPage tabPage = GetTabPageOfComponent(comp);
                    if (tabPage != null && tabPage.Parent == tab) {
                        tabControlSelected = false;
                        tab.SelectedTabPage = tabPage;
                        return;
                    }
                }
            }
        }
      

        #endregion      /// Event Handlers

        #region   --------  Internal & Private Methods  --------

        /// <summary>
        /// Climbs the Parent chain from the component to the nearest ELTabPage, starting with the
        /// component itself. It returns null for a non-Control, or when no ancestor is a page.
        /// </summary>
        internal static ELTabPage GetTabPageOfComponent(object comp) {
            if (!(comp is Control)) {
                return null;
            }

            Control ctl = (Control)comp;
            while (ctl != null && !(ctl is ELTabPage))
                ctl = ctl.Parent;

            return (ELTabPage)ctl;
        }

        #endregion		/// Internal & Private Methods

    }
}
