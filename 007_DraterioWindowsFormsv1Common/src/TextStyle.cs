/*
 * Holds the text appearance settings that a host control uses to measure and draw text, optionally
 * laid out next to an image. Every property setter stores its value and then calls DoRefresh,
 * which forwards to Parent, so a host must assign Parent to be redrawn when a setting changes.
 * Drawing and measuring branch on UseCompatibleTextRendering: GDI+ Graphics.DrawString with a
 * StringFormat, or TextRenderer with TextFormatFlags. Both branches shrink the target rectangle by
 * the indent and then layer shadow or glow copies under the foreground text. The layout methods
 * measure the text, combine it with an image size according to TextImageRelation, and split a
 * content rectangle into image and text rectangles, swapping before/after relations for
 * right-to-left.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// The TextType and UseCompatibleTextRendering setters keep one rule between them: TextType can
    /// be Glow only while UseCompatibleTextRendering is true, and each setter throws
    /// ArgumentException rather than break it.
    /// </summary>
    [TypeConverter(typeof(TextStyleConverter))]
    [Serializable]
    public class TextStyle : IRefreshable, ICloneable, IDisposable, IDefault
    {
        /// <summary>
        /// Host that receives the refresh requests. While it is null, setters only store their
        /// values. Clone leaves it null on the copy, so the host that adopts a copy must set it.
        /// </summary>
        internal IRefreshable Parent;
        /// <summary>
        /// Most of these defaults are repeated as literals in IsDefault and in the matching
        /// DefaultValue attribute or ShouldSerialize/Reset pair, so changing a default here means
        /// changing those places as well.
        /// </summary>
        private Font PFont = new Font("Microsoft Sans Serif", 8.25F);
        private Color PForeColor = SystemColors.ControlText;
        /// <summary>
        /// Despite the name, this color is used only for the drop, block and glow shadow copies; no
        /// code in this class fills a background with it.
        /// </summary>
        private Color PBackColor = SystemColors.Window;
        private string PText = "";
        private TextTypes PTextType = TextTypes.Default;
        /// <summary>
        /// Shadow displacement in pixels. With the default (0,1), a drop shadow sits one pixel
        /// below the text.
        /// </summary>
        private Point PShadowOffset = new Point(0, 1);
        private ContentAlignment PTextAlign = ContentAlignment.MiddleLeft;
        /// <summary>
        /// Owned by this style: the constructor and the TextIndent setter both point the indent's
        /// Parent back here.
        /// </summary>
        private TextIndent PTextIndent = new TextIndent();
        private bool PTextWrap = true;
        private bool PShowHotkeyPrefix = true;
        /// <summary>
        /// Glow spread. Glow copies are drawn at every integer offset from -GlowOffset/2 to
        /// +GlowOffset/2 on both axes, using integer division.
        /// </summary>
        private int PGlowOffset = 4;
        /// <summary>
        /// Glow opacity as a percentage of the shadow color, from 0 to 100, converted to a 0–255
        /// alpha at draw time.
        /// </summary>
        private int PGlowColorAlpha = 6;
        /// <summary>
        /// Selects GDI+ string drawing (true) or TextRenderer (false) for both painting and
        /// measuring.
        /// </summary>
        private bool PUseCompatibleTextRendering = true;
        private TextImageRelation PTextImageRelation = TextImageRelation.ImageBeforeText;
        
        public TextStyle()
        {
            // Links the default indent to this style. Clone and the TextIndent setter do the same
            // for any replacement indent.
            PTextIndent.Parent = this;
        }


        /// <summary>
        /// Forwards a full refresh to the host. When the style is not attached, the call is a
        /// no-op, which lets property setters run safely on a detached or cloned style.
        /// </summary>
        public void DoRefresh()
        {
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }


        /// <summary>
        /// Forwards the rectangle unchanged, so any partial redraw is decided by the host.
        /// </summary>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }


        /// <summary>
        /// Builds an independent style through the public setters. Each setter's DoRefresh does
        /// nothing because the new style has no Parent yet.
        /// </summary>
        public object Clone()
        {
            TextStyle MyTextStyle = new TextStyle();
            MyTextStyle.BackColor = PBackColor;
            // Font is a reference type, so the copy and the source share the same Font object.
            MyTextStyle.Font = PFont;
            MyTextStyle.ForeColor = PForeColor;
            MyTextStyle.ShadowOffset = PShadowOffset;
            MyTextStyle.Text = PText;
            MyTextStyle.TextAlign = PTextAlign;
            // The copy gets its own indent with the four sides copied. The TextIndent setter makes
            // the copy the indent's Parent.
            MyTextStyle.TextIndent = new TextIndent();
            MyTextStyle.TextIndent.Bottom = PTextIndent.Bottom;
            MyTextStyle.TextIndent.Left = PTextIndent.Left;
            MyTextStyle.TextIndent.Right = PTextIndent.Right;
            MyTextStyle.TextIndent.Top = PTextIndent.Top;
            // The source already obeys the Glow/compatible-rendering rule and the copy starts in
            // compatible mode, so neither TextType nor UseCompatibleTextRendering throws here.
            MyTextStyle.TextType = this.PTextType;
            MyTextStyle.UseCompatibleTextRendering = this.PUseCompatibleTextRendering;
            MyTextStyle.ShowHotkeyPrefix = this.PShowHotkeyPrefix;
            MyTextStyle.GlowOffset = this.PGlowOffset;
            MyTextStyle.GlowColorAlpha = this.PGlowColorAlpha;
            MyTextStyle.TextWrap = this.PTextWrap;
            MyTextStyle.TextImageRelation = PTextImageRelation;
            return MyTextStyle;
        }


        /// <summary>
        /// The body is empty, so disposing a style releases nothing, including the Font it holds.
        /// </summary>
        public void Dispose()
        {
        }


        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // Compares the fields against the same literals the field initializers use. The
                // font check builds a new Font and relies on Font.Equals comparing by value.
                if ((PFont.Equals(new Font("Microsoft Sans Serif", 8.25F))) && (PForeColor == SystemColors.ControlText) && (PBackColor == SystemColors.Window) && (PText == "") && (PTextType == TextTypes.Default) && (PShadowOffset.X == 0) && (PShadowOffset.Y == 1) && (PTextAlign == ContentAlignment.MiddleLeft) && (PTextIndent.IsDefault) && (PTextWrap == true) && (PShowHotkeyPrefix == true) && (PGlowOffset == 4) && (PGlowColorAlpha == 6) && (PUseCompatibleTextRendering == true))
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }


        [Description("Indicates the Font of the text to be drawn.")]
        public Font Font
        {
            get
            {
                return PFont;
            }
            set
            {
                PFont = value;
                this.DoRefresh();
            }
        }


        /// <summary>
        /// Follows the designer's ShouldSerializeX/ResetX naming convention: the property is
        /// written to designer code only when this returns true.
        /// </summary>
        public bool ShouldSerializeFont()
        {
            return !PFont.Equals(new Font("Microsoft Sans Serif", 8.25F));
        }


        /// <summary>
        /// Goes through the property rather than the field, so a reset also triggers a host
        /// refresh.
        /// </summary>
        public void ResetFont()
        {
            Font = new Font("Microsoft Sans Serif", 8.25F);
        }


        [Description("Indicates the Color of the text to be drawn.")]
        public Color ForeColor
        {
            get
            {
                return PForeColor;
            }
            set
            {
                PForeColor = value;
                this.DoRefresh();
            }
        }


        public bool ShouldSerializeForeColor()
        {
            return !(PForeColor == SystemColors.ControlText);
        }


        public void ResetForeColor()
        {
            ForeColor = SystemColors.ControlText;
        }


        /// <summary>
        /// Despite the name, this color is applied only to the shadow and glow layers.
        /// </summary>
        [Description("Indicates the Color which is used for Drop and Block shadow part of the text to be drawn.")]
        public Color BackColor
        {
            get { return PBackColor; }
            set
            {
                PBackColor = value;
                this.DoRefresh();
            }
        }


        public bool ShouldSerializeBackColor()
        {
            return !(PBackColor == SystemColors.Window);
        }


        public void ResetBackColor()
        {
            BackColor = SystemColors.Window;
        }


        /// <summary>
        /// Uses DefaultValue instead of a ShouldSerialize/Reset pair. Localizable lets per-culture
        /// resources supply the text, and the editor allows multiline entry in the property grid.
        /// </summary>
        [DefaultValue("")]
        [Localizable(true)]
        [Editor(typeof(MultilineStringEditor), typeof(UITypeEditor))]
        [Description("Indicates the Text to be drawn.")]
        public string Text
        {
            get
            {
                return PText;
            }
            set
            {
                PText = value;
                this.DoRefresh();
            }
        }


        [DefaultValue(TextTypes.Default)]
        [Description("Indicates the effect for the text to be drawn.")]
        public TextTypes TextType
        {
            get
            {
                return PTextType;
            }
            set
            {
                // Enforces the Glow rule from this side. To enable Glow,
                // UseCompatibleTextRendering must already be true.
                if ((value == TextTypes.Glow) && (PUseCompatibleTextRendering == false))
                {
                    throw new ArgumentException("Cannot set to Glow because Glow TextType can only be used in compatible text mode,try setting the UseCompatibleTextMode property to true and than try again!");
                }
                PTextType = value;
                this.DoRefresh();
            }
        }


        [Description("Indicates the offset value for the Block and Drop shadow effect drawing.")]
        public Point ShadowOffset
        {
            get
            {
                return PShadowOffset;
            }
            set
            {
                PShadowOffset = value;
                this.DoRefresh();
            }
        }


        public bool ShouldSerializeShadowOffset()
        {
            // Point is a struct compared by value, so only the exact pair (0,1) counts as the
            // default.
            return !PShadowOffset.Equals(new Point(0, 1));
        }


        public void ResetShadowOffset()
        {
            ShadowOffset = new Point(0, 1);
        }


        [DefaultValue(ContentAlignment.MiddleLeft)]
        [Description("Indicates the text Alignment in the drawing surface.")]
        public ContentAlignment TextAlign
        {
            // In the GDI+ branch of PaintWithText, left/right alignments are mirrored when drawing
            // right-to-left.
            get { return PTextAlign; }
            set
            {
                PTextAlign = value;
                this.DoRefresh();
            }
        }



        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the indent values for the Text to be drawn.")]
        public TextIndent TextIndent
        {
            get
            {
                return PTextIndent;
            }
            // The indent is stored by reference and re-parented to this style. Passing null throws
            // a NullReferenceException at the Parent assignment, after the field has already been
            // overwritten.
            set
            {
                PTextIndent = value;
                PTextIndent.Parent = this;
                this.DoRefresh();
            }
        }


        public bool ShouldSerializeTextIndent()
        {
            // Relies on TextIndent.Equals to decide whether the indent differs from a freshly
            // constructed one.
            return !PTextIndent.Equals(new TextIndent());
        }


        public void ResetTextIndent()
        {
            TextIndent = new TextIndent();
        }


        [DefaultValue(true)]
        [Description("Indicates whether the text can wrap if it does not fit.")]
        public bool TextWrap
        {
            get { return PTextWrap; }
            set
            {
                PTextWrap = value;
                this.DoRefresh();
            }
        }


        /// <summary>
        /// In the GDI+ branch, true sets HotkeyPrefix.Show. In the TextRenderer branch, false adds
        /// NoPrefix so '&amp;' is drawn literally.
        /// </summary>
        [DefaultValue(true)]
        [Description("If true, the first character preceded by an ampersand (&) will be drawn with an underscore.")]
        public bool ShowHotkeyPrefix
        {
            get { return PShowHotkeyPrefix; }
            set
            {
                PShowHotkeyPrefix = value;
                this.DoRefresh();
            }
        }


        /// <summary>
        /// Not validated. With 0 or 1, the half-range is 0, so exactly one glow copy is drawn. A
        /// negative value makes the start greater than the end, so no glow copies are drawn.
        /// </summary>
        [DefaultValue(4)]
        [Description("Indicates the offset value for the Glow effect drawing.")]
        public int GlowOffset
        {
            get
            {
                return PGlowOffset;
            }
            set
            {
                PGlowOffset = value;
                this.DoRefresh();
            }
        }


        [DefaultValue(6)]
        [Description("Indicates the alpha value between 0 to 100 to be applied to the backcolor for the Glow effect drawing.")]
        public int GlowColorAlpha
        {
            get
            {
                return PGlowColorAlpha;
            }
            set
            {
                // The range is inclusive: 0 gives a fully transparent glow and 100 gives alpha
                // 255.
                if (value < 0 || value > 100)
                {
                    throw new ArgumentException("Value must be between 0 to 100.");
                }
                PGlowColorAlpha = value;
                this.DoRefresh();
            }
        }


        [DefaultValue(true)]
        [Description("Gets or sets a value that specifies whether text rendering should be compatible with previous releases of Windows Forms.")]
        public bool UseCompatibleTextRendering
        {
            get
            {
                return PUseCompatibleTextRendering;
            }
            set
            {
                // Enforces the Glow rule from this side. To leave compatible mode while TextType
                // is Glow, change TextType first.
                if ((PTextType == TextTypes.Glow) && (value == false))
                {
                    throw new ArgumentException("Cannot set to false because Glow TextType can only be used in compatible text mode!");
                }
                PUseCompatibleTextRendering = value;
                this.DoRefresh();
            }
        }


        /// <summary>
        /// Read only by the layout methods (CalculateTextImageContentSize and
        /// CalculateTextImageItemRectangle); painting ignores it.
        /// </summary>
        [DefaultValue(TextImageRelation.ImageBeforeText)]
        [Description("Indicates the layout relation with text and image while drawing.")]
        public TextImageRelation TextImageRelation
        {
            get
            {
                return PTextImageRelation;
            }
            set
            {
                PTextImageRelation = value;
                this.DoRefresh();
            }
        }


        /// <summary>
        /// Draws the stored Text; the host supplies the target rectangle and reading direction.
        /// </summary>
        internal void Paint(Graphics MyGraphics, Rectangle MyRectangle, RightToLeft MyRightToLeft)
        {
            PaintWithText(MyGraphics, MyRectangle, MyRightToLeft, PText);
        }


        /// <summary>
        /// Draws the caller's text with this style's settings, without changing or refreshing the
        /// stored Text.
        /// </summary>
        internal void PaintWithText(Graphics MyGraphics, Rectangle MyRectangle, RightToLeft MyRightToLeft, string MyText)
        {
            if (PUseCompatibleTextRendering == true)
            {
                // The format and both brushes are created for every call and disposed at the end
                // of this branch.
                StringFormat MyStringFormat = new StringFormat();
                SolidBrush MyForeBrush = new SolidBrush(PForeColor);
                SolidBrush MyShadowBrush = new SolidBrush(PBackColor);
                // Without wrapping, text stays on one line and is cut with a trailing ellipsis
                // when it overflows the rectangle.
                if (!PTextWrap)
                {
                    MyStringFormat.FormatFlags |= StringFormatFlags.NoWrap;
                    MyStringFormat.Trimming = StringTrimming.EllipsisCharacter;
                }
                // When this is false, the new StringFormat keeps its default HotkeyPrefix of None,
                // so '&' is drawn as a literal character.
                if (PShowHotkeyPrefix == true)
                {
                    MyStringFormat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show;
                }
                ContentAlignment MyContentAlignment = PTextAlign;
                // Right-to-left is handled here only by mirroring the alignment, for example
                // TopLeft becomes TopRight; the StringFormat gets no direction flag.
                if (MyRightToLeft == RightToLeft.Yes)
                {
                    MyContentAlignment = this.RtlContentAlignment(PTextAlign);
                }
                // Alignment sets the horizontal position and LineAlignment the vertical one, with
                // Near, Center and Far meaning start, middle and end.
                switch (MyContentAlignment)
                {
                    case ContentAlignment.BottomCenter:
                        MyStringFormat.Alignment = StringAlignment.Center;
                        MyStringFormat.LineAlignment = StringAlignment.Far;
                        break;
                    case ContentAlignment.BottomLeft:
                        MyStringFormat.Alignment = StringAlignment.Near;
                        MyStringFormat.LineAlignment = StringAlignment.Far;
                        break;
                    case ContentAlignment.BottomRight:
                        MyStringFormat.Alignment = StringAlignment.Far;
                        MyStringFormat.LineAlignment = StringAlignment.Far;
                        break;
                    case ContentAlignment.MiddleCenter:
                        MyStringFormat.Alignment = StringAlignment.Center;
                        MyStringFormat.LineAlignment = StringAlignment.Center;
                        break;
                    case ContentAlignment.MiddleLeft:
                        MyStringFormat.Alignment = StringAlignment.Near;
                        MyStringFormat.LineAlignment = StringAlignment.Center;
                        break;
                    case ContentAlignment.MiddleRight:
                        MyStringFormat.Alignment = StringAlignment.Far;
                        MyStringFormat.LineAlignment = StringAlignment.Center;
                        break;
                    case ContentAlignment.TopCenter:
                        MyStringFormat.Alignment = StringAlignment.Center;
                        MyStringFormat.LineAlignment = StringAlignment.Near;
                        break;
                    case ContentAlignment.TopLeft:
                        MyStringFormat.Alignment = StringAlignment.Near;
                        MyStringFormat.LineAlignment = StringAlignment.Near;
                        break;
                    case ContentAlignment.TopRight:
                        MyStringFormat.Alignment = StringAlignment.Far;
                        MyStringFormat.LineAlignment = StringAlignment.Near;
                        break;
                }
                // Shrinks the rectangle by the indent on all four sides. In right-to-left mode the
                // right indent is applied at the left edge. For example, with a rectangle
                // (0,0,100,20) and Left=5, Right=2, the result is (5,0,93,20) left-to-right and
                // (2,0,93,20) right-to-left.
                if (MyRightToLeft == RightToLeft.Yes)
                {
                    MyRectangle = new Rectangle(MyRectangle.Left + PTextIndent.Right, MyRectangle.Top + PTextIndent.Top, MyRectangle.Width - (PTextIndent.Left + PTextIndent.Right), MyRectangle.Height - (PTextIndent.Top + PTextIndent.Bottom));
                }
                else
                {
                    MyRectangle = new Rectangle(MyRectangle.Left + PTextIndent.Left, MyRectangle.Top + PTextIndent.Top, MyRectangle.Width - (PTextIndent.Left + PTextIndent.Right), MyRectangle.Height - (PTextIndent.Top + PTextIndent.Bottom));
                }
                // Shadow layers are drawn first and the foreground last, so the foreground always
                // sits on top. A TextType value outside the four cases draws nothing.
                switch (PTextType)
                {
                    case TextTypes.Default:
                        MyGraphics.DrawString(MyText, PFont, MyForeBrush, MyRectangle, MyStringFormat);
                        break;
                    // One shadow copy is drawn, shifted by ShadowOffset, under the foreground
                    // text.
                    case TextTypes.DropShadow:
                        MyGraphics.DrawString(MyText, PFont, MyShadowBrush, new Rectangle(MyRectangle.Left + PShadowOffset.X, MyRectangle.Top + PShadowOffset.Y, MyRectangle.Width, MyRectangle.Height), MyStringFormat);
                        MyGraphics.DrawString(MyText, PFont, MyForeBrush, MyRectangle, MyStringFormat);
                        break;
                    case TextTypes.BlockShadow:
                        // A block shadow stacks one copy per pixel along a diagonal, shifting X
                        // and Y by the same amount I, up to the larger of the two offsets.
                        int Z;
                        int I;
                        // Picks the offset with the larger magnitude, keeping its sign; a tie goes
                        // to Y. For example, (3,-1) gives Z=3, and (2,-2) gives Z=-2.
                        if (Math.Abs(PShadowOffset.X) > Math.Abs(PShadowOffset.Y))
                        {
                            Z = PShadowOffset.X;
                        }
                        else
                        {
                            Z = PShadowOffset.Y;
                        }
                        // With Z=3, copies are drawn at I=0,1,2,3, so four copies in all. With
                        // Z=-2, they are drawn at -2,-1,0. When Z is 0, no shadow copies are
                        // drawn.
                        if (Z < 0)
                        {
                            for (I = Z; I <= 0; I++)
                            {
                                MyGraphics.DrawString(MyText, PFont, MyShadowBrush, new Rectangle(MyRectangle.Left + I, MyRectangle.Top + I, MyRectangle.Width, MyRectangle.Height), MyStringFormat);
                            }
                        }
                        else if (Z > 0)
                        {
                            for (I = 0; I <= Z; I++)
                            {
                                MyGraphics.DrawString(MyText, PFont, MyShadowBrush, new Rectangle(MyRectangle.Left + I, MyRectangle.Top + I, MyRectangle.Width, MyRectangle.Height), MyStringFormat);
                            }
                        }
                        // The foreground is drawn after the shadow stack so it covers the copy at
                        // offset 0.
                        MyGraphics.DrawString(MyText, PFont, MyForeBrush, MyRectangle, MyStringFormat);
                        break;
                    case TextTypes.Glow:
                        // Saves the caller's quality settings so they can be restored once the
                        // glow layers are drawn.
                        System.Drawing.Drawing2D.SmoothingMode MySM = MyGraphics.SmoothingMode;
                        System.Drawing.Drawing2D.InterpolationMode MyIM = MyGraphics.InterpolationMode;
                        System.Drawing.Text.TextRenderingHint MyTextRenderingHint = MyGraphics.TextRenderingHint;
                        MyGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;
                        MyGraphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear;
                        MyGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit;
                        // The alpha is the percentage scaled to 0–255 and rounded by
                        // Convert.ToByte. The default of 6 gives 255×0.06 = 15.3, which becomes
                        // 15.
                        SolidBrush MySolidBrush = new SolidBrush(Color.FromArgb(Convert.ToByte(255 * (PGlowColorAlpha / 100.0F)), PBackColor));
                        int X, Y;
                        // With GlowOffset 4, X and Y each run from -2 to 2, giving 25 overlapping
                        // translucent copies that build up the glow. A GlowOffset of 5 also gives
                        // -2 to 2 because of integer division.
                        for (X = -PGlowOffset / 2; X <= PGlowOffset / 2; X++)
                        {
                            for (Y = -PGlowOffset / 2; Y <= PGlowOffset / 2; Y++)
                            {
                                MyGraphics.DrawString(MyText, PFont, MySolidBrush, new Rectangle(MyRectangle.X + X, MyRectangle.Y + Y, MyRectangle.Width, MyRectangle.Height), MyStringFormat);
                            }
                        }
                        MySolidBrush.Dispose();
                        // The settings are restored before the foreground is drawn, so the main
                        // text uses the caller's rendering settings and not the glow's.
                        MyGraphics.SmoothingMode = MySM;
                        MyGraphics.InterpolationMode = MyIM;
                        MyGraphics.TextRenderingHint = MyTextRenderingHint;
                        MyGraphics.DrawString(MyText, PFont, MyForeBrush, MyRectangle, MyStringFormat);
                        break;
                }
                // Disposes the objects created at the start of this branch. An exception while
                // drawing skips these calls.
                MyForeBrush.Dispose();
                MyShadowBrush.Dispose();
                MyStringFormat.Dispose();
            }
            else
            {
                // The TextRenderer branch expresses the same settings through TextFormatFlags
                // instead of a StringFormat.
                TextFormatFlags MyTextFormatFlags = TextFormatFlags.Default;
                // Keeps any clip already set on the Graphics in effect while the text is drawn.
                MyTextFormatFlags |= TextFormatFlags.PreserveGraphicsClipping;
                // Wrapping breaks lines at words. Without wrapping, words that do not fit are
                // ended with an ellipsis.
                if (PTextWrap)
                {
                    MyTextFormatFlags |= TextFormatFlags.WordBreak;
                }
                else
                {
                    MyTextFormatFlags |= TextFormatFlags.WordEllipsis;
                }
                if (!PShowHotkeyPrefix)
                {
                    MyTextFormatFlags |= TextFormatFlags.NoPrefix;
                }
                // Here right-to-left is passed as a flag and the alignment below is not mirrored,
                // unlike in the GDI+ branch.
                if (MyRightToLeft == RightToLeft.Yes)
                {
                    MyTextFormatFlags |= TextFormatFlags.RightToLeft;
                }
                // Each ContentAlignment maps to one horizontal flag and one vertical flag.
                switch (PTextAlign)
                {
                    case ContentAlignment.BottomCenter:
                        MyTextFormatFlags |= TextFormatFlags.Bottom;
                        MyTextFormatFlags |= TextFormatFlags.HorizontalCenter;
                        break;
                    case ContentAlignment.BottomLeft:
                        MyTextFormatFlags |= TextFormatFlags.Bottom;
                        MyTextFormatFlags |= TextFormatFlags.Left;
                        break;
                    case ContentAlignment.BottomRight:
                        MyTextFormatFlags |= TextFormatFlags.Right;
                        MyTextFormatFlags |= TextFormatFlags.Bottom;
                        break;
                    case ContentAlignment.MiddleCenter:
                        MyTextFormatFlags |= TextFormatFlags.HorizontalCenter;
                        MyTextFormatFlags |= TextFormatFlags.VerticalCenter;
                        break;
                    case ContentAlignment.MiddleLeft:
                        MyTextFormatFlags |= TextFormatFlags.Left;
                        MyTextFormatFlags |= TextFormatFlags.VerticalCenter;
                        break;
                    case ContentAlignment.MiddleRight:
                        MyTextFormatFlags |= TextFormatFlags.Right;
                        MyTextFormatFlags |= TextFormatFlags.VerticalCenter;
                        break;
                    case ContentAlignment.TopCenter:
                        MyTextFormatFlags |= TextFormatFlags.Top;
                        MyTextFormatFlags |= TextFormatFlags.HorizontalCenter;
                        break;
                    case ContentAlignment.TopLeft:
                        MyTextFormatFlags |= TextFormatFlags.Top;
                        MyTextFormatFlags |= TextFormatFlags.Left;
                        break;
                    case ContentAlignment.TopRight:
                        MyTextFormatFlags |= TextFormatFlags.Right;
                        MyTextFormatFlags |= TextFormatFlags.Top;
                        break;
                }
                // Applies the same indent rule as the GDI+ branch, including swapping the left and
                // right indents for right-to-left.
                if (MyRightToLeft == RightToLeft.Yes)
                {
                    MyRectangle = new Rectangle(MyRectangle.Left + PTextIndent.Right, MyRectangle.Top + PTextIndent.Top, MyRectangle.Width - (PTextIndent.Left + PTextIndent.Right), MyRectangle.Height - (PTextIndent.Top + PTextIndent.Bottom));
                }
                else
                {
                    MyRectangle = new Rectangle(MyRectangle.Left + PTextIndent.Left, MyRectangle.Top + PTextIndent.Top, MyRectangle.Width - (PTextIndent.Left + PTextIndent.Right), MyRectangle.Height - (PTextIndent.Top + PTextIndent.Bottom));
                }
                switch (PTextType)
                {
                    case TextTypes.Default:
                        TextRenderer.DrawText(MyGraphics, MyText, PFont, MyRectangle, PForeColor, MyTextFormatFlags);
                        break;
                    case TextTypes.DropShadow:
                        // TextRenderer takes a color instead of a brush, so the shadow is drawn
                        // directly in BackColor.
                        TextRenderer.DrawText(MyGraphics, MyText, PFont, new Rectangle(MyRectangle.Left + PShadowOffset.X, MyRectangle.Top + PShadowOffset.Y, MyRectangle.Width, MyRectangle.Height), PBackColor, MyTextFormatFlags);
                        TextRenderer.DrawText(MyGraphics, MyText, PFont, MyRectangle, PForeColor, MyTextFormatFlags);
                        break;
                    case TextTypes.BlockShadow:
                        int Z;
                        int I;
                        // Uses the same dominant-offset rule and diagonal stacking as the GDI+
                        // block shadow.
                        if (Math.Abs(PShadowOffset.X) > Math.Abs(PShadowOffset.Y))
                        {
                            Z = PShadowOffset.X;
                        }
                        else
                        {
                            Z = PShadowOffset.Y;
                        }
                        if (Z < 0)
                        {
                            for (I = Z; I <= 0; I++)
                            {
                                TextRenderer.DrawText(MyGraphics, MyText, PFont, new Rectangle(MyRectangle.Left + I, MyRectangle.Top + I, MyRectangle.Width, MyRectangle.Height), PBackColor, MyTextFormatFlags);
                            }
                        }
                        else if (Z > 0)
                        {
                            for (I = 0; I <= Z; I++)
                            {
                                TextRenderer.DrawText(MyGraphics, MyText, PFont, new Rectangle(MyRectangle.Left + I, MyRectangle.Top + I, MyRectangle.Width, MyRectangle.Height), PBackColor, MyTextFormatFlags);
                            }
                        }
                        TextRenderer.DrawText(MyGraphics, MyText, PFont, MyRectangle, PForeColor, MyTextFormatFlags);
                        break;
                    case TextTypes.Glow:
                        System.Drawing.Drawing2D.SmoothingMode MySM = MyGraphics.SmoothingMode;
                        System.Drawing.Drawing2D.InterpolationMode MyIM = MyGraphics.InterpolationMode;
                        System.Drawing.Text.TextRenderingHint MyTextRenderingHint = MyGraphics.TextRenderingHint;
                        MyGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;
                        MyGraphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear;
                        MyGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit;
                        SolidBrush MySolidBrush = new SolidBrush(Color.FromArgb(Convert.ToByte(255 * (PGlowColorAlpha / 100.0F)), PBackColor));
                        int X, Y;
                        for (X = -PGlowOffset / 2; X <= PGlowOffset / 2; X++)
                        {
                            for (Y = -PGlowOffset / 2; Y <= PGlowOffset / 2; Y++)
                            {
                                // The translucent glow color is recomputed for each copy with the
                                // same alpha formula as above.
                                TextRenderer.DrawText(MyGraphics, MyText, PFont, new Rectangle(MyRectangle.X + X, MyRectangle.Y + Y, MyRectangle.Width, MyRectangle.Height), Color.FromArgb(Convert.ToByte(255 * (PGlowColorAlpha / 100.0F)), PBackColor), MyTextFormatFlags);
                            }
                        }
                        MySolidBrush.Dispose();
                        // The saved settings are restored before the foreground copy is drawn.
                        MyGraphics.SmoothingMode = MySM;
                        MyGraphics.InterpolationMode = MyIM;
                        MyGraphics.TextRenderingHint = MyTextRenderingHint;
                        TextRenderer.DrawText(MyGraphics, MyText, PFont, MyRectangle, PForeColor, MyTextFormatFlags);
                        break;
                }
            }
        }


        /// <summary>
        /// Swaps Left and Right within each row. Center alignments and any other values are
        /// returned unchanged.
        /// </summary>
        private ContentAlignment RtlContentAlignment(ContentAlignment MyContentAlignment)
        {
            switch (MyContentAlignment)
            {
                case ContentAlignment.BottomLeft:
                    return ContentAlignment.BottomRight;
                case ContentAlignment.BottomRight:
                    return ContentAlignment.BottomLeft;

                case ContentAlignment.MiddleLeft:
                    return ContentAlignment.MiddleRight;
                case ContentAlignment.MiddleRight:
                    return ContentAlignment.MiddleLeft;

                case ContentAlignment.TopLeft:
                    return ContentAlignment.TopRight;
                case ContentAlignment.TopRight:
                    return ContentAlignment.TopLeft;
            }
            return MyContentAlignment;
        }


        /// <summary>
        /// Measures the stored Text using this style's font and effects.
        /// </summary>
        internal SizeF MeasureString(Graphics MyGraphics, RightToLeft MyRightToLeft)
        {
            return MeasureStringWithText(MyGraphics, MyRightToLeft, PText);
        }


        /// <summary>
        /// Returns the space the text needs, padded by a fraction of the font size and enlarged for
        /// the shadow or glow, so a host can size itself to fit the drawn effect.
        /// </summary>
        internal SizeF MeasureStringWithText(Graphics MyGraphics, RightToLeft MyRightToLeft, string MyText)
        {
            SizeF MySizeF = SizeF.Empty;
            if (PUseCompatibleTextRendering)
            {
                StringFormat MyStringFormat = new StringFormat();
                // In right-to-left mode, measurement sets the direction flag on the StringFormat,
                // whereas GDI+ painting only mirrors the alignment.
                if (MyRightToLeft == RightToLeft.Yes)
                {
                    MyStringFormat.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
                }
                // Measures from a point rather than within a box, so no wrapping width applies and
                // lines break only at explicit newlines.
                MySizeF = MyGraphics.MeasureString(MyText, PFont, new PointF(0.0F, 0.0F), MyStringFormat);
                MyStringFormat.Dispose();
            }
            else
            {
                // TextRenderer returns integer sizes, which are widened to SizeF so both branches
                // continue the same way.
                Size MySize = TextRenderer.MeasureText(MyGraphics, MyText, this.PFont);
                MySizeF = new SizeF(MySize.Width, MySize.Height);
            }
            // Adds a quarter of the font size to the width; for the default 8.25-point font, that
            // adds 2.0625.
            MySizeF.Width += PFont.Size / 4.0F;
            switch (PTextType)
            {
                case TextTypes.DropShadow:
                case TextTypes.BlockShadow:
                    // Both dimensions grow by the dominant shadow offset, with its sign. The
                    // default (0,1) adds 1 to each, while (-3,0) subtracts 3 from each.
                    if (Math.Abs(PShadowOffset.X) > Math.Abs(PShadowOffset.Y))
                    {
                        MySizeF = new SizeF(MySizeF.Width + PShadowOffset.X, MySizeF.Height + PShadowOffset.X);
                    }
                    else
                    {
                        MySizeF = new SizeF(MySizeF.Width + PShadowOffset.Y, MySizeF.Height + PShadowOffset.Y);
                    }
                    break;
                // Glow adds the full GlowOffset to both dimensions, which matches the total spread
                // from -GlowOffset/2 to +GlowOffset/2.
                case TextTypes.Glow:
                    MySizeF = new SizeF(MySizeF.Width + PGlowOffset, MySizeF.Height + PGlowOffset);
                    break;
            }
            return MySizeF;
        }


        /// <summary>
        /// Sizes the stored Text together with an image.
        /// </summary>
        internal Size CalculateTextImageContentSize(Graphics MyGraphics, Size MyImageSize, RightToLeft MyRightToLeft)
        {
            return CalculateTextImageContentSize(MyGraphics, PText, MyImageSize, MyRightToLeft);
        }


        /// <summary>
        /// Combines the measured text size (truncated to integers by ToSize) with the image size:
        /// stacked relations add heights, side-by-side relations add widths, and Overlay takes the
        /// larger of each dimension.
        /// </summary>
        internal Size CalculateTextImageContentSize(Graphics MyGraphics, string MyText, Size MyImageSize, RightToLeft MyRightToLeft)
        {
            Size MyTextSize = MeasureStringWithText(MyGraphics, MyRightToLeft, MyText).ToSize();
            Size MySize = Size.Empty;
            TextImageRelation MyActualRelation = PTextImageRelation;
            // In right-to-left mode, "before" means to the right, so the two horizontal relations
            // swap. The vertical relations and Overlay are unchanged.
            if (MyRightToLeft == RightToLeft.Yes && MyActualRelation == TextImageRelation.ImageBeforeText)
            {
                MyActualRelation = TextImageRelation.TextBeforeImage;
            }
            else if (MyRightToLeft == RightToLeft.Yes && MyActualRelation == TextImageRelation.TextBeforeImage)
            {
                MyActualRelation = TextImageRelation.ImageBeforeText;
            }
            switch (MyActualRelation)
            {
                // Text and image share one area, so the area must fit the larger of each
                // dimension.
                case TextImageRelation.Overlay:
                    if (MyImageSize.Height > MyTextSize.Height)
                        MySize.Height = MyImageSize.Height;
                    else
                        MySize.Height = MyTextSize.Height;
                    if (MyImageSize.Width > MyTextSize.Width)
                        MySize.Width = MyImageSize.Width;
                    else
                        MySize.Width = MyTextSize.Width;
                    break;
                // Stacked vertically, so the width is the wider item. For example, text 40×15 with
                // an image 16×16 gives 40×31.
                case TextImageRelation.ImageAboveText:
                case TextImageRelation.TextAboveImage:
                    MySize.Height = MyImageSize.Height + MyTextSize.Height;
                    if (MyImageSize.Width > MyTextSize.Width)
                        MySize.Width = MyImageSize.Width;
                    else
                        MySize.Width = MyTextSize.Width;
                    break;
                // Side by side, so the height is the taller item. The same text and image give
                // 56×16.
                case TextImageRelation.ImageBeforeText:
                case TextImageRelation.TextBeforeImage:
                    MySize.Width = MyImageSize.Width + MyTextSize.Width;
                    if (MyImageSize.Height > MyTextSize.Height)
                        MySize.Height = MyImageSize.Height;
                    else
                        MySize.Height = MyTextSize.Height;
                    break;
            }
            return MySize;
        }


        /// <summary>
        /// Splits the available content rectangle into an image rectangle and a text rectangle
        /// according to TextImageRelation, TextAlign and the image alignment. Whenever a split is
        /// not possible, both rectangles are the whole content rectangle.
        /// </summary>
        internal RelationItemsRectangles CalculateTextImageItemRectangle(Graphics MyGraphics, string MyText, Size MyImageSize, Rectangle ContentRectangle, RightToLeft MyRightToLeft, ContentAlignment MyImageAlignment)
        {
            RelationItemsRectangles MyRelationItemsRectangles = new RelationItemsRectangles();
            TextImageRelation MyActualRelation = PTextImageRelation;
            // An empty or negative area cannot be split, so both items get it unchanged.
            if (ContentRectangle.Width <= 0 || ContentRectangle.Height <= 0)
            {
                MyRelationItemsRectangles.ImageRectangle = ContentRectangle;
                MyRelationItemsRectangles.TextRectangle = ContentRectangle;
                return MyRelationItemsRectangles;
            }
            // Applies the same right-to-left swap as CalculateTextImageContentSize, so both
            // methods agree on which side the image is on.
            if (MyRightToLeft == RightToLeft.Yes && MyActualRelation == TextImageRelation.ImageBeforeText)
            {
                MyActualRelation = TextImageRelation.TextBeforeImage;
            }
            else if (MyRightToLeft == RightToLeft.Yes && MyActualRelation == TextImageRelation.TextBeforeImage)
            {
                MyActualRelation = TextImageRelation.ImageBeforeText;
            }
            switch (MyActualRelation)
            {
                case TextImageRelation.Overlay:
                    MyRelationItemsRectangles.ImageRectangle = ContentRectangle;
                    MyRelationItemsRectangles.TextRectangle = ContentRectangle;
                    break;
                case TextImageRelation.ImageAboveText:
                case TextImageRelation.TextAboveImage:
                    // The items are stacked only when the image and text share the same vertical
                    // row (Top, Middle or Bottom); otherwise each is positioned in the whole area.
                    if (!IsVerticalAlignmentRelative(MyImageAlignment))
                    {
                        MyRelationItemsRectangles.ImageRectangle = ContentRectangle;
                        MyRelationItemsRectangles.TextRectangle = ContentRectangle;
                        break;
                    }
                    // Places a box the height of the combined content inside the available area,
                    // positioned vertically by TextAlign.
                    Size MyContentSize = CalculateTextImageContentSize(MyGraphics, MyText, MyImageSize, MyRightToLeft);
                    Rectangle MyContentRectangle = GetVerticalContentRectangle(ContentRectangle, MyContentSize, PTextAlign);
                    if (MyActualRelation == TextImageRelation.ImageAboveText)
                    {
                        // The image takes its own height at the top of the box, and the text takes
                        // the rest below it.
                        MyRelationItemsRectangles.ImageRectangle = new Rectangle(MyContentRectangle.X, MyContentRectangle.Y, MyContentRectangle.Width, MyImageSize.Height);
                        MyRelationItemsRectangles.TextRectangle = new Rectangle(MyContentRectangle.X, MyContentRectangle.Y + MyImageSize.Height, MyContentRectangle.Width, MyContentRectangle.Height - MyImageSize.Height);
                    }
                    else
                    {
                        // The image takes its own height at the bottom of the box, and the text
                        // takes the rest above it.
                        MyRelationItemsRectangles.ImageRectangle = new Rectangle(MyContentRectangle.X, MyContentRectangle.Bottom - MyImageSize.Height, MyContentRectangle.Width, MyImageSize.Height);
                        MyRelationItemsRectangles.TextRectangle = new Rectangle(MyContentRectangle.X, MyContentRectangle.Y, MyContentRectangle.Width, MyContentRectangle.Height - MyImageSize.Height);
                    }
                    break;
                case TextImageRelation.ImageBeforeText:
                case TextImageRelation.TextBeforeImage:
                    // The items are placed side by side only when the image and text share the
                    // same column (Left, Center or Right); otherwise each is positioned in the
                    // whole area.
                    if (!IsHorizontalAlignmentRelative(MyImageAlignment))
                    {
                        MyRelationItemsRectangles.ImageRectangle = ContentRectangle;
                        MyRelationItemsRectangles.TextRectangle = ContentRectangle;
                        break;
                    }
                    Size MyContentSize2 = CalculateTextImageContentSize(MyGraphics, MyText, MyImageSize, MyRightToLeft);
                    // The text alignment is mirrored for right-to-left before the box is
                    // positioned horizontally.
                    Rectangle MyContentRectangle2 = GetHorizontalContentRectangle(ContentRectangle, MyContentSize2, (MyRightToLeft == RightToLeft.Yes ? RtlContentAlignment(PTextAlign) : PTextAlign));
                    if (MyActualRelation == TextImageRelation.ImageBeforeText)
                    {
                        // For example, with a box X=22, width 56 and image width 16, the image
                        // gets X=22 to 38 and the text gets X=38 with width 40.
                        MyRelationItemsRectangles.ImageRectangle = new Rectangle(MyContentRectangle2.X, MyContentRectangle2.Y, MyImageSize.Width, MyContentRectangle2.Height);
                        MyRelationItemsRectangles.TextRectangle = new Rectangle(MyContentRectangle2.X + MyImageSize.Width, MyContentRectangle2.Y, MyContentRectangle2.Width - MyImageSize.Width, MyContentRectangle2.Height);
                    }
                    else
                    {
                        // The image is pinned to the right edge of the box, and the text takes the
                        // remaining width from the left.
                        MyRelationItemsRectangles.ImageRectangle = new Rectangle(MyContentRectangle2.Right - MyImageSize.Width, MyContentRectangle2.Y, MyImageSize.Width, MyContentRectangle2.Height);
                        MyRelationItemsRectangles.TextRectangle = new Rectangle(MyContentRectangle2.X, ContentRectangle.Y, MyContentRectangle2.Width - MyImageSize.Width, MyContentRectangle2.Height);
                    }
                    break;
            }
            return MyRelationItemsRectangles;
        }

        /// <summary>
        /// Returns how many times the content fits into the total along the stacking axis. For
        /// example, a total width of 200 with a content width of 50 gives 4.0. A zero content
        /// dimension, or the Overlay relation, returns 0 instead of dividing.
        /// </summary>
        private float CalculateTextImageItemSizeRatio(Size ContentSize, Size TotalSize, TextImageRelation MyRelation)
        {
            float MyResult = 0;
            switch (MyRelation)
            {
                case TextImageRelation.ImageAboveText:
                case TextImageRelation.TextAboveImage:
                    if (ContentSize.Height == 0)
                    {
                        MyResult = 0;
                    }
                    else
                    {
                        MyResult = Convert.ToSingle(TotalSize.Height) / Convert.ToSingle(ContentSize.Height);
                    }
                    break;
                case TextImageRelation.ImageBeforeText:
                case TextImageRelation.TextBeforeImage:
                    if (ContentSize.Width == 0)
                    {
                        MyResult = 0;
                    }
                    else
                    {
                        MyResult = Convert.ToSingle(TotalSize.Width) / Convert.ToSingle(ContentSize.Width);
                    }
                    break;
            }
            return MyResult;
        }


        /// <summary>
        /// True when the image alignment and TextAlign fall in the same row, for example BottomLeft
        /// with BottomRight.
        /// </summary>
        private bool IsVerticalAlignmentRelative(ContentAlignment MyImageAlignment)
        {
            bool MyResult = false;
            if ((MyImageAlignment == ContentAlignment.BottomCenter || MyImageAlignment == ContentAlignment.BottomLeft || MyImageAlignment == ContentAlignment.BottomRight))
                if ((PTextAlign == ContentAlignment.BottomCenter || PTextAlign == ContentAlignment.BottomLeft || PTextAlign == ContentAlignment.BottomRight))
                {
                    MyResult = true;
                }
            if ((MyImageAlignment == ContentAlignment.MiddleCenter || MyImageAlignment == ContentAlignment.MiddleLeft || MyImageAlignment == ContentAlignment.MiddleRight))
                if ((PTextAlign == ContentAlignment.MiddleCenter || PTextAlign == ContentAlignment.MiddleLeft || PTextAlign == ContentAlignment.MiddleRight))
                {
                    MyResult = true;
                }
            if ((MyImageAlignment == ContentAlignment.TopCenter || MyImageAlignment == ContentAlignment.TopLeft || MyImageAlignment == ContentAlignment.TopRight))
                if ((PTextAlign == ContentAlignment.TopCenter || PTextAlign == ContentAlignment.TopLeft || PTextAlign == ContentAlignment.TopRight))
                {
                    MyResult = true;
                }
            return MyResult;
        }


        /// <summary>
        /// True when the image alignment and TextAlign fall in the same column, for example
        /// TopCenter with BottomCenter.
        /// </summary>
        private bool IsHorizontalAlignmentRelative(ContentAlignment MyImageAlignment)
        {
            bool MyResult = false;
            if ((MyImageAlignment == ContentAlignment.BottomCenter || MyImageAlignment == ContentAlignment.MiddleCenter || MyImageAlignment == ContentAlignment.TopCenter))
                if ((PTextAlign == ContentAlignment.BottomCenter || PTextAlign == ContentAlignment.MiddleCenter || PTextAlign == ContentAlignment.TopCenter))
                {
                    MyResult = true;
                }
            if ((MyImageAlignment == ContentAlignment.BottomLeft || MyImageAlignment == ContentAlignment.MiddleLeft || MyImageAlignment == ContentAlignment.TopLeft))
                if ((PTextAlign == ContentAlignment.BottomLeft || PTextAlign == ContentAlignment.MiddleLeft || PTextAlign == ContentAlignment.TopLeft))
                {
                    MyResult = true;
                }
            if ((MyImageAlignment == ContentAlignment.BottomRight || MyImageAlignment == ContentAlignment.MiddleRight || MyImageAlignment == ContentAlignment.TopRight))
                if ((PTextAlign == ContentAlignment.BottomRight || PTextAlign == ContentAlignment.MiddleRight || PTextAlign == ContentAlignment.TopRight))
                {
                    MyResult = true;
                }
            return MyResult;
        }


        /// <summary>
        /// Keeps the full width and takes the content height, capped at the available height,
        /// placing it at the top, middle or bottom. An alignment outside the nine cases returns
        /// Rectangle.Empty.
        /// </summary>
        private Rectangle GetVerticalContentRectangle(Rectangle MyAvailableContentRectangle, Size MyContentSize, ContentAlignment MyContentAlignment)
        {
            Rectangle MyResult = Rectangle.Empty;
            switch (MyContentAlignment)
            {
                case ContentAlignment.TopLeft:
                case ContentAlignment.TopCenter:
                case ContentAlignment.TopRight:
                    MyResult = new Rectangle(MyAvailableContentRectangle.X, MyAvailableContentRectangle.Top, MyAvailableContentRectangle.Width, (MyAvailableContentRectangle.Height > MyContentSize.Height ? MyContentSize.Height : MyAvailableContentRectangle.Height));
                    break;
                case ContentAlignment.MiddleLeft:
                case ContentAlignment.MiddleCenter:
                case ContentAlignment.MiddleRight:
                    // For example, with available Top=10, Height=100 and content height 30, the
                    // result is Y = (100−30)/2 + 10 = 45 and height 30. With content height 120,
                    // the result is Y=0, which is above Top, and height 100.
                    MyResult = new Rectangle(MyAvailableContentRectangle.X, ((MyAvailableContentRectangle.Height - MyContentSize.Height) / 2) + MyAvailableContentRectangle.Top, MyAvailableContentRectangle.Width, (MyAvailableContentRectangle.Height > MyContentSize.Height ? MyContentSize.Height : MyAvailableContentRectangle.Height));
                    break;
                case ContentAlignment.BottomLeft:
                case ContentAlignment.BottomCenter:
                case ContentAlignment.BottomRight:
                    // The box ends at the available bottom edge, with its height capped the same
                    // way.
                    MyResult = new Rectangle(MyAvailableContentRectangle.X, (MyAvailableContentRectangle.Bottom - (MyAvailableContentRectangle.Height > MyContentSize.Height ? MyContentSize.Height : MyAvailableContentRectangle.Height)), MyAvailableContentRectangle.Width, (MyAvailableContentRectangle.Height > MyContentSize.Height ? MyContentSize.Height : MyAvailableContentRectangle.Height));
                    break;
            }
            return MyResult;
        }


        /// <summary>
        /// Keeps the full height and takes the content width, capped at the available width,
        /// placing it left, centered or right. An alignment outside the nine cases returns
        /// Rectangle.Empty.
        /// </summary>
        private Rectangle GetHorizontalContentRectangle(Rectangle MyAvailableContentRectangle, Size MyContentSize, ContentAlignment MyContentAlignment)
        {
            Rectangle MyResult = Rectangle.Empty;
            switch (MyContentAlignment)
            {
                case ContentAlignment.TopCenter:
                case ContentAlignment.MiddleCenter:
                case ContentAlignment.BottomCenter:
                    // For example, with available X=0, Width=100 and content width 56, the result
                    // is X = (100−56)/2 = 22 and width 56.
                    MyResult = new Rectangle(((MyAvailableContentRectangle.Width - MyContentSize.Width) / 2) + MyAvailableContentRectangle.X, MyAvailableContentRectangle.Top, (MyAvailableContentRectangle.Width > MyContentSize.Width ? MyContentSize.Width : MyAvailableContentRectangle.Width), MyAvailableContentRectangle.Height);
                    break;
                case ContentAlignment.TopLeft:
                case ContentAlignment.MiddleLeft:
                case ContentAlignment.BottomLeft:
                    MyResult = new Rectangle(MyAvailableContentRectangle.X, MyAvailableContentRectangle.Top, (MyAvailableContentRectangle.Width > MyContentSize.Width ? MyContentSize.Width : MyAvailableContentRectangle.Width), MyAvailableContentRectangle.Height);
                    break;
                case ContentAlignment.TopRight:
                case ContentAlignment.MiddleRight:
                case ContentAlignment.BottomRight:
                    // The box ends at the available right edge, with its width capped the same
                    // way.
                    MyResult = new Rectangle(MyAvailableContentRectangle.Right - (MyAvailableContentRectangle.Width > MyContentSize.Width ? MyContentSize.Width : MyAvailableContentRectangle.Width), MyAvailableContentRectangle.Top, (MyAvailableContentRectangle.Width > MyContentSize.Width ? MyContentSize.Width : MyAvailableContentRectangle.Width), MyAvailableContentRectangle.Height);
                    break;
            }
            return MyResult;
        }
    
    }
}
