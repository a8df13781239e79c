/*
 * Limits an ItemPanel's child controls to Item instances, throwing ArgumentException for any other
 * control. Each add or remove is wrapped in SuspendLayout and ResumeLayout on the owning panel.
 */
namespace SYSALIN.Controls.NavigationBar
{
    using System;
    using System.ComponentModel;
    using System.Windows.Forms;

    [Designer(typeof(Item))]
    public class ItemControlCollection : Control.ControlCollection
    {
        private ItemPanel _itemPanel;

        public ItemControlCollection(ItemPanel owner) : base(owner)
        {
            this._itemPanel = owner;
        }

        /// <summary>
        /// The type check runs before layout is suspended, so a rejected value leaves the panel's
        /// layout state untouched.
        /// </summary>
        public override void Add(Control value)
        {
            if (!(value is Item))
            {
                throw new ArgumentException("Only instances of type Item are allowed!");
            }
            this._itemPanel.SuspendLayout();
            base.Add(value);
            this._itemPanel.ResumeLayout();
        }

        public override void Remove(Control value)
        {
            this._itemPanel.SuspendLayout();
            base.Remove(value);
            this._itemPanel.ResumeLayout();
        }
    }
}
