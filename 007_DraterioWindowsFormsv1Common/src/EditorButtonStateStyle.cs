/*
 * Holds one state's optional overrides for an editor button's background, foreground image, border
 * and text. Every field starts at a sentinel meaning "inherit": Color.Empty, null, -1, an empty
 * blend collection or an Inherit enum value. Each property setter stores the value and calls
 * DoRefresh, which forwards to Parent when one is set. The Update methods copy only the
 * non-sentinel values onto a style object passed in, so this state's overrides are layered over
 * whatever that object already holds. The ShouldSerialize/Reset method pairs let the designer
 * write and clear only values that differ from their sentinel.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Design;
using System.ComponentModel;

namespace Draterio.Windows.Forms.v1.Common
{
    [Serializable()]
    [TypeConverter(typeof(EditorButtonStateStyleConverter))]
    public class EditorButtonStateStyle : IRefreshable, IDisposable, IDefault
    {
        /// <summary>
        /// Set from outside this class; while it is null, property changes are stored but trigger
        /// no repaint.
        /// </summary>
        internal IRefreshable Parent;

        private PaintTypes PBackgroundPaintType = PaintTypes.Inherit;
        private Color PBackgroundGradientStartColor = Color.Empty;
        private Color PBackgroundGradientEndColor = Color.Empty;
        private Color PBackgroundSolidColor = Color.Empty;
        private GradientBlendCollection PBackgroundGradientBlend = new GradientBlendCollection();
        /// <summary>
        /// -1 is the "not set" marker for the angle, so an angle of exactly -1 can never be applied
        /// as an override.
        /// </summary>
        private float PBackgroundGradientAngle = -1;

        private Image PForegroundImage = null;

        private BorderTypes PBorderBorderType = BorderTypes.Inherit;
        Color PBorderBorderColor = Color.Empty;

        private Font PTextFont = null;
        private Color PTextForeColor = Color.Empty;
        private Color PTextBackColor = Color.Empty;

        /// <summary>
        /// All fields keep their sentinel initialisers, so a new instance reports IsDefault as
        /// true.
        /// </summary>
        public EditorButtonStateStyle()
        {
        }

        #region IRefreshable Members

        /// <summary>
        /// Passes the request up to the owner; this object draws nothing itself.
        /// </summary>
        public void DoRefresh()
        {
            if (Parent != null) Parent.DoRefresh();
        }

        /// <summary>
        /// Same forwarding as DoRefresh(), limited to the given rectangle.
        /// </summary>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null) Parent.DoRefresh(RefreshRactangle);
        }

        /// <summary>
        /// Releases nothing; the stored Image and Font are not disposed here.
        /// </summary>
        public void Dispose()
        {
        }

        #endregion

        /// <summary>
        /// True only when all twelve backing fields still hold their sentinels. Hidden from the
        /// property grid.
        /// </summary>
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                return ((PBackgroundGradientStartColor == Color.Empty) && (PBackgroundGradientEndColor == Color.Empty) && (PBackgroundSolidColor == Color.Empty) &&
                  (PBackgroundGradientBlend.Count == 0) &&
                  (PBackgroundGradientAngle == -1) && (PBackgroundPaintType == PaintTypes.Inherit) &&
                  (PForegroundImage == null) && (PBorderBorderColor == Color.Empty) && (PBorderBorderType == BorderTypes.Inherit) &&
                  (PTextFont == null) && (PTextForeColor == Color.Empty) && (PTextBackColor == Color.Empty)
                  );
            }
        }

        #region Background

        [Description("Indicates the Start color of Gradient drawing.")]
        public Color BackgroundGradientStartColor
        {
            get
            {
                return PBackgroundGradientStartColor;
            }
            // Refreshes on every assignment, even when the new value equals the old one.
            set
            {
                PBackgroundGradientStartColor = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Color properties here carry no DefaultValue attribute, so the designer uses this method
        /// to decide whether to write the value. It writes only non-empty colors.
        /// </summary>
        public bool ShouldSerializeBackgroundGradientStartColor()
        {
            return !(PBackgroundGradientStartColor.Equals(Color.Empty));
        }

        public void ResetBackgroundGradientStartColor()
        {
            // Goes through the property rather than the field, so the parent is refreshed on reset
            // too.
            this.BackgroundGradientStartColor = Color.Empty;
        }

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

        public bool ShouldSerializeBackgroundGradientEndColor()
        {
            return !(PBackgroundGradientEndColor.Equals(Color.Empty));
        }

        public void ResetBackgroundGradientEndColor()
        {
            this.BackgroundGradientEndColor = Color.Empty;
        }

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

        public bool ShouldSerializeBackgroundSolidColor()
        {
            return !(PBackgroundSolidColor.Equals(Color.Empty));
        }

        public void ResetBackgroundSolidColor()
        {
            this.BackgroundSolidColor = Color.Empty;
        }

        /// <summary>
        /// Content visibility makes the designer serialize the collection's items into the existing
        /// instance rather than assigning a new collection.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the Blend Factor and Positions for Gradient drawing.")]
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

        public bool ShouldSerializeBackgroundGradientBlend()
        {
            return !(PBackgroundGradientBlend.Count == 0);
        }

        public void ResetBackgroundGradientBlend()
        {
            // Assigns a fresh empty collection instead of clearing the current one. Any outside
            // reference to the old collection keeps its items.
            this.BackgroundGradientBlend = new GradientBlendCollection();
        }

        /// <summary>
        /// The DefaultValue of -1 matches the field's sentinel, so the designer omits the angle
        /// while it is unset.
        /// </summary>
        [Description("Indicates the Angle for the Gradient drawing.")]
        [DefaultValue((float)(-1))]
        [Editor(typeof(GradientAngleUITypeEditor), typeof(UITypeEditor))]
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
        /// With Inherit, UpdatePaintStyle leaves the target's paint type untouched.
        /// </summary>
        [Description("Indicates the type of painting whether it should be LinearGradient or Solid.")]
        [DefaultValue(PaintTypes.Inherit)]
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

        #endregion

        #region Foreground

        /// <summary>
        /// DefaultValue(null) makes the designer omit the property and offer reset only while an
        /// image is assigned.
        /// </summary>
        [Description("Indicates the ForegroundImage to be used to draw.")]
        [DefaultValue(null)]
        public Image ForegroundImage
        {
            get
            {
                return PForegroundImage;
            }
            set
            {
                PForegroundImage = value;
                DoRefresh();
            }
        }

        #endregion

        #region Border

        [Description("Indicates the Color of the Border to be drawn.")]
        public Color BorderBorderColor
        {
            get
            {
                return PBorderBorderColor;
            }
            set
            {
                PBorderBorderColor = value;
                DoRefresh();
            }
        }

        public bool ShouldSerializeBorderBorderColor()
        {
            return !(PBorderBorderColor.Equals(Color.Empty));
        }

        public void ResetBorderBorderColor()
        {
            this.BorderBorderColor = Color.Empty;
        }

        /// <summary>
        /// Inherit leaves the target border's type unchanged in UpdateBorderStyle.
        /// </summary>
        [Description("Indicates the BorderType of the Border to be drawn.")]
        [DefaultValue(BorderTypes.Inherit)]
        public BorderTypes BorderBorderType
        {
            get
            {
                return PBorderBorderType;
            }
            set
            {
                PBorderBorderType = value;
                DoRefresh();
            }
        }

        #endregion

        #region Text

        /// <summary>
        /// A null font means inherit; UpdateTextStyle copies a clone only when a font is set.
        /// </summary>
        [Description("Indicates the Font of the text to be drawn.")]
        [DefaultValue(null)]
        public Font TextFont
        {
            get
            {
                return PTextFont;
            }
            set
            {
                PTextFont = value;
                DoRefresh();
            }
        }

        [Description("Indicates the Color of the text to be drawn.")]
        public Color TextForeColor
        {
            get
            {
                return PTextForeColor;
            }
            set
            {
                PTextForeColor = value;
                DoRefresh();
            }
        }

        public bool ShouldSerializeTextForeColor()
        {
            return !(PTextForeColor.Equals(Color.Empty));
        }

        public void ResetTextForeColor()
        {
            this.TextForeColor = Color.Empty;
        }

        [Description("Indicates the Color which is used for Drop and Block shadow part of the text to be drawn.")]
        public Color TextBackColor
        {
            get
            {
                return PTextBackColor;
            }
            set
            {
                PTextBackColor = value;
                DoRefresh();
            }
        }

        public bool ShouldSerializeTextBackColor()
        {
            return !(PTextBackColor.Equals(Color.Empty));
        }

        public void ResetTextBackColor()
        {
            this.TextBackColor = Color.Empty;
        }

        #endregion

        /// <summary>
        /// Overwrites a target property only when the matching field is set. For example, if only
        /// BackgroundSolidColor is red, the target keeps its gradient colors, blend, angle and
        /// paint type, and only SolidColor becomes red.
        /// </summary>
        internal void UpdatePaintStyle(PaintStyle MyPaintStyle)
        {
            if (PBackgroundGradientStartColor != Color.Empty)
                MyPaintStyle.GradientStartColor = PBackgroundGradientStartColor;

            if (PBackgroundGradientEndColor != Color.Empty)
                MyPaintStyle.GradientEndColor = PBackgroundGradientEndColor;

            if (PBackgroundSolidColor != Color.Empty)
                MyPaintStyle.SolidColor = PBackgroundSolidColor;

            // A non-empty blend replaces the target's blend entirely rather than merging entries.
            // Each entry is copied into a new GradientBlend, so the target does not share entries
            // with this collection.
            if (PBackgroundGradientBlend.Count > 0)
            {
                MyPaintStyle.GradientBlend.Clear();
                GradientBlend MyGradientBlend;
                foreach (GradientBlend MyGradientBlend1 in PBackgroundGradientBlend)
                {
                    MyGradientBlend = new GradientBlend();
                    MyGradientBlend.Factor = MyGradientBlend1.Factor;
                    MyGradientBlend.Position = MyGradientBlend1.Position;
                    MyPaintStyle.GradientBlend.Add(MyGradientBlend);
                }
                MyGradientBlend = null;
            }

            if (PBackgroundGradientAngle != -1)
                MyPaintStyle.GradientAngle = PBackgroundGradientAngle;

            if (PBackgroundPaintType != PaintTypes.Inherit)
                MyPaintStyle.PaintType = PBackgroundPaintType;
        }

        internal void UpdateForegroundImageStyle(ForegroundImageStyle MyForegroundImageStyle)
        {
            UpdateForegroundImageStyle(MyForegroundImageStyle, false);
        }

        /// <summary>
        /// This state's own image wins and is cloned so the target gets its own copy, even when
        /// Disabled is true, in which case it is not greyed. Without an own image, a disabled state
        /// replaces the target's existing image with a greyed rendering of it. An enabled state
        /// with no image leaves the target as it is.
        /// </summary>
        internal void UpdateForegroundImageStyle(ForegroundImageStyle MyForegroundImageStyle, bool Disabled)
        {
            if (PForegroundImage != null)
            {
                MyForegroundImageStyle.Image = (Image)PForegroundImage.Clone();
            }
            else if (Disabled && MyForegroundImageStyle.Image != null)
            {
                #region Draw Disabled Image
                Bitmap MyDisabledImage;
                Graphics MyDisabledImageGraphics;
                // Same size as the source, so the greyed copy draws at the source's dimensions.
                MyDisabledImage = new Bitmap(MyForegroundImageStyle.Image.Width, MyForegroundImageStyle.Image.Height);
                MyDisabledImageGraphics = Graphics.FromImage(MyDisabledImage);
                ControlPaint.DrawImageDisabled(MyDisabledImageGraphics, MyForegroundImageStyle.Image, 0, 0, Color.Transparent);
                // The Graphics is disposed before the bitmap is handed over, ending all drawing on
                // it.
                MyDisabledImageGraphics.Dispose();

                // The previous image reference is replaced, not disposed, here.
                MyForegroundImageStyle.Image = MyDisabledImage;
                #endregion
            }
        }

        internal void UpdateTextStyle(TextStyle MyTextStyle)
        {
            UpdateTextStyle(MyTextStyle, false);
        }

        /// <summary>
        /// Set colors always win. When a color is unset, a disabled state falls back to
        /// SystemColors.ControlDark for the fore color and ControlLightLight for the back color. An
        /// enabled state leaves the target's colors alone.
        /// </summary>
        internal void UpdateTextStyle(TextStyle MyTextStyle, bool Disabled)
        {
            if (PTextFont != null)
                MyTextStyle.Font = (Font)PTextFont.Clone();

            if (PTextForeColor != Color.Empty)
                MyTextStyle.ForeColor = PTextForeColor;
            else
                if (Disabled) MyTextStyle.ForeColor = SystemColors.ControlDark;

            if (PTextBackColor != Color.Empty)
                MyTextStyle.BackColor = PTextBackColor;
            else
                if (Disabled) MyTextStyle.BackColor = SystemColors.ControlLightLight;

        }

        /// <summary>
        /// The border color is written to the target's SolidColor member; the border type is copied
        /// only when it is not Inherit.
        /// </summary>
        internal void UpdateBorderStyle(BorderStyle MyBorderStyle)
        {
            if (PBorderBorderColor != Color.Empty)
                MyBorderStyle.SolidColor = PBorderBorderColor;

            if (PBorderBorderType != BorderTypes.Inherit)
                MyBorderStyle.BorderType = PBorderBorderType;
        }
    }
}
