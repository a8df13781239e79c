// Stands in for the NavigationLib controls library (namespace Draterio.Windows.Forms.v1.NavigationLib), which no
// registry serves: the event-args types, enums and node-look styles of its tree view, as the program uses them.
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.NavigationLib
{
    public class NLTreeViewEventArgs : System.EventArgs
    {
        public NLTreeViewEventArgs(NLTreeNode node) { Node = node; }
        public NLTreeNode Node { get; }
    }

    public class NLTreeViewCancelEventArgs : CancelEventArgs
    {
        public NLTreeViewCancelEventArgs(NLTreeNode node) { Node = node; }
        public NLTreeNode Node { get; }
    }

    public class NLTreeViewMouseEventArgs : MouseEventArgs
    {
        public NLTreeViewMouseEventArgs(NLTreeNode node, MouseEventArgs e) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { Node = node; }
        public NLTreeNode Node { get; }
    }

    /// <summary>Data, Effect (settable) and the node under the cursor (Nothing over empty space).</summary>
    public class NLTreeViewDragEventArgs : DragEventArgs
    {
        public NLTreeViewDragEventArgs(NLTreeNode node, DragEventArgs e) : base(e.Data, e.KeyState, e.X, e.Y, e.AllowedEffect, e.Effect) { Node = node; }
        public NLTreeNode Node { get; }
    }

    /// <summary>Raised before a drop; Cancel keeps the tree from moving a dragged node.</summary>
    public class NLTreeViewCancelDragEventArgs : NLTreeViewDragEventArgs
    {
        public NLTreeViewCancelDragEventArgs(NLTreeNode node, DragEventArgs e) : base(node, e) { }
        public bool Cancel { get; set; }
    }

    public enum NLTreeNodeCheckTypes { CheckBox, RadioButton }
    public enum TreeViewItemVisualStyles { SystemStyle }
    public enum PlusMinusSystemVisualStyles { ClassicStyle, ToolWindowStyle }
    public enum NLTreeViewNodeHighlightTypes { Highlight }
    /// <summary>HardSlide (1) slides the alert up into place; None shows it in place.</summary>
    public enum AlertAnimationTypes { None, HardSlide }

    /// <summary>A node part's border (check box, radio button, plus/minus, selection).</summary>
    public class NLNodePartStyle
    {
        public Common.BorderStyle BorderStyle { get; } = new Common.BorderStyle();
    }

    public class NLNodeSelectionStyle
    {
        public NLNodePartStyle SelectedStyle { get; } = new NLNodePartStyle();
    }

    /// <summary>The look of the nodes, as the form designer sets it.</summary>
    public class NLTreeViewNodeStyle
    {
        public NLNodePartStyle CheckBoxStyle { get; } = new NLNodePartStyle();
        public NLNodePartStyle PlusMinusStyle { get; } = new NLNodePartStyle();
        public NLNodePartStyle RadioButtonStyle { get; } = new NLNodePartStyle();
        public NLNodeSelectionStyle SelectionStyle { get; } = new NLNodeSelectionStyle();
        public PlusMinusSystemVisualStyles PlusMinusSystemVisualStyle { get; set; }
        public TreeViewItemVisualStyles ItemVisualStyle { get; set; }
        public Common.VerticalAlignment TextAlignment { get; set; }
    }

    /// <summary>The colours of one node's check box or radio button.</summary>
    public class NLNodeCheckStyle
    {
        public Color BorderSolidColor { get; set; }
        public Color ForeColor { get; set; }
    }
}
