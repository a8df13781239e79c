/*
 * Adds designer verbs that restyle a component at design time from built-in XML presets, an edit
 * dialog or .kws files, and one that saves its current style to a file. Every path that applies
 * XML to the component goes through XmlSerializer.DeSerializeObjectFromXML, wrapped in
 * BeginInit/EndInit when the component implements ISupportInitialize. Every path that keeps a
 * change opens a DesignerTransaction and raises component changing/changed so the designer host
 * records the edit. Cancelling the edit dialog instead restores an XML snapshot taken before the
 * dialog opened.
 */
using System;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;
using System.Windows.Forms;
using System.Xml;
using System.ComponentModel;
using System.ComponentModel.Design;

namespace Draterio.Windows.Forms.v1.ListLib.Design
{
    public class RichDataGridViewRichComboColumnDesigner : ComponentDesigner
    {
        /// <summary>
        /// The collection is rebuilt on every read, appending four verbs after whatever the base
        /// designer offers; each label is what the designer shows, and each handler is one of the
        /// private methods below.
        /// </summary>
        public override DesignerVerbCollection Verbs
        {
            get
            {
                DesignerVerbCollection col = new DesignerVerbCollection();
                col.AddRange(base.Verbs);
                col.Add(new DesignerVerb("Predefined Styles",new EventHandler (PredefinedControlStyle)));
                col.Add(new DesignerVerb("Edit Style", new EventHandler(EditControlStyle)));
                col.Add(new DesignerVerb("Load Style",new EventHandler (LoadControlStyle)));
                col.Add(new DesignerVerb("Save Style",new EventHandler (SaveControlStyle)));
                return col;
            }
        }

        private void PredefinedControlStyle(object sender, EventArgs e)
        {
            FrmPredefinedStylePicker frm = new FrmPredefinedStylePicker();
            if (frm.ShowDialog() == DialogResult.OK)
            {
                // The picker's combo index chooses the preset; an index outside 0 to 11 matches no
                // case, so confirming with such an index leaves the component unchanged.
                switch (frm.CboPredefinedStyles.SelectedIndex)
                {
                    case 0://Office2007 Modern Blue
                        ApplyItemStyle(Draterio.Windows.Forms.v1.ListLib.Properties.Resources.RichDataGridViewRichComboColumn_Office2007ModernBlue);
                        break;
                    case 1://Office2007 Classic Blue
                        ApplyItemStyle(Draterio.Windows.Forms.v1.ListLib.Properties.Resources.RichDataGridViewRichComboColumn_Office2007ClassicBlue);
                        break;
                    case 2://Office2007 Modern Silver
                        ApplyItemStyle(Draterio.Windows.Forms.v1.ListLib.Properties.Resources.RichDataGridViewRichComboColumn_Office2007ModernSilver);
                        break;
                    case 3://Office2007 Classic Silver
                        ApplyItemStyle(Draterio.Windows.Forms.v1.ListLib.Properties.Resources.RichDataGridViewRichComboColumn_Office2007ClassicSilver);
                        break;
                    case 4://Office2007 Modern Black
                        ApplyItemStyle(Draterio.Windows.Forms.v1.ListLib.Properties.Resources.RichDataGridViewRichComboColumn_Office2007ModernBlack);
                        break;
                    case 5://Office2007 Classic Black
                        ApplyItemStyle(Draterio.Windows.Forms.v1.ListLib.Properties.Resources.RichDataGridViewRichComboColumn_Office2007ClassicBlack);
                        break;
                    case 6://Office2003
                        ApplyItemStyle(Draterio.Windows.Forms.v1.ListLib.Properties.Resources.RichDataGridViewRichComboColumn_Office2003);
                        break;
                    case 7://CoolBlue
                        ApplyItemStyle(Draterio.Windows.Forms.v1.ListLib.Properties.Resources.RichDataGridViewRichComboColumn_CoolBlue);
                        break;
                    case 8://Soft XP
                        ApplyItemStyle(Draterio.Windows.Forms.v1.ListLib.Properties.Resources.RichDataGridViewRichComboColumn_SoftXP);
                        break;   
                    case 9://Burning Red
                        ApplyItemStyle(Draterio.Windows.Forms.v1.ListLib.Properties.Resources.RichDataGridViewRichComboColumn_BurningRed);
                        break;
                    case 10://Ice Blue
                        ApplyItemStyle(Draterio.Windows.Forms.v1.ListLib.Properties.Resources.RichDataGridViewRichComboColumn_IceBlue);
                        break;
                    case 11://Live Green
                        ApplyItemStyle(Draterio.Windows.Forms.v1.ListLib.Properties.Resources.RichDataGridViewRichComboColumn_LiveGreen);
                        break;
                }
            }
            // The picker form is disposed whether or not the dialog returned OK.
            frm.Dispose();
        }

