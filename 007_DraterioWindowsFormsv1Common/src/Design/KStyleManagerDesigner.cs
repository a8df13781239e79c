/*
 * Designer for KStyleManager that turns the quick access menu inherited from
 * KBaseComponentDesigner into a style-manager menu. Initialize rebuilds the menu and subscribes
 * the click handler, and Dispose unsubscribes it. Clicks on top-level items arrive through
 * MenuItemClicked, while submenu items use their own Click handler, which forwards to the same
 * method. Both paths dispatch on the item's Name. The actions open the connector or style editor
 * dialogs, load or save a .kwsm file, or apply the style to connected controls.
 */
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Reflection;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Xml;
using System;
using System.IO;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Properties;

namespace Draterio.Windows.Forms.v1.Common.Design
{
    #region KStyleManagerDesigner
    public class KStyleManagerDesigner : KBaseComponentDesigner
    {
        #region Desinger Functions
        public override void Initialize(IComponent component)
        {
            base.Initialize(component);
            // Runs after base initialization, and it relies on the index and key positions of the
            // items in the base menu.
            this.CustomizeQuickAccessMenu();

            //Add the event handler...
            this.MyQAMButton.MenuItemClicked += MyQAMButton_MenuItemClicked;
        }
        /// <summary>
        /// Unhooking on dispose stops the menu from calling back into a designer that has been
        /// disposed.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.MyQAMButton.MenuItemClicked -= MyQAMButton_MenuItemClicked;
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Dispatch is by item Name, so the names given in CustomizeQuickAccessMenu must match
        /// these cases; any other name does nothing here.
        /// </summary>
        private void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            switch (e.ClickedItem.Name)
            {
                case "MnControlConnector"://Style Manager Connector...
                    // The connector dialog receives the designer host and the manager itself, so
                    // it can work with the components being designed.
                    FrmControlConnector MyFrmControlConnector = new FrmControlConnector((IDesignerHost)this.GetService(typeof(IDesignerHost)), (KStyleManager)this.Component);
                    MyFrmControlConnector.ShowDialog();
                    MyFrmControlConnector.Dispose();
                    break;
                case "MnEditStyles":
                    FrmStyleManager MyFrmStyleManager = new FrmStyleManager(((KStyleManager)this.Component).StyleXml);
                    if (MyFrmStyleManager.ShowDialog() == DialogResult.OK)
                    {
                        // Setting the value through the PropertyDescriptor instead of the property
                        // directly raises the designer's change notifications, so the edit is
                        // marked as a change and serialized.
                        PropertyDescriptor MyPropertyDescriptor = TypeDescriptor.GetProperties(this.Component)["StyleXml"];
                        // OuterXml turns the edited document back into the string form that
                        // StyleXml holds.
                        MyPropertyDescriptor.SetValue(this.Component, MyFrmStyleManager.GetStyleXML().OuterXml);
                    }
                    MyFrmStyleManager.Dispose();
                    break;
                case "MnLoadStyles":
                    OpenFileDialog MyOpenFileDialog = new OpenFileDialog();
                    MyOpenFileDialog.Filter = "Draterio! Windows Forms StyleManager File(*.kwsm)|*.kwsm";
                    MyOpenFileDialog.Title = "Open Draterio! Windows Forms StyleManager File...";
                    // The chosen file is handed to the manager's LoadStyle, and cancelling the
                    // dialog leaves the styles as they were.
                    if (MyOpenFileDialog.ShowDialog() == DialogResult.OK)
                        ((KStyleManager)this.Component).LoadStyle(MyOpenFileDialog.FileName);
                    MyOpenFileDialog.Dispose();
                    break;
                case "MnSaveStyles":
                    SaveFileDialog MySaveFileDialog = new SaveFileDialog();
                    MySaveFileDialog.Filter = "Draterio! Windows Forms StyleManager File(*.kwsm)|*.kwsm";
                    MySaveFileDialog.Title = "Save Draterio! Windows Forms StyleManager File...";
                    if (MySaveFileDialog.ShowDialog() == DialogResult.OK)
                    {
                        XmlDocument doc = new XmlDocument();
                        // StyleXml is parsed into a document before saving, so the file holds
                        // exactly the current style XML; a string that is not valid XML throws
                        // here.
                        doc.LoadXml(((KStyleManager)this.Component).StyleXml);
                        doc.Save(MySaveFileDialog.FileName);
                    }
                    MySaveFileDialog.Dispose();
                    break;
                case "MnApplyStyles":
                    // Asks for confirmation first, because applying replaces the current styles of
                    // all connected controls.
                    if (MessageBox.Show("Applying a style will cause the connected controls to loose their current style, do you want to apply anyway?", "Apply Style", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        ((KStyleManager)this.Component).ApplyStyle();
                    }
                    break;
            }
        }
        #endregion

        #region Quick Access Menu Creation
        /// <summary>
        /// Builds click arguments from the clicked item so that submenu clicks reuse the same
        /// Name-based dispatch.
        /// </summary>
        private void QAMSubMenuHandler(object sender, EventArgs e)
        {
            MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
        }
        private void CustomizeQuickAccessMenu()
        {
            // Removes the base item at index 1. The two inserts at index 1 then leave Connect at 1
            // and the separator at 2, since the later insert pushes the earlier one down.
            this.MyQAMButton.MyQAMMenu.Items.RemoveAt(1);

            //Add StyleManager items...
            this.MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripSeparator());
            this.MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripMenuItem("Connect Controls/Components", Resources.ControlConnector16, null, "MnControlConnector"));
            // The base "MnStyleActions" entry is removed and replaced by the style-manager submenu
            // built below.
            this.MyQAMButton.MyQAMMenu.Items.RemoveByKey("MnStyleActions");
            ToolStripMenuItem ParentMenu = new ToolStripMenuItem("Style Manager Actions", Resources.StyleActions16, null, "MnStyleManagerActions");
                ParentMenu.DropDown.Items.Add(new ToolStripMenuItem("Edit Styles", Resources.Edit16, new EventHandler(QAMSubMenuHandler), "MnEditStyles"));
                ParentMenu.DropDown.Items.Add(new ToolStripMenuItem("Load Styles", Resources.Open16, new EventHandler(QAMSubMenuHandler), "MnLoadStyles"));
                ParentMenu.DropDown.Items.Add(new ToolStripMenuItem("Save Styles", Resources.Save16, new EventHandler(QAMSubMenuHandler), "MnSaveStyles"));
                ParentMenu.DropDown.Items.Add(new ToolStripSeparator());
                ParentMenu.DropDown.Items.Add(new ToolStripMenuItem("Apply Styles", Resources.Apply16, new EventHandler(QAMSubMenuHandler), "MnApplyStyles"));
            // Inserted at index 3, after the Connect item and its separator as positioned above.
            this.MyQAMButton.MyQAMMenu.Items.Insert(3, ParentMenu);
        }
        #endregion
    }
    #endregion
}
