/*
 * Sets up design-time behaviour for LLRichComboBox. It gives a new control starting header, footer
 * and drop-down container styles, and adds an Edit Columns entry to the quick-access menu that
 * opens the editor for the Columns property. It also maps twelve style names to resource XML.
 * Initialize calls base.Initialize before it uses MyQAMButton, which is not declared here.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel.Design;
using System.Drawing.Design;

using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;
using Draterio.Windows.Forms.v1.ListLib.Design;
using Draterio.Windows.Forms.v1.ListLib.Properties;

namespace Draterio.Windows.Forms.v1.ListLib
{
	public class LLRichComboBoxDesigner : KBaseCaptionControlDesigner
	{
    #region ComponentDesigner
    public override void Initialize( IComponent component ) 
    {
        base.Initialize( component );
        CustomizeQuickAccessMenu();
        // Component is LLRichComboBox
        MyQAMButton.MenuItemClicked +=new ToolStripItemClickedEventHandler(MyQAMButton_MenuClicked);  
    }
         
    /// <summary>
    /// Sets the starting look. The header shows the control's name, and the footer shows "Footer of
    /// " plus the name, so a control named list1 gets "Footer of list1". The drop-down body is
    /// painted flat in the system window colour. The component must be an LLRichComboBox, because
    /// the result of the as-cast is used without a null check.
    /// </summary>
    public override void OnSetComponentDefaults()
    {
      base.OnSetComponentDefaults ();
      LLRichComboBox RC=(this.Component as LLRichComboBox); 
      //-- CaptionStyle.	
			RC.DropDownHeaderStyle.TextStyle.Text = RC.Name;
			RC.DropDownHeaderStyle.TextStyle.TextAlign = ContentAlignment.MiddleLeft;
      RC.DropDownHeaderStyle.Height = 24;
      //-- FooterStyle.	
			RC.DropDownFooterStyle.TextStyle.Text = "Footer of " + RC.Name;
			RC.DropDownFooterStyle.BackgroundStyle.GradientAngle = 45;
			RC.DropDownFooterStyle.TextStyle.TextAlign = ContentAlignment.MiddleLeft;
      // BackgroundStyle for DropDown Host
      RC.DropDownContainerStyle.BackgroundStyle.PaintType = PaintTypes.SolidColor;
			RC.DropDownContainerStyle.BackgroundStyle.SolidColor = SystemColors.Window;
			RC.DropDownContainerStyle.VisualStyle = ControlVisualStyles.Flat;

    }
    #endregion 

    #region Get Style from resources List
    /// <summary>
    /// Returns the resource XML for a style name, matched exactly and case-sensitively. An
    /// unrecognised name returns an empty string.
    /// </summary>
    protected override string GetItemStyleXML(string ItemName)
    {
      string StyleXML=string.Empty;
      switch (ItemName )
      {
        // New To Office 2007 style
        case "Office2007ModernBlue":
          StyleXML = Resources.LLRichComboBox_Office2007ModernBlue;
          break;
        case "Office2007ClassicBlue":
          StyleXML = Resources.LLRichComboBox_Office2007ClassicBlue;
          break;
        case "Office2007ModernSilver":
          StyleXML = Resources.LLRichComboBox_Office2007ModernSilver;
          break;
        case "Office2007ClassicSilver":
          StyleXML = Resources.LLRichComboBox_Office2007ClassicSilver;
          break;
        case "Office2007ModernBlack":
          StyleXML = Resources.LLRichComboBox_Office2007ModernBlack;
          break;
        case "Office2007ClassicBlack":
          StyleXML = Resources.LLRichComboBox_Office2007ClassicBlack;
          break;
        case "Office2003":
          StyleXML = Resources.LLRichComboBox_Office2003;
          break;
        case "CoolBlue":
          StyleXML = Resources.LLRichComboBox_CoolBlue;
          break;
        case "SoftXP":
          StyleXML = Resources.LLRichComboBox_SoftXP;
          break;
        case "BurningRed":
          StyleXML = Resources.LLRichComboBox_BurningRed;
          break;
        case "IceBlue":
          StyleXML = Resources.LLRichComboBox_IceBlue;
          break;
        case "LiveGreen":
          StyleXML = Resources.LLRichComboBox_LiveGreen;
          break;
      }
      return StyleXML;
    }
    #endregion 

    #region Misc Stuff
    private void MyQAMButton_MenuClicked( object sender, ToolStripItemClickedEventArgs e )
    { 
      // Dispatches on the item's Name, so "MnEditColumns" must match the name set in
      // CustomizeQuickAccessMenu.
      switch(e.ClickedItem.Name)
      {
      case "MnEditColumns":
        LLRichComboBox ARC = (this.Control as LLRichComboBox);
        EditorServiceContext.EditValue( this,ARC ,"Columns");
        break;
      }
    }
    private void CustomizeQuickAccessMenu()
    {
      // Item 2 is read before anything is inserted, so the menu needs at least three items. Both
      // inserts go to index 1, so a menu of [A, B, C] becomes [A, Edit Columns, separator, B, C].
      ToolStripMenuItem TItem = (ToolStripMenuItem)MyQAMButton.MyQAMMenu.Items[2];
      MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripSeparator());
      MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripMenuItem("Edit Columns", Resources.Edit16) {Name="MnEditColumns"});
    }
    #endregion 

  }
}