        private void EditControlStyle(object sender, EventArgs e)
        {
            FrmControlStyle frm;
            frm = new FrmControlStyle();
            frm.InitializeClass(Component);
            frm.Text = Component.GetType().Name + " Style";
            // The snapshot is taken before the dialog opens, so that Cancel can return the
            // component to exactly the state it had at this point.
            XmlDocument BackupDoc = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(Component, BackupDoc, true);
            if (frm.ShowDialog() == DialogResult.Cancel)
            {
                // GetInterface finds the interface by name with case ignored; BeginInit and
                // EndInit bracket the restore so the component can defer its own processing until
                // all properties are set again.
                if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
                {
                    ((ISupportInitialize)(Component)).BeginInit();
                }
                XmlSerializer.DeSerializeObjectFromXML(Component, BackupDoc);
                if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
                {
                    ((ISupportInitialize)(Component)).EndInit();
                }
            }
            else
            {
                // On OK no XML is applied here; the transaction and the changing/changed pair on
                // the Enabled descriptor only tell the host that the component was modified,
                // grouped under "Apply Style".
                IDesignerHost host = (IDesignerHost)GetService(typeof(IDesignerHost));
                DesignerTransaction trans = host.CreateTransaction("Apply Style");
                MemberDescriptor mdc = TypeDescriptor.GetProperties(Component)["Enabled"];
                RaiseComponentChanging(mdc);
                RaiseComponentChanged(mdc, null, null);
                trans.Commit();
            }
            frm.Dispose();
        }

        private void LoadControlStyle(object sender, EventArgs e)
        {
            OpenFileDialog dia = new OpenFileDialog();
            dia.Filter = "Draterio Windows Forms Style File(*.kws)|*.kws";
            dia.Title = "Open Draterio Windows Forms Style File...";
            if (dia.ShowDialog() == DialogResult.OK)
            {
                IDesignerHost host = (IDesignerHost)GetService(typeof(IDesignerHost));
                DesignerTransaction trans = host.CreateTransaction("Apply Style");
                MemberDescriptor mdc = TypeDescriptor.GetProperties(Component)["Enabled"];
                // Changing is raised before the file is read and Changed only after EndInit, so
                // the host sees a single edit covering the whole deserialization inside the
                // transaction.
                RaiseComponentChanging(mdc);
                XmlDocument doc = new XmlDocument();
                // A null resolver stops XmlDocument from resolving external resources, such as a
                // DTD, that the loaded file refers to.
                doc.XmlResolver = null;
                doc.Load(dia.FileName);
                if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
                {
                    ((ISupportInitialize)(Component)).BeginInit();
                }
                XmlSerializer.DeSerializeObjectFromXML(Component, doc);
                if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
                {
                    ((ISupportInitialize)(Component)).EndInit();
                }
                RaiseComponentChanged(mdc, null, null);
                trans.Commit();
            }
            dia.Dispose();
        }

        private void SaveControlStyle(object sender, EventArgs e)
        {
            SaveFileDialog dia = new SaveFileDialog();
            dia.Filter = "Draterio Windows Forms Style File(*.kws)|*.kws";
            dia.Title = "Save Draterio Windows Forms Style To File...";
            if (dia.ShowDialog() == DialogResult.OK)
            {
                XmlDocument doc = new XmlDocument();
                // The saved document is built the same way as the snapshot in EditControlStyle and
                // written as-is to the chosen path; LoadControlStyle reads such a file back
                // through DeSerializeObjectFromXML.
                XmlSerializer.SerializeObjectToXml(Component, doc, true);
                doc.Save(dia.FileName);
            }
            dia.Dispose();
        }

        /// <summary>
        /// Applies a preset given as an XML string from the resources, using the same transaction,
        /// change-notification and BeginInit/EndInit order as LoadControlStyle; the only difference
        /// is that the text is parsed with LoadXml rather than loaded from a file.
        /// </summary>
        private void ApplyItemStyle(string styleXml)
        {
            IDesignerHost host = (IDesignerHost)GetService(typeof(IDesignerHost));
            DesignerTransaction trans = host.CreateTransaction("Apply Style");
            MemberDescriptor mdc = TypeDescriptor.GetProperties(Component)["Enabled"];
            RaiseComponentChanging(mdc);
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(styleXml);
            if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)(Component)).BeginInit();
            }
            XmlSerializer.DeSerializeObjectFromXML(Component, doc);
            if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)(Component)).EndInit();
            }
            RaiseComponentChanged(mdc, null, null);
            trans.Commit();
        }
    }
}
