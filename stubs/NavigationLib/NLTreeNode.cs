// Stands in for the NavigationLib controls library (namespace Draterio.Windows.Forms.v1.NavigationLib), which no
// registry serves: the tree node and its node collection, built on WinForms' TreeNode.
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.NavigationLib
{
    public class NLTreeNode : TreeNode
    {
        int _imageIndex = -1, _signImageIndex = -1;
        Image _image;
        bool _showSignImage = true, _showCheck = true, _checked;
        NLTreeNodeCheckTypes _checkType;

        /// <summary>The node's key (a data-bound node's KeyMember value).</summary>
        public object Key { get; set; }

        /// <summary>The DataRowView a data-bound node was made from.</summary>
        public object DataItem { get; set; }

        public NLTreeNode ParentNode => Parent as NLTreeNode;

        public new NLTreeNodeCollection Nodes => new NLTreeNodeCollection(base.Nodes, this);

        /// <summary>Index in the tree's ImageList; Image, when set, is shown instead.</summary>
        public new int ImageIndex { get => _imageIndex; set { _imageIndex = value; UpdateLook(); } }
        public Image Image { get => _image; set { _image = value; UpdateLook(); } }
        /// <summary>Index in the tree's SignImageList: a small sign drawn over the node's image.</summary>
        public int SignImageIndex { get => _signImageIndex; set { _signImageIndex = value; UpdateLook(); } }
        public bool ShowSignImage { get => _showSignImage; set { _showSignImage = value; UpdateLook(); } }

        /// <summary>Whether this node shows its check when the tree's ShowChecks is on.</summary>
        public bool ShowCheck { get => _showCheck; set { _showCheck = value; UpdateLook(); } }
        public new bool Checked { get => _checked; set { _checked = value; UpdateLook(); } }
        public NLTreeNodeCheckTypes CheckType { get => _checkType; set { _checkType = value; UpdateLook(); } }
        public NLNodeCheckStyle CheckStyle { get; } = new NLNodeCheckStyle();

        public void CollapseAll() => Collapse(false);

        internal NLTreeView Owner => TreeView?.Parent as NLTreeView;

        void UpdateLook() => Owner?.UpdateLook(this);
    }

    /// <summary>The nodes of a tree or of a node. Adding raises the tree's NodeAdding (which may cancel) and NodeAdded.</summary>
    public class NLTreeNodeCollection : IEnumerable
    {
        readonly TreeNodeCollection _items;
        readonly NLTreeNode _parent;
        readonly NLTreeView _tree;

        internal NLTreeNodeCollection(TreeNodeCollection items, NLTreeNode parent, NLTreeView tree = null)
        {
            _items = items;
            _parent = parent;
            _tree = tree;
        }

        NLTreeView Tree => _tree ?? _parent.Owner;

        public int Count => _items.Count;

        public NLTreeNode this[int index] => (NLTreeNode)_items[index];

        public void Add(NLTreeNode node)
        {
            NLTreeView tree = Tree;
            if (tree != null)
            {
                NLTreeViewCancelEventArgs e = new NLTreeViewCancelEventArgs(node);
                tree.OnNodeAdding(e);
                if (e.Cancel)
                    return;
            }
            _items.Add(node);
            if (tree != null)
            {
                tree.UpdateLook(node, true);
                tree.OnNodeAdded(new NLTreeViewEventArgs(node));
            }
        }

        public void Remove(NLTreeNode node) => _items.Remove(node);

        public void Clear() => _items.Clear();

        /// <summary>The number of nodes in this collection and below it.</summary>
        public int RecursiveCount => All().Count;

        /// <summary>The keys of the nodes in this collection and below it, parents before their children.</summary>
        public object[] RecursiveKeys => All().ConvertAll(n => n.Key).ToArray();

        internal List<NLTreeNode> All()
        {
            List<NLTreeNode> all = new List<NLTreeNode>();
            foreach (NLTreeNode node in _items)
            {
                all.Add(node);
                all.AddRange(node.Nodes.All());
            }
            return all;
        }

        public IEnumerator GetEnumerator() => _items.GetEnumerator();
    }
}
