/*
 * Holds the optional overrides that one control state applies on top of a control's base styles,
 * grouped as background, border, background image and text. Each field starts at a value meaning
 * "not set": Color.Empty, -1, null, enum value 0 or an empty blend collection. The Update methods
 * copy only the fields that differ from that value onto a target style, so any unset setting keeps
 * whatever the target already had. The overloads that take Disabled also add fallbacks that give a
 * grayed look. Every setter stores its value and forwards a repaint request to Parent, and
 * IsDefault reports whether any override is set.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing.Design;

namespace Draterio.Windows.Forms.v1.Common {
    [TypeConverter(typeof(StateStyleConverter))]
    [Serializable()]
    public class StateStyle : IRefreshable,IDisposable,IDefault{

        /// <summary>
        /// Color.Empty in these background colors leaves the target's matching color unchanged in
        /// UpdatePaintStyle.
        /// </summary>
        private Color PBackgroundGradientStartColor = Color.Empty;
        private Color PBackgroundGradientEndColor = Color.Empty;
        private Color PBackgroundSolidColor = Color.Empty;
        /// <summary>
        /// Each instance gets its own collection; when it is not empty, it replaces the target's
        /// blend entries as a whole instead of being merged with them.
        /// </summary>
        private GradientBlendCollection PBackgroundGradientBlend = new GradientBlendCollection();
        /// <summary>
        /// -1 means no angle override, so an angle of exactly -1 can never itself be applied to a
        /// target.
        /// </summary>
        private float PBackgroundGradientAngle = -1;
        /// <summary>
        /// Starts at enum value 0; IsDefault compares this field against 0, while UpdatePaintStyle
        /// skips only PaintTypes.Inherit.
        /// </summary>
        private PaintTypes PBackgroundPaintType = 0;
        /// <summary>
        /// When set, a clone of this image is given to the target; when null, the target keeps its
        /// own image, which is grayed in the Disabled case.
        /// </summary>
        private Image PForegroundImage = null;
        private Color PBorderGradientStartColor = Color.Empty;
        private Color PBorderGradientEndColor = Color.Empty;
        private Color PBorderSolidColor = Color.Empty;
        private GradientBlendCollection PBorderGradientBlend = new GradientBlendCollection();
        private float PBorderGradientAngle = -1;
        private BorderPaintTypes PBorderPaintType = 0;
        private BorderTypes PBorderBorderType = 0;
        private Color PBackgroundImageFilterColor = Color.Empty;
        /// <summary>
        /// -1 means no alpha override; any other value is passed to the target unchanged.
        /// </summary>
        private int PBackgroundImageAlpha = -1;
        /// <summary>
        /// Null leaves the target's font in place; a set font is cloned for each target.
        /// </summary>
        private Font PTextFont = null;
        /// <summary>
        /// The text fore and back colors fall back to system colors when left empty, but only in
        /// the Disabled overload of UpdateTextStyle.
        /// </summary>
        private Color PTextForeColor = Color.Empty;
        private Color PTextBackColor = Color.Empty;

        
        
        /// <summary>
        /// Receives the repaint requests from every setter; while it is null, those requests do
        /// nothing.
        /// </summary>
        internal IRefreshable Parent;

        public StateStyle() {
        }

        /// <summary>
        /// Both overloads forward the request unchanged, so the owner decides how much to repaint.
        /// </summary>
        public void DoRefresh() {
            if (Parent != null) Parent.DoRefresh();
        }
        public void DoRefresh(Rectangle RefreshRactangle) {
            if (Parent != null) Parent.DoRefresh(RefreshRactangle);
        }

        public void Dispose() {

        }
        
        /// <summary>
        /// True only when every compared field holds its "not set" value, meaning no override is
        /// configured.
        /// </summary>
        [Browsable(false)]
        public bool IsDefault {
            get {
                return PBackgroundGradientStartColor == Color.Empty &&
                    PBackgroundGradientEndColor == Color.Empty &&
                    PBackgroundSolidColor == Color.Empty &&
                    PBackgroundGradientBlend.Count == 0 &&
                    PBackgroundGradientAngle == -1 &&
                    PBackgroundPaintType == 0 &&
                    PForegroundImage == null &&
                    PBorderGradientStartColor == Color.Empty &&
                    PBorderGradientEndColor == Color.Empty &&
                    PBorderSolidColor == Color.Empty &&
                    PBorderGradientBlend.Count == 0 &&
                    PBorderGradientAngle == -1 &&
                    PBorderPaintType == 0 &&
                    PBorderSolidColor == Color.Empty &&
                    PBorderBorderType == 0 &&
                    PBackgroundImageFilterColor == Color.Empty &&
                    PBackgroundImageAlpha == -1 &&
                    PTextFont == null &&
                    PTextForeColor == Color.Empty &&
                    PTextBackColor == Color.Empty;
            }
        }

        #region Background

        /// <summary>
        /// Color.Empty is the unset value for every Color property here. The ShouldSerialize and
        /// Reset methods follow the designer's naming convention: only set colors are written to
        /// code, and Reset goes back to unset through the setter, which raises a repaint.
        /// </summary>
        [Description("Indicates the Start color of Gradient drawing.")]
        public Color BackgroundGradientStartColor {
            get {return PBackgroundGradientStartColor;}
            set {PBackgroundGradientStartColor = value;DoRefresh();}
        }
        public bool ShouldSerializeBackgroundGradientStartColor() {
            return !(PBackgroundGradientStartColor.Equals(Color.Empty));
        }
        public void ResetBackgroundGradientStartColor() {
            BackgroundGradientStartColor = Color.Empty;
        }

        [Description("Indicates the End color of Gradient drawing.")]
        public Color BackgroundGradientEndColor {
            get {return PBackgroundGradientEndColor;}
            set {PBackgroundGradientEndColor = value;DoRefresh();}
        }
        public bool ShouldSerializeBackgroundGradientEndColor() {
            return !(PBackgroundGradientEndColor.Equals(Color.Empty));
        }
        public void ResetBackgroundGradientEndColor() {
            BackgroundGradientEndColor = Color.Empty;
        }

        [Description("Indicates the Solid color of drawing.")]
        public Color BackgroundSolidColor {
            get {return PBackgroundSolidColor;}
            set {PBackgroundSolidColor = value;DoRefresh();}
        }
        public bool ShouldSerializeBackgroundSolidColor() {
            return !(PBackgroundSolidColor.Equals(Color.Empty));
        }
        public void ResetBackgroundSolidColor() {
            BackgroundSolidColor = Color.Empty;
        }

        /// <summary>
        /// Content visibility makes the designer serialize the collection's entries instead of
        /// assigning a new object; the collection is written only when it is not empty, and Reset
        /// installs a fresh empty collection.
        /// </summary>
        [Description("Indicates the Blend Factor and Positions for Gradient drawing.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public GradientBlendCollection BackgroundGradientBlend {
            get {return PBackgroundGradientBlend;}
            set {PBackgroundGradientBlend = value;DoRefresh();}
        }
        public bool ShouldSerializeBackgroundGradientBlend() {
            return !(PBackgroundGradientBlend.Count == 0);
        }
        public void ResetBackgroundGradientBlend() {
            BackgroundGradientBlend = new GradientBlendCollection();
        }


        /// <summary>
        /// The default of -1 is the unset value that UpdatePaintStyle tests for.
        /// </summary>
        [Description("Indicates the Angle for the Gradient drawing.")]
        [DefaultValue(-1f)]
        [Editor(typeof(GradientAngleUITypeEditor),typeof(UITypeEditor))]
        public float BackgroundGradientAngle {
            get {return PBackgroundGradientAngle;}
            set {PBackgroundGradientAngle = value;DoRefresh();}
        }

        /// <summary>
        /// Inherit means unset; UpdatePaintStyle copies any other value to the target.
        /// </summary>
        [Description("Indicates the type of painting whether it should be LinearGradient or Solid.")]
        [DefaultValue(PaintTypes.Inherit)]
        public PaintTypes BackgroundPaintType {
            get {return PBackgroundPaintType;}
            set {PBackgroundPaintType = value;DoRefresh();}
        }

        [Description("Indicates the ForegroundImage to be used to draw.")]
        [DefaultValue(null)]
        public Image ForegroundImage {
            get {return PForegroundImage;}
            set {PForegroundImage = value;DoRefresh();}
        }


        #endregion



        #region Border
        /// <summary>
        /// The border overrides mirror the background ones and are applied by UpdateBorderStyle,
        /// using the same unset values.
        /// </summary>
        [Description("Indicates the Start color of Gradient drawing.")]
        public Color BorderGradientStartColor {
            get {return PBorderGradientStartColor;}
            set {PBorderGradientStartColor = value;DoRefresh();}
        }
        public bool ShouldSerializeBorderGradientStartColor() {
            return !(PBorderGradientStartColor.Equals(Color.Empty));
        }
        public void ResetBorderGradientStartColor() {
            BorderGradientStartColor = Color.Empty;
        }

        [Description("Indicates the End color of Gradient drawing.")]
        public Color BorderGradientEndColor {
            get {return PBorderGradientEndColor;}
            set {PBorderGradientEndColor = value;DoRefresh();}
        }
        public bool ShouldSerializeBorderGradientEndColor() {
            return !(PBorderGradientEndColor.Equals(Color.Empty));
        }
        public void ResetBorderGradientEndColor() {
            BorderGradientEndColor = Color.Empty;
        }

        [Description("Indicates the Solid color of drawing.")]
        public Color BorderSolidColor {
            get {return PBorderSolidColor;}
            set {PBorderSolidColor = value;DoRefresh();}
        }
        public bool ShouldSerializeBorderSolidColor() {
            return !(PBorderSolidColor.Equals(Color.Empty));
        }
        public void ResetBorderSolidColor() {
            BorderSolidColor = Color.Empty;
        }

        [Description("Indicates the Blend Factor and Positions for Gradient drawing.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public GradientBlendCollection BorderGradientBlend {
            get {return PBorderGradientBlend;}
            set {PBorderGradientBlend = value;DoRefresh();}
        }
        public bool ShouldSerializeBorderGradientBlend() {
            return !(PBorderGradientBlend.Count == 0);
        }
        public void ResetBorderGradientBlend() {
            BorderGradientBlend = new GradientBlendCollection();
        }


        [Description("Indicates the Angle for the Gradient drawing.")]
        [DefaultValue(-1f)]
        [Editor(typeof(GradientAngleUITypeEditor),typeof(UITypeEditor))]
        public float BorderGradientAngle {
            get {return PBorderGradientAngle;}
            set {PBorderGradientAngle = value;DoRefresh();}
        }

        [Description("Indicates the type of painting whether it should be LinearGradient or Solid.")]
        [DefaultValue(BorderPaintTypes.Inherit)]
        public BorderPaintTypes BorderPaintType {
            get {return PBorderPaintType;}
            set {PBorderPaintType = value;DoRefresh();}
        }

        /// <summary>
        /// Inherit keeps the target's border type; any other value replaces it.
        /// </summary>
        [Description("Indicates the BorderType of the Border to be drawn.")]
        [DefaultValue(BorderTypes.Inherit)]
        public BorderTypes BorderBorderType {
            get {return PBorderBorderType;}
            set {PBorderBorderType = value;DoRefresh();}
        }


        #endregion



        #region BackgroundImage

        /// <summary>
        /// UpdateBackgroundImageStyle applies this color only when it is not Color.Empty.
        /// </summary>
        [Description("Indicates the Color to be used to filter the Image.")]
        public Color BackgroundImageFilterColor {
            get {return PBackgroundImageFilterColor;}
            set {PBackgroundImageFilterColor = value;DoRefresh();}
        }
        public bool ShouldSerializeBackgroundImageFilterColor() {
            return !(PBackgroundImageFilterColor.Equals(Color.Empty));
        }
        public void ResetBackgroundImageFilterColor() {
            BackgroundImageFilterColor = Color.Empty;
        }

        [Description("Indicates the Alpha value between 0 to 100 to be applied to the image while it is drawn.")]
        [DefaultValue(-1)]
        public int BackgroundImageAlpha {
            get {return PBackgroundImageAlpha;}
            set {PBackgroundImageAlpha = value;DoRefresh();}
        }

        #endregion



        #region Text

        /// <summary>
        /// DefaultValue(null) keeps the designer from writing this property when no font override
        /// is set.
        /// </summary>
        [Description("Indicates the Font of the text to be drawn.")]
        [DefaultValue(null)]
        public Font TextFont {
            get {return PTextFont;}
            set {PTextFont = value;DoRefresh();}
        }

        [Description("Indicates the Color of the text to be drawn.")]
        public Color TextForeColor {
            get {return PTextForeColor;}
            set {PTextForeColor = value;DoRefresh();}
        }
        public bool ShouldSerializeTextForeColor() {
            return !(PTextForeColor.Equals(Color.Empty));
        }
        public void ResetTextForeColor() {
            TextForeColor = Color.Empty;
        }

        [Description("Indicates the Color which is used for Drop and Block shadow part of the text to be drawn.")]
        public Color TextBackColor {
            get {return PTextBackColor;}
            set {PTextBackColor = value;DoRefresh();}
        }
        public bool ShouldSerializeTextBackColor() {
            return !(PTextBackColor.Equals(Color.Empty));
        }
        public void ResetTextBackColor() {
            TextBackColor = Color.Empty;
        }

        #endregion





        /// <summary>
        /// Copies each set background override onto MyPaintStyle and leaves every other target
        /// value as it was; for example, when only SolidColor is set, only the target's SolidColor
        /// changes.
        /// </summary>
        internal void UpdatePaintStyle(PaintStyle MyPaintStyle) {
            if (PBackgroundGradientStartColor != Color.Empty) MyPaintStyle.GradientStartColor = PBackgroundGradientStartColor;
            if (PBackgroundGradientEndColor != Color.Empty) MyPaintStyle.GradientEndColor = PBackgroundGradientEndColor;
            if (PBackgroundSolidColor != Color.Empty) MyPaintStyle.SolidColor = PBackgroundSolidColor;
            if (PBackgroundGradientBlend.Count > 0) {
                // The target's entries are cleared first, so the result equals this style's blend
                // rather than a union: a target with 3 entries and an override with 2 ends up with
                // those 2. Each entry is copied, so later edits here do not change the target.
                MyPaintStyle.GradientBlend.Clear();
                GradientBlend gb;
                foreach (GradientBlend g in PBackgroundGradientBlend) {
                    gb = new GradientBlend();
                    gb.Factor = g.Factor;
                    gb.Position = g.Position;
                    MyPaintStyle.GradientBlend.Add(gb);
                }
            }
            if (PBackgroundGradientAngle != -1) MyPaintStyle.GradientAngle = PBackgroundGradientAngle;
            if (PBackgroundPaintType != PaintTypes.Inherit) MyPaintStyle.PaintType = PBackgroundPaintType;

        }

        /// <summary>
        /// This overload does not apply the disabled look; only an explicit image override reaches
        /// the target.
        /// </summary>
        internal void UpdateForegroundImageStyle(ForegroundImageStyle MyForegroundImageStyle) {
            this.UpdateForegroundImageStyle(MyForegroundImageStyle,false);
        }
        /// <summary>
        /// An image override always wins and is cloned, so the target and this style never share
        /// one Image. Without an override, Disabled replaces the target's image with a grayed
        /// rendering of it.
        /// </summary>
        internal void UpdateForegroundImageStyle(ForegroundImageStyle MyForegroundImageStyle,bool Disabled) {
            if (PForegroundImage != null) MyForegroundImageStyle.Image = (Image)PForegroundImage.Clone();
            else {
                if (Disabled) {
                    if (MyForegroundImageStyle.Image != null) {
                        // The grayed copy has the same size as the source; DrawImageDisabled draws
                        // it at (0,0) on a transparent background.
                        Bitmap myBitmap = new Bitmap(MyForegroundImageStyle.Image.Width,MyForegroundImageStyle.Image.Height);
                        Graphics myGraphics = Graphics.FromImage(myBitmap);
                        ControlPaint.DrawImageDisabled(myGraphics,MyForegroundImageStyle.Image,0,0,Color.Transparent);
                        myGraphics.Dispose();


                        // From here the target holds the new bitmap in place of its previous
                        // image.
                        MyForegroundImageStyle.Image = myBitmap;
                        
                    }
                }
            }
        }

        /// <summary>
        /// Layers the border overrides the same way UpdatePaintStyle layers the background ones,
        /// and also applies the border type.
        /// </summary>
        internal void UpdateBorderStyle(BorderStyle MyBorderStyle) {
            if (PBorderGradientStartColor != Color.Empty) MyBorderStyle.GradientStartColor = PBorderGradientStartColor;
            if (PBorderGradientEndColor != Color.Empty) MyBorderStyle.GradientEndColor = PBorderGradientEndColor;
            if (PBorderSolidColor != Color.Empty) MyBorderStyle.SolidColor = PBorderSolidColor;
            if (PBorderGradientBlend.Count > 0) {
                // Replaces the target's blend entries rather than merging with them, copying each
                // entry.
                MyBorderStyle.GradientBlend.Clear();
                GradientBlend gb;
                foreach (GradientBlend g in PBorderGradientBlend) {
                    gb = new GradientBlend();
                    gb.Factor = g.Factor;
                    gb.Position = g.Position;
                    MyBorderStyle.GradientBlend.Add(gb);
                }
            }
            if (PBorderGradientAngle != -1) MyBorderStyle.GradientAngle = PBorderGradientAngle;
            if (PBorderPaintType != BorderPaintTypes.Inherit) MyBorderStyle.PaintType = PBorderPaintType;
            if (PBorderBorderType != BorderTypes.Inherit) MyBorderStyle.BorderType = PBorderBorderType;

        }

        /// <summary>
        /// Only the filter color and the alpha can be overridden for the background image.
        /// </summary>
        internal void UpdateBackgroundImageStyle(BackgroundImageStyle MyBackgroundImageStyle) {
            if (PBackgroundImageFilterColor != Color.Empty) MyBackgroundImageStyle.FilterColor = PBackgroundImageFilterColor;
            if (PBackgroundImageAlpha != -1) MyBackgroundImageStyle.Alpha = PBackgroundImageAlpha;


        }

        /// <summary>
        /// This overload applies no system-color fallbacks.
        /// </summary>
        internal void UpdateTextStyle(TextStyle MyTextStyle) {
            this.UpdateTextStyle(MyTextStyle,false);
        }
        /// <summary>
        /// The font is cloned so that the target owns its own Font. For each color an explicit
        /// override wins, and Disabled supplies a fallback only when no override is set: with
        /// Disabled true, an empty ForeColor becomes SystemColors.ControlDark and an empty
        /// BackColor becomes SystemColors.ControlLightLight.
        /// </summary>
        internal void UpdateTextStyle(TextStyle MyTextStyle,bool Disabled) {
            if (PTextFont != null) MyTextStyle.Font = (Font)PTextFont.Clone();
            if (PTextForeColor != Color.Empty) MyTextStyle.ForeColor = PTextForeColor;
            else if (Disabled) MyTextStyle.ForeColor = SystemColors.ControlDark;
            if (PTextBackColor != Color.Empty) MyTextStyle.BackColor = PTextBackColor;
            else if (Disabled) MyTextStyle.BackColor = SystemColors.ControlLightLight;
        }
    
    }
}
