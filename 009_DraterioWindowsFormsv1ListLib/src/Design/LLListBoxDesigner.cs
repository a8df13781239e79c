/*
 * Design-time designer for LLListBox that builds on KBasePanelControlDesigner. Initialize lets the
 * base set up first, then inserts an Edit Items entry and a separator into the quick-access menu
 * and subscribes to its clicks. Clicking that entry opens the designer editor for the control's
 * Items property through EditorServiceContext. GetItemStyleXML maps a style name to an embedded
 * resource string.
 */
using System;
using System.Windows.Forms.Design;
using Draterio.Windows.Forms.v1.Common.Design;
using System.ComponentModel.Design;
using System.ComponentModel;

namespace Draterio.Windows.Forms.v1.ListLib.Design
{
  public class LLListBoxDesigner : KBasePanelControlDesigner
  {
    public override void Initialize(IComponent component)
    {
      base.Initialize(component);
      CustomizeQuickAccessMenu();
      MyQAMButton.MenuItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.MyQAMButton_MenuClicked);
    }
    /// <summary>
    /// Returns the LLListBox resource text for one of twelve style names; any other name, null
    /// included, matches no case and yields an empty string.
    /// </summary>
    protected override string GetItemStyleXML(string ItemName)
    {
      string MyStyle = String.Empty;
      switch (ItemName)
      {
        case "Office2007ModernBlue":
          MyStyle = Properties.Resources.LLListBox_Office2007ModernBlue;
          break;
        case "Office2007ClassicBlue":
          MyStyle = Properties.Resources.LLListBox_Office2007ClassicBlue;
          break;
        case "Office2007ModernSilver":
          MyStyle = Properties.Resources.LLListBox_Office2007ModernSilver;
          break;
        case "Office2007ClassicSilver":
          MyStyle = Properties.Resources.LLListBox_Office2007ClassicSilver;
          break;
        case "Office2007ModernBlack":
          MyStyle = Properties.Resources.LLListBox_Office2007ModernBlack;
          break;
        case "Office2007ClassicBlack":
          MyStyle = Properties.Resources.LLListBox_Office2007ClassicBlack;
          break;
        case "Office2003":
          MyStyle = Properties.Resources.LLListBox_Office2003;
          break;
        case "CoolBlue":
          MyStyle = Properties.Resources.LLListBox_CoolBlue;
          break;
        case "SoftXP":
          MyStyle = Properties.Resources.LLListBox_SoftXP;
          break;
        case "BurningRed":
          MyStyle = Properties.Resources.LLListBox_BurningRed;
          break;
        case "IceBlue":
          MyStyle = Properties.Resources.LLListBox_IceBlue;
          break;
        case "LiveGreen":
          MyStyle = Properties.Resources.LLListBox_LiveGreen;
          break;
      }
      return MyStyle;
    }
    private void MyQAMButton_MenuClicked(Object sender, System.Windows.Forms.ToolStripItemClickedEventArgs e)
    {
      LLListBox MyControl;

      // Matches on the item name passed as the last constructor argument when the entry is created
      // in CustomizeQuickAccessMenu; other menu items are ignored here.
      switch (e.ClickedItem.Name)
      {
        case "MnEditItems":
          MyControl = (LLListBox)this.Control;
          // Opens the property editor for the Items property of the control being designed.
          EditorServiceContext.EditValue(this, MyControl, "Items");
          break;
      }
    }
    private void CustomizeQuickAccessMenu()
    {
      System.Windows.Forms.ToolStripMenuItem MyMenus = (System.Windows.Forms.ToolStripMenuItem)this.MyQAMButton.MyQAMMenu.Items[1];

      // Both inserts use index 1, so Edit Items ends up at 1, the separator at 2, and the item
      // that was at 1 moves to 3.
      MyQAMButton.MyQAMMenu.Items.Insert(1,new System.Windows.Forms.ToolStripSeparator());
      MyQAMButton.MyQAMMenu.Items.Insert(1,new System.Windows.Forms.ToolStripMenuItem("Edit Items", global::Draterio.Windows.Forms.v1.ListLib.Properties.Resources.Edit16, null, "MnEditItems"));
    }
  }
}
