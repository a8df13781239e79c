/*
 * Adds design-time behavior for ELComboBox on top of the shared caption-control designer. On
 * Initialize it inserts an "Edit Items" entry into the quick-access menu and listens for menu
 * clicks, so choosing that entry opens the editor for the control's Items property. When the
 * control is dropped or pasted, it gives the drop-down a solid window-colored background and the
 * Office2003 visual style. GetItemStyleXML maps a style name to the matching embedded XML resource
 * for the combo box.
 */
namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
	using System.ComponentModel;
	using System.ComponentModel.Design ;

	using System.Drawing;
	using System.Drawing.Design;
	using System.Windows.Forms;
    using Draterio.Windows.Forms.v1.Common.Design;
	
	/// <summary>
	/// Summary description for ELComboBoxDesigner.
	/// </summary>
	public class ELComboBoxDesigner : KBaseCaptionControlDesigner
	{
        #region Constructor
        /// <summary>
        /// Runs base.Initialize first, then changes the menu and subscribes the click handler. Both
        /// later steps use MyQAMButton, and the handler is attached once for each Initialize call.
        /// </summary>
        public override void Initialize(IComponent component)
        {
            base.Initialize(component);
            this.CustomizeQuickAccessMenu();
            MyQAMButton.MenuItemClicked += MyQAMButton_MenuClicked;
        }

        /// <summary>
        /// Set default values for the Control and the Style object on drop/paste event.
        /// </summary>
        public override void OnSetComponentDefaults()
        {
            // The three drop-down settings below are applied after the base defaults, so they win
            // over any value the base gives these properties.
            base.OnSetComponentDefaults();
            ELComboBox ELComboBoxItem = (ELComboBox)Component;

            ELComboBoxItem.DropDownBackgroundStyle.PaintType = Common.PaintTypes.Solid;
            ELComboBoxItem.DropDownBackgroundStyle.SolidColor = SystemColors.Window;
            ELComboBoxItem.DropDownBackgroundVisualStyle = Common.ControlVisualStyles.Office2003;
        }
        #endregion

        //****************************************
        protected override string GetItemStyleXML(string ItemName)
        {
            // Returns the XML text of the resource named for the style. Any name not listed,
            // including null, matches no case and yields an empty string.
            string xml = string.Empty;
            switch (ItemName)
            {
                case "Office2007ModernBlue":
                    xml = Properties.Resources.ELComboBox_Office2007ModernBlue;
                    break;
                case "Office2007ClassicBlue":
                    xml = Properties.Resources.ELComboBox_Office2007ClassicBlue;
                    break;
                case "Office2007ModernSilver":
                    xml = Properties.Resources.ELComboBox_Office2007ModernSilver;
                    break;
                case "Office2007ClassicSilver":
                    xml = Properties.Resources.ELComboBox_Office2007ClassicSilver;
                    break;
                case "Office2007ModernBlack":
                    xml = Properties.Resources.ELComboBox_Office2007ModernBlack;
                    break;
                case "Office2007ClassicBlack":
                    xml = Properties.Resources.ELComboBox_Office2007ClassicBlack;
                    break;
                case "Office2003":
                    xml = Properties.Resources.ELComboBox_Office2003;
                    break;
                case "CoolBlue":
                    xml = Properties.Resources.ELComboBox_CoolBlue;
                    break;
                case "SoftXP":
                    xml = Properties.Resources.ELComboBox_SoftXP;
                    break;
                case "BurningRed":
                    xml = Properties.Resources.ELComboBox_BurningRed;
                    break;
                case "IceBlue":
                    xml = Properties.Resources.ELComboBox_IceBlue;
                    break;
                case "LiveGreen":
                    xml = Properties.Resources.ELComboBox_LiveGreen;
                    break;
            }
            return xml;
        }
		//****************************************
		#region QuickAccessMenu Events
        private void MyQAMButton_MenuClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            ELComboBox myControl;

            // Only the item whose Name is "MnEditItems" is handled; that name is given to the
            // entry created in CustomizeQuickAccessMenu. Clicks on other items are ignored here.
            switch (e.ClickedItem.Name)
            {
                case "MnEditItems":
                    myControl = (ELComboBox)Control;
                    // Opens the value editor for the control's Items property, with this designer
                    // passed as context.
                    EditorServiceContext.EditValue(this, myControl, "Items");
                    break;
            }
        }
		//****************************************
		#endregion
		//****************************************
		#region CustomizeQuickAccessMenu()
        private void CustomizeQuickAccessMenu()
        {
            ToolStripMenuItem  item1;
            item1 = (ToolStripMenuItem)MyQAMButton.MyQAMMenu.Items[1];
            // Both inserts use index 1, so the item inserted second ends up first. The menu
            // becomes old item 0, then "Edit Items", then the separator, then the item that was at
            // index 1.
            MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripSeparator());
            // The name "MnEditItems" is the key MyQAMButton_MenuClicked switches on, so renaming
            // it here needs the same change there.
            MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripMenuItem("Edit Items",
                Properties.Resources.Edit16, null, "MnEditItems"));
        }
		//****************************************
		#endregion
        //****************************************
	}
}
