/*
 * Designer for LLComboBox that builds on the caption-control designer. After base initialization
 * it inserts an "Edit Items" entry and a separator into the quick-access menu, then subscribes a
 * click handler. Clicking that entry opens the editor for the control's Items property. When the
 * control is first dropped on a form, OnSetComponentDefaults fills in header, footer and drop-down
 * container styles. GetItemStyleXML maps a style name to a style XML string stored in the project
 * resources.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel;
using System.ComponentModel.Design;


using Draterio.Windows.Forms.v1.ListLib;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;


namespace Draterio.Windows.Forms.v1.ListLib.Design
{
    public class LLComboBoxDesigner : KBaseCaptionControlDesigner
    {
        #region Override Methods

        public override void Initialize(IComponent component)
        {
            // The base designer runs first, so the component is attached to this designer before
            // the menu is changed and the click handler is subscribed.
            base.Initialize(component);
            CustomizeQuickAccessMenu();
            MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuClicked);
        }

        public override void OnSetComponentDefaults()
        {
            // The base defaults are applied first, and the lines below override only the drop-down
            // header, footer and container settings.
            base.OnSetComponentDefaults();

            LLComboBox Control = (LLComboBox)base.Component;

            // The header and footer text come from the control's name at the moment it is created;
            // for a control named LLComboBox1 the footer reads "Footer of LLComboBox1".
            Control.DropDownHeaderStyle.TextStyle.Text = Control.Name;
            Control.DropDownHeaderStyle.TextStyle.TextAlign = ContentAlignment.MiddleLeft;
            Control.DropDownHeaderStyle.Height = 24;

            Control.DropDownFooterStyle.TextStyle.Text = string.Format("Footer of {0}", Control.Name);
            Control.DropDownFooterStyle.BackgroundStyle.GradientAngle = 45;
            Control.DropDownFooterStyle.TextStyle.TextAlign = ContentAlignment.MiddleLeft;

            Control.DropDownContainerStyle.BackgroundStyle.PaintType = PaintTypes.SolidColor;
            Control.DropDownContainerStyle.BackgroundStyle.SolidColor = SystemColors.Window;
            Control.DropDownContainerStyle.VisualStyle = ControlVisualStyles.Office2003;
        }

        /// <summary>
        /// Twelve style names are recognised, and each one returns the matching LLComboBox resource
        /// string; any other name falls through the switch and returns string.Empty.
        /// </summary>
        protected override string GetItemStyleXML(string ItemName)
        {
            string XML = string.Empty;

            switch (ItemName)
            {
                case "Office2007ModernBlue":
                    XML = Properties.Resources.LLComboBox_Office2007ModernBlue;
                    break;

                case "Office2007ClassicBlue":
                    XML = Properties.Resources.LLComboBox_Office2007ClassicBlue;
                    break;

                case "Office2007ModernSilver":
                    XML = Properties.Resources.LLComboBox_Office2007ModernSilver;
                    break;

                case "Office2007ClassicSilver":
                    XML = Properties.Resources.LLComboBox_Office2007ClassicSilver;
                    break;

                case "Office2007ModernBlack":
                    XML = Properties.Resources.LLComboBox_Office2007ModernBlack;
                    break;

                case "Office2007ClassicBlack":
                    XML = Properties.Resources.LLComboBox_Office2007ClassicBlack;
                    break;

                case "Office2003":
                    XML = Properties.Resources.LLComboBox_Office2003;
                    break;

                case "CoolBlue":
                    XML = Properties.Resources.LLComboBox_CoolBlue;
                    break;

                case "SoftXP":
                    XML = Properties.Resources.LLComboBox_SoftXP;
                    break;

                case "BurningRed":
                    XML = Properties.Resources.LLComboBox_BurningRed;
                    break;

                case "IceBlue":
                    XML = Properties.Resources.LLComboBox_IceBlue;
                    break;

                case "LiveGreen":
                    XML = Properties.Resources.LLComboBox_LiveGreen;
                    break;
            }

            return XML;
        }

        #endregion 

        #region Private Methods

        private void MyQAMButton_MenuClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            LLComboBox Control;

            // Only the item named "MnEditItems" is handled, which is the name given to the entry
            // added in CustomizeQuickAccessMenu; clicks on any other menu item are ignored here.
            switch (e.ClickedItem.Name)
            {
                case "MnEditItems":
                    Control = (LLComboBox)base.Control;
                    // Opens the editor for the control's "Items" property, with this designer
                    // passed as the context.
                    EditorServiceContext.EditValue(this, Control, "Items");
                    break;
            }
        }

        /// <summary>
        /// Both new items are inserted at index 1, so the entry inserted second pushes the first
        /// one down. The result is Edit Items at index 1, the separator at index 2, and the item
        /// that was at index 1 moved to index 3.
        /// </summary>
        private void CustomizeQuickAccessMenu()
        {
            ToolStripMenuItem MnDefaultStyle = (ToolStripMenuItem)MyQAMButton.MyQAMMenu.Items[1];

            // QAM -> Separator
            MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripSeparator());
            // QAM -> EditItems
            MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripMenuItem("Edit Items", Properties.Resources.Edit16, null, "MnEditItems"));
        }

        #endregion 
    }
}
