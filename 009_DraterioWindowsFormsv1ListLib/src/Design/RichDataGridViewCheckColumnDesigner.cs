/*
 * Adds four style verbs to a component at design time: pick one of twelve built-in styles from
 * resource XML, edit the style in a dialog, load it from a file, or save it to one. Each load path
 * parses XML into an XmlDocument and passes it to XmlSerializer.DeSerializeObjectFromXML, wrapped
 * in BeginInit and EndInit when the component supports ISupportInitialize. Changes happen inside
 * one designer transaction named Apply Style, between a changing and a changed notification, so
 * the host records them as a modification of the component. Saving writes the output of
 * SerializeObjectToXml to a file, using the same .kws filter as the load dialog.
 */
using System;
using System.Xml;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;

using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;
using Draterio.Windows.Forms.v1.ListLib.Properties;

namespace Draterio.Windows.Forms.v1.ListLib.Design
{
	public class RichDataGridViewCheckColumnDesigner: ComponentDesigner
	{
    #region Designer Verbs
    /// <summary>
    /// Builds a new collection on every read. The base verbs come first, then the four style verbs
    /// in menu order.
    /// </summary>
    public override DesignerVerbCollection Verbs
    {
      get
      {
        DesignerVerbCollection DVerbColl = new DesignerVerbCollection();
        DVerbColl.AddRange(base.Verbs);
        DVerbColl.Add( new DesignerVerb("Predefined Styles", new EventHandler(PredefinedControlStyle)));
        DVerbColl.Add( new DesignerVerb("Edit Style", new EventHandler(EditControlStyle)));
        DVerbColl.Add( new DesignerVerb("Load Style", new EventHandler(LoadControlStyle)));
        DVerbColl.Add( new DesignerVerb("Save Style", new EventHandler(SaveControlStyle)));
        return DVerbColl;
      }
    }
    #endregion 
// Editor verbs

