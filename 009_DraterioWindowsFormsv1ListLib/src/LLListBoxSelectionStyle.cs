/*
 * Describes how a selected list item is painted: a background paint style, a border style with
 * rounded edges, and colors for the item text and its description. Both nested styles get this
 * object as Parent. Each property setter here calls DoRefresh, which passes the request on to this
 * object's own Parent, if set, so the owning control repaints. ShouldSerialize and Reset methods
 * tell the designer which values differ from their defaults.
 */
using System;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms.Design;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;

namespace Draterio.Windows.Forms.v1.ListLib
{
    [Serializable]
    [TypeConverter(typeof(LLListBoxSelectionStyleConverter))]
    public class LLListBoxSelectionStyle : IRefreshable, IDisposable, IDefault, ICloneable
    {
        #region fields
        /// <summary>
        /// Owner that receives refresh requests, set from within this assembly. While it is null,
        /// changes here repaint nothing.
        /// </summary>
        internal IRefreshable Parent = null;
        protected PaintStyle PBackgroundStyle = new PaintStyle();
        protected BorderStyle PBorderStyle = new BorderStyle();
        protected System.Drawing.Color PItemForeColor = System.Drawing.SystemColors.ControlText;
        protected System.Drawing.Color PDescriptionColor = System.Drawing.SystemColors.ControlDark;
        #endregion

        public LLListBoxSelectionStyle()
        {
            PBackgroundStyle.Parent = this;
            PBorderStyle.Parent = this;
            // Parent is still null during construction, so any refresh this change requests stops
            // at this object. Whether radius 4 counts as default is decided by the border style's
            // own IsDefault.
            PBorderStyle.EdgeRadius = 4;
        }

        #region IRefreshable Members

        public void DoRefresh()
        {
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }

        public void DoRefresh(System.Drawing.Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }

        #endregion
        #region IDisposable Members

        public void Dispose()
        {
            // Only the two nested styles hold anything to dispose; the colors are plain values.
            PBackgroundStyle.Dispose();
            PBorderStyle.Dispose();
        }

        #endregion
        #region IDefault Members

        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // Color equality also compares names, so a custom color with the same ARGB as
                // ControlText or ControlDark does not count as default.
                return PBackgroundStyle.IsDefault && PBorderStyle.IsDefault &&
                       PItemForeColor == System.Drawing.SystemColors.ControlText &&
                       PDescriptionColor == System.Drawing.SystemColors.ControlDark;
            }
        }
        #endregion

        public object Clone()
        {
            LLListBoxSelectionStyle _Dup = new LLListBoxSelectionStyle();

            // Nested styles are cloned, not shared, and assigning them through the properties
            // makes the duplicate their Parent. The duplicate's own Parent stays null until its
            // owner sets it.
            _Dup.BackgroundStyle = (PaintStyle)PBackgroundStyle.Clone();
            _Dup.BorderStyle = (BorderStyle)PBorderStyle.Clone();
            _Dup.DescriptionColor = PDescriptionColor;
            _Dup.ItemForeColor = PItemForeColor;

            return _Dup;
        }

        #region BackgroundStyle
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the BackgroundStyle of the Selection.")]
        [Category("Appearance")]
        public PaintStyle BackgroundStyle
        {
            get
            {
                return PBackgroundStyle;
            }
            set
            {
                // The new style is re-parented to this object so its later changes reach the
                // owner, and the refresh then shows it at once.
                PBackgroundStyle = value;
                PBackgroundStyle.Parent = this;
                DoRefresh();
            }
        }
        public bool ShouldSerializeBackgroundStyle()
        {
            return (!PBackgroundStyle.IsDefault);
        }
        #endregion
        #region BorderStyle
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the BorderStyle of the Selection.")]
        [Category("Appearance")]
        public BorderStyle BorderStyle
        {
            get
            {
                return PBorderStyle;
            }
            set
            {
                PBorderStyle = value;
                PBorderStyle.Parent = this;
                DoRefresh();
            }
        }
        public bool ShouldSerializeBorderStyle()
        {
            return (!PBorderStyle.IsDefault);
        }
        #endregion
        #region ItemForeColor
        [Category("Appearance")]
        [Description("Indicates the ForeColor of the item.")]
        public System.Drawing.Color ItemForeColor
        {
            get
            {
                return PItemForeColor;
            }
            set
            {
                PItemForeColor = value;
                DoRefresh();
            }
        }
        public bool ShouldSerializeItemForeColor()
        {
            // Must use the same color as IsDefault and ResetItemForeColor, or the designer would
            // persist or reset inconsistently.
            return !PItemForeColor.Equals(System.Drawing.SystemColors.ControlText);
        }
        public void ResetItemForeColor()
        {
            ItemForeColor = System.Drawing.SystemColors.ControlText;
        }
        #endregion
        #region DescriptionColor
        [Category("Appearance")]
        [Description("Indicates the Color of the item description.")]
        public System.Drawing.Color DescriptionColor
        {
            get
            {
                return PDescriptionColor;
            }
            set
            {
                PDescriptionColor = value;
                DoRefresh();
            }
        }
        public bool ShouldSerializeDescriptionColor()
        {
            // Same rule for the description color: ControlDark here, in IsDefault and in
            // ResetDescriptionColor must stay in step.
            return !PDescriptionColor.Equals(System.Drawing.SystemColors.ControlDark);
        }
        public void ResetDescriptionColor()
        {
            DescriptionColor = System.Drawing.SystemColors.ControlDark;
        }
        #endregion
     }
}
