/*
 * Stores a control's border settings and paints the border from them. Property setters store their
 * value and ask the optional Parent to repaint through DoRefresh, while DefaultValue attributes,
 * IsDefault and the ShouldSerialize/Reset pairs decide what designer code keeps. Painting goes
 * through GetGraphicsPath, which builds a closed outline from the four corner shapes sized by
 * GetDistance, and draws it with a pen from GetBorderBrush, an Office2003Colors color or an
 * Office2007Colors color. The 3D border types ignore that outline and draw straight light and dark
 * edges, so the BorderType and BorderShape setters allow them only with all four corners set to
 * Rectangle. GetInnerRectangle reuses the corner sizes to give the area inside the border.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Draterio.Windows.Forms.v1.Common
{
    #region Border Style
    /// <summary>
    /// Represents the BorderStyle structure which specifies the properties of Border of the form
    /// </summary>
    [Serializable, TypeConverter(typeof(BorderStyleConverter))]
    public class BorderStyle :
        IRefreshable, ICloneable, IDisposable, IDefault
    {
        #region Private variables
        /// <summary>
        /// Starts as Solid; IsDefault and the DefaultValue attribute on BorderType both assume this
        /// initial value, so the field, IsDefault and the attribute must change together.
        /// </summary>
        private BorderTypes PBorderType = BorderTypes.Solid;
        /// <summary>
        /// Owned by this style: the constructor and the BorderShape setter point its Parent back
        /// here, and Clone gives the copy its own instance rather than sharing this one.
        /// </summary>
        private BorderShape PBorderShape = new BorderShape();
        private Color PSolidColor = SystemColors.ActiveCaption;
        /// <summary>
        /// Corner size in pixels for Round and Chamfer corners; GetDistance uses it only when it is
        /// above zero and less than both sides minus one.
        /// </summary>
        private int PEdgeRadius = 14;
        /// <summary>
        /// Left at the enum's zero value; only AntiAlias changes how the painters set
        /// Graphics.SmoothingMode.
        /// </summary>
        private SmoothingModes PSmoothingMode;
        private Color PGradientStartColor = SystemColors.InactiveCaption;
        private Color PGradientEndColor = SystemColors.ActiveCaption;
        /// <summary>
        /// An empty collection leaves gradient brushes with their own default blend; IsDefault and
        /// ShouldSerializeGradientBlend both treat empty as the default state.
        /// </summary>
        private GradientBlendCollection PGradientBlend =
            new GradientBlendCollection();
        private float PGradientAngle = 90F;
        private BorderPaintTypes PPaintType = BorderPaintTypes.Solid;
        /// <summary>
        /// One Blend instance reused by PaintWithGraphicsPath and GetBorderBrush; each gradient
        /// paint overwrites its Factors and Positions arrays before assigning it to a brush.
        /// </summary>
        private Blend MyBlend = new Blend();
        /// <summary>
        /// Target of refresh requests; stays null until the owning code sets it, and Clone never
        /// copies it, so a fresh or cloned style refreshes nothing.
        /// </summary>
        internal IRefreshable Parent;
        #endregion

        #region Constructor

        public BorderStyle()
        {
            // Gives the default shape a back reference to this style, the same link the
            // BorderShape setter makes for a replacement shape.
            PBorderShape.Parent = this;
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Forwards to Parent when one is set; with no Parent the call does nothing, which is why
        /// Clone can use the property setters without repainting anything.
        /// </summary>
        public void DoRefresh()
        {
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }

        /// <summary>
        /// Forwards the area to Parent.DoRefresh(Rectangle) so only that part is refreshed;
        /// likewise does nothing when there is no Parent.
        /// </summary>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }

        #region ICloneable interface

        /// <summary>
        /// Builds a detached copy: a new style with no Parent, a new BorderShape holding the four
        /// corner values, and new GradientBlend items with the same Factor and Position, so
        /// changing the copy's collection or shape leaves this one untouched. Values go through the
        /// public setters, whose DoRefresh calls do nothing on the parentless copy.
        /// </summary>
        public object Clone()
        {
            BorderStyle MyBorderStyle = new BorderStyle();
            MyBorderStyle.SolidColor = PSolidColor;
            // A new shape is assigned before its corners are set; the copy's type is still Solid
            // at this point, so the BorderShape setter accepts it without the 3D check.
            MyBorderStyle.BorderShape = new BorderShape();
            MyBorderStyle.BorderShape.BottomLeft =
                PBorderShape.BottomLeft;
            MyBorderStyle.BorderShape.BottomRight =
                PBorderShape.BottomRight;
            MyBorderStyle.BorderShape.TopLeft =
                PBorderShape.TopLeft;
            MyBorderStyle.BorderShape.TopRight =
                PBorderShape.TopRight;
            // Set after the corners so the setter's all-Rectangle check for the 3D types sees the
            // copied corners rather than the new shape's initial ones.
            MyBorderStyle.BorderType = PBorderType;
            MyBorderStyle.EdgeRadius = PEdgeRadius;
            MyBorderStyle.SmoothingMode = PSmoothingMode;
            MyBorderStyle.GradientAngle = PGradientAngle;
            // Each item is copied field by field into a new GradientBlend, so the two collections
            // never share items; an empty source adds nothing and leaves the copy's collection
            // empty.
            if (PGradientBlend.Count != 0)
            {
                GradientBlend MyGradientBlend;
                foreach (GradientBlend MyGradientBlend1 in PGradientBlend)
                {
                    MyGradientBlend = new GradientBlend();
                    MyGradientBlend.Factor = MyGradientBlend1.Factor;
                    MyGradientBlend.Position = MyGradientBlend1.Position;
                    MyBorderStyle.GradientBlend.Add(MyGradientBlend);
                }
            }
            MyBorderStyle.GradientEndColor = PGradientEndColor;
            MyBorderStyle.GradientStartColor = PGradientStartColor;
            MyBorderStyle.PaintType = PPaintType;
            return MyBorderStyle;
        }

        #endregion

        
        #region IDisposable Members

        public void Dispose() { }

        #endregion

        #region IDefault Members

        /// <summary>
        /// Hidden from the property grid. True only when type, colors, EdgeRadius, SmoothingMode,
        /// GradientAngle and PaintType equal the values compared below, the shape reports IsDefault
        /// and the blend list is empty; Parent and MyBlend take no part.
        /// </summary>
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                if (PBorderType == BorderTypes.Solid &&
                    PBorderShape.IsDefault && 
                    PSolidColor == SystemColors.ActiveCaption &&
                    PEdgeRadius == 14 && PSmoothingMode == SmoothingModes.Default &&
                    PGradientStartColor == SystemColors.InactiveCaption &&
                    PGradientEndColor == SystemColors.ActiveCaption &&
                    PGradientBlend.Count == 0 &&
                    PGradientAngle == 90F &&
                    PPaintType == BorderPaintTypes.Solid)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        #endregion

        #region Public Properties

        #region BorderType

        /// <summary>
        /// Indicates the type of the Border to be drawn around the control.
        /// </summary>
        [Description
        ("Indicates the type of the Border to be drawn around the control."),
        DefaultValue(BorderTypes.Solid)]
        public BorderTypes BorderType
        {
            get
            {
                return PBorderType;
            }
            set
            {
                // Only the four 3D types reach the corner check below; every other value jumps
                // straight to CheckType and is stored without looking at the corners.
                switch (value)
                {
                    case BorderTypes.DoubleInner3D:
                    case BorderTypes.DoubleOuter3D:
                        break;
                    case BorderTypes.Inner3D:
                    case BorderTypes.Outer3D:
                        break;
                    default:
                        goto CheckType;
                }
                // A 3D type draws straight edges around the rectangle and ignores corner shapes,
                // so it is refused while any corner is not Rectangle: the old type stays and no
                // refresh happens. Example: with TopLeft set to Round, assigning Inner3D leaves
                // the type as it was.
                if (PBorderShape.BottomLeft != BorderShapes.Rectangle ||
                    PBorderShape.BottomRight != BorderShapes.Rectangle ||
                    PBorderShape.TopLeft != BorderShapes.Rectangle ||
                    PBorderShape.TopRight != BorderShapes.Rectangle)
                {
                    return;
                }

            // Every other value is stored, None too, which draws no border.
            CheckType:
                PBorderType = value;
                DoRefresh();
            }
        }

        #endregion

        #region BorderShape

        /// <summary>
        /// Indicates the shape of the Border to be drawn for the edges of the control.
        /// </summary>
        [Description
        ("Indicates the shape of the Border to be drawn for the edges of the control."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
        Editor(typeof(BorderShapeUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
        public BorderShape BorderShape
        {
            get
            {
                return PBorderShape;
            }
            set
            {
                // The incoming shape is checked against the current type before it replaces
                // PBorderShape; a refresh is requested first, whether or not the shape is then
                // accepted.
                BorderShape MyTempBorderShape = value;
                DoRefresh();
                if (MyTempBorderShape.BottomLeft != BorderShapes.Rectangle ||
                    MyTempBorderShape.BottomRight != BorderShapes.Rectangle ||
                    MyTempBorderShape.TopLeft != BorderShapes.Rectangle ||
                    MyTempBorderShape.TopRight != BorderShapes.Rectangle)
                {
                    // Mirror of the BorderType rule: a shape with any non-Rectangle corner is
                    // refused while the type is one of the four 3D types, leaving the old shape in
                    // place.
                    if (PBorderType == BorderTypes.DoubleInner3D ||
                        PBorderType == BorderTypes.DoubleOuter3D ||
                        PBorderType == BorderTypes.Inner3D ||
                        PBorderType == BorderTypes.Outer3D)
                    {
                        return;
                    }
                }
                // The accepted shape is stored by reference, not copied, and gets this style as
                // its Parent, so the caller's object and this property are the same instance.
                PBorderShape = MyTempBorderShape;
                PBorderShape.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Designer serialization convention: the shape's contents are written out only when the
        /// shape itself reports a non-default state.
        /// </summary>
        public bool ShouldSerializeBorderShape()
        {
            return !PBorderShape.IsDefault;
        }

        #endregion

        #region SolidColor

        /// <summary>
        /// Indicates the Solid Color of the Border to be drawn.
        /// </summary>
        [Description("Indicates the Solid Color of the Border to be drawn.")]
        public Color SolidColor
        {
            get
            {
                return PSolidColor;
            }
            set
            {
                PSolidColor = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Color defaults from SystemColors are not compile-time constants, so they cannot go in a
        /// DefaultValue attribute; this method and ResetSolidColor give the designer the same
        /// default through the name-based ShouldSerialize/Reset convention.
        /// </summary>
        public bool ShouldSerializeSolidColor()
        {
            return !PSolidColor.Equals(SystemColors.ActiveCaption);
        }
        /// <summary>
        /// Goes through the setter, so resetting also requests a refresh.
        /// </summary>
        public void ResetSolidColor()
        {
            SolidColor = SystemColors.ActiveCaption;
        }

        #endregion

        #region EdgeRadius

        /// <summary>
        /// Indicates the Radious value for Round and Chamfer type of Border shapes.
        /// </summary>
        [Description("Indicates the Radious value for Round and Chamfer type of Border shapes."),
        DefaultValue(14)]
        public int EdgeRadius
        {
            get
            {
                return PEdgeRadius;
            }
            set
            {
                // Any int is stored as is; zero, negative or too-large values are handled at paint
                // time, where GetDistance falls back to the shorter side minus one for Round and
                // half of that for Chamfer.
                PEdgeRadius = value;
                DoRefresh();
            }
        }

        #endregion

        #region SmoothingMode

        /// <summary>
        /// Indicates the SmoothingMode to be used while the border is being drawn.
        /// </summary>
        [Description
        ("Indicates the SmoothingMode to be used while the border is being drawn."),
        DefaultValue(SmoothingModes.Default)]
        public SmoothingModes SmoothingMode
        {
            get
            {
                return PSmoothingMode;
            }
            set
            {
                // Only AntiAlias matters to painting; it switches the Graphics to anti-aliased
                // drawing for every type except DoubleSolid.
                PSmoothingMode = value;
                DoRefresh();
            }
        }

        #endregion

        #region Gradient Properties

        #region GradientStartColor

        /// <summary>
        /// Indicates the Start color of Gradient drawing.
        /// </summary>
        [Description("Indicates the Start color of Gradient drawing.")]
        public Color GradientStartColor
        {
            get
            {
                return PGradientStartColor;
            }
            set
            {
                PGradientStartColor = value;
                DoRefresh();
            }
        }
        public bool ShouldSerializeGradientStartColor()
        {
            // Must match the field's initial value and the value IsDefault compares,
            // InactiveCaption, so the designer and the class agree on what counts as default.
            return !PGradientStartColor.Equals(SystemColors.InactiveCaption);
        }
        public void ResetGradientStartColor()
        {
            GradientStartColor = SystemColors.InactiveCaption;
        }




        #endregion

        #region GradientEndColor

        /// <summary>
        /// Indicates the End color of Gradient drawing.
        /// </summary>
        [Description("Indicates the End color of Gradient drawing.")]
        public Color GradientEndColor
        {
            get
            {
                return PGradientEndColor;
            }
            set
            {
                PGradientEndColor = value;
                DoRefresh();
            }
        }
        public bool ShouldSerializeGradientEndColor()
        {
            return !PGradientEndColor.Equals(SystemColors.ActiveCaption);
        }
        /// <summary>
        /// Goes through the setter, so resetting also requests a refresh from Parent.
        /// </summary>
        public void ResetGradientEndColor()
        {
            GradientEndColor = SystemColors.ActiveCaption;
        }

        #endregion

        #region GradientBlend

        /// <summary>
        /// Indicates the Blend Factor and Positions for Gradient drawing.
        /// </summary>
        [Description("Indicates the Blend Factor and Positions for Gradient drawing."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public GradientBlendCollection GradientBlend
        {
            get
            {
                return PGradientBlend;
            }
            set
            {
                PGradientBlend = value;
                DoRefresh();
            }
        }

        #region Methods for GradientBlend

        /// <summary>
        /// The collection's contents are serialized only when it holds at least one item, matching
        /// the empty-list rule in IsDefault.
        /// </summary>
        public bool ShouldSerializeGradientBlend()
        {
            return !(PGradientBlend.Count == 0);
        }
        public void ResetGradientBlend()
        {
            // Assigns a new empty collection rather than clearing the old one, so any other holder
            // of the old collection keeps its items.
            this.GradientBlend =
                new GradientBlendCollection();
        }

        #endregion

        #endregion

        #region GradientAngle

        /// <summary>
        /// Indicates the Angle for the Gradient drawing.
        /// </summary>
        [Description("Indicates the Angle for the Gradient drawing."),
        DefaultValue(90F),
        Editor(typeof(GradientAngleUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
        public float GradientAngle
        {
            get
            {
                return PGradientAngle;
            }
            set
            {
                // Degrees handed unchanged to LinearGradientBrush; the default 90 runs the
                // gradient from top to bottom, so GradientStartColor appears along the top edge.
                PGradientAngle = value;
                DoRefresh();
            }
        }

        #endregion

        #region PaintType

        /// <summary>
        /// Indicates the type of painting whether it should be LinearGradient or Solid.
        /// </summary>
        [Description
        ("Indicates the type of painting whether it should be LinearGradient or Solid."),
        DefaultValue(BorderPaintTypes.Solid)]
        public BorderPaintTypes PaintType
        {
            get
            {
                return PPaintType;
            }
            set
            {
                // A value of Inherit is never stored through this setter. It returns before
                // the field changes and before any refresh.
                if (value == BorderPaintTypes.Inherit)
                {
                    return;
                }
                PPaintType = value;
                DoRefresh();
            }
        }

        #endregion

        #endregion

        #endregion

        #region Internal Methods

        /// <summary>
        /// Convenience overload: the same rectangle both places the outline and sizes its corners.
        /// </summary>
        internal void Paint(Graphics MyGraphics, Rectangle MyRectangle,
            Brush MyBrush,
            bool Office2003Style, Office2003BorderColors MyOffice2003BorderColor)
        {
            Paint(MyGraphics, MyRectangle, MyRectangle, MyBrush,
                Office2003Style, MyOffice2003BorderColor);
        }
        /// <summary>
        /// MyRectangle places the outline and MyDistanceRectangle sizes the corners, so a border
        /// drawn in a small rectangle can keep the corner sizes of a larger one. Only the None type
        /// uses MyBrush; every other type paints with its own pen from GetBorderBrush.
        /// </summary>
        internal void Paint(Graphics MyGraphics, Rectangle MyRectangle,
           Rectangle MyDistanceRectangle, Brush MyBrush,
            bool Office2003Style, Office2003BorderColors MyOffice2003BorderColor)
        {
            // None still draws the outline, in the caller's brush instead of the border colors,
            // with a one-pixel pen and without touching the smoothing mode.
            if (PBorderType == BorderTypes.None)
            {
                GraphicsPath MyGraphicsPath = new GraphicsPath();
                Pen MyPen = new Pen(MyBrush);
                MyGraphicsPath = GetGraphicsPath(MyRectangle,MyDistanceRectangle);
                MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                MyPen.Dispose();
                MyGraphicsPath.Dispose();

                return;
            }
            Paint(MyGraphics, MyRectangle, MyDistanceRectangle,
                Office2003Style, MyOffice2003BorderColor);
        }
        /// <summary>
        /// Convenience overload with no caller brush: None draws nothing through this path, because
        /// the main Paint treats None as a no-op.
        /// </summary>
        internal void Paint(Graphics MyGraphics, Rectangle MyRectangle,
            bool Office2003Style, Office2003BorderColors MyOffice2003BorderColor)
        {
            Paint(MyGraphics, MyRectangle, MyRectangle,
                Office2003Style, MyOffice2003BorderColor);
        }
        /// <summary>
        /// Main painter for rectangles. It builds a one-pixel pen from GetBorderBrush, turns on
        /// anti-aliasing when asked, then draws by BorderType: path-based types follow
        /// GetGraphicsPath, while the 3D types draw straight edges with system colors.
        /// </summary>
        internal void Paint(Graphics MyGraphics, Rectangle MyRectangle,
            Rectangle MyDistanceRectangle,
            bool Office2003Style, Office2003BorderColors MyOffice2003BorderColor)
        {
            GraphicsPath MyGraphicsPath = new GraphicsPath();
            Pen MyPen = new Pen(GetBorderBrush(Office2003Style,
                MyOffice2003BorderColor, MyRectangle), 1);
            // DoubleSolid is kept out of anti-aliasing, so its two-pixel path and extra inner
            // lines stay sharp.
            if (PSmoothingMode == SmoothingModes.AntiAlias &&
                PBorderType != BorderTypes.DoubleSolid)
            {
                MyGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            }
            int MyBorderDistance;
            int MyHalfDistance1;
            int MyHalfDistance2;
            switch (PBorderType)
            {
                case BorderTypes.Solid:
                    MyGraphicsPath = GetGraphicsPath(MyRectangle, MyDistanceRectangle);
                    MyPen.DashStyle = DashStyle.Solid;
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    break;
                // A two-pixel pen is drawn along the outline, then the left and top edges get a
                // second line one pixel inside, running between the ends of the corner curves.
                case BorderTypes.DoubleSolid:
                    MyPen.DashStyle = DashStyle.Solid;
                    MyPen.Width = 2;
                    MyGraphicsPath = GetGraphicsPath(MyRectangle, MyDistanceRectangle);
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    // Half of each corner size marks where the straight edge starts. Example with
                    // both rectangles 100x30, EdgeRadius 14, TopLeft Round and the others
                    // Rectangle: TopLeft gives 14/2 = 7, BottomLeft and TopRight give 2/2 = 1, so
                    // the left line runs from Top+7 to Top+29 and the top line from Left+7 to
                    // Left+99.
                    MyBorderDistance = GetDistance(MyDistanceRectangle, PBorderShape.TopLeft) / 2;
                    MyHalfDistance1 = GetDistance(MyDistanceRectangle, PBorderShape.BottomLeft) / 2;
                    MyHalfDistance2 = GetDistance(MyDistanceRectangle, PBorderShape.TopRight) / 2;
                    // The inner line is skipped when the two corner halves fill the side, for
                    // example on a 10-pixel-high rectangle with halves 7 and 3, since 7+3 is not
                    // less than 10.
                    if ((MyBorderDistance + MyHalfDistance1) < (MyRectangle.Height))
                    {
                        MyGraphics.DrawLine(MyPen, MyRectangle.Left + 1, MyRectangle.Top + MyBorderDistance,
                            MyRectangle.Left + 1, MyRectangle.Top + MyRectangle.Height - MyHalfDistance1);
                    }
                    if ((MyBorderDistance + MyHalfDistance2) < (MyRectangle.Width))
                    {
                        MyGraphics.DrawLine(MyPen, MyRectangle.Left + MyBorderDistance, MyRectangle.Top + 1,
                            MyRectangle.Left + MyRectangle.Width - MyHalfDistance2, MyRectangle.Top + 1);
                    }
                    break;
                case BorderTypes.Dot:
                    MyGraphicsPath = GetGraphicsPath(MyRectangle, MyDistanceRectangle);
                    MyPen.DashStyle = DashStyle.Dot;
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    break;
                case BorderTypes.Dash:
                    MyGraphicsPath = GetGraphicsPath(MyRectangle, MyDistanceRectangle);
                    MyPen.DashStyle = DashStyle.Dash;
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    break;
                // The 3D edges are two three-point polylines: left and top first, then right and
                // bottom. Outer types put ControlLightLight on the left and top and
                // ControlDarkDark on the right and bottom; the inner types swap them. These system
                // colors replace the pen's brush, so SolidColor, the gradient and Office2003Style
                // do not affect 3D borders.
                case BorderTypes.Inner3D:
                case BorderTypes.Outer3D:
                    // DoubleOuter3D is tested here because its case jumps into this one after
                    // drawing its extra line; DoubleInner3D arrives the same way and takes the
                    // else branch like Inner3D.
                    if (PBorderType == BorderTypes.Outer3D || PBorderType == BorderTypes.DoubleOuter3D)
                    {
                        MyPen.Color = SystemColors.ControlLightLight;
                    }
                    else
                    {
                        MyPen.Color = SystemColors.ControlDarkDark;
                    }
                    // Left edge from Bottom up to Top, then the top edge across to Right-2,
                    // leaving the last column for the right edge.
                    MyGraphics.DrawLines(MyPen, new Point[] {
                        new Point(MyRectangle.Left, MyRectangle.Bottom),
                        new Point(MyRectangle.Left, MyRectangle.Top),
                        new Point(MyRectangle.Right - 2, MyRectangle.Top)});
                    if (PBorderType == BorderTypes.Outer3D || PBorderType == BorderTypes.DoubleOuter3D)
                    {
                        MyPen.Color = SystemColors.ControlDarkDark;
                    }
                    else
                    {
                        MyPen.Color = SystemColors.ControlLightLight;
                    }
                    // Right edge at Right-1 down to Bottom-1, then the bottom edge back to Left+1,
                    // stopping just short of the left edge drawn first.
                    MyGraphics.DrawLines(MyPen, new Point[] {
                        new Point(MyRectangle.Right - 1, MyRectangle.Top),
                        new Point(MyRectangle.Right - 1, MyRectangle.Bottom - 1),
                        new Point(MyRectangle.Left + 1, MyRectangle.Bottom - 1)});
                    break;
                // Adds a ControlDark right-and-bottom line one pixel inside the outer edge, then
                // draws the usual Outer3D edges through the shared case.
                case BorderTypes.DoubleOuter3D:
                    MyPen.Color = SystemColors.ControlDark;
                    MyGraphics.DrawLines(MyPen, new Point[] {
                        new Point(MyRectangle.Right - 2,MyRectangle.Top+1),
                        new Point(MyRectangle.Right - 2,MyRectangle.Bottom - 2),
                        new Point(MyRectangle.Left + 1,MyRectangle.Bottom - 2)
                    });
                    goto case BorderTypes.Inner3D;
                // Adds a ControlDark left-and-top line one pixel inside the outer edge, then draws
                // the Inner3D edges through the shared case.
                case BorderTypes.DoubleInner3D:
                    MyPen.Color = SystemColors.ControlDark;
                    MyGraphics.DrawLines(MyPen, new Point[] {
                        new Point(MyRectangle.Left+1,MyRectangle.Bottom - 2),
                        new Point(MyRectangle.Left+1,MyRectangle.Top+1),
                        new Point(MyRectangle.Right - 2,MyRectangle.Top+1)
                    });
                    goto case BorderTypes.Inner3D;
                case BorderTypes.None:
                default:
                    break;
            }
            // The Graphics is set back to Default rather than to whatever it held before, and this
            // also runs for DoubleSolid, where anti-aliasing was never turned on.
            if (PSmoothingMode == SmoothingModes.AntiAlias)
            {
                MyGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.Default;
            }
            MyPen.Dispose();
            MyGraphicsPath.Dispose();
        }
        /// <summary>
        /// Single-rectangle form: the outline's position and its corner sizes come from the same
        /// rectangle. The caller owns the returned path and disposes it.
        /// </summary>
        internal GraphicsPath GetGraphicsPath(Rectangle MyRectangle)
        {
            return GetGraphicsPath(MyRectangle, MyRectangle);
        }
        /// <summary>
        /// The outline is built clockwise from the top-left: top-left, top-right, bottom-right,
        /// then bottom-left. Each corner adds its own segment, and the path joins them with
        /// straight edges. The right and bottom edges use Right-1 and Bottom-1, so a one-pixel pen
        /// stays inside the rectangle. A corner with no shape (None) is a square corner.
        /// </summary>
        internal GraphicsPath GetGraphicsPath(Rectangle MyRectangle,
            Rectangle MyDistanceRectangle)
        {
            // Each corner's switch adds its points in clockwise order so consecutive segments join
            // up. A square corner adds the half of each side that meets at it, from one midpoint
            // through the corner to the other, so four square corners together cover the whole
            // rectangle.
            GraphicsPath MyGraphicsPath = new GraphicsPath();
            MyGraphicsPath.StartFigure();
            int MyDistance;
            switch (PBorderShape.TopLeft)
            {
                case BorderShapes.None:
                case BorderShapes.Rectangle:
                    // Example for MyRectangle (0,0,100,30): the points are (0,15), (0,0) and
                    // (50,0), and the next corner continues from (50,0).
                    MyGraphicsPath.AddLines(new Point[] {
                        new Point(MyRectangle.Left, MyRectangle.Top + (MyRectangle.Height / 2)),
                        new Point(MyRectangle.Left,MyRectangle.Top),
                        new Point(MyRectangle.Left + (MyRectangle.Width / 2),MyRectangle.Top)});
                    break;
                // Circle uses the shorter side minus one as the arc's box, so on a 100x30
                // rectangle the top-left arc box is 29x29 and the curve spans almost the whole
                // height.
                case BorderShapes.Circle:
                    MyDistance = GetDistance(MyDistanceRectangle, BorderShapes.Circle);
                    // A rectangle too small to give a positive size, such as one pixel wide, falls
                    // back to a square corner.
                    if (MyDistance < 1)
                    {
                        goto case BorderShapes.Rectangle;
                    }
                    // AddArc starting at 180 degrees and sweeping 90 runs from the left side up to
                    // the top, keeping the clockwise order; the box side is the distance, so the
                    // curve's radius is half of it, e.g. EdgeRadius 14 gives a 7-pixel curve.
                    MyGraphicsPath.AddArc(MyRectangle.Left, MyRectangle.Top,
                        MyDistance, MyDistance, 180, 90);
                    break;
                case BorderShapes.Round:
                    MyDistance = GetDistance(MyDistanceRectangle, BorderShapes.Round);
                    if (MyDistance < 1)
                    {
                        goto case BorderShapes.Rectangle;
                    }
                    MyGraphicsPath.AddArc(MyRectangle.Left, MyRectangle.Top,
                        MyDistance, MyDistance, 180, 90);
                    break;
                case BorderShapes.Chamfer:
                    // GetDistance already halves EdgeRadius for Chamfer and the points below halve
                    // it again, so EdgeRadius 14 gives 7 and a cut of 3 pixels along each side
                    // (7/2 in integer math).
                    MyDistance = GetDistance(MyDistanceRectangle, BorderShapes.Chamfer);
                    if (MyDistance < 1)
                    {
                        goto case BorderShapes.Rectangle;
                    }
                    // For that example, a single diagonal from (Left, Top+3) to (Left+3, Top).
                    MyGraphicsPath.AddLines(new Point[] {
                        new Point(MyRectangle.Left, MyRectangle.Top + (MyDistance / 2)),
                        new Point(MyRectangle.Left + (MyDistance / 2),MyRectangle.Top)});
                    break;
            }
            switch (PBorderShape.TopRight)
            {
                case BorderShapes.None:
                case BorderShapes.Rectangle:
                    MyGraphicsPath.AddLines(new Point[] {
                        new Point(MyRectangle.Left + MyRectangle.Width - 1,MyRectangle.Top),
                        new Point(MyRectangle.Left + MyRectangle.Width - 1,
                        MyRectangle.Top + (MyRectangle.Height / 2))});
                    break;
                case BorderShapes.Circle:
                    MyDistance = GetDistance(MyDistanceRectangle, BorderShapes.Circle);
                    if (MyDistance < 1)
                    {
                        goto case BorderShapes.Rectangle;
                    }
                    // The box starts at Right-1-distance so the arc ends on the same Right-1
                    // column that square corners use; 270 to 360 degrees runs from the top side
                    // down to the right side.
                    MyGraphicsPath.AddArc(MyRectangle.Right - 1 - MyDistance, MyRectangle.Top,
                        MyDistance, MyDistance, 270, 90);
                    break;
                case BorderShapes.Round:
                    MyDistance = GetDistance(MyDistanceRectangle, BorderShapes.Round);
                    if (MyDistance < 1)
                    {
                        goto case BorderShapes.Rectangle;
                    }
                    MyGraphicsPath.AddArc(MyRectangle.Right - 1 - MyDistance, MyRectangle.Top,
                        MyDistance, MyDistance, 270, 90);
                    break;
                case BorderShapes.Chamfer:
                    MyDistance = GetDistance(MyDistanceRectangle, BorderShapes.Chamfer);
                    if (MyDistance < 1)
                    {
                        goto case BorderShapes.Rectangle;
                    }
                    // Diagonal from the top edge, distance/2 before Right-1, down to the right
                    // edge, distance/2 below Top.
                    MyGraphicsPath.AddLines(new Point[] {
                        new Point(MyRectangle.Left + MyRectangle.Width - 1 - (MyDistance / 2),
                        MyRectangle.Top),
                        new Point(MyRectangle.Right - 1,MyRectangle.Top + (MyDistance/2))});
                    break;
            }

            switch (PBorderShape.BottomRight)
            {
                case BorderShapes.None:
                case BorderShapes.Rectangle:
                    MyGraphicsPath.AddLines(new Point[] {
                        new Point(MyRectangle.Left + MyRectangle.Width - 1,
                        MyRectangle.Top + MyRectangle.Height - 1),
                        new Point(MyRectangle.Left + (MyRectangle.Width / 2),
                        MyRectangle.Top + MyRectangle.Height - 1)});
                    break;
                case BorderShapes.Circle:
                    MyDistance = GetDistance(MyDistanceRectangle, BorderShapes.Circle);
                    if (MyDistance < 1)
                    {
                        goto case BorderShapes.Rectangle;
                    }
                    // Sweep from 0 to 90 degrees runs from the right side to the bottom side, with
                    // the box flush against Right-1 and Bottom-1.
                    MyGraphicsPath.AddArc(MyRectangle.Right - 1 - MyDistance,
                        MyRectangle.Bottom - 1 - MyDistance, MyDistance, MyDistance, 0, 90);
                    break;
                case BorderShapes.Round:
                    MyDistance = GetDistance(MyDistanceRectangle, BorderShapes.Round);
                    if (MyDistance < 1)
                    {
                        goto case BorderShapes.Rectangle;
                    }
                    MyGraphicsPath.AddArc(MyRectangle.Right - 1 - MyDistance,
                        MyRectangle.Bottom - 1 - MyDistance, MyDistance, MyDistance, 0, 90);
                    break;
                case BorderShapes.Chamfer:
                    MyDistance = GetDistance(MyDistanceRectangle, BorderShapes.Chamfer);
                    if (MyDistance < 1)
                    {
                        goto case BorderShapes.Rectangle;
                    }
                    // Diagonal from the right edge down-left to the bottom edge, each end
                    // distance/2 from the corner point (Right-1, Bottom-1).
                    MyGraphicsPath.AddLines(new Point[] {
                        new Point(MyRectangle.Right - 1, MyRectangle.Bottom - 1 - (MyDistance / 2)),
                        new Point(MyRectangle.Right - 1 - (MyDistance / 2), MyRectangle.Bottom - 1)});
                    break;
            }


            switch (PBorderShape.BottomLeft)
            {
                case BorderShapes.None:
                case BorderShapes.Rectangle:
                    MyGraphicsPath.AddLines(new Point[] {
                        new Point(MyRectangle.Left,MyRectangle.Top + MyRectangle.Height - 1),
                        new Point(MyRectangle.Left,MyRectangle.Top + (MyRectangle.Height / 2))});
                    break;
                case BorderShapes.Circle:
                    MyDistance = GetDistance(MyDistanceRectangle, BorderShapes.Circle);
                    if (MyDistance < 1)
                    {
                        goto case BorderShapes.Rectangle;
                    }
                    // Sweep from 90 to 180 degrees goes from the bottom side up to the left side,
                    // heading back toward the top-left corner's first point.
                    MyGraphicsPath.AddArc(MyRectangle.Left, MyRectangle.Bottom - 1 - MyDistance,
                        MyDistance, MyDistance, 90, 90);
                    break;
                case BorderShapes.Round:
                    MyDistance = GetDistance(MyDistanceRectangle, BorderShapes.Round);
                    if (MyDistance < 1)
                    {
                        goto case BorderShapes.Rectangle;
                    }
                    MyGraphicsPath.AddArc(MyRectangle.Left, MyRectangle.Bottom - 1 - MyDistance,
                        MyDistance, MyDistance, 90, 90);
                    break;
                case BorderShapes.Chamfer:
                    MyDistance = GetDistance(MyDistanceRectangle, BorderShapes.Chamfer);
                    MyGraphicsPath.AddLines(new Point[] {
                        new Point(MyRectangle.Left + (MyDistance / 2), MyRectangle.Bottom - 1),
                        new Point(MyRectangle.Left,MyRectangle.Bottom - 1 - (MyDistance / 2))});
                    break;
            }

            // CloseFigure adds the last straight edge from the bottom-left corner's final point
            // back to the top-left corner's first point.
            MyGraphicsPath.CloseFigure();
            return MyGraphicsPath;
        }
        /// <summary>
        /// Returns the pixel size of one corner from a rectangle's dimensions and EdgeRadius.
        /// Circle gives the shorter side minus one; Round gives EdgeRadius when it fits and
        /// otherwise that same shorter side minus one; Chamfer gives half of those. Rectangle, None
        /// and any other value give 2.
        /// </summary>
        private int GetDistance(Rectangle MyRectangle, BorderShapes MyBorderShape)
        {
            switch (MyBorderShape)
            {
                case BorderShapes.Circle:
                    // When width equals height the width branch is taken, which gives the same
                    // number. Example: 100x30 gives 29; 20x20 gives 19.
                    if (MyRectangle.Width > MyRectangle.Height)
                    {
                        return MyRectangle.Height - 1;
                    }
                    else
                    {
                        return MyRectangle.Width - 1;
                    }
                case BorderShapes.Round:
                    // EdgeRadius must be positive and strictly below both sides minus one. Example
                    // on 100x30: radius 14 passes and is returned, radius 29 fails 29 < 29 and the
                    // result is 29 anyway, and radius 40 also becomes 29.
                    if (PEdgeRadius > 0 &&
                        PEdgeRadius < MyRectangle.Height - 1 &&
                        PEdgeRadius < MyRectangle.Width - 1)
                    {
                        return PEdgeRadius;
                    }
                    else
                    {
                        if (MyRectangle.Width > MyRectangle.Height)
                        {
                            return MyRectangle.Height - 1;
                        }
                        else
                        {
                            return MyRectangle.Width - 1;
                        }
                    }
                case BorderShapes.Chamfer:
                    // Same test as Round, returning half: radius 14 gives 7 and radius 15 also
                    // gives 7 by integer division; a failing radius on 100x30 gives 29 / 2.0 =
                    // 14.5, truncated to 14.
                    if (PEdgeRadius > 0 &&
                        PEdgeRadius < MyRectangle.Height - 1 &&
                        PEdgeRadius < MyRectangle.Width - 1)
                    {
                        return PEdgeRadius / 2;
                    }
                    else
                    {
                        if (MyRectangle.Width > MyRectangle.Height)
                        {
                            return (int)((MyRectangle.Height - 1) / 2.0);
                        }
                        else
                        {
                            return (int)((MyRectangle.Width - 1) / 2.0);
                        }
                    }
                // The value 2 serves square corners in GetInnerDistance and in the DoubleSolid
                // inner lines, where it becomes a half size of 1.
                default:
                    return 2;
            }
        }
        /// <summary>
        /// Turns a corner size into the inset that keeps content clear of that corner: Rectangle
        /// keeps the 2 from GetDistance, Chamfer works out to about half its size, and the curved
        /// or remaining shapes use the gap between half the box and where a 45 degree line meets
        /// the curve.
        /// </summary>
        private int GetInnerDistance(Rectangle MyRectangle, BorderShapes MyBorderShape)
        {
            int MyTempDistance = GetDistance(MyRectangle, MyBorderShape);
            switch (MyBorderShape)
            {
                case BorderShapes.Rectangle:
                    return MyTempDistance;
                case BorderShapes.Chamfer:
                    // The expression reduces to d - d/2: sqrt(2d²)/2 is d·√2/2, and multiplied by
                    // cos 45° it gives d/2. Example d = 7: 7 - 3.5 = 3.5, truncated to 3.
                    return (int)(MyTempDistance - (Math.Sqrt(Math.Pow(MyTempDistance, 2) * 2) / 2) * Math.Cos(Math.PI/4));
                default:
                    // For a curve with box size d the radius r is d/2, and r·cos 45° is how far
                    // the 45 degree point lies from the centre, so r minus its rounded value is
                    // the inset. Example d = 14: 7 - round(4.95) = 2. None also lands here with d
                    // = 2: 1 - round(0.71) = 0.
                    return (int)((MyTempDistance / 2f) - Math.Round((MyTempDistance / 2f) * Math.Cos(Math.PI / 4)));
            }
        }
        /// <summary>
        /// Single-rectangle form: the same rectangle sizes the corners and positions the result.
        /// </summary>
        internal Rectangle GetInnerRectangle(Rectangle MyRectangle)
        {
            return GetInnerRectangle(MyRectangle, MyRectangle);
        }
        /// <summary>
        /// Each side's inset is the larger inset of its two corners: left from TopLeft and
        /// BottomLeft, top from TopLeft and TopRight, right from TopRight and BottomRight, bottom
        /// from BottomRight and BottomLeft. The two variables are reused in that order, so each
        /// comparison reads the value left by the step before.
        /// </summary>
        internal Rectangle GetInnerRectangle(Rectangle MyRectangle,
            Rectangle MyDistanceRectangle)
        {
            int MyLeft, MyRight, MyTop, MyBottom;
            int MyDistance1 = GetInnerDistance(MyDistanceRectangle, PBorderShape.TopLeft);
            int MyDistance2 = GetInnerDistance(MyDistanceRectangle, PBorderShape.BottomLeft);
            if(MyDistance1 > MyDistance2)
            {
                MyLeft = MyDistance1;
            }
            else
            {
                MyLeft = MyDistance2;
            }
            // MyDistance1 still holds TopLeft here and is paired with the freshly read TopRight
            // for the top inset.
            MyDistance2 = GetInnerDistance(MyDistanceRectangle, PBorderShape.TopRight);
            if (MyDistance1 > MyDistance2)
            {
                MyTop = MyDistance1;
            }
            else
            {
                MyTop = MyDistance2;
            }

            // MyDistance2 still holds TopRight here and is paired with BottomRight for the right
            // inset.
            MyDistance1 = GetInnerDistance(MyDistanceRectangle, PBorderShape.BottomRight);
            if (MyDistance1 > MyDistance2)
            {
                MyRight = MyDistance1;
            }
            else
            {
                MyRight = MyDistance2;
            }

            // MyDistance1 still holds BottomRight here and is paired with BottomLeft for the
            // bottom inset.
            MyDistance2 = GetInnerDistance(MyDistanceRectangle, PBorderShape.BottomLeft);
            if (MyDistance1 > MyDistance2)
            {
                MyBottom = MyDistance1;
            }
            else
            {
                MyBottom = MyDistance2;
            }

            // Adds a further 2 pixels on each side horizontally and 1 vertically. Example:
            // MyRectangle (0,0,100,30) with four Round corners and EdgeRadius 14 gives every inset
            // 2, so the result is (4, 3, 100-4-4, 30-4-2) = (4, 3, 92, 24). A small enough
            // rectangle yields a zero or negative width or height.
            return new Rectangle(MyLeft + MyRectangle.Left + 2, MyTop + MyRectangle.Top + 1,
                MyRectangle.Width - (MyRight + MyLeft) - 4, MyRectangle.Height - (MyBottom + MyTop) - 2);
        }
        #endregion


        #region New Code

        /// <summary>
        /// Draws an outline the caller already built, so corner shapes and sizes come from the
        /// path, not from this style. Solid paint or Office2003Style uses a one-pixel SolidColor
        /// pen, replaced by an Office2003Colors color when Office2003Style is set; otherwise a
        /// gradient pen covers the path's bounds.
        /// </summary>
        internal void PaintWithGraphicsPath(Graphics MyGraphics,
            GraphicsPath MyGraphicsPath, Brush MyBrush,
            bool Office2003Style, Office2003BorderColors MyOffice2003BorderColor)
        {
            Pen MyPen = null;
            LinearGradientBrush MyGradientBrush = null;
            // Office2003Style wins over PaintType, so a gradient style still paints solid in that
            // mode.
            if (PPaintType == BorderPaintTypes.Solid || Office2003Style)
            {
                MyPen = new Pen(PSolidColor, 1);
                if (Office2003Style)
                {
                    if (MyOffice2003BorderColor == Office2003BorderColors.MenuBorder)
                    {
                        MyPen.Color = Office2003Colors.MenuBorder;
                    }
                    else
                    {
                        MyPen.Color = Office2003Colors.ToolStripEnd;
                    }
                }
            }
            else
            {
                // The gradient box starts one pixel above the path's bounds and is one pixel
                // taller, keeping the same bottom. Example: bounds (0,0,99,29) become
                // (0,-1,99,30).
                RectangleF MyRectangle = MyGraphicsPath.GetBounds();
                MyRectangle.Y -= 1;
                MyRectangle.Height += 1;
                MyGradientBrush = new LinearGradientBrush(MyRectangle,
                    PGradientStartColor, PGradientEndColor, PGradientAngle);



                // Factors and Positions are copied pair by pair into the shared MyBlend; with an
                // empty collection the brush keeps its default even blend.
                if (PGradientBlend.Count > 0)
                {
                    float[] Factors = new float[PGradientBlend.Count];
                    float[] Positions = new float[PGradientBlend.Count];
                    for (int i = 0; i < PGradientBlend.Count; i++)
                    {
                        Factors[i] = PGradientBlend[i].Factor;
                        Positions[i] = PGradientBlend[i].Position;
                    }
                    MyBlend.Factors = Factors;
                    MyBlend.Positions = Positions;
                    // A blend that LinearGradientBrush rejects, such as positions that do not
                    // start at 0 and end at 1, is dropped and the brush keeps its default blend,
                    // so painting still goes ahead.
                    try
                    {
                        MyGradientBrush.Blend = MyBlend;
                    }
                    catch
                    {
                    }
                }
                MyPen = new Pen(MyGradientBrush, 1);
            }

            if (PSmoothingMode == SmoothingModes.AntiAlias &&
                PBorderType != BorderTypes.DoubleSolid)
            {
                MyGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            }
            switch (PBorderType)
            {
                // None draws the path only when the caller passes a brush; a null brush draws
                // nothing.
                case BorderTypes.None:
                    if (MyBrush != null)
                    {
                        Pen MyTempPen = new Pen(MyBrush);
                        MyGraphics.DrawPath(MyTempPen, MyGraphicsPath);
                        MyTempPen.Dispose();
                    }
                    break;
                case BorderTypes.Solid:
                    MyPen.DashStyle = DashStyle.Solid;
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    break;
                case BorderTypes.DoubleSolid:
                    MyPen.DashStyle = DashStyle.Solid;
                    MyPen.Width = 2;
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    break;
                case BorderTypes.Dot:
                    MyPen.DashStyle = DashStyle.Dot;
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    break;
                case BorderTypes.Dash:
                    MyPen.DashStyle = DashStyle.Dash;
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    break;
                // The 3D types need a rectangle, so one is rebuilt from the path's bounds and
                // handed to Paint, which draws straight edges and ignores the path's corners.
                default:
                    RectangleF MyTempRect = MyGraphicsPath.GetBounds();
                    Rectangle MyRectangle1 = new Rectangle((int)MyTempRect.Left,
                        (int)MyTempRect.Top, (int)MyTempRect.Width, (int)MyTempRect.Height);
                    // Adds back the pixel that GetGraphicsPath takes off with Right-1 and
                    // Bottom-1: a path built from a 100x30 rectangle has bounds 99x29, restored
                    // here to 100x30.
                    MyRectangle1.Height += 1;
                    MyRectangle1.Width += 1;
                    Paint(MyGraphics, MyRectangle1,
                        Office2003Style, MyOffice2003BorderColor);
                    break;
            }
            if (PSmoothingMode == SmoothingModes.AntiAlias)
            {
                MyGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.Default;
            }
            // The pen exists by this point from either the solid or the gradient branch, and the
            // gradient brush, when one was made, is disposed with it.
            MyPen.Dispose();
            if (MyGradientBrush != null)
            {
                MyGradientBrush.Dispose();
            }
        }

        #endregion

        /// <summary>
        /// Same drawing steps as Paint, but the pen color comes from the control state and the
        /// Office2007Schemes value instead of GetBorderBrush, so PaintType and the gradient
        /// settings are ignored.
        /// </summary>
        internal void PaintOffice2007(Graphics MyGraphics, Rectangle MyRectangle,
                    Rectangle MyDistanceRectangle,
            Office2007Schemes MyOffice2007Scheme, ControlStates MyControlState)
        {
            GraphicsPath MyGraphicsPath = new GraphicsPath();
            Pen MyPen = new Pen(PSolidColor);
            Office2007Colors MyColor = null;
            // Hover, Focus and Pressed use fixed colors whatever the scheme; every other state
            // goes to the scheme lookup.
            switch (MyControlState)
            {
                case ControlStates.Hover:
                    MyPen.Color = Color.FromArgb(255, 219, 117);
                    break;
                case ControlStates.Focus:
                    MyPen.Color = Color.FromArgb(255, 184, 94);
                    break;
                case ControlStates.Pressed:
                    MyPen.Color = Color.FromArgb(255, 151, 8);
                    break;
                default:
                    // Classic schemes take ClassicMenuBorder and Modern schemes take
                    // RibbonPanelBorderColor from an Office2007Colors built for the theme; a
                    // scheme outside these six leaves the pen with SolidColor. A new
                    // Office2007Colors is created on every call.
                    switch (MyOffice2007Scheme)
                    {
                        #region Black
                        case Office2007Schemes.ClassicBlack:
                            MyColor = new Office2007Colors(Office2007ColorTheme.Black);
                            MyPen.Color = MyColor.Colors.ClassicMenuBorder;
                            break;
                        case Office2007Schemes.ModernBlack:
                            MyColor = new Office2007Colors(Office2007ColorTheme.Black);
                            MyPen.Color = MyColor.Colors.RibbonPanelBorderColor;
                            break;
                        #endregion

                        #region Blue
                        case Office2007Schemes.ClassicBlue:
                            MyColor = new Office2007Colors(Office2007ColorTheme.Blue);
                            MyPen.Color = MyColor.Colors.ClassicMenuBorder;
                            break;
                        case Office2007Schemes.ModernBlue:
                            MyColor = new Office2007Colors(Office2007ColorTheme.Blue);
                            MyPen.Color = MyColor.Colors.RibbonPanelBorderColor;
                            break;
                        #endregion

                        #region Silver
                        case Office2007Schemes.ClassicSilver:
                            MyColor = new Office2007Colors(Office2007ColorTheme.Silver);
                            MyPen.Color = MyColor.Colors.ClassicMenuBorder;
                            break;
                        case Office2007Schemes.ModernSilver:
                            MyColor = new Office2007Colors(Office2007ColorTheme.Silver);
                            MyPen.Color = MyColor.Colors.RibbonPanelBorderColor;
                            break;
                        #endregion
                    }
                    break;
            }
            // Same smoothing rule as Paint: DoubleSolid never gets anti-aliasing.
            if (PSmoothingMode == SmoothingModes.AntiAlias &&
                PBorderType != BorderTypes.DoubleSolid)
            {
                MyGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            }
            int MyBorderDistance;
            int MyHalfDistance1;
            int MyHalfDistance2;
            // Drawing by type matches Paint step for step, including the DoubleSolid inner lines
            // and the 3D system colors, which override the scheme color.
            switch (PBorderType)
            {
                case BorderTypes.Solid:
                    MyGraphicsPath = GetGraphicsPath(MyRectangle, MyDistanceRectangle);
                    MyPen.DashStyle = DashStyle.Solid;
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    break;
                case BorderTypes.DoubleSolid:
                    MyPen.DashStyle = DashStyle.Solid;
                    MyPen.Width = 2;
                    MyGraphicsPath = GetGraphicsPath(MyRectangle, MyDistanceRectangle);
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    MyBorderDistance = GetDistance(MyDistanceRectangle, PBorderShape.TopLeft) / 2;
                    MyHalfDistance1 = GetDistance(MyDistanceRectangle, PBorderShape.BottomLeft) / 2;
                    MyHalfDistance2 = GetDistance(MyDistanceRectangle, PBorderShape.TopRight) / 2;
                    if ((MyBorderDistance + MyHalfDistance1) < (MyRectangle.Height))
                    {
                        MyGraphics.DrawLine(MyPen, MyRectangle.Left + 1, MyRectangle.Top + MyBorderDistance,
                            MyRectangle.Left + 1, MyRectangle.Top + MyRectangle.Height - MyHalfDistance1);
                    }
                    if ((MyBorderDistance + MyHalfDistance2) < (MyRectangle.Width))
                    {
                        MyGraphics.DrawLine(MyPen, MyRectangle.Left + MyBorderDistance, MyRectangle.Top + 1,
                            MyRectangle.Left + MyRectangle.Width - MyHalfDistance2, MyRectangle.Top + 1);
                    }
                    break;
                case BorderTypes.Dot:
                    MyGraphicsPath = GetGraphicsPath(MyRectangle, MyDistanceRectangle);
                    MyPen.DashStyle = DashStyle.Dot;
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    break;
                case BorderTypes.Dash:
                    MyGraphicsPath = GetGraphicsPath(MyRectangle, MyDistanceRectangle);
                    MyPen.DashStyle = DashStyle.Dash;
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    break;
                case BorderTypes.Inner3D:
                case BorderTypes.Outer3D:
                    if (PBorderType == BorderTypes.Outer3D || PBorderType == BorderTypes.DoubleOuter3D)
                    {
                        MyPen.Color = SystemColors.ControlLightLight;
                    }
                    else
                    {
                        MyPen.Color = SystemColors.ControlDarkDark;
                    }
                    MyGraphics.DrawLines(MyPen, new Point[] {
                        new Point(MyRectangle.Left, MyRectangle.Bottom),
                        new Point(MyRectangle.Left, MyRectangle.Top),
                        new Point(MyRectangle.Right - 2, MyRectangle.Top)});
                    if (PBorderType == BorderTypes.Outer3D || PBorderType == BorderTypes.DoubleOuter3D)
                    {
                        MyPen.Color = SystemColors.ControlDarkDark;
                    }
                    else
                    {
                        MyPen.Color = SystemColors.ControlLightLight;
                    }
                    MyGraphics.DrawLines(MyPen, new Point[] {
                        new Point(MyRectangle.Right - 1, MyRectangle.Top),
                        new Point(MyRectangle.Right - 1, MyRectangle.Bottom - 1),
                        new Point(MyRectangle.Left + 1, MyRectangle.Bottom - 1)});
                    break;
                case BorderTypes.DoubleOuter3D:
                    MyPen.Color = SystemColors.ControlDark;
                    MyGraphics.DrawLines(MyPen, new Point[] {
                        new Point(MyRectangle.Right - 2,MyRectangle.Top+1),
                        new Point(MyRectangle.Right - 2,MyRectangle.Bottom - 2),
                        new Point(MyRectangle.Left + 1,MyRectangle.Bottom - 2)
                    });
                    goto case BorderTypes.Inner3D;
                case BorderTypes.DoubleInner3D:
                    MyPen.Color = SystemColors.ControlDark;
                    MyGraphics.DrawLines(MyPen, new Point[] {
                        new Point(MyRectangle.Left+1,MyRectangle.Bottom - 2),
                        new Point(MyRectangle.Left+1,MyRectangle.Top+1),
                        new Point(MyRectangle.Right - 2,MyRectangle.Top+1)
                    });
                    goto case BorderTypes.Inner3D;
                case BorderTypes.None:
                default:
                    break;
            }
            if (PSmoothingMode == SmoothingModes.AntiAlias)
            {
                MyGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.Default;
            }
            MyPen.Dispose();
            MyGraphicsPath.Dispose();
        }

        /// <summary>
        /// Path-based painter for the Office2007Schemes look: the color comes from
        /// GetOffice2007BorderColor and the shape from the caller's path, with PaintType and the
        /// gradient ignored.
        /// </summary>
        internal void PaintOffice2007WithGraphicsPath(Graphics MyGraphics,
            GraphicsPath MyGraphicsPath, Office2007Schemes MyOffice2007Scheme,
            ControlStates MyControlState)
        {
            Pen MyPen = new Pen(GetOffice2007BorderColor(MyOffice2007Scheme, MyControlState));

            if (PSmoothingMode == SmoothingModes.AntiAlias &&
                PBorderType != BorderTypes.DoubleSolid)
            {
                MyGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            }
            switch (PBorderType)
            {
                case BorderTypes.Solid:
                    MyPen.DashStyle = DashStyle.Solid;
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    break;
                case BorderTypes.DoubleSolid:
                    MyPen.DashStyle = DashStyle.Solid;
                    MyPen.Width = 2;
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    break;
                case BorderTypes.Dot:
                    MyPen.DashStyle = DashStyle.Dot;
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    break;
                case BorderTypes.Dash:
                    MyPen.DashStyle = DashStyle.Dash;
                    MyGraphics.DrawPath(MyPen, MyGraphicsPath);
                    break;
                // The 3D types and None land here and go to Paint with Office2003Style off. For 3D
                // the rebuilt rectangle gets straight edges in system colors; for None, Paint
                // draws nothing.
                default:
                    RectangleF MyTempRect = MyGraphicsPath.GetBounds();
                    Rectangle MyRectangle = new Rectangle((int)MyTempRect.Left,
                        (int)MyTempRect.Top, (int)MyTempRect.Width, (int)MyTempRect.Height);
                    // Restores the pixel lost to Right-1 and Bottom-1 in GetGraphicsPath, as
                    // PaintWithGraphicsPath does.
                    MyRectangle.Height += 1;
                    MyRectangle.Width += 1;
                    Paint(MyGraphics, MyRectangle, false,
                        Office2003BorderColors.MenuBorder);
                    break;
            }
            if (PSmoothingMode == SmoothingModes.AntiAlias)
            {
                MyGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.Default;
            }
            MyPen.Dispose();
        }
        /// <summary>
        /// Returns the colors PaintOffice2007 picks, except that any other state with a scheme
        /// outside the six cases gives Color.Transparent instead of SolidColor.
        /// </summary>
        internal Color GetOffice2007BorderColor(Office2007Schemes MyOffice2007Scheme,
            ControlStates MyControlState)
        {
            Color MyColor = Color.Transparent;
            Office2007Colors MyColors = null;
            switch (MyControlState)
            {
                case ControlStates.Hover:
                    MyColor = Color.FromArgb(255, 219, 117);
                    break;
                case ControlStates.Focus:
                    MyColor = Color.FromArgb(255, 184, 94);
                    break;
                case ControlStates.Pressed:
                    MyColor = Color.FromArgb(255, 151, 8);
                    break;
                default:
                    switch (MyOffice2007Scheme)
                    {
                        #region Black
                        case Office2007Schemes.ClassicBlack:
                            MyColors = new Office2007Colors(Office2007ColorTheme.Black);
                            MyColor = MyColors.Colors.ClassicMenuBorder;
                            break;
                        case Office2007Schemes.ModernBlack:
                            MyColors = new Office2007Colors(Office2007ColorTheme.Black);
                            MyColor = MyColors.Colors.RibbonPanelBorderColor;
                            break;
                        #endregion

                        #region Blue
                        case Office2007Schemes.ClassicBlue:
                            MyColors = new Office2007Colors(Office2007ColorTheme.Blue);
                            MyColor = MyColors.Colors.ClassicMenuBorder;
                            break;
                        case Office2007Schemes.ModernBlue:
                            MyColors = new Office2007Colors(Office2007ColorTheme.Blue);
                            MyColor = MyColors.Colors.RibbonPanelBorderColor;
                            break;
                        #endregion

                        #region Silver
                        case Office2007Schemes.ClassicSilver:
                            MyColors = new Office2007Colors(Office2007ColorTheme.Silver);
                            MyColor = MyColors.Colors.ClassicMenuBorder;
                            break;
                        case Office2007Schemes.ModernSilver:
                            MyColors = new Office2007Colors(Office2007ColorTheme.Silver);
                            MyColor = MyColors.Colors.RibbonPanelBorderColor;
                            break;
                        #endregion
                    }
                    break;
            }
            return MyColor;
        }

        /// <summary>
        /// Creates a new brush on every call, which the caller owns: a SolidBrush for Solid paint
        /// or Office2003Style, otherwise a LinearGradientBrush over MyRectangle with the gradient
        /// colors, angle and blend.
        /// </summary>
        internal Brush GetBorderBrush(bool Office2003Style,
            Office2003BorderColors MyOffice2003BorderColor, Rectangle MyRectangle)
        {
            Brush MyDrawBrush = null;
            if (PPaintType == BorderPaintTypes.Solid || Office2003Style)
            {
                MyDrawBrush = new SolidBrush(PSolidColor);
                if (Office2003Style)
                {
                    // MenuBorder selects Office2003Colors.MenuBorder and every other value selects
                    // ToolStripEnd; SolidColor is replaced in both cases.
                    if (MyOffice2003BorderColor == Office2003BorderColors.MenuBorder)
                    {
                        ((SolidBrush)MyDrawBrush).Color = Office2003Colors.MenuBorder;

                    }
                    else
                    {
                        ((SolidBrush)MyDrawBrush).Color = Office2003Colors.ToolStripEnd;
                    }
                }
            }
            else
            {
                // Rectangle is a struct, so this copy can be moved one pixel up and made one pixel
                // taller without changing the caller's value. Example: (0,0,100,30) becomes
                // (0,-1,100,31).
                Rectangle MyTempRectangle = MyRectangle;
                MyTempRectangle.Y -= 1;
                MyTempRectangle.Height += 1;
                MyDrawBrush = new LinearGradientBrush(MyTempRectangle,
                    PGradientStartColor, PGradientEndColor, PGradientAngle);



                // Blend handling matches PaintWithGraphicsPath, including reuse of MyBlend and
                // keeping the default blend when the assignment throws.
                if (PGradientBlend.Count > 0)
                {
                    float[] Factors = new float[PGradientBlend.Count];
                    float[] Positions = new float[PGradientBlend.Count];
                    for (int i = 0; i < PGradientBlend.Count; i++)
                    {
                        Factors[i] = PGradientBlend[i].Factor;
                        Positions[i] = PGradientBlend[i].Position;
                    }
                    MyBlend.Factors = Factors;
                    MyBlend.Positions = Positions;
                    try
                    {
                        ((LinearGradientBrush)MyDrawBrush).Blend = MyBlend;
                    }
                    catch
                    {
                    }
                }
            }
            return MyDrawBrush;
        }
        #endregion
    }
    #endregion
}
