/*
 * Groups three EditorButtonStateStyle objects, for hover, pressed and disabled. Each child's
 * Parent is kept pointing at this container, so the children's changes travel up through DoRefresh
 * to this object's own Parent. The constructor and every setter restore that link, and replacing a
 * style also triggers a refresh. IsDefault and the ShouldSerialize methods let the designer skip
 * any unchanged child. Dispose passes on to all three current children.
 */
using System;
using System.ComponentModel;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// The per-state looks of an EditorButtonBase (Hover, Pressed, Disabled); each child reports
    /// changes up through Parent.
    /// </summary>
    [TypeConverter(typeof(EditorButtonStateStylesConverter))]
    [Serializable()]
    public class EditorButtonStateStyles : IRefreshable, IDisposable, IDefault
    {
        private EditorButtonStateStyle PHoverStyle = new EditorButtonStateStyle();
        private EditorButtonStateStyle PPressedStyle = new EditorButtonStateStyle();
        private EditorButtonStateStyle PDisabledStyle = new EditorButtonStateStyle();
        /// <summary>
        /// Set by the owner. While it is null, refreshes coming up from the children stop here.
        /// </summary>
        internal IRefreshable Parent;

        /// <summary>
        /// Links the three initial children to this container. Without these links, edits made to
        /// them would never reach the owner.
        /// </summary>
        public EditorButtonStateStyles()
        {
            PHoverStyle.Parent = this;
            PPressedStyle.Parent = this;
            PDisabledStyle.Parent = this;
        }

        public void DoRefresh()
        {
            if (Parent != null) Parent.DoRefresh();
        }
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null) Parent.DoRefresh(RefreshRactangle);
        }

        public void Dispose()
        {
            PHoverStyle.Dispose();
            PPressedStyle.Dispose();
            PDisabledStyle.Dispose();
        }

        [Browsable(false)]
        public bool IsDefault
        {
            // True only when all three children are default, so one changed child is enough to
            // make the group count as changed.
            get { return PHoverStyle.IsDefault && PPressedStyle.IsDefault && PDisabledStyle.IsDefault; }
        }

        /// <summary>
        /// Content visibility makes the designer write the child's own properties instead of
        /// assigning a new object.
        /// </summary>
        [Description("Indicates the Style that will be applied when Hover."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public EditorButtonStateStyle HoverStyle
        {
            get { return PHoverStyle; }
            // Re-parents the assigned style so its later edits still refresh the owner, then
            // refreshes once for the swap itself.
            set { PHoverStyle = value; PHoverStyle.Parent = this; DoRefresh(); }
        }
        /// <summary>
        /// The same rule holds for all three children: only a non-default child is written to
        /// designer code.
        /// </summary>
        public bool ShouldSerializeHoverStyle() { return !PHoverStyle.IsDefault; }

        [Description("Indicates the Style that will be applied when Pressed."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public EditorButtonStateStyle PressedStyle
        {
            get { return PPressedStyle; }
            set { PPressedStyle = value; PPressedStyle.Parent = this; DoRefresh(); }
        }
        public bool ShouldSerializePressedStyle() { return !PPressedStyle.IsDefault; }

        [Description("Indicates the Style that will be applied when Disabled."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public EditorButtonStateStyle DisabledStyle
        {
            get { return PDisabledStyle; }
            set { PDisabledStyle = value; PDisabledStyle.Parent = this; DoRefresh(); }
        }
        public bool ShouldSerializeDisabledStyle() { return !PDisabledStyle.IsDefault; }
    }
}
