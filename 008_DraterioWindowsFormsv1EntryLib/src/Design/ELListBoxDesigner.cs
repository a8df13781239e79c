/*
 * Gives ELListBox design-time support. It adds an Edit Items entry to the quick-access menu from
 * the base panel designer, and clicking that entry opens the editor for the control's Items
 * property. It also maps style names to embedded XML style resources. Initialize wires this up, so
 * the menu change and the click handler exist only after it has run.
 */
#region using directives

using System.Drawing.Design;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;
using Draterio.Windows.Forms.v1.EntryLib.Properties;

#endregion

namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
    //-------------------------------------------------------------------
    public class ELListBoxDesigner : KBasePanelControlDesigner
    {
        //-------------------------------------------------------------------
        #region Public Methods
        //-------------------------------------------------------------------
        public override void Initialize(IComponent component)
        {
            base.Initialize(component);

            // The menu is customized after base.Initialize, and the handler attached next listens
            // for the new item by its name.
            CustomizeQuickAccessMenu();

            this.MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuClicked);
        }

        //-------------------------------------------------------------------
        protected override string GetItemStyleXML(string ItemName)
        {
            // Names with no matching case fall through, so an unknown style name yields an empty
            // string rather than an error.
            string _result = string.Empty;
            
            switch (ItemName) 
            {
                case "Office2007ModernBlue":
                    _result = Resources.ELListBox_Office2007ModernBlue;
                    break;

                case "Office2007ClassicBlue":
                    _result = Resources.ELListBox_Office2007ClassicBlue;
                    break;

                case "Office2007ModernSilver":
                    _result = Resources.ELListBox_Office2007ModernSilver;
                    break;

                case "Office2007ClassicSilver":
                    _result = Resources.ELListBox_Office2007ClassicSilver;
                    break;

                case "Office2007ModernBlack":
                    _result = Resources.ELListBox_Office2007ModernBlack;
                    break;

                case "Office2007ClassicBlack":
                    _result = Resources.ELListBox_Office2007ClassicBlack;
                    break;
                
                case "Office2003":
                    _result = Resources.ELListBox_Office2003;
                    break;

                case "CoolBlue":
                    _result = Resources.ELListBox_CoolBlue;
                    break;
                
                case "SoftXP":
                    _result = Resources.ELListBox_SoftXP;
                    break;

                case "BurningRed":
                    _result = Resources.ELListBox_BurningRed;
                    break;

                case "IceBlue":
                    _result = Resources.ELListBox_IceBlue;
                    break;

                case "LiveGreen":
                    _result = Resources.ELListBox_LiveGreen;
                    break;
            }
            return _result;
        }


        //-------------------------------------------------------------------
        private void MyQAMButton_MenuClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            ELListBox _control;

            // Items are matched by their Name key, not their displayed text; any other name is
            // ignored here.
            switch (e.ClickedItem.Name)
            {
                case "MnEditItems":
                    _control = (ELListBox)this.Control;
                    // Opens the editor for the control's Items property through
                    // EditorServiceContext, passing this designer and the control being designed.
                    EditorServiceContext.EditValue(this, _control, "Items");
                    break;
            }
        }

        //-------------------------------------------------------------------
        private void CustomizeQuickAccessMenu()
        {
            ToolStripMenuItem _applyMnu = (ToolStripMenuItem)this.MyQAMButton.MyQAMMenu.Items[1];

            // Both inserts use index 1, so each pushes the earlier entry down: with items [A, B],
            // the separator gives [A, sep, B] and the second insert gives [A, Edit Items, sep, B].
            this.MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripSeparator());

            // The name MnEditItems is the key MyQAMButton_MenuClicked switches on; changing one
            // requires changing the other.
            this.MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripMenuItem("Edit Items", Resources.Edit16, null, "MnEditItems"));
        }
        //-------------------------------------------------------------------
        #endregion

    }
    //-------------------------------------------------------------------
}
