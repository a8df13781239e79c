namespace Draterio.Windows.Forms.v1.Common
{
    // The enums of the Common library. The parts that use them name some members differently;
    // a name that means the same as another shares its value, and a name with a meaning of its
    // own has a value of its own. The first member of each enum is its default (0).

    /// <summary>How a border is painted.</summary>
    public enum BorderPaintTypes
    {
        Inherit, Solid, LinearGradient,
        SolidColor = Solid
    }

    /// <summary>The shape of one corner of a border.</summary>
    public enum BorderShapes
    {
        None, Rectangle, Circle, Round, Chamfer,
        Square = Rectangle, Rectangular = Rectangle, Sharp = Rectangle, Straight = Rectangle,
        Flat = Rectangle, Normal = Rectangle, Lined = Rectangle, All = Rectangle,
        Rounded = Round, RoundCurve = Round, Default = Round,
        Custom1 = Chamfer
    }

    /// <summary>The line of a border. Inherit (0) means "take the owner's".</summary>
    public enum BorderTypes
    {
        Inherit, None, Solid, Dash, Dot, DoubleSolid, Inner3D, Outer3D, DoubleInner3D, DoubleOuter3D,
        Single = Solid, SingleLine = Solid, Simple = Solid, StandardBorder = Solid, Normal = Solid, Rectangle = Solid,
        Dashed = Dash, Dotted = Dot,
        Sunken = Inner3D, Inset3D = Inner3D,
        Raised = Outer3D, Outset3D = Outer3D,
        DoubleSunken = DoubleInner3D, DoubleRaised = DoubleOuter3D,
        Rounded = 20, RoundedBorder = Rounded,
        Flat, FlatDark, FlatGray, FlatGrayThin, FlatStandard, FlatStandardGrooveSides, FlatWhite, FlatWhiteRecess,
        RaisedInner, RaisedOuter, SunkenInner, SunkenOuter, RaisedSunkenInner, SunkenRaisedInner,
        Groove, Ridge, Etched, Edges, Style3D, ThreeD, ThreeDThick, ThreeDThin,
        BlackBorder, ChiseledBorder, ShadeBorder, FramingBorder, JaggedBorder2Px, NotchedBorder1, RbBorder_2Px,
        ZigZagBorder, _3DBorder, _3DBorder1, Office2003, Office2007, Vista
    }

    /// <summary>The look of a caption button being drawn.</summary>
    public enum CaptionButtonState { Hover, Pressed }

    /// <summary>The buttons on a form's caption.</summary>
    public enum CaptionButtonTypes { Close, Maximize, Minimize }

    /// <summary>Where the hover effect of a captioned control applies.</summary>
    public enum CaptionableControlHoverModes { Standard, EditBox }

    /// <summary>The state a control or button is drawn in.</summary>
    public enum ControlStates
    {
        Default, Hover, Pressed, Focus, Disabled, Flash,
        Normal = Default, None = Default, NormalDefault = Default,
        Hot = Hover, HotTracked = Hover, Highlight = Hover,
        ButtonClick = Pressed,
        Focused = Focus, Active = Focus,
        Selected = 10, HotFocus, HotNormal, FlashFocus, Error, Position
    }

    /// <summary>The drawing style of a control.</summary>
    public enum ControlVisualStyles
    {
        Office2007, Office2003, Custom,
        Office2007Blue = Office2007, Office2K3 = Office2003,
        Standard = Custom, Default = Custom, Classic = Custom, Flat = Custom, WindowsXP = Custom, Office2000 = Custom,
        Auto = 10
    }

    /// <summary>The direction of a separator.</summary>
    public enum Direction { Horizontal, Vertical }

    /// <summary>When a drop-down animates.</summary>
    public enum DropDownAnimationType { None, OnOpening, OnClosing, OnOpeningAndClosing, System }

    /// <summary>The shadow a KDropDownContainer draws.</summary>
    public enum DropDownShadowType
    {
        None, System, Rectangle, Path,
        NoShadow = None, Standard = System, Default = System, Office2007 = Rectangle, Rounded = Path,
        Flat = 10, Single, Double, ThreeDimensional, Dropped, Dynamic, FixedSingle, Thick, Thin
    }

    /// <summary>The shadow of a header button's drop-down.</summary>
    public enum DropDownShadowTypes
    {
        None, Office2007, System,
        NoShadow = None, Standard = System, Default = System, Rounded = Office2007,
        Flat = 10, Single, Double, ThreeDimensional, Dropped, Dynamic, FixedSingle, Thick, Thin
    }

    /// <summary>The drawing style of an editor or header button.</summary>
    public enum EditorButtonVisualStyles
    {
        Office2007, Office2003, System, Custom,
        Windows = System, WindowsXP = System, Default = Office2007, Standard = Custom, Flat = Custom,
        Office2007Soft = Office2007, OfficeSoft = Office2003,
        VisualStudio2003 = 10, News, Button, Graphics, Shape, Symbol
    }

    /// <summary>The part of a control that flashes.</summary>
    public enum FlashParts
    {
        Default, Caption, EditBox, Header, Footer,
        EntireControl = Default,
        Background = 10, BackColor = Background
    }

    /// <summary>How KFormManager finds the client area of the form.</summary>
    public enum FormClientAreaDefinitions { Automatic, Manual, MenuStripDockStyle }

    /// <summary>The state of a gallery item.</summary>
    public enum GallerySelectionSate { Hover, Pressed, Selected, SelectedHover }

    /// <summary>The up/down/expand buttons of a gallery.</summary>
    public enum GalleryUpDownElement { Up, Down, Expanded }

    /// <summary>The state of a gallery button.</summary>
    public enum GalleryUpDownState { Normal, Hover, Pressed, Disabled }

    /// <summary>The kind of a header button.</summary>
    public enum HeaderButtonTypes { Standard, Normal, DropDown, ExpandCollapse }

    /// <summary>An effect applied to an image when it is drawn.</summary>
    public enum ImageEffect
    {
        None, Fade, Mirror,
        DrawDefault = None, Unscaled = None, CenterImage = None, Opacity = Fade, Glass = Mirror,
        Monochrome = 10, DesaturateImage = Monochrome, Tile, AreaStretch
    }

    /// <summary>ContentAlignment values, for InheritableHelper.</summary>
    public enum InheritableContentAlignment
    {
        TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight
    }

    /// <summary>TextImageRelation values, for InheritableHelper.</summary>
    public enum InheritableTextImageRelation { Overlay, ImageAboveText, TextAboveImage, ImageBeforeText, TextBeforeImage }

    /// <summary>Which Office 2003 colour a border takes.</summary>
    public enum Office2003BorderColors
    {
        MenuBorder, ToolStripEnd,
        Default = MenuBorder, Border = MenuBorder, ButtonBorder = ToolStripEnd,
        Black = 10, Color1, DarkShadow, Light
    }

    /// <summary>Which Office 2003 colour set a background takes.</summary>
    public enum Office2003Schemes
    {
        ButtonBar, TitleBar, ClientArea, Divider, ToolBar, SolidDark, SolidLight, SolidMiddle,
        Default = ButtonBar, Default2003 = ButtonBar, Normal = ButtonBar,
        Blue = 10, Black, Silver, Grey, Managed, System, Color4
    }

    /// <summary>The item an Office 2007 background is painted for.</summary>
    public enum Office2007BackgroundItem
    {
        Button, Container, PanelHeader,
        ButtonScaled = Button, Standard = Button, Normal = Container, Panel = Container, ControlBackground = Container,
        HotTracked = PanelHeader, Selected = PanelHeader, Progress = PanelHeader, TabItem = PanelHeader, Item = PanelHeader,
        Ribbon = Container, ToolStripDropDownBackground = Container, Bar = Container, ToolStripContainerAllBackground = Container
    }

    /// <summary>The colour theme of Office 2007 drawing.</summary>
    public enum Office2007ColorTheme { Blue, Black, Silver }

    /// <summary>The Office 2007 colour scheme of a control, form or tool strip.</summary>
    public enum Office2007Schemes
    {
        ModernBlue, ClassicBlue, ModernSilver, ClassicSilver, ModernBlack, ClassicBlack,
        Blue = ModernBlue, Blue2007 = ClassicBlue, Silver = ModernSilver, Silver2007 = ClassicSilver,
        Black = ModernBlack, Black2007 = ClassicBlack, Gray = ModernSilver, Grey = ModernSilver,
        Default = ModernBlue, Normal = ModernBlue, BaseScheme = ModernBlue, Generic = ModernBlue,
        InstalledTheme = ModernBlue, Managed = ModernBlue, Custom = ModernBlue, None = ModernBlue,
        VistaGlass = ModernBlue, Green = ModernBlue
    }

    /// <summary>How a background is painted. Inherit (0) means "take the owner's".</summary>
    public enum PaintTypes
    {
        Inherit, None, Solid, LinearGradient, Transparent,
        Empty = None, Nothing = None, Default = Inherit,
        SolidColor = Solid, SolidBrush = Solid, SolidFill = Solid, Color = Solid, Gradient = LinearGradient,
        Image = 10, Integrated, Paint, System, SystemDefaults, All
    }

    /// <summary>The state of a ribbon button.</summary>
    public enum RibbonButtonState { Normal, Hover, Pressed, Focus }

    /// <summary>The state of a ribbon tab caption.</summary>
    public enum RibbonTabCaptionState { Hover, Pressed, PressedHover }

    /// <summary>The arrow buttons of a scroll bar.</summary>
    public enum ScrollbarButton { Up, Down, Left, Right }

    /// <summary>The direction of a scroll bar.</summary>
    public enum ScrollbarDirection { Horizontal, Vertical }

    /// <summary>Which of KScrollControlBase's scroll bars raised an event.</summary>
    public enum ScrollOrientation { VScroll, HScroll }

    /// <summary>How an image is sized.</summary>
    public enum SizeMode
    {
        Normal, Stretch, Tile,
        Original = Normal, StretchImage = Stretch, TileImage = Tile,
        CenterImage = 10, Custom
    }

    /// <summary>Whether lines are drawn anti-aliased.</summary>
    public enum SmoothingModes
    {
        Default, AntiAlias,
        None = Default, Faster = Default
    }

    /// <summary>The clipboard action that asks for text validation.</summary>
    public enum TextBoxDataActions { Paste, Copy, Cut }

    /// <summary>The effect text is drawn with.</summary>
    public enum TextTypes
    {
        Default, DropShadow, BlockShadow, Glow,
        Shadowed = DropShadow
    }

    /// <summary>The layout of the Office 2007 tool strip renderer.</summary>
    public enum ToolStripRendererStyle { Classic, Modern }

    /// <summary>Which pixels BitmapRegion keeps.</summary>
    public enum TransparencyMode { ColorKeyTransparent, ColorKeyOpaque }

    /// <summary>Whether a control's transparency is on.</summary>
    public enum TransparencyTypes { Default, Disabled }

    /// <summary>Vertical placement of an item's content.</summary>
    public enum VerticalAlignment
    {
        Top, Middle, Bottom,
        Center = Middle
    }

    /// <summary>The native PROPERTYORIGIN (uxtheme), in its order.</summary>
    public enum XPPropertyOrigin { State, Part, Class, Global, NotFound }

    /// <summary>Whether an item shows text alone or text and an image.</summary>
    public enum DisplayTypes
    {
        Text, TextAndImage,
        TextOnly = Text
    }
}
