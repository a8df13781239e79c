/*
 * Describes how one rich label element is styled and reports every change through a single
 * StyleChanged event. ELRichLabelElementStyle holds the background paint style, scheme and
 * visual-style choices, colors, font, alignments, padding and four borders. ElementPadding and
 * ElementBorderStyle are child objects that the style creates lazily with itself as owner. Each
 * change to a child calls back the owner's OnStyleChanged, so a StyleChanged listener also sees
 * nested edits. Most setters notify only when the value actually differs. The BackgroundStyle,
 * scheme and VisualStyle setters notify on every assignment. DefaultValue attributes and the
 * ShouldSerialize methods decide which values the designer writes out.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using Draterio.Windows.Forms.v1.EntryLib.RichLabel.Design;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
    [TypeConverter(typeof(ELRichLabelElementStyleTypeConverter))]
    public class ELRichLabelElementStyle : IRefreshable
    {
        public ELRichLabelElementStyle() : base()
        {
            // New styles paint their background in the Integrated mode unless changed later.
            PBackgroundStyle.PaintType = PaintTypes.Integrated;
        }

        private string PName = string.Empty;

        private PaintStyle PBackgroundStyle = new PaintStyle();
        private Office2003Schemes POffice2003Scheme = Office2003Schemes.Blue;
        private Office2007Schemes POffice2007Scheme = Office2007Schemes.Blue;
        private ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;

        private Color PForeColor = Color.Empty;
        private Color PHoverForeColor = Color.Empty;


        /// <summary>
        /// DoRefresh()
        /// </summary>
        public virtual void DoRefresh()
        {
            // Only raises StyleChanged. The Rectangle overload calls OnStyleChanged directly
            // rather than this virtual method, so an override here does not change that overload.
            OnStyleChanged();
        }

        /// <summary>
        /// DoRefresh(Rectangle RefreshRactangle)
        /// </summary>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            OnStyleChanged();
        }

        /// <summary>
        /// Changing the name raises no StyleChanged. A name equal to "body" in any letter case is
        /// never serialized.
        /// </summary>
        public string Name
        {
            get { return PName; }
            set
            {
                PName = value;
            }
        }

        /// <summary>
        /// The assigned paint style gets this element as its Parent. A null value throws
        /// NullReferenceException at that assignment.
        /// </summary>
        [Description("Indicates the BackgroundStyle of the element."), Category("Appearance")]
        public PaintStyle BackgroundStyle { get { return PBackgroundStyle; } set { PBackgroundStyle = value; PBackgroundStyle.Parent = this; DoRefresh(); } }

        [Description("Indicates the Office2003 Color Scheme to be used by the element if VisualStyle is Office2003.")]
        [Category("Appearance"), DefaultValue(Office2003Schemes.Blue)]
        public Office2003Schemes Office2003Scheme { get { return POffice2003Scheme; } set { POffice2003Scheme = value; DoRefresh(); } }

        [Description("Indicates the Office2007 Color Scheme to be used by the element if VisualStyle is Office2007.")]
        [Category("Appearance"), DefaultValue(Office2007Schemes.Blue)]
        public Office2007Schemes Office2007Scheme { get { return POffice2007Scheme; } set { POffice2007Scheme = value; DoRefresh(); } }

        [Description("Indicates the VisualStyle of the Element.")]
        [DefaultValue(ControlVisualStyles.Office2007), Category("Appearance")]
        public ControlVisualStyles VisualStyle { get { return PVisualStyle; } set { PVisualStyle = value; DoRefresh(); } }

        /// <summary>
        /// Color.Empty means no color is set. ShouldSerializeForeColor keeps an empty value out of
        /// the designer code.
        /// </summary>
        [Category("Appearance")]
        public Color ForeColor { get { return PForeColor; } set { if (PForeColor != value) { PForeColor = value; OnStyleChanged(); } } }

        [Category("Appearance")]
        public Color HoverForeColor { get { return PHoverForeColor; } set { if (PHoverForeColor != value) { PHoverForeColor = value; OnStyleChanged(); } } }

        private ElementPadding PPadding;
        /// <summary>
        /// Created on first read with this style as owner, so padding edits raise StyleChanged.
        /// There is no setter, and Content serialization makes the designer write the four sides
        /// rather than replace the object.
        /// </summary>
        [Category("Layout"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ElementPadding Padding { get { if (PPadding == null) { PPadding = new ElementPadding(this); } return PPadding; } }

        private ElementAlignment PHorizontalAlignment = ElementAlignment.None;

        [Category("Layout"), DefaultValue(ElementAlignment.None)]
        public ElementAlignment HorizontalAlignment { get { return PHorizontalAlignment; } set { if (PHorizontalAlignment != value) { PHorizontalAlignment = value; OnStyleChanged(); } } }

        private ElementAlignment PVerticalAlignment = ElementAlignment.None;
        [Category("Layout"), DefaultValue(ElementAlignment.None)]
        public ElementAlignment VerticalAlignment { get { return PVerticalAlignment; } set { if (PVerticalAlignment != value) { PVerticalAlignment = value; OnStyleChanged(); } } }

        private Font PFont;
        [Category("Appearance"), DefaultValue(null)]
        public Font Font { get { return PFont; } set { if (PFont != value) { PFont = value; OnStyleChanged(); } } }

        private ElementBorderStyle PLeftBorder;
        /// <summary>
        /// Each of the four borders is created on first access with this style as owner, so width,
        /// type and color changes raise StyleChanged.
        /// </summary>
        [Category("Border"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ElementBorderStyle LeftBorder { get { if (PLeftBorder == null) { PLeftBorder = new ElementBorderStyle(this); } return PLeftBorder; } }

        private ElementBorderStyle PTopBorder;
        [Category("Border"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ElementBorderStyle TopBorder { get { if (PTopBorder == null) { PTopBorder = new ElementBorderStyle(this); } return PTopBorder; } }

        private ElementBorderStyle PRightBorder;
        [Category("Border"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ElementBorderStyle RightBorder { get { if (PRightBorder == null) { PRightBorder = new ElementBorderStyle(this); } return PRightBorder; } }

        private ElementBorderStyle PBottomBorder;
        [Category("Border"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ElementBorderStyle BottomBorder { get { if (PBottomBorder == null) { PBottomBorder = new ElementBorderStyle(this); } return PBottomBorder; } }


        /// <summary>
        /// Internal so that owned padding and border objects can raise the event. Listeners receive
        /// null instead of an EventArgs instance.
        /// </summary>
        internal void OnStyleChanged()
        {
            if (StyleChanged != null) { StyleChanged(this, null); }
        }

        [Browsable(false)]
        public event EventHandler StyleChanged;

        #region SerializationBlock
        /// <summary>
        /// A name of "body" compared case-insensitively is left out of serialization. A null name
        /// is still serialized.
        /// </summary>
        private bool ShouldSerializeName()
        {
            if (PName != null && PName.ToLower() == "body")
            {
                return false;
            }
            return true;
        }

        private bool ShouldSerializeForeColor()
        {
            if (PForeColor == Color.Empty)
            { return false; }
            else
            { return true; }
        }

        private bool ShouldSerializeHoverForeColor()
        {
            if (PHoverForeColor == Color.Empty)
            { return false; }
            else
            { return true; }
        }
        #endregion
    }

    /// <summary>
    /// One side of an element's border. It notifies its owner only when a value changes and only
    /// when an owner was supplied.
    /// </summary>
    [TypeConverter(typeof(ElementBorderStyleTypeConverter))]
    public class ElementBorderStyle
    {
        public ElementBorderStyle(ELRichLabelElementStyle owner)
        {
            POwner = owner;
        }

        private ELRichLabelElementStyle POwner;
        private int PBorderWidth;

        [DefaultValue(0)]
        public int BorderWidth
        {
            get { return PBorderWidth; }
            set
            {
                if (PBorderWidth != value)
                {
                    PBorderWidth = value;
                    // A width below 1, such as 0 or -2, also resets BorderType to None. One owner
                    // notification covers both changes.
                    if (PBorderWidth < 1) { PBorderType = ElementBorderTypes.None; }
                    if (POwner != null)
                    { POwner.OnStyleChanged(); }
                }
            }
        }

        private ElementBorderTypes PBorderType;
        [DefaultValue(ElementBorderTypes.None)]
        public ElementBorderTypes BorderType
        {
            get { return PBorderType; }
            set
            {
                if (PBorderType != value)
                {
                    PBorderType = value;
                    if (POwner != null)
                    { POwner.OnStyleChanged(); }
                }
            }
        }

        /// <summary>
        /// Black is the default, and ShouldSerializeBorderColor omits black from the designer
        /// output.
        /// </summary>
        private Color PBorderColor = Color.Black;
        public Color BorderColor
        {
            get { return PBorderColor; }
            set
            {
                if (PBorderColor != value)
                {
                    PBorderColor = value;
                    if (POwner != null)
                    { POwner.OnStyleChanged(); }
                }
            }
        }

        #region SerializationBlock
        private bool ShouldSerializeBorderColor()
        {
            if (PBorderColor == Color.Black)
            { return false; }
            else
            { return true; }
        }
        #endregion
    }

    /// <summary>
    /// Spacing on four sides. Only the owner constructor links it to a style. The parameterless and
    /// four-value constructors leave the owner null, so later changes raise no event.
    /// </summary>
    [TypeConverter(typeof(PaddingTypeConverter))]
    public class ElementPadding
    {
        public ElementPadding()
        {
        }
        public ElementPadding(ELRichLabelElementStyle owner)
        {
            POwner = owner;
        }

        /// <summary>
        /// Values pass through the property setters, but the owner is still null here, so no
        /// notification is sent.
        /// </summary>
        public ElementPadding(int left, int top, int right, int bottom)
        {
            this.Left = left;
            this.Right = right;
            this.Top = top;
            this.Bottom = bottom;
        }


        private ELRichLabelElementStyle POwner;
        private int PLeft;

        [DefaultValue(0)]
        public int Left
        {
            get { return PLeft; }
            set
            {
                if (PLeft != value)
                {
                    PLeft = value;
                    if (POwner != null)
                    { POwner.OnStyleChanged(); }
                }
            }
        }

        private int PRight;
        [DefaultValue(0)]
        public int Right
        {
            get { return PRight; }
            set
            {
                if (PRight != value)
                {
                    PRight = value;
                    if (POwner != null)
                    { POwner.OnStyleChanged(); }
                }
            }
        }

        private int PTop;
        [DefaultValue(0)]
        public int Top
        {
            get { return PTop; }
            set
            {
                if (PTop != value)
                {
                    PTop = value;
                    if (POwner != null)
                    { POwner.OnStyleChanged(); }
                }
            }
        }

        private int PBottom;
        [DefaultValue(0)]
        public int Bottom
        {
            get { return PBottom; }
            set
            {
                if (PBottom != value)
                {
                    PBottom = value;
                    if (POwner != null)
                    { POwner.OnStyleChanged(); }
                }
            }
        }
    }

    /// <summary>
    /// Differs from ELRichLabelElementStyle only by its type converter.
    /// </summary>
    [TypeConverter(typeof(BackgroundStyleConverter))]
    internal class BackgroundStyle : ELRichLabelElementStyle
    {
    }
}
