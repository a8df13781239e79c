// Stands in for the NavigationLib controls library (namespace Draterio.Windows.Forms.v1.NavigationLib), which no
// registry serves: its tree view, a 007 panel (header, footer and container styles) holding a WinForms TreeView,
// with data binding, in-place rename, node checks, sign images and drag and drop of nodes, files and grid rows.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.NavigationLib
{
    public class NLTreeView : KPanelControlBase
    {
        readonly TreeView _tree = new TreeView { BorderStyle = System.Windows.Forms.BorderStyle.None, BackColor = SystemColors.Window, HideSelection = false };
        // The tree shows its own image list: each node's image (from ImageList or its own Image) with its sign image
        // drawn over the lower right quarter. Index 0 is blank, for nodes without an image.
        readonly ImageList _shown = new ImageList { ColorDepth = ColorDepth.Depth32Bit };
        readonly Dictionary<Tuple<object, int>, int> _shownIndex = new Dictionary<Tuple<object, int>, int>();
        ImageList _imageList, _signImageList, _checkImages;
        object _dataSource;
        bool _showChecks, _showSignImages, _wasSelected, _moving;
        // The node pressed with the left button, until the mouse is released or a drag starts, and where it was pressed.
        NLTreeNode _pressed;
        Point _pressedAt;
        // The rename box over the node being renamed (Mono's own label editing runs DoEvents when the box loses the
        // focus, inside the mouse press that takes it, and that press's click is then lost).
        TextBox _editBox;
        NLTreeNode _editing;

        public event EventHandler<NLTreeViewCancelEventArgs> NodeSelectionChanging;
        public event EventHandler<NLTreeViewEventArgs> NodeSelectionChanged;
        public event EventHandler<NLTreeViewMouseEventArgs> NodeClick;
        public event EventHandler<NLTreeViewEventArgs> NodeEdited;
        public event EventHandler<NLTreeViewCancelEventArgs> NodeAdding;
        public event EventHandler<NLTreeViewEventArgs> NodeAdded;
        public event EventHandler<NLTreeViewDragEventArgs> DragFeedback;
        public event EventHandler<NLTreeViewCancelDragEventArgs> Dropping;

        public NLTreeView()
        {
            ResetShownImages();
            Controls.Add(_tree);
            _tree.BeforeSelect += (s, e) =>
            {
                if (_moving)
                    return;
                NLTreeViewCancelEventArgs a = new NLTreeViewCancelEventArgs((NLTreeNode)e.Node);
                NodeSelectionChanging?.Invoke(this, a);
                e.Cancel = a.Cancel;
            };
            _tree.AfterSelect += (s, e) => { if (!_moving) NodeSelectionChanged?.Invoke(this, new NLTreeViewEventArgs((NLTreeNode)e.Node)); };
            _tree.MouseDown += TreeMouseDown;
            _tree.MouseMove += TreeMouseMove;
            _tree.MouseUp += TreeMouseUp;
            _tree.MouseEnter += (s, e) => OnMouseEnter(e);
            _tree.KeyDown += (s, e) =>
            {
                if (e.KeyCode == Keys.F2 && _tree.SelectedNode != null)
                    BeginEdit((NLTreeNode)_tree.SelectedNode);
            };
            _tree.DragEnter += (s, e) => { TreeDragOver(s, e); OnDragEnter(e); };
            _tree.DragOver += TreeDragOver;
            _tree.DragDrop += TreeDragDrop;
        }

        #region Look

        public Office2007Schemes Office2007Scheme
        {
            get => ContainerStyle.Office2007Scheme;
            set => ContainerStyle.Office2007Scheme = HeaderStyle.Office2007Scheme = FooterStyle.Office2007Scheme = value;
        }

        public NLTreeViewNodeStyle NodeStyle { get; } = new NLTreeViewNodeStyle();
        public DashStyle LineDashStyle { get; set; }
        public NLTreeViewNodeHighlightTypes NodeHighlightType { get; set; }

        public override bool AllowDrop
        {
            get => base.AllowDrop;
            set => base.AllowDrop = _tree.AllowDrop = value;
        }

        /// <summary>Lets the user rename a node in place (click the selected node, or F2); NodeEdited follows.</summary>
        public bool AllowEdit { get; set; }

        protected override void OnContextMenuStripChanged(EventArgs e)
        {
            _tree.ContextMenuStrip = ContextMenuStrip;
            base.OnContextMenuStripChanged(e);
        }

        /// <summary>The tree fills the container, between the header and the footer.</summary>
        protected override void OnLayout(LayoutEventArgs e)
        {
            int top = HeaderStyle.Visible ? HeaderStyle.Height : 0;
            int bottom = FooterStyle.Visible ? FooterStyle.Height : 0;
            _tree.SetBounds(1, top + 1, Math.Max(0, Width - 2), Math.Max(0, Height - top - bottom - 2));
            base.OnLayout(e);
        }

        public override void DoRefresh()
        {
            PerformLayout();
            base.DoRefresh();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                _shown.Dispose();
                _checkImages?.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #region Nodes

        public NLTreeNodeCollection Nodes => new NLTreeNodeCollection(_tree.Nodes, null, this);

        public NLTreeNode SelectedNode
        {
            get => _tree.SelectedNode as NLTreeNode;
            set => _tree.SelectedNode = value;
        }

        /// <summary>The first node, at any depth, whose Key has the same text as key; Nothing if none.</summary>
        public NLTreeNode FindNodeByKey(object key) => Nodes.All().Find(n => Convert.ToString(n.Key) == Convert.ToString(key));

        public void BeginUpdate() => _tree.BeginUpdate();
        public void EndUpdate() => _tree.EndUpdate();
        public void ExpandAll() => _tree.ExpandAll();
        public void CollapseAll() => _tree.CollapseAll();

        internal void OnNodeAdding(NLTreeViewCancelEventArgs e) => NodeAdding?.Invoke(this, e);
        internal void OnNodeAdded(NLTreeViewEventArgs e) => NodeAdded?.Invoke(this, e);

        #endregion

        #region Data binding

        public string KeyMember { get; set; }
        public string ParentKeyMember { get; set; }
        public string TextMember { get; set; }
        public string CheckStateMember { get; set; }
        public string ImageIndexMember { get; set; }
        public string SignImageIndexMember { get; set; }
        /// <summary>The parent key of the top-level rows.</summary>
        public int RootNodeKey { get; set; }

        /// <summary>
        /// A DataTable or DataView: setting it rebuilds the tree from its rows, each row under the row whose key
        /// is its parent key. A node's subtree is built before the node is added, so NodeAdding sees it whole.
        /// Members naming no column are left out. A rename left open is cancelled, as its node goes.
        /// </summary>
        public object DataSource
        {
            get => _dataSource;
            set
            {
                _dataSource = value;
                EndEdit(true);
                _tree.Nodes.Clear();
                DataView view = value as DataView ?? (value as DataTable)?.DefaultView;
                if (view == null)
                    return;
                Dictionary<string, List<DataRowView>> rows = new Dictionary<string, List<DataRowView>>();
                foreach (DataRowView row in view)
                {
                    string parent = Convert.ToString(Field(row, ParentKeyMember));
                    if (!rows.ContainsKey(parent))
                        rows[parent] = new List<DataRowView>();
                    rows[parent].Add(row);
                }
                foreach (NLTreeNode node in MakeNodes(rows, RootNodeKey.ToString()))
                    Nodes.Add(node);
            }
        }

        List<NLTreeNode> MakeNodes(Dictionary<string, List<DataRowView>> rows, string parentKey)
        {
            List<NLTreeNode> nodes = new List<NLTreeNode>();
            // Each parent's rows are taken once, so a row that is its own ancestor cannot loop.
            if (!rows.TryGetValue(parentKey, out List<DataRowView> children) || !rows.Remove(parentKey))
                return nodes;
            foreach (DataRowView row in children)
            {
                object check = Field(row, CheckStateMember);
                NLTreeNode node = new NLTreeNode
                {
                    Key = Field(row, KeyMember),
                    Text = Convert.ToString(Field(row, TextMember)),
                    DataItem = row,
                    ImageIndex = Number(row, ImageIndexMember),
                    SignImageIndex = Number(row, SignImageIndexMember),
                    Checked = !(check is DBNull) && Convert.ToBoolean(check)
                };
                foreach (NLTreeNode child in MakeNodes(rows, Convert.ToString(node.Key)))
                    node.Nodes.Add(child);
                nodes.Add(node);
            }
            return nodes;
        }

        static object Field(DataRowView row, string member) =>
            !string.IsNullOrEmpty(member) && row.DataView.Table.Columns.Contains(member) ? row[member] : DBNull.Value;

        static int Number(DataRowView row, string member)
        {
            object value = Field(row, member);
            return value is DBNull ? -1 : Convert.ToInt32(value);
        }

        #endregion

        #region Images and checks

        public ImageList ImageList
        {
            get => _imageList;
            set { _imageList = value; ResetShownImages(); }
        }

        public ImageList SignImageList
        {
            get => _signImageList;
            set { _signImageList = value; ResetShownImages(); }
        }

        public bool ShowSignImages
        {
            get => _showSignImages;
            set { _showSignImages = value; UpdateLooks(); }
        }

        /// <summary>Shows a check box or radio button on each node whose ShowCheck is on; clicking it checks the node.</summary>
        public bool ShowChecks
        {
            get => _showChecks;
            set
            {
                _showChecks = value;
                _tree.StateImageList = value ? _checkImages ?? (_checkImages = MakeCheckImages()) : null;
                UpdateLooks();
            }
        }

        void ResetShownImages()
        {
            _shownIndex.Clear();
            _shown.Images.Clear();
            _shown.ImageSize = _imageList?.ImageSize ?? new Size(16, 16);
            _shown.Images.Add(new Bitmap(_shown.ImageSize.Width, _shown.ImageSize.Height));
            UpdateLooks();
        }

        void UpdateLooks()
        {
            foreach (NLTreeNode node in Nodes.All())
                UpdateLook(node);
        }

        internal void UpdateLook(NLTreeNode node, bool withSubtree = false)
        {
            object image = node.Image ?? (HasImage(_imageList, node.ImageIndex) ? (object)node.ImageIndex : null);
            int sign = _showSignImages && node.ShowSignImage && HasImage(_signImageList, node.SignImageIndex) ? node.SignImageIndex : -1;
            Tuple<object, int> key = Tuple.Create(image, sign);
            int index = 0;
            if ((image != null || sign >= 0) && !_shownIndex.TryGetValue(key, out index))
            {
                Bitmap shown = new Bitmap(_shown.ImageSize.Width, _shown.ImageSize.Height);
                using (Graphics g = Graphics.FromImage(shown))
                {
                    if (image != null)
                        g.DrawImage(node.Image ?? _imageList.Images[node.ImageIndex], 0, 0, shown.Width, shown.Height);
                    if (sign >= 0)
                        g.DrawImage(_signImageList.Images[sign], shown.Width / 2, shown.Height / 2, shown.Width / 2, shown.Height / 2);
                }
                _shown.Images.Add(shown);
                index = _shownIndex[key] = _shown.Images.Count - 1;
            }
            if (index > 0)
                _tree.ImageList = _shown;
            ((TreeNode)node).ImageIndex = node.SelectedImageIndex = index;
            node.StateImageIndex = _showChecks && node.ShowCheck ? (node.CheckType == NLTreeNodeCheckTypes.RadioButton ? 2 : 0) + (node.Checked ? 1 : 0) : -1;
            if (withSubtree)
                foreach (NLTreeNode child in node.Nodes)
                    UpdateLook(child, true);
        }

        static bool HasImage(ImageList list, int index) => list != null && index >= 0 && index < list.Images.Count;

        /// <summary>Check box and radio button, each unchecked then checked.</summary>
        static ImageList MakeCheckImages()
        {
            ImageList list = new ImageList();
            for (int i = 0; i < 4; i++)
            {
                Bitmap glyph = new Bitmap(16, 16);
                using (Graphics g = Graphics.FromImage(glyph))
                {
                    ButtonState state = ButtonState.Flat | (i % 2 == 1 ? ButtonState.Checked : ButtonState.Normal);
                    if (i < 2)
                        ControlPaint.DrawCheckBox(g, 2, 2, 13, 13, state);
                    else
                        ControlPaint.DrawRadioButton(g, 2, 2, 13, 13, state);
                }
                list.Images.Add(glyph);
            }
            return list;
        }

        #endregion

        #region Mouse, rename, drag and drop

        /// <summary>
        /// A press focuses the tree (Mono moves the focus on a press only within a window that holds it), and on a node
        /// selects it first (so NodeSelectionChanged comes before NodeClick) and toggles its check.
        /// The tree's own label editing stays off, as WinForms under Mono would begin the edit at the press.
        /// </summary>
        void TreeMouseDown(object sender, MouseEventArgs e)
        {
            _tree.Focus();
            TreeViewHitTestInfo hit = _tree.HitTest(e.Location);
            NLTreeNode node = hit.Node as NLTreeNode;
            _pressed = null;
            if (node == null || (hit.Location & (TreeViewHitTestLocations.Image | TreeViewHitTestLocations.Label | TreeViewHitTestLocations.StateImage)) == 0)
                return;
            if (e.Button == MouseButtons.Left)
            {
                _pressed = node;
                _pressedAt = e.Location;
                _wasSelected = node == _tree.SelectedNode;
            }
            if (hit.Location == TreeViewHitTestLocations.StateImage)
            {
                if (node.CheckType == NLTreeNodeCheckTypes.RadioButton)
                    foreach (NLTreeNode other in node.ParentNode?.Nodes ?? Nodes)
                        if (other != node && other.CheckType == NLTreeNodeCheckTypes.RadioButton)
                            other.Checked = false;
                node.Checked = node.CheckType == NLTreeNodeCheckTypes.RadioButton || !node.Checked;
            }
            _tree.SelectedNode = node;
            NodeClick?.Invoke(this, new NLTreeViewMouseEventArgs(node, e));
        }

        /// <summary>Moving the pressed node by more than the drag size drags it, whatever lies under the mouse then.</summary>
        void TreeMouseMove(object sender, MouseEventArgs e)
        {
            Size drag = SystemInformation.DragSize;
            if (_pressed == null || e.Button != MouseButtons.Left || (Math.Abs(e.X - _pressedAt.X) <= drag.Width / 2 && Math.Abs(e.Y - _pressedAt.Y) <= drag.Height / 2))
                return;
            NLTreeNode node = _pressed;
            _pressed = null;
            _tree.DoDragDrop(node, DragDropEffects.Move);
        }

        /// <summary>A click (no drag) on the node that was already selected renames it.</summary>
        void TreeMouseUp(object sender, MouseEventArgs e)
        {
            if (_pressed != null && _wasSelected && _tree.GetNodeAt(e.Location) == _pressed)
                BeginEdit(_pressed);
            _pressed = null;
        }

        void BeginEdit(NLTreeNode node)
        {
            if (!AllowEdit)
                return;
            if (_editBox == null)
            {
                _editBox = new TextBox { BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle, Visible = false };
                _editBox.KeyDown += (s, e) =>
                {
                    if (e.KeyCode != Keys.Enter && e.KeyCode != Keys.Escape)
                        return;
                    e.SuppressKeyPress = true;
                    EndEdit(e.KeyCode == Keys.Escape);
                    _tree.Focus();
                };
                _editBox.LostFocus += (s, e) => EndEdit(false);
                _tree.Controls.Add(_editBox);
            }
            node.EnsureVisible();
            Rectangle r = node.Bounds;
            _editBox.SetBounds(r.X, r.Y, Math.Max(r.Width + 24, 80), _editBox.PreferredHeight);
            _editBox.Text = node.Text;
            _editing = node;
            _editBox.Visible = true;
            _editBox.Focus();
            _editBox.SelectAll();
        }

        /// <summary>The node takes the new text before NodeEdited is raised; an edit left with Esc raises nothing.</summary>
        void EndEdit(bool cancel)
        {
            NLTreeNode node = _editing;
            if (node == null)
                return;
            _editing = null;
            _editBox.Visible = false;
            if (cancel)
                return;
            node.Text = _editBox.Text;
            NodeEdited?.Invoke(this, new NLTreeViewEventArgs(node));
        }

        NLTreeNode NodeAt(DragEventArgs e) => _tree.GetNodeAt(_tree.PointToClient(new Point(e.X, e.Y))) as NLTreeNode;

        /// <summary>The node of this tree that is being dragged, if the drag carries one.</summary>
        NLTreeNode DraggedNode(DragEventArgs e) =>
            e.Data.GetDataPresent(typeof(NLTreeNode)) && e.Data.GetData(typeof(NLTreeNode)) is NLTreeNode node && node.TreeView == _tree ? node : null;

        static bool IsWithin(TreeNode node, TreeNode ancestor)
        {
            for (; node != null; node = node.Parent)
                if (node == ancestor)
                    return true;
            return false;
        }

        /// <summary>
        /// A node of this tree drags as Move (None over itself or its subtree); anything else (files, grid rows)
        /// as Copy. DragFeedback may change the effect.
        /// </summary>
        void TreeDragOver(object sender, DragEventArgs e)
        {
            NLTreeNode target = NodeAt(e), dragged = DraggedNode(e);
            e.Effect = dragged == null ? e.AllowedEffect & DragDropEffects.Copy
                : IsWithin(target, dragged) ? DragDropEffects.None : e.AllowedEffect & DragDropEffects.Move;
            NLTreeViewDragEventArgs a = new NLTreeViewDragEventArgs(target, e);
            DragFeedback?.Invoke(this, a);
            e.Effect = a.Effect;
        }

        /// <summary>
        /// Raises Dropping; unless cancelled, a dragged node moves under the target (or to the top level). The move
        /// keeps the dragged node selected and raises no selection events, so the drop target stays what Dropping saw.
        /// </summary>
        void TreeDragDrop(object sender, DragEventArgs e)
        {
            NLTreeNode target = NodeAt(e), dragged = DraggedNode(e);
            NLTreeViewCancelDragEventArgs a = new NLTreeViewCancelDragEventArgs(target, e);
            Dropping?.Invoke(this, a);
            if (a.Cancel || dragged == null || IsWithin(target, dragged))
                return;
            _moving = true;
            dragged.Remove();
            (target == null ? _tree.Nodes : ((TreeNode)target).Nodes).Add(dragged);
            _tree.SelectedNode = dragged;
            _moving = false;
        }

        #endregion
    }
}
