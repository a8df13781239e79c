/*
 * Holds one state's style overrides for a timeline list item and copies them onto the paint,
 * image, border and text style objects handed to its Update methods. Each field starts at an
 * "unset" value: Color.Empty, an angle of -1, an empty blend collection, null font or image, and
 * SolidColor or None for the enums. Only fields that differ from those values overwrite the
 * target, so unset settings leave the target's own values alone. Every property setter stores the
 * value and calls DoRefresh, which passes the request to Parent when one is assigned. The
 * converter and the ShouldSerialize, Reset and DefaultValue members control how the Windows Forms
 * designer shows and serializes the object.
 */
using System;
using System.Globalization;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Reflection;
using System.Drawing.Design;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Type converter for the style class: ExpandableObjectConverter lets the property grid expand
    /// the object into its sub-properties, and the InstanceDescriptor support lets designer code
    /// serialization recreate it.
    /// </summary>
    class LLTimeLineListItemStateStyleConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            // Answering true for InstanceDescriptor is what makes the code serializer call
            // ConvertTo below to learn how to construct the object.
            if (destType == typeof(InstanceDescriptor))
            {
                return true;
            }

            return base.CanConvertTo(context, destType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, global::System.Globalization.CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                // Uses the public parameterless constructor, so the generated code creates a fresh
                // instance with every setting unset.
                ConstructorInfo ci = typeof(LLTimeLineListItemStateStyle).GetConstructor(Type.EmptyTypes);

                // No constructor arguments are passed, and isComplete is false, so the serializer
                // must also emit assignments for each property that should be serialized after
                // construction.
                return new InstanceDescriptor(ci, null, false);
            }
            else if (destType == typeof(string))
            {
                // Returning an empty string leaves the text beside the expandable node blank in
                // the property grid.
                return "";
            }

            return base.ConvertTo(context, culture, value, destType);
        }
    }

    [Serializable]
    [TypeConverter(typeof(LLTimeLineListItemStateStyleConverter))]
    public class LLTimeLineListItemStateStyle : IRefreshable, IDisposable, IDefault
    {
        #region "Member Variables"
        /// <summary>
        /// Color.Empty on the color fields means "not set"; the Update methods skip any color still
        /// equal to it.
        /// </summary>
        Color PBackgroundGradientStartColor = Color.Empty;
        Color PBackgroundGradientEndColor = Color.Empty;
        Color PBackgroundSolidColor = Color.Empty;
        GradientBlendCollection PBackgroundGradientBlend = new GradientBlendCollection();
        /// <summary>
        /// -1 marks the angle as unset, so UpdatePaintStyle never copies an angle of exactly -1 to
        /// the target.
        /// </summary>
        float PBackgroundGradientAngle = -1;
        /// <summary>
        /// Has no initializer, so it holds the enum's zero value until assigned; IsDefault and
        /// UpdatePaintStyle treat SolidColor as the unset value.
        /// </summary>
        PaintTypes PBackgroundPaintType;
        Image PImage;

        Color PBorderGradientStartColor = Color.Empty;
        Color PBorderGradientEndColor = Color.Empty;
        Color PBorderSolidColor = Color.Empty;
        GradientBlendCollection PBorderGradientBlend = new GradientBlendCollection();
        float PBorderGradientAngle = -1;
        BorderPaintTypes PBorderPaintType;
        BorderTypes PBorderBorderType;

        Font PTextFont;
        Color PTextForeColor = Color.Empty;
        Color PTextBackColor = Color.Empty;

        /// <summary>
        /// Receives the refresh requests raised by every setter; while it is null, DoRefresh does
        /// nothing.
        /// </summary>
        internal IRefreshable Parent;
        #endregion "Member Variables"

        public LLTimeLineListItemStateStyle()
        {
        }

        #region "IRefreshable"
        /// <summary>
        /// Forwards the refresh up to Parent so the owner can repaint after any setting changes.
        /// </summary>
        public void DoRefresh()
        {
            if (Parent != null)
                Parent.DoRefresh();
        }

        /// <summary>
        /// Same as DoRefresh, but passes the rectangle along so only that area is refreshed.
        /// </summary>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
                Parent.DoRefresh(RefreshRactangle);
        }
        #endregion "IRefreshable"


        #region "Dispose"
        public void Dispose()
        {
        }
        #endregion "Dispose"

        #region "IDefault"

        /// <summary>
        /// Hidden from the property grid because it is a computed status, not a setting.
        /// </summary>
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // True only when every field still holds the value it had after construction; a
                // style that matches this adds nothing in any Update method.
                return (
                    (PBackgroundGradientStartColor == Color.Empty) &&
                    (PBackgroundGradientEndColor == Color.Empty) &&
                    (PBackgroundSolidColor == Color.Empty) &&
                    (PBackgroundGradientBlend.Count == 0) &&
                    (PBackgroundGradientAngle == -1) &&
                    (PBackgroundPaintType == PaintTypes.SolidColor) &&
                    (PImage == null) &&

                    (PBorderGradientStartColor == Color.Empty) &&
                    (PBorderGradientEndColor == Color.Empty) &&
                    (PBorderSolidColor == Color.Empty) &&
                    (PBorderGradientBlend.Count == 0) &&
                    (PBorderGradientAngle == -1) &&
                    (PBorderPaintType == BorderPaintTypes.SolidColor) &&
                    (PBorderSolidColor == Color.Empty) &&
                    (PBorderBorderType == BorderTypes.None) &&

                    (PTextFont == null) &&
                    (PTextForeColor == Color.Empty) &&
                    (PTextBackColor == Color.Empty)
                    );
            }
        }

        #endregion "IdEfault"

        #region "Background"

        [Description("Indicates the Start color of Gradient drawing.")]
        public Color BackgroundGradientStartColor
        {
            get { return PBackgroundGradientStartColor; }
            // Setters have no equality check, so assigning the current value still triggers a
            // refresh.
            set { PBackgroundGradientStartColor = value; DoRefresh(); }
        }
        /// <summary>
        /// The designer finds ShouldSerializeX and ResetX by name; the color is written to designer
        /// code only when it is not Color.Empty.
        /// </summary>
        public bool ShouldSerializeBackgroundGradientStartColor()
        {
            return (!PBackgroundGradientStartColor.Equals(Color.Empty));
        }
        /// <summary>
        /// Resets through the property rather than the field, so the reset also raises a refresh.
        /// </summary>
        public void ResetBackgroundGradientStartColor()
        {
            BackgroundGradientStartColor = Color.Empty;
        }

        [Description("Indicates the End color of Gradient drawing.")]
        public Color BackgroundGradientEndColor
        {
            get { return PBackgroundGradientEndColor; }
            set { PBackgroundGradientEndColor = value; DoRefresh(); }
        }
        public bool ShouldSerializeBackgroundGradientEndColor()
        {
            return (!PBackgroundGradientEndColor.Equals(Color.Empty));
        }
        public void ResetBackgroundGradientEndColor()
        {
            BackgroundGradientEndColor = Color.Empty;
        }

        [Description("Indicates the Solid color of drawing.")]
        public Color BackgroundSolidColor
        {
            get { return PBackgroundSolidColor; }
            set { PBackgroundSolidColor = value; DoRefresh(); }
        }
        public bool ShouldSerializeBackgroundSolidColor()
        {
            return (!PBackgroundSolidColor.Equals(Color.Empty));
        }
        public void ResetBackgroundSolidColor()
        {
            BackgroundSolidColor = Color.Empty;
        }

        /// <summary>
        /// Content visibility makes the designer serialize the collection's items into the existing
        /// instance instead of assigning a new collection.
        /// </summary>
        [Description("Indicates the Blend Factor and Positions for Gradient drawing.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public GradientBlendCollection BackgroundGradientBlend
        {
            get { return PBackgroundGradientBlend; }
            // Replaces the reference, so code still holding the old collection no longer affects
            // this style.
            set { PBackgroundGradientBlend = value; DoRefresh(); }
        }
        public bool ShouldSerializeBackgroundGradientBlend()
        {
            return (PBackgroundGradientBlend.Count != 0);
        }
        public void ResetBackgroundGradientBlend()
        {
            // Swaps in a new empty collection instead of clearing the old one; after this,
            // ShouldSerializeBackgroundGradientBlend returns false.
            BackgroundGradientBlend = new GradientBlendCollection();
        }

        /// <summary>
        /// DefaultValue(-1f) replaces a ShouldSerialize/Reset pair: the designer skips serializing
        /// -1 and its Reset restores -1.
        /// </summary>
        [Description("Indicates the Angle for the Gradient drawing.")]
        [Editor(typeof(GradientAngleUITypeEditor), typeof(UITypeEditor))]
        [DefaultValueAttribute(-1f)]
        public float BackgroundGradientAngle
        {
            get
            {
                return PBackgroundGradientAngle;
            }
            set { PBackgroundGradientAngle = value; DoRefresh(); }
        }

        /// <summary>
        /// The default SolidColor doubles as the unset value, so choosing SolidColor here never
        /// overrides the target's paint type in UpdatePaintStyle.
        /// </summary>
        [Description("Indicates the type of painting whether it should be LinearGradient or Solid.")]
        [DefaultValueAttribute(PaintTypes.SolidColor)]
        public PaintTypes BackgroundPaintType
        {
            get
            {
                return PBackgroundPaintType;
            }
            set { PBackgroundPaintType = value; DoRefresh(); }
        }


        #endregion "Background"

        #region "ForegroundImage"
        /// <summary>
        /// Null means no override; UpdateForegroundImageStyle then keeps the target's image,
        /// greying it when disabled.
        /// </summary>
        [Description("Indicates the Image to be used to draw.")]
        [DefaultValueAttribute(null)]
        public Image Image
        {
            get
            {
                return PImage;
            }
            set { PImage = value; DoRefresh(); }
        }

        #endregion "ForegroundImage"

        #region "Border"
        /// <summary>
        /// The border properties follow the same unset rules as the background ones and are applied
        /// by UpdateBorderStyle.
        /// </summary>
        [Description("Indicates the Start color of Gradient drawing.")]
        public Color BorderGradientStartColor
        {
            get { return PBorderGradientStartColor; }
            set { PBorderGradientStartColor = value; DoRefresh(); }
        }
        public bool ShouldSerializeBorderGradientStartColor()
        {
            return (!PBorderGradientStartColor.Equals(Color.Empty));
        }
        public void ResetBorderGradientStartColor()
        {
            BorderGradientStartColor = Color.Empty;
        }

        [Description("Indicates the End color of Gradient drawing.")]
        public Color BorderGradientEndColor
        {
            get { return PBorderGradientEndColor; }
            set { PBorderGradientEndColor = value; DoRefresh(); }
        }
        public bool ShouldSerializeBorderGradientEndColor()
        {
            return (!PBorderGradientEndColor.Equals(Color.Empty));
        }
        public void ResetBorderGradientEndColor()
        {
            BorderGradientEndColor = Color.Empty;
        }

        [Description("Indicates the Solid color of drawing.")]
        public Color BorderSolidColor
        {
            get { return PBorderSolidColor; }
            set { PBorderSolidColor = value; DoRefresh(); }
        }
        public bool ShouldSerializeBorderSolidColor()
        {
            return (!PBorderSolidColor.Equals(Color.Empty));
        }
        public void ResetBorderSolidColor()
        {
            BorderSolidColor = Color.Empty;
        }

        [Description("Indicates the Blend Factor and Positions for Gradient drawing.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public GradientBlendCollection BorderGradientBlend
        {
            get { return PBorderGradientBlend; }
            set { PBorderGradientBlend = value; DoRefresh(); }
        }
        public bool ShouldSerializeBorderGradientBlend()
        {
            return (PBorderGradientBlend.Count != 0);
        }
        public void ResetBorderGradientBlend()
        {
            BorderGradientBlend = new GradientBlendCollection();
        }

        [Description("Indicates the Angle for the Gradient drawing.")]
        [Editor(typeof(GradientAngleUITypeEditor), typeof(UITypeEditor))]
        [DefaultValueAttribute(-1f)]
        public float BorderGradientAngle
        {
            get
            {
                return PBorderGradientAngle;
            }
            set { PBorderGradientAngle = value; DoRefresh(); }
        }

        [Description("Indicates the type of painting whether it should be LinearGradient or Solid.")]
        [DefaultValueAttribute(BorderPaintTypes.SolidColor)]
        public BorderPaintTypes BorderPaintType
        {
            get
            {
                return PBorderPaintType;
            }
            set { PBorderPaintType = value; DoRefresh(); }
        }


        /// <summary>
        /// None is the unset value here, so a border type of None never replaces the target's
        /// border type.
        /// </summary>
        [Description("Indicates the BorderType of the Border to be drawn.")]
        [DefaultValueAttribute(BorderTypes.None)]
        public BorderTypes BorderBorderType
        {
            get
            {
                return PBorderBorderType;
            }
            set { PBorderBorderType = value; DoRefresh(); }
        }

        #endregion "Border"

        #region "TextStyle"
        /// <summary>
        /// A null font leaves the target's font unchanged; a set font is cloned into the target by
        /// UpdateTextStyle.
        /// </summary>
        [Description("Indicates the Font of the text to be drawn.")]
        [DefaultValueAttribute(null)]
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
            return (!PTextForeColor.Equals(Color.Empty));
        }
        public void ResetTextForeColor()
        {
            TextForeColor = Color.Empty;
        }

        /// <summary>
        /// Unset together with a disabled state gives SystemColors.ControlLightLight in
        /// UpdateTextStyle.
        /// </summary>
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
            return (!PTextBackColor.Equals(Color.Empty));
        }
        public void ResetTextBackColor()
        {
            TextBackColor = Color.Empty;
        }


        #endregion "TextStyle"

        #region "UpdatePaintStyle"

        /// <summary>Will be called from the Core to update the PaintStyle color and other information</summary>
        internal void UpdatePaintStyle(PaintStyle MyPaintStyle)
        {
            // Applies each background field only when it differs from its unset value. For
            // example, with only BackgroundSolidColor set to Red, the target's SolidColor becomes
            // Red and its gradient colors, blend, angle and paint type stay as they were.
            if (PBackgroundGradientStartColor != Color.Empty)
                MyPaintStyle.GradientStartColor = PBackgroundGradientStartColor;

            if (PBackgroundGradientEndColor != Color.Empty)
                MyPaintStyle.GradientEndColor = PBackgroundGradientEndColor;

            if (PBackgroundSolidColor != Color.Empty)
                MyPaintStyle.SolidColor = PBackgroundSolidColor;

            // A non-empty blend replaces the target's whole blend: it is cleared and then refilled
            // with new GradientBlend objects holding copied Factor and Position values, so the two
            // collections share no items. With two entries here, the target ends with exactly
            // those two.
            if (PBackgroundGradientBlend.Count > 0)
            {
                MyPaintStyle.GradientBlend.Clear();
                GradientBlend gb;
                foreach (GradientBlend MyGB in PBackgroundGradientBlend)
                {
                    gb = new GradientBlend();
                    gb.Factor = MyGB.Factor;
                    gb.Position = MyGB.Position;

                    MyPaintStyle.GradientBlend.Add(gb);
                }
            }

            if (PBackgroundGradientAngle != -1)
                MyPaintStyle.GradientAngle = PBackgroundGradientAngle;

            // Only a non-SolidColor paint type is copied, because SolidColor counts as unset.
            if (PBackgroundPaintType != PaintTypes.SolidColor)
                MyPaintStyle.PaintType = PBackgroundPaintType;

        }

        /// <summary>Will be called from the Core to update the ForegroundImageStyle color and other information</summary>
        internal void UpdateForegroundImageStyle(ForegroundImageStyle MyForegroundImageStyle)
        {
            // Calls the overload with Disabled false, so the image is never greyed.
            UpdateForegroundImageStyle(MyForegroundImageStyle, false);
        }

        /// <summary>Will be called from the Core to update the ForegroundImageStyle color and other information</summary>
        internal void UpdateForegroundImageStyle(ForegroundImageStyle MyForegroundImageStyle, bool Disabled)
        {
            // A set image wins even when disabled and is cloned, so the target gets its own copy
            // rather than this style's instance.
            if (PImage != null)
                MyForegroundImageStyle.Image = (Image)PImage.Clone();
            else if ((Disabled) && (MyForegroundImageStyle.Image != null))
            {
                Bitmap b;
                // Without its own image, a disabled style greys the target's current image: a new
                // bitmap of the same width and height is drawn.
                b = new Bitmap(MyForegroundImageStyle.Image.Width, MyForegroundImageStyle.Image.Height);
                Graphics g = Graphics.FromImage(b);
                // ControlPaint draws the greyed version at the origin with a transparent
                // background, so it fills the bitmap exactly.
                ControlPaint.DrawImageDisabled(g,MyForegroundImageStyle.Image, 0, 0, Color.Transparent);
                // The Graphics is released before the bitmap is assigned, so drawing is finished
                // when the target takes the new image.
                g.Dispose();
                MyForegroundImageStyle.Image = b;
            }
        }

        /// <summary>Will be called from the Core to update the BorderStyle color and other information</summary>
        internal void UpdateBorderStyle(Draterio.Windows.Forms.v1.Common.BorderStyle MyBorderStyle)
        {
            // Same rule as UpdatePaintStyle, applied to the border style: unset colors, an empty
            // blend, angle -1, SolidColor and None are all skipped.
            if (PBorderGradientStartColor != Color.Empty)
                MyBorderStyle.GradientStartColor = PBorderGradientStartColor;

            if (PBorderGradientEndColor != Color.Empty)
                MyBorderStyle.GradientEndColor = PBorderGradientEndColor;

            if (PBorderSolidColor != Color.Empty)
                MyBorderStyle.SolidColor = PBorderSolidColor;

            // As with the background, a non-empty border blend clears the target's blend and fills
            // it with copied entries.
            if (PBorderGradientBlend.Count > 0)
            {
                MyBorderStyle.GradientBlend.Clear();
                GradientBlend gb;
                foreach (GradientBlend MyGB in PBorderGradientBlend)
                {
                    gb = new GradientBlend();
                    gb.Factor = MyGB.Factor;
                    gb.Position = MyGB.Position;

                    MyBorderStyle.GradientBlend.Add(gb);
                }
            }

            if (PBorderGradientAngle != -1)
                MyBorderStyle.GradientAngle = PBorderGradientAngle;

            if (PBorderPaintType != BorderPaintTypes.SolidColor)
                MyBorderStyle.PaintType = PBorderPaintType;

            if (PBorderBorderType != BorderTypes.None)
                MyBorderStyle.BorderType = PBorderBorderType;
        }

        /// <summary>Will be called from the Core to update the TextStyle color and other information</summary>
        internal void UpdateTextStyle(TextStyle MyTextStyle)
        {
            // Calls the overload with Disabled false, so no disabled colors are applied.
            UpdateTextStyle(MyTextStyle, false);
        }

        /// <summary>Will be called from the Core to update the TextStyle color and other information</summary>
        internal void UpdateTextStyle(TextStyle MyTextStyle, bool Disabled)
        {
            // The font is cloned so that the target style holds its own Font object.
            if (PTextFont != null)
                MyTextStyle.Font = (Font)PTextFont.Clone();


            // An explicit fore color wins even when disabled; only an unset color falls back to
            // SystemColors.ControlDark, and when not disabled an unset color leaves the target's
            // fore color unchanged.
            if (PTextForeColor != Color.Empty)
                MyTextStyle.ForeColor = PTextForeColor;
            else if (Disabled)
                MyTextStyle.ForeColor = SystemColors.ControlDark;

            // Same rule for the back color, with SystemColors.ControlLightLight as the disabled
            // fallback.
            if (PTextBackColor != Color.Empty)
                MyTextStyle.BackColor = PTextBackColor;
            else if (Disabled)
                MyTextStyle.BackColor = SystemColors.ControlLightLight;
        }

        #endregion "UpdatePaintStyle"



    }
}
