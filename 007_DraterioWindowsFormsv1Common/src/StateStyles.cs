/*
 * Holds the four state styles a control uses when hovered, pressed, disabled or focused, and
 * exposes them as one expandable, serializable value. Each StateStyle gets this object as its
 * Parent in the constructor and again whenever a setter replaces it. A change in any state style
 * therefore comes here, and DoRefresh passes it on to this object's own Parent when one is set.
 * IsDefault and the per-state ShouldSerialize methods let the designer write only the states that
 * differ from their defaults. Dispose passes down to all four.
 */
using System;
using System.ComponentModel;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.Common
{
    #region StateStyles
    [TypeConverter(typeof(StateStylesConverter))]
    [Serializable()]
    public class StateStyles : IRefreshable, IDisposable, IDefault
    {
        #region Properties
        /// <summary>
        /// Set by the owner; while it is null, refresh requests from the state styles go no
        /// further.
        /// </summary>
        internal IRefreshable Parent;
        private StateStyle PHoverStyle = new StateStyle();
        private StateStyle PPressedStyle = new StateStyle();
        private StateStyle PDisabledStyle = new StateStyle();
        private StateStyle PFocusStyle = new StateStyle();
        #endregion

        #region Constructor
        /// <summary>
        /// Without these assignments, edits to a state style made in the designer would not repaint
        /// the owning control.
        /// </summary>
        public StateStyles()
        {
            this.PHoverStyle.Parent = this;
            this.PPressedStyle.Parent = this;
            this.PDisabledStyle.Parent = this;
            this.PFocusStyle.Parent = this;
        }
        #endregion

        #region IRefreshable Members
        /// <summary>
        /// DoRefresh only forwards upward and does no drawing of its own.
        /// </summary>
        public void DoRefresh()
        {
            if (this.Parent != null)
                this.Parent.DoRefresh();
        }
        /// <summary>
        /// Forwards the area to redraw unchanged to the owner.
        /// </summary>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (this.Parent != null)
                this.Parent.DoRefresh(RefreshRactangle);
        }
        #endregion

        /// <summary>
        /// Disposes whichever StateStyle objects are current, including replacements assigned
        /// through the setters.
        /// </summary>
        public void Dispose()
        {
            this.PHoverStyle.Dispose();
            this.PPressedStyle.Dispose();
            this.PDisabledStyle.Dispose();
            this.PFocusStyle.Dispose();
        }

        #region IDefault Members
        [BrowsableAttribute(false)]
        public bool IsDefault
        {
            get
            {
                // All four states must be default for the group to count as default. A change in
                // only the focus style, for example, makes the whole group serializable.
                return this.PHoverStyle.IsDefault && 
                    this.PPressedStyle.IsDefault && 
                    this.PDisabledStyle.IsDefault &&
                    this.PFocusStyle.IsDefault;
            }
        }
        #endregion

        #region HoverStyle
        [Description("Indicates the Style that will be applied when Hover."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public StateStyle HoverStyle
        {
            get { return this.PHoverStyle; }
            // The value must not be null, because its Parent is set at once. Re-parenting lets
            // later edits to the new style reach the owner, and the refresh shows the swap right
            // away.
            set
            {
                this.PHoverStyle = value;
                this.PHoverStyle.Parent = this;
                this.DoRefresh();
            }
        }
        /// <summary>
        /// Found by the designer through the ShouldSerialize naming pattern. Returning false keeps
        /// an unchanged hover style out of the generated code.
        /// </summary>
        public bool ShouldSerializeHoverStyle()
        {
            return !this.PHoverStyle.IsDefault;
        }
        #endregion

        #region PressedStyle
        [Description("Indicates the Style that will be applied when Pressed."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public StateStyle PressedStyle
        {
            get { return this.PPressedStyle; }
            set
            {
                this.PPressedStyle = value;
                this.PPressedStyle.Parent = this;
                this.DoRefresh();
            }
        }
        public bool ShouldSerializePressedStyle()
        {
            return !this.PPressedStyle.IsDefault;
        }
        #endregion

        #region DisabledStyle
        [Description("Indicates the Style that will be applied when Disabled."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public StateStyle DisabledStyle
        {
            get { return this.PDisabledStyle; }
            set
            {
                this.PDisabledStyle = value;
                this.PDisabledStyle.Parent = this;
                this.DoRefresh();
            }
        }
        public bool ShouldSerializeDisabledStyle()
        {
            return !this.PDisabledStyle.IsDefault;
        }
        #endregion

        #region FocusStyle
        [Description("Indicates the Style that will be applied when Focus."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public StateStyle FocusStyle
        {
            get { return this.PFocusStyle; }
            set
            {
                this.PFocusStyle = value;
                this.PFocusStyle.Parent = this;
                this.DoRefresh();
            }
        }
        /// <summary>
        /// Each state decides for itself, so only the states that were changed appear in the
        /// generated code.
        /// </summary>
        public bool ShouldSerializeFocusStyle()
        {
            return !this.PFocusStyle.IsDefault;
        }
        #endregion
    }
    #endregion
}
