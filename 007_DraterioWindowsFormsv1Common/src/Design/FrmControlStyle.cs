/*
 * Edits an object's style objects in a dialog. InitializeClass, called before the dialog is shown,
 * stores the object and builds a tree of it and the style objects reachable through its
 * properties. Selecting a node puts that object in the property grid, which edits it directly.
 * Open and Save always work on the whole object given to InitializeClass. Copy and Paste work on
 * the selected node through a static XML string shared by every instance of the dialog. The
 * constructor only builds and lays out the controls.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;

namespace Draterio.Windows.Forms.v1.Common.Design
{
    /// <summary>
    /// The "control style" editor dialog: the style tree of an object on the left, the property
    /// grid of the selected style on the right; OK keeps the changes, Cancel tells the caller to
    /// restore them. Styles are opened from and saved to *.kws files, and copied and pasted between
    /// styles of the same type. FrmStyleManager builds on it.
    /// </summary>
    public class FrmControlStyle : Form
    {
        internal KWF1LicenseProvider KWF1LicenseProvider = new KWF1LicenseProvider();
        internal KFormManager KFManager;
        internal KRichToolTip KRToolTip;
        internal KSimplePanel kSimplePanel1;
        internal Label LblClasses;
        internal TreeView TrvClasses;
        internal Button BtnOpen;
        internal Button BtnSave;
        internal Button BtnCopy;
        internal Button BtnPaste;
        internal Label label1;
        internal PropertyGrid PGrid;
        internal Button BtnOk;
        internal Button BtnCancel;
        /// <summary>
        /// The object given to InitializeClass; Open and Save act on it, and SelectedStyle falls
        /// back to it.
        /// </summary>
        private object MyClass;
        /// <summary>
        /// XML text of the last copied style, kept static so a style copied in one dialog can be
        /// pasted in another during the same process; null until the first Copy.
        /// </summary>
        private static string CopiedStyle;

        public FrmControlStyle()
        {
            // Both components are created first so that their BeginInit calls bracket the whole
            // layout; EndInit follows only after MainContainer and the form's own properties are
            // set.
            this.KFManager = new KFormManager();
            this.KRToolTip = new KRichToolTip();
            ((ISupportInitialize)this.KFManager).BeginInit();
            ((ISupportInitialize)this.KRToolTip).BeginInit();
            this.kSimplePanel1 = new KSimplePanel();
            this.LblClasses = new Label();
            this.TrvClasses = new TreeView();
            // The Open, Save, Copy and Paste buttons sit in one row, 24 pixels apart, along the
            // bottom edge of the tree.
            this.BtnOpen = NewButton(Properties.Resources.Open16, 9, this.BtnOpen_Click);
            this.BtnSave = NewButton(Properties.Resources.Save16, 33, this.BtnSave_Click);
            this.BtnCopy = NewButton(Properties.Resources.Copy16, 57, this.BtnCopy_Click);
            this.BtnPaste = NewButton(Properties.Resources.Paste16, 81, this.BtnPaste_Click);
            this.label1 = new Label();
            this.PGrid = new PropertyGrid();
            this.BtnOk = new Button();
            this.BtnCancel = new Button();
            this.kSimplePanel1.SuspendLayout();
            this.SuspendLayout();

            this.LblClasses.AutoSize = true;
            this.LblClasses.BackColor = Color.Transparent;
            this.LblClasses.ForeColor = Color.Navy;
            this.LblClasses.Location = new Point(6, 8);
            this.LblClasses.Text = "Classes :";
            this.TrvClasses.HideSelection = false;
            this.TrvClasses.Location = new Point(8, 28);
            this.TrvClasses.Size = new Size(193, 255);
            this.TrvClasses.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left;
            this.TrvClasses.AfterSelect += new TreeViewEventHandler(this.TrvClasses_AfterSelect);
            this.label1.AutoSize = true;
            this.label1.BackColor = Color.Transparent;
            this.label1.ForeColor = Color.Navy;
            this.label1.Location = new Point(220, 8);
            this.label1.Text = "Properties :";
            this.PGrid.Location = new Point(222, 28);
            this.PGrid.Size = new Size(199, 284);
            this.PGrid.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.kSimplePanel1.Location = new Point(8, 8);
            this.kSimplePanel1.Size = new Size(436, 328);
            this.kSimplePanel1.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.kSimplePanel1.Controls.AddRange(new Control[] { this.LblClasses, this.TrvClasses, this.BtnOpen, this.BtnSave, this.BtnCopy, this.BtnPaste, this.label1, this.PGrid });

            this.BtnOk.Text = "OK";
            this.BtnOk.DialogResult = DialogResult.OK;
            this.BtnOk.Location = new Point(292, 346);
            this.BtnOk.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.BtnCancel.Text = "Cancel";
            this.BtnCancel.DialogResult = DialogResult.Cancel;
            this.BtnCancel.Location = new Point(373, 346);
            this.BtnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;

            this.KFManager.MainContainer = this;
            this.AcceptButton = this.BtnOk;
            this.CancelButton = this.BtnCancel;
            this.ClientSize = new Size(456, 376);
            this.Controls.AddRange(new Control[] { this.kSimplePanel1, this.BtnOk, this.BtnCancel });
            this.FormBorderStyle = FormBorderStyle.Sizable;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Control Style";
            ((ISupportInitialize)this.KFManager).EndInit();
            ((ISupportInitialize)this.KRToolTip).EndInit();
            this.kSimplePanel1.ResumeLayout(false);
            this.kSimplePanel1.PerformLayout();
            this.ResumeLayout(false);
        }

        private static Button NewButton(Image image, int x, EventHandler click)
        {
            Button MyButton = new Button();
            MyButton.Image = image;
            MyButton.Location = new Point(x, 289);
            MyButton.Size = new Size(24, 24);
            MyButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            MyButton.Click += click;
            return MyButton;
        }

        /// <summary>
        /// Shows the style tree of the object: the object itself, and under it every style object
        /// that its properties hold, with the selected one in the property grid.
        /// </summary>
        public void InitializeClass(object MyObject)
        {
            this.MyClass = MyObject;
            this.TrvClasses.Nodes.Clear();
            // The tree is rebuilt on every call; the root node carries the object itself and
            // starts selected, so the grid first shows the whole object.
            TreeNode MyRoot = new TreeNode(MyObject.GetType().Name);
            MyRoot.Tag = MyObject;
            AddStyleNodes(MyRoot, MyObject, 0);
            this.TrvClasses.Nodes.Add(MyRoot);
            MyRoot.Expand();
            this.TrvClasses.SelectedNode = MyRoot;
            this.PGrid.SelectedObject = MyObject;
        }

        private static void AddStyleNodes(TreeNode MyNode, object MyObject, int Depth)
        {
            // Stops past depth 4, so the tree shows at most five levels under the root, and the
            // walk also ends if style objects refer back to each other.
            if (Depth > 4)
                return;
            foreach (PropertyDescriptor MyProperty in TypeDescriptor.GetProperties(MyObject))
            {
                // Only browsable, expandable properties of reference types from the
                // Draterio.Windows.Forms namespaces count as styles; types from other namespaces
                // stay in the property grid only.
                if (!MyProperty.IsBrowsable || !(MyProperty.Converter is ExpandableObjectConverter) ||
                    MyProperty.PropertyType.IsValueType || !MyProperty.PropertyType.Namespace.StartsWith("Draterio.Windows.Forms"))
                    continue;
                object MyValue = MyProperty.GetValue(MyObject);
                // A style property that is currently null gets no node.
                if (MyValue == null)
                    continue;
                TreeNode MyChild = new TreeNode(MyProperty.Name);
                // The node's Tag holds the style object itself, which the grid, Copy and Paste act
                // on.
                MyChild.Tag = MyValue;
                AddStyleNodes(MyChild, MyValue, Depth + 1);
                MyNode.Nodes.Add(MyChild);
            }
        }

        private object SelectedStyle
        {
            // With no node selected, Copy and Paste act on the whole object.
            get { return this.TrvClasses.SelectedNode == null ? this.MyClass : this.TrvClasses.SelectedNode.Tag; }
        }

        private void TrvClasses_AfterSelect(object sender, TreeViewEventArgs e)
        {
            this.PGrid.SelectedObject = e.Node.Tag;
        }

        private void BtnOpen_Click(object sender, EventArgs e)
        {
            OpenFileDialog MyDialog = new OpenFileDialog();
            MyDialog.Filter = "Style File(*.kws)|*.kws";
            if (MyDialog.ShowDialog(this) == DialogResult.OK)
            {
                XmlDocument MyDocument = new XmlDocument();
                // With no resolver, the loader does not fetch DTDs or external entities that the
                // file names.
                MyDocument.XmlResolver = null;
                MyDocument.Load(MyDialog.FileName);
                // Loads into the whole object, whatever node is selected; Refresh makes the grid
                // show the loaded values.
                XmlSerializer.DeSerializeObjectFromXML(this.MyClass, MyDocument);
                this.PGrid.Refresh();
            }
            MyDialog.Dispose();
        }

        private void BtnSave_Click(object sender, EventArgs e)
        {
            SaveFileDialog MyDialog = new SaveFileDialog();
            MyDialog.Filter = "Style File(*.kws)|*.kws";
            if (MyDialog.ShowDialog(this) == DialogResult.OK)
            {
                XmlDocument MyDocument = new XmlDocument();
                // Saves the whole object, not just the selected style.
                XmlSerializer.SerializeObjectToXml(this.MyClass, MyDocument, true);
                MyDocument.Save(MyDialog.FileName);
            }
            MyDialog.Dispose();
        }

        private void BtnCopy_Click(object sender, EventArgs e)
        {
            XmlDocument MyDocument = new XmlDocument();
            // Copies only the selected style, passing false where Save passes true.
            XmlSerializer.SerializeObjectToXml(this.SelectedStyle, MyDocument, false);
            CopiedStyle = MyDocument.OuterXml;
        }

        /// <summary>
        /// Pastes a copied style onto the selected style when both are of the same type.
        /// </summary>
        private void BtnPaste_Click(object sender, EventArgs e)
        {
            if (CopiedStyle == null)
                return;
            XmlDocument MyDocument = new XmlDocument();
            MyDocument.LoadXml(CopiedStyle);
            // Reads the Type attribute of the first child of the document's first node. For
            // example, a style copied from an object of one type pastes only onto a selected
            // object with the same full type name; otherwise nothing changes.
            if (((XmlElement)MyDocument.FirstChild.FirstChild).GetAttribute("Type") != this.SelectedStyle.GetType().FullName)
                return;
            XmlSerializer.DeSerializeObjectFromXML(this.SelectedStyle, MyDocument);
            this.PGrid.Refresh();
        }
    }
}
