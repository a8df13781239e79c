using System;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using SYSALIN.Controls.Grid.ScrollBar;

namespace SYSALIN.Controls.Grid.Container
{
    /// <summary>
    /// Children of a StackPanel: its StackPanelItems and its own two scroll bars, nothing else.
    /// </summary>
    public class StackPanelItemCollection : Control.ControlCollection
    {
        public StackPanelItemCollection(Control owner) : base(owner)
        {
        }

        public override void Add(Control value)
        {
            if (!(value is StackPanelItem || value is HScrollBarEx || value is VScrollBarEx))
                throw new ArgumentException("A StackPanel holds StackPanelItem controls only.");
            base.Add(value);
        }
    }

    /// <summary>
    /// Designer of StackPanelItem: a parent designer, so controls can be dropped into the item.
    /// </summary>
    public class StackPanelItemDesigner : ParentControlDesigner
    {
    }
}
