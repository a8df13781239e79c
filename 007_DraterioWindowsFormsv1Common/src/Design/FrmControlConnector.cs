/*
 * Builds a check list of the designer host's IStyleManager components and, on OK, reassigns their
 * StyleManager. The constructor fills the list once from the host's container. The Select All and
 * Select None buttons only change check marks. Connect, run from OK's Click, is the only step that
 * touches components, so Cancel leaves each component as it was.
 */
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common.Design
{
    /// <summary>
    /// "Connect Controls/Components": lists the components of the designer host that a
    /// KStyleManager can style, checked when they are connected to this one. OK connects the
    /// checked ones and disconnects the others, through their StyleManager property so the
    /// designer records the change.
    /// </summary>
    public class FrmControlConnector : Form
    {
        /// <summary>
        /// Each item is a ComponentItem; until Connect reads them, the check marks are the only
        /// record of the user's choice.
        /// </summary>
        private CheckedListBox LstComponents = new CheckedListBox();
        private KStyleManager MyStyleManager;

        public FrmControlConnector(IDesignerHost host, KStyleManager styleManager)
        {
            this.MyStyleManager = styleManager;
            Button BtnSelectAll = new Button();
            Button BtnSelectNone = new Button();
            Button BtnOk = new Button();
            Button BtnCancel = new Button();
            this.LstComponents.CheckOnClick = true;
            this.LstComponents.Location = new Point(12, 12);
            this.LstComponents.Size = new Size(260, 214);
            this.LstComponents.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            foreach (IComponent MyComponent in host.Container.Components)
            {
                IStyleManager MyStyled = MyComponent as IStyleManager;
                if (MyStyled != null)
                    this.LstComponents.Items.Add(new ComponentItem(MyComponent), MyStyled.StyleManager == styleManager);
            }
            BtnSelectAll.Image = Properties.Resources.SelectAll16;
            BtnSelectAll.Location = new Point(12, 232);
            BtnSelectAll.Size = new Size(24, 24);
            BtnSelectAll.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            BtnSelectAll.Click += delegate { SetAll(true); };
            BtnSelectNone.Image = Properties.Resources.SelectNone16;
            BtnSelectNone.Location = new Point(40, 232);
            BtnSelectNone.Size = new Size(24, 24);
            BtnSelectNone.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            BtnSelectNone.Click += delegate { SetAll(false); };
            BtnOk.Text = "OK";
            BtnOk.DialogResult = DialogResult.OK;
            BtnOk.Location = new Point(116, 232);
            BtnOk.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            // Connect runs in the Click handler, before ShowDialog returns OK to the caller.
            BtnOk.Click += delegate { Connect(); };
            BtnCancel.Text = "Cancel";
            BtnCancel.DialogResult = DialogResult.Cancel;
            BtnCancel.Location = new Point(197, 232);
            BtnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.AcceptButton = BtnOk;
            this.CancelButton = BtnCancel;
            this.ClientSize = new Size(284, 266);
            this.Controls.AddRange(new Control[] { this.LstComponents, BtnSelectAll, BtnSelectNone, BtnOk, BtnCancel });
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Connect Controls/Components";
        }

        private void SetAll(bool Checked)
        {
            for (int i = 0; i < this.LstComponents.Items.Count; i++)
                this.LstComponents.SetItemChecked(i, Checked);
        }

        private void Connect()
        {
            for (int i = 0; i < this.LstComponents.Items.Count; i++)
            {
                IComponent MyComponent = ((ComponentItem)this.LstComponents.Items[i]).Component;
                KStyleManager MyCurrent = ((IStyleManager)MyComponent).StyleManager;
                // Unchecked items are detached only from this manager. For example, a component on
                // another manager stays there when left unchecked but moves to this one when
                // checked, and one on this manager goes to null when unchecked.
                KStyleManager MyNew = this.LstComponents.GetItemChecked(i) ? this.MyStyleManager : (MyCurrent == this.MyStyleManager ? null : MyCurrent);
                // Components whose manager does not change are not set, so they raise no change
                // notification.
                if (MyNew != MyCurrent)
                    TypeDescriptor.GetProperties(MyComponent)["StyleManager"].SetValue(MyComponent, MyNew);
            }
        }

        private class ComponentItem
        {
            internal IComponent Component;
            internal ComponentItem(IComponent component) { this.Component = component; }
            public override string ToString()
            {
                // List text is the site name and type name, as in "button1 - Button", or the type
                // name alone for an unsited component.
                return (this.Component.Site != null ? this.Component.Site.Name + " - " : "") + this.Component.GetType().Name;
            }
        }
    }
}
