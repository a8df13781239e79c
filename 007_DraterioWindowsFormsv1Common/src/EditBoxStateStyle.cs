/*
 * Holds optional overrides for one edit box state: back colour, fore colour, font, border colour
 * and border type. Each setter stores the value and calls DoRefresh, which forwards to Parent if
 * one is attached, so a change repaints the owner. Color.Empty, a null font and
 * BorderTypes.Inherit count as unset. IsDefault, the ShouldSerialize and Reset methods, and the
 * DefaultValue attributes all use these markers to keep untouched values out of designer code.
 * UpdateBorderStyle pushes only the set border values onto a BorderStyle.
 */
using System;
using System.ComponentModel;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// The edit box look for one state (EditBoxStateStyles: Hover, Disabled, Focus). Color.Empty,
    /// a null Font and BorderTypes.Inherit mean "no override": KCaptionControlBase keeps the
    /// EditBoxStyle values for those.
    /// </summary>
    [TypeConverter(typeof(EditBoxStateStyleConverter))]
    [Serializable()]
    public class EditBoxStateStyle : IRefreshable, IDisposable, IDefault
    {
        private Color PBackColor = Color.Empty;
        private Color PForeColor = Color.Empty;
        private Font PFont = null;
        private Color PBorderColor = Color.Empty;
        private BorderTypes PBorderType = BorderTypes.Inherit;
        /// <summary>
        /// Set by the owning object. While it is null, property changes are still stored but
        /// trigger no repaint.
        /// </summary>
        internal IRefreshable Parent;

        public void DoRefresh()
        {
            if (Parent != null) Parent.DoRefresh();
        }
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null) Parent.DoRefresh(RefreshRactangle);
        }

        /// <summary>
        /// Releases nothing; the font belongs to whoever set it.
        /// </summary>
        public void Dispose()
        {
        }

        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // True only when all five values sit at their unset markers. Setting any single
                // property makes the whole state style non-default.
                return PBackColor == Color.Empty && PForeColor == Color.Empty && PFont == null &&
                    PBorderColor == Color.Empty && PBorderType == BorderTypes.Inherit;
            }
        }

        [Description("Indicates the BackColor of the EditBox in this state.")]
        public Color BackColor { get { return PBackColor; } set { PBackColor = value; DoRefresh(); } }
        /// <summary>
        /// The designer writes BackColor only when it differs from Color.Empty. Reset goes through
        /// the setter, so clearing the value also refreshes the owner.
        /// </summary>
        public bool ShouldSerializeBackColor() { return PBackColor != Color.Empty; }
        public void ResetBackColor() { BackColor = Color.Empty; }

        [Description("Indicates the ForeColor of the EditBox in this state.")]
        public Color ForeColor { get { return PForeColor; } set { PForeColor = value; DoRefresh(); } }
        public bool ShouldSerializeForeColor() { return PForeColor != Color.Empty; }
        public void ResetForeColor() { ForeColor = Color.Empty; }

        /// <summary>
        /// Font and BorderType state their defaults through DefaultValue rather than
        /// ShouldSerialize and Reset methods. A null Font is left out of generated code.
        /// </summary>
        [Description("Indicates the Font of the EditBox in this state."), DefaultValue(null)]
        public Font Font { get { return PFont; } set { PFont = value; DoRefresh(); } }

        [Description("Indicates the Border Color of the EditBox in this state.")]
        public Color BorderColor { get { return PBorderColor; } set { PBorderColor = value; DoRefresh(); } }
        public bool ShouldSerializeBorderColor() { return PBorderColor != Color.Empty; }
        public void ResetBorderColor() { BorderColor = Color.Empty; }

        [Description("Indicates the Border Type of the EditBox in this state."), DefaultValue(BorderTypes.Inherit)]
        public BorderTypes BorderType { get { return PBorderType; } set { PBorderType = value; DoRefresh(); } }

        /// <summary>
        /// Copies the border values that are set onto the border being drawn.
        /// </summary>
        internal void UpdateBorderStyle(BorderStyle MyBorderStyle)
        {
            // Each value is copied only when set. For example, with BorderColor red and BorderType
            // left at Inherit, only SolidColor changes, and the BorderStyle keeps its own border
            // type.
            if (PBorderColor != Color.Empty)
                MyBorderStyle.SolidColor = PBorderColor;
            if (PBorderType != BorderTypes.Inherit)
                MyBorderStyle.BorderType = PBorderType;
        }
    }
}
