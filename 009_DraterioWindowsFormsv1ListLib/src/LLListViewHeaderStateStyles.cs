/*
 * Groups three header state styles (hover, pressed and disabled) under one object that a list view
 * can show as a single expandable designer property. Each child style is created with the object
 * and gets this instance as its Parent. Replacing a child through its setter re-links the new
 * child and requests a redraw. IsDefault and the ShouldSerialize methods let the designer skip the
 * whole group, or one child, while nothing differs from the defaults.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    [Serializable()]
    [TypeConverter(typeof(LLListViewHeaderStateStylesConverter))]
    public class LLListViewHeaderStateStyles : IRefreshable, IDefault
    {
        // Members
        internal IRefreshable Parent;
        private LLListViewHeaderStateStyle PHoverStyle = new LLListViewHeaderStateStyle();
        private LLListViewHeaderStateStyle PPressedStyle = new LLListViewHeaderStateStyle();
        private LLListViewHeaderStateStyle PDisabledStyle = new LLListViewHeaderStateStyle();
        // Contructors
        public LLListViewHeaderStateStyles()
        {
            // Field initializers run before this constructor body, so all three children already
            // exist when they are linked here.
            this.PHoverStyle.Parent = this;
            this.PPressedStyle.Parent = this;
            this.PDisabledStyle.Parent = this;
        }
        #region IRefreshable
        public void DoRefresh()
        {
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }
        #endregion IRefreshable
        #region IDefault
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // True only when all three children report default; one changed child makes the
                // whole group non-default.
                return (PHoverStyle.IsDefault && PPressedStyle.IsDefault && PDisabledStyle.IsDefault);
            }
        }
        #endregion IDefault
        // Properties
        #region Properties
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the Style that will be applied when Hover.")]
        public LLListViewHeaderStateStyle HoverStyle
        {
            get
            {
                return PHoverStyle;
            }
            set
            {
                // Assigning null throws on the next line when Parent is set, because the setter
                // does not check the value.
                PHoverStyle = value;
                // The new style is linked to this group. The replaced style keeps its own Parent
                // link, since nothing here clears it.
                PHoverStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// The designer finds this method by its name. Together with Content visibility, the hover
        /// style's properties are written only while that style differs from its defaults.
        /// </summary>
        public bool ShouldSerializeHoverStyle()
        {
            return !PHoverStyle.IsDefault;
        }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the Style that will be applied when Pressed.")]
        public LLListViewHeaderStateStyle PressedStyle
        {
            get
            {
                return PPressedStyle;
            }
            set
            {
                PPressedStyle = value;
                PPressedStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Check whether PressedStyle property should be serialized or not.</summary>
        public bool ShouldSerializePressedStyle()
        {
            return !PPressedStyle.IsDefault;
        }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the Style that will be applied when Disabled.")]
        public LLListViewHeaderStateStyle DisabledStyle
        {
            get
            {
                return PDisabledStyle;
            }
            set
            {
                PDisabledStyle = value;
                PDisabledStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Check whether DisabledStyle property should be serialized or not.</summary>
        public bool ShouldSerializeDisabledStyle()
        {
            return !PDisabledStyle.IsDefault;
        }
        #endregion Properties
    }
}
