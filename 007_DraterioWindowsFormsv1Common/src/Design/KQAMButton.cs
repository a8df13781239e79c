/*
 * Draws a small drop-down button that opens a quick access context menu and routes the menu's
 * choices. The mouse overrides move MyControlState between default, hover and pressed, and OnPaint
 * reads that state to draw the highlight. Releasing the mouse raises MenuOpening and then shows
 * the menu below the button; closing the menu resets the state from the cursor position. Choices
 * arrive at MyQAMMenu_ItemClicked, directly for top-level items or through QAMSubMenuHandler for
 * submenu items. The style actions edit, load or save the object in MyClass as XML, and unhandled
 * item names are raised again through MenuItemClicked.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Diagnostics;
using Draterio.Windows.Forms.v1;
using Draterio.Windows.Forms.v1.Common.Properties;

namespace Draterio.Windows.Forms.v1.Common.Design
{
    /// <summary>
    /// Design time Button control KQAMButton
    /// </summary>
    [ToolboxItem(false)]
    public class KQAMButton : Control
	{
		#region Private Variables
		/// <summary>
		/// Supplies the gradient and border colors and the ribbon-style highlight drawing used by
		/// OnPaint.
		/// </summary>
		Office2007Painter MyOffice2007Painter = new Office2007Painter();
        /// <summary>
        /// Built once by CreateQAMenu in the constructor and disposed with the control; its Visible
        /// flag also decides whether mouse-leave and mouse-up change anything.
        /// </summary>
        internal ContextMenuStrip MyQAMMenu = new ContextMenuStrip();
        #endregion

        #region Constructors
        /// <summary>
		/// Constructor
		/// </summary>	
		public KQAMButton() 
        {
            // ResizeRedraw is needed because the arrow position in OnPaint depends on Width and
            // Height; the other three styles make painting go only through OnPaint into a back
            // buffer, which avoids flicker.
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);

            // The items are added before the handler is attached, and the item names set there are
            // the keys that MyQAMMenu_ItemClicked switches on.
            CreateQAMenu();
            MyQAMMenu.ItemClicked += new ToolStripItemClickedEventHandler(MyQAMMenu_ItemClicked);
		}
        #endregion

        #region Dispose Method
        /// <summary>
        /// Dispose Method
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            // The menu is disposed only on an explicit dispose, not from a finalizer.
            if (disposing) MyQAMMenu.Dispose();
            
            base.Dispose(disposing);
        }
        #endregion

        #region QAM Events
        /// <summary>
        /// Quick Menu Item clicked
        /// </summary>
        public event ToolStripItemClickedEventHandler MenuItemClicked;
        /// <summary>
        /// Dispatches on the clicked item's Name. Submenu items reach this method through
        /// QAMSubMenuHandler, because the context menu's own ItemClicked fires only for its
        /// top-level items.
        /// </summary>
        private void MyQAMMenu_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            switch (e.ClickedItem.Name)
            {
                // MyClass must be assigned before any style action runs, because every branch
                // calls GetType on it.
                case "MnEditStyle":
                    FrmControlStyle MyStyleForm = new FrmControlStyle();
                    MyStyleForm.InitializeClass(this.MyClass);
                    MyStyleForm.Text = MyClass.GetType().Name + " Style";

                    // Snapshots the current state to XML before the dialog opens, so that Cancel
                    // can roll back whatever edits the dialog applied to MyClass.
                    System.Xml.XmlDocument MyXMLDoc = new System.Xml.XmlDocument();
                    XmlSerializer.SerializeObjectToXml(MyClass, MyXMLDoc, true);
                    if (MyStyleForm.ShowDialog() == DialogResult.Cancel)
                    {
                        // The interface is looked up by name with ignoreCase set. When the object
                        // implements it, the restore is bracketed by BeginInit and EndInit so the
                        // object can defer reacting to each property until every value is back.
                        if (MyClass.GetType().GetInterface("ISupportInitialize", true) != null)
                        {
                            ((System.ComponentModel.ISupportInitialize)MyClass).BeginInit();
                        }
                        XmlSerializer.DeSerializeObjectFromXML(MyClass, MyXMLDoc);                        
                        if (MyClass.GetType().GetInterface("ISupportInitialize", true) != null)
                        {
                            ((System.ComponentModel.ISupportInitialize)MyClass).EndInit();
                        }
                    }
                    MyStyleForm.Dispose();
                    break;
                case "MnLoadStyle":
                    OpenFileDialog MyOpenFileDialog = new OpenFileDialog();
                    MyOpenFileDialog.Filter = "Draterio Windows Forms Style File(*.kws)|*.kws";
                    MyOpenFileDialog.Title = "Open Draterio Windows Forms Style File...";
                    if (MyOpenFileDialog.ShowDialog() == DialogResult.OK)
                    {                        
                        System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                        // With no resolver, references to external resources in the chosen file
                        // are not fetched while loading.
                        xmlDoc.XmlResolver = null;
                        // Malformed XML or an unreadable file throws here. No exception is caught
                        // in this branch, so it leaves the handler.
                        xmlDoc.Load(MyOpenFileDialog.FileName);
                        if (MyClass.GetType().GetInterface("ISupportInitialize", true) != null)
                        {
                            ((System.ComponentModel.ISupportInitialize)MyClass).BeginInit();
                        }
                        XmlSerializer.DeSerializeObjectFromXML(MyClass, xmlDoc);                        
                        if (MyClass.GetType().GetInterface("ISupportInitialize", true) != null)
                        {
                            ((System.ComponentModel.ISupportInitialize)MyClass).EndInit();
                        }
                    }
                    MyOpenFileDialog.Dispose();
                    break;
                case "MnSaveStyle":
                    SaveFileDialog MySaveFileDialog = new SaveFileDialog();
                    MySaveFileDialog.Filter = "Draterio Windows Forms Style File(*.kws)|*.kws";
                    MySaveFileDialog.Title = "Save Draterio Windows Forms Style To File...";
                    if (MySaveFileDialog.ShowDialog() == DialogResult.OK)
                    {
                        // Serializes the object's current state into a new document and writes it
                        // to the chosen path, replacing any existing file.
                        System.Xml.XmlDocument MyXMLDocSave = new System.Xml.XmlDocument();
                        XmlSerializer.SerializeObjectToXml(MyClass, MyXMLDocSave, true);
                        MyXMLDocSave.Save(MySaveFileDialog.FileName);
                    }
                    MySaveFileDialog.Dispose();
                    break;
                case "MnVisitWebSite":
                    // Each shell launch swallows every exception, so a missing handler for the
                    // link or mail scheme ends the click silently.
                    try { Process.Start("http://www.vendor.example"); }
                    catch { }
                    break;
                case "MnVisitSupportForum":
                    try { Process.Start("http://www.vendor.example/Forum"); }
                    catch { }
                    break;
                case "MnRequestMoreInfo":
                    try { Process.Start("mailto:info@vendor.example"); }
                    catch { }
                    break;
                // Top-level items, including the header and the Predefined Styles, Style Actions
                // and Help / About entries, have no case of their own and end up here. They are
                // forwarded with the original sender and arguments when a handler is attached.
                default : //Forward the event to Parent
                    if (MenuItemClicked != null) MenuItemClicked(sender, e);
                    break;
            }
        }
        #endregion

        #region Hover and Pressed State Management

        /// <summary>
        /// Read by OnPaint. It is set by the mouse overrides and by the menu's Closed handler.
        /// </summary>
        internal ControlStates MyControlState = ControlStates.Default;
        /// <summary>
        /// The object whose style the menu edits, loads and saves. It is null until assigned.
        /// </summary>
        internal Object MyClass = null;

        /// <summary>
        /// MouseEnter Event
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter (e);

            MyControlState = ControlStates.Hover;
            Invalidate();
		}

		/// <summary>
		/// Mouse Leave Event
		/// </summary>
		/// <param name="e"></param>
		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave (e);

            // While the menu is open, the hover or pressed highlight stays on even after the
            // cursor leaves the button.
            if (!MyQAMMenu.Visible)
            {
                MyControlState = ControlStates.Default;
                Invalidate();
            }
		}

        /// <summary>
        /// Mouse Down Event
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);

            MyControlState = ControlStates.Pressed;
            Invalidate();
        }

        /// <summary>
        /// Mouse Up Event
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            // A release while the menu is already open does nothing. Otherwise MenuOpening
            // subscribers run before the menu is shown at client point (0, Height), the button's
            // bottom-left corner.
            if (!MyQAMMenu.Visible)
            {
                if (MenuOpening != null) MenuOpening(this, EventArgs.Empty);
                MyQAMMenu.Show(PointToScreen(new Point(0, Height)));
                // This is subscribed on each opening and removed again inside the handler, so at
                // most one Closed subscription exists at a time.
                MyQAMMenu.Closed += new ToolStripDropDownClosedEventHandler(MyQAMMenu_Closed);
            }
        }

        void MyQAMMenu_Closed(object sender, ToolStripDropDownClosedEventArgs e)
        {
            MyQAMMenu.Closed -= new ToolStripDropDownClosedEventHandler(MyQAMMenu_Closed);
            
            // If the cursor is still over the button when the menu closes, the state returns to
            // Hover; if not, it returns to Default.
            if (DisplayRectangle.Contains(PointToClient(Cursor.Position)))
            {
                MyControlState = ControlStates.Hover;
            }
            else
            {
                MyControlState = ControlStates.Default;
            }
            Invalidate();
        }

        #endregion

        #region Paint Method

        /// <summary>
		/// Draw Control
		/// </summary>
		/// <param name="e"></param>
		protected override void OnPaint(PaintEventArgs e)
		{
            // DrawRectangle covers width plus one pixels, so the bounds are one pixel smaller;
            // with Width 20, the edges land at x = 0 and x = 19, inside the client area.
            Rectangle bounds = new Rectangle(System.Drawing.Point.Empty, new Size(Width - 1, Height - 1));
            // An angle of 90 degrees runs the gradient from top to bottom.
            LinearGradientBrush lgb = new LinearGradientBrush(ClientRectangle, MyOffice2007Painter.Colors.PanelHeaderGradientBegin, MyOffice2007Painter.Colors.PanelHeaderGradientEnd, 90.0F);
            e.Graphics.FillRectangle(lgb, ClientRectangle);
            lgb.Dispose();

            //Draw Border
            Pen border = new Pen(MyOffice2007Painter.Colors.ClassicMenuBorder);
            e.Graphics.DrawRectangle(border, bounds);
            border.Dispose();

            // The Default state draws no highlight, only the gradient and border.
            switch (MyControlState)
            {
                case ControlStates.Hover:
                    MyOffice2007Painter.DrawRibbonButton(e.Graphics, bounds, RibbonButtonState.Hover, 4);
                    break;
                case ControlStates.Pressed:
                    MyOffice2007Painter.DrawRibbonButton(e.Graphics, bounds, RibbonButtonState.Pressed, 4);
                    break;
            }

            // The 16 by 16 source image is scaled down to 13 by 13 at offset (2, 2).
            e.Graphics.DrawImage(Properties.Resources.ActionButton, new Rectangle(2, 2, 13, 13), new Rectangle(0, 0, 16, 16), GraphicsUnit.Pixel);
            // Three black lines that shrink from 6 to 4 to 2 pixels wide form a downward arrow
            // near the right edge. With Height 21, midy is 9 and the rows sit at y 9, 10 and 11.
            int midy = (Height - 3) / 2;
            e.Graphics.DrawLine(Pens.Black, new Point(Width - 10, midy), new Point(Width - 5, midy));
            e.Graphics.DrawLine(Pens.Black, new Point(Width - 9, midy + 1), new Point(Width - 6, midy + 1));
            e.Graphics.DrawLine(Pens.Black, new Point(Width - 8, midy + 2), new Point(Width - 7, midy + 2));
		}
        #endregion

        #region QAM properties and Handlers
        /// <summary>
        /// Turns a submenu item's Click into the same ItemClicked arguments the top-level menu
        /// raises, with MyQAMMenu as the sender, so one switch handles both paths.
        /// </summary>
        private void QAMSubMenuHandler(object sender, EventArgs e)
        {
            MyQAMMenu_ItemClicked(MyQAMMenu, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
        }

        /// <summary>
        /// Top-level entries get no click handler, so their clicks come only through MyQAMMenu's
        /// ItemClicked. Submenu entries use QAMSubMenuHandler, and each name must match a case in
        /// MyQAMMenu_ItemClicked.
        /// </summary>
        private void CreateQAMenu()
        {
            MyQAMMenu.Renderer = new ToolStripOffice2007Renderer();
            ToolStripHeaderItem mh = new ToolStripHeaderItem();
            mh.Text = "Quick Access Menu";
            mh.Image = Resources.ActionButton;
            // Derives a bold copy of the header's current font rather than replacing its family or
            // size.
            mh.Font = new Font(mh.Font, FontStyle.Bold);
            MyQAMMenu.Items.Add(mh);
            ToolStripMenuItem msp = new ToolStripMenuItem("Predefined Styles", Resources.Style16, null, "MnPredefinedStyle");
            MyQAMMenu.Items.Add(msp);
            ToolStripMenuItem ms = new ToolStripMenuItem("Style Actions", Resources.StyleActions16, null, "MnStyleActions");
            ms.DropDown.Items.Add(new ToolStripMenuItem("Edit Style", Resources.Edit16, new EventHandler(QAMSubMenuHandler), "MnEditStyle"));
            ms.DropDown.Items.Add(new ToolStripMenuItem("Load Style", Resources.Open16, new EventHandler(QAMSubMenuHandler), "MnLoadStyle"));
            ms.DropDown.Items.Add(new ToolStripMenuItem("Save Style", Resources.Save16, new EventHandler(QAMSubMenuHandler), "MnSaveStyle"));
            MyQAMMenu.Items.Add(ms);
            MyQAMMenu.Items.Add(new ToolStripSeparator());
            ToolStripMenuItem mm = new ToolStripMenuItem("Help / About", Resources.Internet16, null, "MnHelpAbout");
            mm.DropDown.Items.Add(new ToolStripMenuItem("Visit WebSite", Resources.Internet16, new EventHandler(QAMSubMenuHandler), "MnVisitWebSite"));
            mm.DropDown.Items.Add(new ToolStripMenuItem("Visit Support Forum", Resources.Internet16, new EventHandler(QAMSubMenuHandler), "MnVisitSupportForum"));
            mm.DropDown.Items.Add(new ToolStripMenuItem("Request More Info", Resources.EMail16, new EventHandler(QAMSubMenuHandler), "MnRequestMoreInfo"));
            MyQAMMenu.Items.Add(mm);
        }

        /// <summary>
        /// Quick Access Menu
        /// </summary>
        public event EventHandler MenuOpening;
        #endregion
    }
}	
