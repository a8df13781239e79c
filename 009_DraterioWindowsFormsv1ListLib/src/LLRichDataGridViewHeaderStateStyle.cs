using System;
using System.ComponentModel;
using System.Drawing;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Represents the class that holds the Style of a Header State.</summary>
    [Serializable()]
    [TypeConverter(typeof(LLRichDataGridViewHeaderStateStyleConverter))]
    public class LLRichDataGridViewHeaderStateStyle : IRefreshable, IDefault, ICloneable
    {
        #region Members
        /// <summary>
        /// Holds BackgroundPaintType of the HeaderState.</summary>
        protected PaintTypes PBackgroundPaintType = PaintTypes.Empty;
        /// <summary>
        /// Holds the Parent Control of this class.</summary>
        internal IRefreshable Parent;
        /// <summary>
        /// Holds BackgroundGradientStartColor of the HeaderState.</summary>
        protected Color PBackgroundGradientStartColor = Color.Empty;
        /// <summary>
        /// Holds BackgroundGradientEndColor of the HeaderState.</summary>
        protected Color PBackgroundGradientEndColor = Color.Empty;
        /// <summary>
        /// Holds BackgroundSolidColor of the HeaderState.</summary>
        protected Color PBackgroundSolidColor = Color.Empty;
        /// <summary>
        /// Holds BackgroundGradientBlend of the HeaderState.</summary>
        protected GradientBlendCollection PBackgroundGradientBlend = new GradientBlendCollection();
        /// <summary>
        /// Holds BackgroundGradientAngle of the HeaderState.</summary>
        protected float PBackgroundGradientAngle = -1;
        /// <summary>
        /// Holds BorderColor of the HeaderState.</summary>
        protected Color PBorderColor = Color.Empty;
        #endregion Members
        #region Constructors
        /// <summary>
        /// Initialize a new instance of LLRichDataGridViewHeaderStateStyle.</summary>
        public LLRichDataGridViewHeaderStateStyle()
        {
        }
        #endregion Constructors
        #region IRefreshable
        /// <summary>
        /// Invalidates the Associated Control so that it can be redrawn.</summary>
        public void DoRefresh()
        {
            // Parent stays null unless the owner sets it, and then changes do not cause a repaint.
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }
        /// <summary>
        /// Invalidates the Associated Control so that it can be redrawn.</summary>
        /// <param name="RefreshRactangle">Rectangle that will be refreshed.</param>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }
        #endregion IRefreshable
        #region IDefault
        /// <summary>
        /// Gets value whether values has been changed relative to default.</summary>
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // Every field defaults to a "not set" marker: Color.Empty, an empty blend, angle
                // -1 and PaintTypes.Empty. UpdatePaintStyle treats these markers as "keep the base
                // value".
                return PBackgroundGradientStartColor == Color.Empty && PBackgroundGradientEndColor == Color.Empty && 
                    PBackgroundSolidColor == Color.Empty && PBackgroundGradientBlend.Count == 0 && 
                    PBackgroundGradientAngle == -1 && PBackgroundPaintType == PaintTypes.Empty && PBorderColor == Color.Empty;
            }
        }
        #endregion IDefault
        #region Properties
        /// <summary>
        /// Represents the Start color of Gradient drawing.</summary>
        [Description("Indicates the Start color of Gradient drawing.")]
        public Color BackgroundGradientStartColor
        {
            get
            {
                return PBackgroundGradientStartColor;
            }
            set
            {
                PBackgroundGradientStartColor = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Check whether BackgroundGradientStartColor property should be serialized or not.</summary>
        public bool ShouldSerializeBackgroundGradientStartColor()
        {
            return !PBackgroundGradientStartColor.Equals(Color.Empty);
        }
        /// <summary>
        /// Reset the BackgroundGradientStartColor to its default value.</summary>
        public void ResetBackgroundGradientStartColor()
        {
            BackgroundGradientStartColor = Color.Empty;
        }
        /// <summary>
        /// Represents the End color of Gradient drawing.</summary>
        [Description("Indicates the End color of Gradient drawing.")]
        public Color BackgroundGradientEndColor
        {
            get
            {
                return PBackgroundGradientEndColor;
            }
            set
            {
                PBackgroundGradientEndColor = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Check whether BackgroundGradientEndColor property should be serialized or not.</summary>
        public bool ShouldSerializeBackgroundGradientEndColor()
        {
            return !PBackgroundGradientEndColor.Equals(Color.Empty);
        }
        /// <summary>
        /// Reset the BackgroundGradientEndColor to its default value.</summary>
        public void ResetBackgroundGradientEndColor()
        {
            BackgroundGradientEndColor = Color.Empty;
        }
        /// <summary>
        /// Represents the Solid color of drawing.</summary>
        [Description("Indicates the Solid color of drawing.")]
        public Color BackgroundSolidColor
        {
            get
            {
                return PBackgroundSolidColor;
            }
            set
            {
                PBackgroundSolidColor = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Check whether BackgroundSolidColor property should be serialized or not.</summary>
        public bool ShouldSerializeBackgroundSolidColor()
        {
            return !PBackgroundSolidColor.Equals(Color.Empty);
        }
        /// <summary>
        /// Reset the BackgroundSolidColor to its default value.</summary>
        public void ResetBackgroundSolidColor()
        {
            BackgroundSolidColor = Color.Empty;
        }
        /// <summary>
        /// Represents the Blend Factor and Positions for Gradient drawing.</summary>
        [Description("Indicates the Blend Factor and Positions for Gradient drawing.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public GradientBlendCollection BackgroundGradientBlend
        {
            get
            {
                return PBackgroundGradientBlend;
            }
            set
            {
                PBackgroundGradientBlend = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Check whether BackgroundGradientBlend property should be serialized or not.</summary>
        public bool ShouldSerializeBackgroundGradientBlend()
        {
            // A blend with no entries counts as not set.
            return !(PBackgroundGradientBlend.Count == 0);
        }
        /// <summary>
        /// Reset the BackgroundGradientBlend to its default value.</summary>
        public void ResetBackgroundGradientBlend()
        {
            // Assigns a new collection instead of clearing the current one, so any clone still
            // holding the old one is not affected.
            BackgroundGradientBlend = new GradientBlendCollection();
        }
        /// <summary>
        /// Represents the Angle for the Gradient drawing.</summary>
        [Description("Indicates the Angle for the Gradient drawing.")]
        [DefaultValue((float)-1), Editor(typeof(GradientAngleUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
        public float BackgroundGradientAngle
        {
            get
            {
                return PBackgroundGradientAngle;
            }
            set
            {
                PBackgroundGradientAngle = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Represents the type of painting whether it should be LinearGradient or Solid.</summary>
        [Description("Indicates the type of painting whether it should be LinearGradient or Solid.")]
        [DefaultValue(typeof(PaintTypes), "Empty")]
        public PaintTypes BackgroundPaintType
        {
            get
            {
                return PBackgroundPaintType;
            }
            set
            {
                PBackgroundPaintType = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Represents the BorderColor of drawing.</summary>
        [Description("Indicates the BorderColor of drawing.")]
        public Color BorderColor
        {
            get
            {
                return PBorderColor;
            }
            set
            {
                PBorderColor = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Check whether BorderColor property should be serialized or not.</summary>
        public bool ShouldSerializeBorderColor()
        {
            return !PBorderColor.Equals(Color.Empty);
        }
        /// <summary>
        /// Reset the BorderColor to its default value.</summary>
        public void ResetBorderColor()
        {
            BorderColor = Color.Empty;
        }
        #endregion Properties
        #region Implementations
        /// <summary>
        /// Overrides the current instance of Background based on this LLRichDataGridViewHeaderStateStyle.</summary>
        /// <param name="MyPaintStyle">Current instance of Background to be Overridden.</param>
        internal void UpdatePaintStyle(PaintStyle MyPaintStyle)
        {
            // Each value overrides the base PaintStyle only when it differs from its not-set
            // marker, so a state style changes only what it sets; for example a hover style with
            // only a SolidColor keeps the base gradient colours and angle.
            if (PBackgroundGradientStartColor != Color.Empty)
            {
                MyPaintStyle.GradientStartColor = this.PBackgroundGradientStartColor;
            }
            if (PBackgroundGradientEndColor != Color.Empty)
            {
                MyPaintStyle.GradientEndColor = this.PBackgroundGradientEndColor;
            }
            if (PBackgroundSolidColor != Color.Empty)
            {
                MyPaintStyle.SolidColor = this.PBackgroundSolidColor;
            }
            if (PBackgroundGradientBlend.Count > 0)
            {
                // A non-empty blend replaces the whole base blend instead of merging with it; the
                // entries are copied so the base never holds references to this style's blend
                // objects.
                MyPaintStyle.GradientBlend.Clear();
                foreach (GradientBlend NewGradientBlend in PBackgroundGradientBlend)
                {
                    GradientBlend MyGradientBlend = new GradientBlend();
                    MyGradientBlend.Factor = NewGradientBlend.Factor;
                    MyGradientBlend.Position = NewGradientBlend.Position;
                    MyPaintStyle.GradientBlend.Add(MyGradientBlend);
                }
            }
            if (PBackgroundGradientAngle != -1)
            {
                MyPaintStyle.GradientAngle = this.PBackgroundGradientAngle;
            }
            if (PBackgroundPaintType != PaintTypes.Empty)
            {
                MyPaintStyle.PaintType = this.PBackgroundPaintType;
            }
        }
        #endregion Implementations
        #region ICloneable Members
        /// <summary>
        /// Create a new copy of this LLRichDataGridViewHeaderStateStyle.</summary>
        public object Clone()
        {
            LLRichDataGridViewHeaderStateStyle NewDataGridViewHeaderStateStyle = new LLRichDataGridViewHeaderStateStyle();
            NewDataGridViewHeaderStateStyle.BackgroundGradientAngle = this.PBackgroundGradientAngle;
            // The blend entries are copied, so the copy and this style each hold their own
            // collection.
            foreach (GradientBlend MyGradientBlend in this.PBackgroundGradientBlend)
            {
                GradientBlend CloneGradientBlend = new GradientBlend();
                CloneGradientBlend.Factor = MyGradientBlend.Factor;
                CloneGradientBlend.Position = MyGradientBlend.Position;
                NewDataGridViewHeaderStateStyle.BackgroundGradientBlend.Add(CloneGradientBlend);
            }
            NewDataGridViewHeaderStateStyle.BackgroundGradientEndColor = this.PBackgroundGradientEndColor;
            NewDataGridViewHeaderStateStyle.BackgroundGradientStartColor = this.PBackgroundGradientStartColor;
            NewDataGridViewHeaderStateStyle.BackgroundPaintType = this.PBackgroundPaintType;
            NewDataGridViewHeaderStateStyle.BackgroundSolidColor = this.PBackgroundSolidColor;
            NewDataGridViewHeaderStateStyle.BorderColor = this.PBorderColor;
            return NewDataGridViewHeaderStateStyle;
        }
        #endregion ICloneable Members
    }
}
