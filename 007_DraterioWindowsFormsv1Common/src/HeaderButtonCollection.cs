/*
 * A typed list of HeaderButton objects that also passes refreshes from its buttons up to its own
 * Parent. The CollectionBase completion hooks attach each inserted or replaced button to this
 * collection. They request a repaint after every insert, removal, replacement and clear, so the
 * owner redraws whenever the button set changes.
 */
using System;
using System.Collections;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// The header or footer buttons of a KPanelControlBase (HeaderButtonStyle.Buttons). An added
    /// button gets this collection as its Parent, so its changes refresh the panel.
    /// </summary>
    [Serializable()]
    public class HeaderButtonCollection : CollectionBase, IRefreshable
    {
        /// <summary>
        /// Null until an owner sets it. Until then, refreshes from buttons and from list changes go
        /// nowhere.
        /// </summary>
        internal IRefreshable Parent = null;

        public void DoRefresh()
        {
            if (Parent != null)
                Parent.DoRefresh();
        }
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
                Parent.DoRefresh(RefreshRactangle);
        }

        public void Add(HeaderButton NewHeaderButton)
        {
            List.Add(NewHeaderButton);
        }
        public void Remove(HeaderButton AHeaderButton)
        {
            List.Remove(AHeaderButton);
        }
        public bool Contains(HeaderButton AHeaderButton)
        {
            return List.Contains(AHeaderButton);
        }
        public HeaderButton this[int index]
        {
            get { return (HeaderButton)List[index]; }
        }

        /// <summary>
        /// Runs after every insertion, whether through Add or through the IList interface, so every
        /// route into the list sets the button's Parent.
        /// </summary>
        protected override void OnInsertComplete(int index, object value)
        {
            ((HeaderButton)value).Parent = this;
            DoRefresh();
        }
        protected override void OnRemoveComplete(int index, object value) { DoRefresh(); }
        /// <summary>
        /// Only the incoming button is re-parented. Neither this hook nor OnRemoveComplete clears
        /// the Parent of a button that leaves the list.
        /// </summary>
        protected override void OnSetComplete(int index, object oldValue, object newValue)
        {
            ((HeaderButton)newValue).Parent = this;
            DoRefresh();
        }
        protected override void OnClearComplete() { DoRefresh(); }
    }
}