    private void PredefinedControlStyle( object sender, System.EventArgs e )
    {
      FrmPredefinedStylePicker StylePicker =new FrmPredefinedStylePicker();
      if( StylePicker.ShowDialog() == System.Windows.Forms.DialogResult.OK)
      {
        // The picker's combo index selects the resource: 0 through 11 map in order to the twelve
        // built-in styles. Any other index, such as -1 when nothing is selected, leaves the
        // component unchanged.
        switch(StylePicker.CboPredefinedStyles.SelectedIndex)
        {
          case 0 : ApplyItemStyle(Properties.Resources.RichDataGridViewCheckColumn_Office2007ModernBlue);  break;
          case 1 : ApplyItemStyle(Properties.Resources.RichDataGridViewCheckColumn_Office2007ClassicBlue);  break;
          case 2: ApplyItemStyle(Properties.Resources.RichDataGridViewCheckColumn_Office2007ModernSilver);  break;
          case 3: ApplyItemStyle(Properties.Resources.RichDataGridViewCheckColumn_Office2007ClassicSilver);  break;
          case 4: ApplyItemStyle(Properties.Resources.RichDataGridViewCheckColumn_Office2007ModernBlack);  break;
          case 5: ApplyItemStyle(Properties.Resources.RichDataGridViewCheckColumn_Office2007ClassicBlack);  break;
          case 6: ApplyItemStyle(Properties.Resources.RichDataGridViewCheckColumn_Office2003);  break;
          case 7: ApplyItemStyle(Properties.Resources.RichDataGridViewCheckColumn_CoolBlue);  break;
          case 8: ApplyItemStyle(Properties.Resources.RichDataGridViewCheckColumn_SoftXP);  break;
          case 9: ApplyItemStyle(Properties.Resources.RichDataGridViewCheckColumn_BurningRed);  break;
          case 10: ApplyItemStyle(Properties.Resources.RichDataGridViewCheckColumn_IceBlue);  break;
          case 11: ApplyItemStyle(Properties.Resources.RichDataGridViewCheckColumn_LiveGreen);  break;
        }
      }  
      StylePicker.Dispose();        
    }
    /// <summary>
    /// The dialog edits the live component directly, so Cancel is undone by restoring a snapshot
    /// taken beforehand.
    /// </summary>
    private void EditControlStyle( object sender, System.EventArgs e )
    {
      FrmControlStyle controlStylePane = new FrmControlStyle();
      // Pass Active Instance of Control to the Form
      controlStylePane.InitializeClass( Component );
      controlStylePane.Text = Component.GetType().Name + " Style";
      XmlDocument RestoreXMLDoc = new XmlDocument();
      // The snapshot is taken before the dialog opens because the dialog changes the component
      // itself. It is the only way back if the user cancels.
      XmlSerializer.SerializeObjectToXml( Component, RestoreXMLDoc, true );
      if ( controlStylePane.ShowDialog()== DialogResult.Cancel)
      {
        // GetInterface with ignoreCase true checks for the interface by name. BeginInit and
        // EndInit mark the restore as one batch of property sets, so the component can defer work
        // until EndInit.
        if(Component.GetType().GetInterface("ISupportInitialize",true) != null)
        {
          (Component as ISupportInitialize).BeginInit();
        }
        XmlSerializer.DeSerializeObjectFromXML( Component, RestoreXMLDoc );     
        if(Component.GetType().GetInterface("ISupportInitialize",true) != null)
        {
          (Component as ISupportInitialize).EndInit();
        }
      }
      else
      {
        // On OK the edits are already on the component. Raising changing and changed for the
        // Enabled property, with null old and new values, inside the transaction only tells the
        // host that the component was modified.
        IDesignerHost host =(IDesignerHost)GetService(typeof(IDesignerHost));
        DesignerTransaction transaction = host.CreateTransaction("Apply Style"); 
        MemberDescriptor EnabledProperty = TypeDescriptor.GetProperties(Component)["Enabled"];
        RaiseComponentChanging(EnabledProperty);
        RaiseComponentChanged(EnabledProperty, null, null);
        transaction.Commit();
      }
      controlStylePane.Dispose();
    }
    private void LoadControlStyle( object sender, System.EventArgs e )
    {
      OpenFileDialog DGLoadFile = new OpenFileDialog();	
      DGLoadFile.Filter = "Draterio Windows Forms Style File(*.kws)|*.kws";
      DGLoadFile.Title = "Open Draterio Windows Forms Style File...";
      if(DGLoadFile.ShowDialog()== DialogResult.OK)
      {
        IDesignerHost host =(IDesignerHost)GetService(typeof(IDesignerHost));
        DesignerTransaction transaction = host.CreateTransaction("Apply Style"); 
        MemberDescriptor EnabledProperty = TypeDescriptor.GetProperties(Component)["Enabled"];
        // Changing is raised before any property is replaced, and Changed is raised after. The
        // whole load therefore sits between one pair of notifications inside the transaction.
        RaiseComponentChanging(EnabledProperty);
        XmlDocument RestoreXMLDoc = new XmlDocument();
        // With no resolver, loading the file does not fetch external resources that the file
        // refers to.
        RestoreXMLDoc.XmlResolver = null;
        RestoreXMLDoc.Load(DGLoadFile.FileName);
        if(Component.GetType().GetInterface("ISupportInitialize",true) != null)
        {
          (Component as ISupportInitialize).BeginInit();
        }
        XmlSerializer.DeSerializeObjectFromXML( Component, RestoreXMLDoc );
        if(Component.GetType().GetInterface("ISupportInitialize",true) != null)
        {
          (Component as ISupportInitialize).EndInit();
        }
        RaiseComponentChanged(EnabledProperty, null, null);
        transaction.Commit();
      }        
      DGLoadFile.Dispose();
    }
    private void SaveControlStyle( object sender, System.EventArgs e )
    {
      SaveFileDialog DGSaveFile = new SaveFileDialog();	
      DGSaveFile.Filter = "Draterio Windows Forms Style File(*.kws)|*.kws";
      DGSaveFile.Title = "Save Draterio Windows Forms Style To File...";
      if(DGSaveFile.ShowDialog()== DialogResult.OK)
      {
        XmlDocument SaveXMLDoc = new XmlDocument();
        XmlSerializer.SerializeObjectToXml( Component, SaveXMLDoc, true );
        SaveXMLDoc.Save(DGSaveFile.FileName);
      }
      DGSaveFile.Dispose();
    }
    /// <summary>
    /// Used by the predefined styles. It parses the resource string, then applies it with the same
    /// transaction, notifications and ISupportInitialize wrapping that a file load uses.
    /// </summary>
    private void ApplyItemStyle(string styleXml)
    {
      IDesignerHost host =(IDesignerHost)GetService(typeof(IDesignerHost));
      DesignerTransaction transaction = host.CreateTransaction("Apply Style"); 
      MemberDescriptor EnabledProperty = TypeDescriptor.GetProperties(Component)["Enabled"];
      RaiseComponentChanging(EnabledProperty);
      
      XmlDocument StyleXMLDoc = new XmlDocument();
      StyleXMLDoc.LoadXml(styleXml);

      if(Component.GetType().GetInterface("ISupportInitialize",true) != null)
      {
          (Component as ISupportInitialize).BeginInit();
      }
      XmlSerializer.DeSerializeObjectFromXML( Component, StyleXMLDoc );
      if(Component.GetType().GetInterface("ISupportInitialize",true) != null)
      {
        (Component as ISupportInitialize).EndInit();
      }
      RaiseComponentChanged(EnabledProperty, null, null);
      transaction.Commit();
    }
    /// <summary>
    /// Hook for mapping a style name to its XML. Here it returns an empty string for every name;
    /// derived designers can override it.
    /// </summary>
    protected virtual string GetItemStyleXML(string ItemName)
    {
      return string.Empty;
    }
 	}
}
