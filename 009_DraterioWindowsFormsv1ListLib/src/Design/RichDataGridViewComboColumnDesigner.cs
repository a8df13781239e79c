/*
 * Adds four style verbs after the base designer verbs and routes each one into the component's XML
 * style. Predefined Styles turns the picker's selected index into a resource name, for example
 * index 7 gives "RichDataGridViewComboColumn_CoolBlue", then parses and applies that XML. Edit
 * Style takes a snapshot of the component before its dialog opens. Cancel puts the snapshot back,
 * and OK only records the edits already made. Load Style reads a .kws file, and Save Style writes
 * the component's current XML to one. ApplyStyle wraps the change in one designer transaction, and
 * Deserialize wraps the XML read in BeginInit/EndInit.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Xml;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;
using Draterio.Windows.Forms.v1.ListLib.Properties;

namespace Draterio.Windows.Forms.v1.ListLib.Design
{
    /// <summary>
    /// Designer of RichDataGridViewComboColumn: the Predefined/Edit/Load/Save Style verbs of the
    /// other column designers, with the RichDataGridViewComboColumn_* styles.
    /// </summary>
    public class RichDataGridViewComboColumnDesigner : ComponentDesigner
    {
        // In the order of FrmPredefinedStylePicker's list.
        private static readonly string[] Schemes = { "Office2007ModernBlue", "Office2007ClassicBlue", "Office2007ModernSilver",
            "Office2007ClassicSilver", "Office2007ModernBlack", "Office2007ClassicBlack", "Office2003", "CoolBlue", "SoftXP",
            "BurningRed", "IceBlue", "LiveGreen" };

        /// <summary>
        /// Both the open and the save dialogs use this "display|pattern" filter, so only .kws files
        /// are listed.
        /// </summary>
        private const string StyleFilter = "Draterio Windows Forms Style File(*.kws)|*.kws";

        public override DesignerVerbCollection Verbs
        {
            get
            {
                DesignerVerbCollection verbs = new DesignerVerbCollection();
                // The base verbs go first, so the four style verbs follow them in the designer
                // menu.
                verbs.AddRange(base.Verbs);
                verbs.Add(new DesignerVerb("Predefined Styles", new EventHandler(PredefinedControlStyle)));
                verbs.Add(new DesignerVerb("Edit Style", new EventHandler(EditControlStyle)));
                verbs.Add(new DesignerVerb("Load Style", new EventHandler(LoadControlStyle)));
                verbs.Add(new DesignerVerb("Save Style", new EventHandler(SaveControlStyle)));
                return verbs;
            }
        }

        private void PredefinedControlStyle(object sender, EventArgs e)
        {
            using (FrmPredefinedStylePicker picker = new FrmPredefinedStylePicker())
                if (picker.ShowDialog() == DialogResult.OK && picker.CboPredefinedStyles.SelectedIndex >= 0)
                {
                    XmlDocument style = new XmlDocument();
                    // The resource key joins the column prefix and the scheme name at the picked
                    // index. The picker's entries must keep Schemes' order, or a different style
                    // is loaded.
                    style.LoadXml(Resources.ResourceManager.GetString("RichDataGridViewComboColumn_" + Schemes[picker.CboPredefinedStyles.SelectedIndex], Resources.Culture));
                    ApplyStyle(style);
                }
        }

        private void EditControlStyle(object sender, EventArgs e)
        {
            using (FrmControlStyle pane = new FrmControlStyle())
            {
                pane.InitializeClass(Component);
                pane.Text = Component.GetType().Name + " Style";
                XmlDocument restore = new XmlDocument();
                // The snapshot must be taken before ShowDialog, because the style pane edits the
                // live component that Cancel restores.
                XmlSerializer.SerializeObjectToXml(Component, restore, true);
                // Cancel restores the snapshot without any transaction. OK passes null, so
                // ApplyStyle only raises the change notifications that make the designer keep the
                // edits.
                if (pane.ShowDialog() == DialogResult.Cancel)
                    Deserialize(restore);
                else
                    ApplyStyle(null);
            }
        }

        private void LoadControlStyle(object sender, EventArgs e)
        {
            using (OpenFileDialog dialog = new OpenFileDialog())
            {
                dialog.Filter = StyleFilter;
                dialog.Title = "Open Draterio Windows Forms Style File...";
                if (dialog.ShowDialog() == DialogResult.OK)
                {
                    XmlDocument style = new XmlDocument();
                    // With a null resolver, DTDs and external entities named in the file are not
                    // fetched.
                    style.XmlResolver = null;
                    style.Load(dialog.FileName);
                    ApplyStyle(style);
                }
            }
        }

        private void SaveControlStyle(object sender, EventArgs e)
        {
            using (SaveFileDialog dialog = new SaveFileDialog())
            {
                dialog.Filter = StyleFilter;
                dialog.Title = "Save Draterio Windows Forms Style To File...";
                if (dialog.ShowDialog() == DialogResult.OK)
                {
                    XmlDocument style = new XmlDocument();
                    XmlSerializer.SerializeObjectToXml(Component, style, true);
                    style.Save(dialog.FileName);
                }
            }
        }

        /// <summary>Applies the style (when given) inside one undoable designer transaction.</summary>
        private void ApplyStyle(XmlDocument style)
        {
            IDesignerHost host = (IDesignerHost)GetService(typeof(IDesignerHost));
            DesignerTransaction transaction = host.CreateTransaction("Apply Style");
            // "Enabled" serves only as the member reported as changed. If the component has no
            // such property, the descriptor is null and the whole component is reported.
            MemberDescriptor enabled = TypeDescriptor.GetProperties(Component)["Enabled"];
            // Changing is raised before deserializing. If deserialization throws, Changed and
            // Commit are never reached.
            RaiseComponentChanging(enabled);
            if (style != null)
                Deserialize(style);
            RaiseComponentChanged(enabled, null, null);
            transaction.Commit();
        }

        private void Deserialize(XmlDocument style)
        {
            // Deserialize brackets the read with BeginInit/EndInit only when the component
            // implements ISupportInitialize, so the properties land as one batch.
            ISupportInitialize init = Component as ISupportInitialize;
            if (init != null)
                init.BeginInit();
            XmlSerializer.DeSerializeObjectFromXML(Component, style);
            if (init != null)
                init.EndInit();
        }
    }
}
