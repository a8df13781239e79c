/*
 * Holds the fill settings for a control's background (two gradient colors, a solid color, optional
 * blend stops, a gradient angle and a paint type) and turns them into GDI+ brushes that fill a
 * rectangle or a GraphicsPath. Each property setter stores its value and then calls DoRefresh,
 * which forwards to the Parent so the owning control repaints. Every Paint method first skips
 * empty rectangles. It then gets a brush from one of three builders, fills with it, optionally
 * outlines the path with a pen made from the same brush, and disposes both. GetPaintBrush uses
 * only the style's own settings, while GetOffice2003Brush and GetOffice2007Brush choose colors
 * from a scheme and a ControlStates value.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.IO;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// PaintStyleConverter handles designer conversion of the whole style, and the ShouldSerialize
    /// and Reset pairs below tell the designer which members differ from their defaults. Implements
    /// IRefreshable itself, so a style can serve as another object's Parent and pass refresh
    /// requests on.
    /// </summary>
    [TypeConverter( typeof( PaintStyleConverter ) )]
	[Serializable]
	public class PaintStyle : IRefreshable , ICloneable, IDisposable, IDefault
	{
		// Stores the Reference to Parent Control
		internal IRefreshable Parent = null;

		/// <summary>
		/// These initial values are the defaults, and they are repeated in IsDefault, in each
		/// ShouldSerialize method and in each Reset method. If one of them changes, all of those
		/// places must change with it, or the designer will save or reset the wrong values.
		/// </summary>
		private Color PGradientStartColor = SystemColors.InactiveCaption;
		private Color PGradientEndColor = SystemColors.ActiveCaption;
		private Color PSolidColor = SystemColors.Control;

        /// <summary>
        /// An empty collection means no custom blend: GetPaintBrush then leaves the
        /// LinearGradientBrush with its even default blend.
        /// </summary>
        private GradientBlendCollection PGradientBlend = new GradientBlendCollection();
        // Default 90f ( Vertical Gradient )
        private Single PGradientAngle = 90f;

		// set LinearGradient as default
		private PaintTypes PPaintType = PaintTypes.LinearGradient;

		/// <summary>
		/// Reused by every GetPaintBrush call. Each call replaces its Factors and Positions arrays
		/// before handing it to a new brush, so nothing from an earlier call survives.
		/// </summary>
		private System.Drawing.Drawing2D.Blend MyBlend = new Blend();

        public PaintStyle()
		{
		}

        /// <summary>
        /// Called by every property setter after the new value is stored, so by the time the parent
        /// repaints it reads the updated value.
        /// </summary>
        public void DoRefresh()
        {
            if( Parent != null )
            {
                // Refreh Painting
                Parent.DoRefresh();
            }
        }

        /// <summary>
        /// Same forwarding as the parameterless overload, but it passes on a rectangle so the
        /// parent can limit the repaint to that area.
        /// </summary>
        public void DoRefresh( Rectangle RefreshRactangle )
        {
            if( Parent != null )
            {
                // Refreh Painting
                Parent.DoRefresh( RefreshRactangle );
            }
        }
		/// <summary>
		/// Builds a detached copy. The clone has no Parent, so the property setters used here call
		/// DoRefresh without effect, and the order in which they run does not matter.
		/// </summary>
		public object Clone()
		{
			PaintStyle vStyle = new PaintStyle();
			vStyle.GradientAngle = PGradientAngle;
			// Each source entry is copied into a new GradientBlend, so changing a Factor or
			// Position on the clone leaves the original untouched. An empty source leaves the
			// clone with its own empty collection.
			if (this.PGradientBlend.Count != 0)
			{
				foreach(GradientBlend blendsrc in this.PGradientBlend)
				{
					GradientBlend blend = new GradientBlend();
					blend.Factor = blendsrc.Factor;
					blend.Position = blendsrc.Position;

					vStyle.GradientBlend.Add(blend);
				}
			}
			vStyle.GradientEndColor = PGradientEndColor;
			vStyle.GradientStartColor = PGradientStartColor;
			vStyle.PaintType = PPaintType;
			vStyle.SolidColor = PSolidColor;
			return vStyle;
		}
		public void Dispose()
		{

		}

        /// <summary>
        /// Hidden from the property grid. It is true only when all six settings match the initial
        /// field values, so a single blend stop or a changed angle makes it false.
        /// </summary>
        [Browsable( false )]
        public bool IsDefault
        {
            get
            {
                // Color equality also compares whether a color is a named system color. A color
                // with the same ARGB value that was built from numbers therefore does not count as
                // the default here, and the same applies in the ShouldSerialize methods.
                if( PGradientStartColor == SystemColors.InactiveCaption && 
                    PGradientEndColor == SystemColors.ActiveCaption && 
                    PSolidColor == SystemColors.Control && 
                    PGradientBlend.Count == 0 && 
                    PGradientAngle == 90f && 
                    PPaintType == PaintTypes.LinearGradient )
                {
                    // All value are same as default
                    return true;
                }

                return false;
            }
        }

        /// <summary>
        /// Like the other setters, it takes any Color, stores it, and triggers a parent refresh
        /// even when the value has not changed.
        /// </summary>
        [Description( "Indicates the Start color of Gradient drawing." )]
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

        /// <summary>
        /// The designer writes this property only when this returns true, that is, when the color
        /// differs from SystemColors.InactiveCaption.
        /// </summary>
        public bool ShouldSerializeGradientStartColor()
        {
            return !PGradientStartColor.Equals( SystemColors.InactiveCaption );
        }

        /// <summary>
        /// Goes through the property rather than the field, so resetting also repaints the parent.
        /// </summary>
        public void ResetGradientStartColor()
        {
            GradientStartColor = SystemColors.InactiveCaption;
        }


        [Description( "Indicates the End color of Gradient drawing." )]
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

        /// <summary>
        /// Pairs with ResetGradientEndColor, and both use the same default as the field
        /// initializer, SystemColors.ActiveCaption.
        /// </summary>
        public bool ShouldSerializeGradientEndColor()
        {
            return !PGradientEndColor.Equals( SystemColors.ActiveCaption );
        }

        public void ResetGradientEndColor()
        {
            GradientEndColor = SystemColors.ActiveCaption;
        }

        [Description( "Indicates the Solid color of drawing." )]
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
        /// Saved only when the solid color is not SystemColors.Control, the value IsDefault also
        /// checks.
        /// </summary>
        public bool ShouldSerializeSolidColor()
        {
            return !PSolidColor.Equals( SystemColors.Control );
        }

        public void ResetSolidColor()
        {
            SolidColor = SystemColors.Control;
        }

		/// <summary>
		/// With Content visibility the designer writes out the collection's items rather than
		/// assigning a new collection. Only assigning a whole new collection to this property
		/// triggers DoRefresh from this class.
		/// </summary>
		[Description("Indicates the Blend Factor and Positions for Gradient drawing.")]
		[DesignerSerializationVisibility(
		DesignerSerializationVisibility.Content)]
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

        /// <summary>
        /// The blend is saved only when it has at least one stop, which matches IsDefault treating
        /// an empty collection as the default.
        /// </summary>
        public bool ShouldSerializeGradientBlend()
        {
            return !(PGradientBlend.Count == 0);
        }

		/// <summary>
		/// Replaces the collection through the setter, so the parent repaints. Any code still
		/// holding the old collection no longer affects this style.
		/// </summary>
		public void ResetGradientBlend()
        {           
            this.GradientBlend = new GradientBlendCollection();
        }

		/// <summary>
		/// Passed straight to the LinearGradientBrush constructor, which measures the angle
		/// clockwise from the x axis: 90 runs from top to bottom and 0 from left to right.
		/// DefaultValue(90f) lets the designer skip saving it without a ShouldSerialize method.
		/// </summary>
		[Description("Indicates the Angle for the Gradient drawing.")]
		[Editor(typeof(GradientAngleUITypeEditor), typeof(UITypeEditor))]
        [DefaultValue( 90f )]
		public Single GradientAngle
		{
			get
			{
				return PGradientAngle;
			}
			set
			{
                PGradientAngle = value;
                DoRefresh();
			}
		}

		/// <summary>
		/// Only Solid and LinearGradient lead to drawing in Paint and PaintPath. The Office2003 and
		/// Office2007 paint methods ignore this setting.
		/// </summary>
		[Description("Indicates the type of painting whether it should be LinearGradient or Solid.")]
        [DefaultValue( PaintTypes.LinearGradient )]
		public PaintTypes PaintType
		{
			get
			{
				return PPaintType;
			}
			set
			{
				// If None, don't do anything
				if (value == PaintTypes.None)
					return;

                PPaintType = value;
                DoRefresh();
			}
		}

		/// <summary>
		/// Fills the whole rectangle with the style's own brush. The brush is created and disposed
		/// on each call, so nothing GDI-backed is kept between paints.
		/// </summary>
		internal void Paint( Graphics MyGraphics , Rectangle MyRectangle )
		{
            // Don't Draw anything, If the Current Values are invalid
            if ( MyRectangle.Width <= 0 || MyRectangle.Height <= 0 ) 
                goto NoExit;
            // Any other paint type draws nothing, and this switch is also what keeps
            // GetPaintBrush's null result from being reached from here.
            switch ( PPaintType )
            {
                case PaintTypes.Solid:
                case PaintTypes.LinearGradient:
                {
                    Brush MyBrush = this.GetPaintBrush( MyRectangle );
                    // Draw the Rectangle or Gradient Rectangle
                    MyGraphics.FillRectangle( MyBrush , MyRectangle );
                    // Dispose the Brush
                    MyBrush.Dispose();
                    break;
                }
          }
			NoExit: ;
        }

        /// <summary>
        /// Shortcut that paints with the scheme's resting colors by passing ControlStates.Default.
        /// </summary>
        internal void PaintOffice2003 ( Graphics MyGraphics , Rectangle MyRectangle , Office2003Schemes MyOffice2003Scheme )
        {
            this.PaintOffice2003( MyGraphics , MyRectangle , MyOffice2003Scheme , ControlStates.Default );
        }

        /// <summary>
        /// Ignores PaintType and GradientBlend. GetOffice2003Brush starts from the style's two
        /// gradient colors and angle, then usually replaces the colors with the scheme's colors for
        /// this state.
        /// </summary>
        internal void PaintOffice2003 ( Graphics MyGraphics , Rectangle MyRectangle , Office2003Schemes MyOffice2003Scheme , ControlStates MyControlState )
        {
            // Don't Draw anything, If the Current Values are invalid
            if ( MyRectangle.Width <= 0 || MyRectangle.Height <= 0 ) 
                goto NoExit;

            Brush MyBrush = this.GetOffice2003Brush( MyOffice2003Scheme , MyControlState , MyRectangle );
            // Draw the Rectangle or Gradient Rectangle
            MyGraphics.FillRectangle( MyBrush , MyRectangle );
            // Dispose the Brush
            MyBrush.Dispose();

        NoExit: ;
        }

        /// <summary>
        /// Fills a rectangle for the 2007-style schemes. Modern buttons need the layered two-part
        /// fill, which only the path method draws, so they are sent there.
        /// </summary>
        internal void PaintOffice2007Background ( Graphics MyGraphics , Rectangle MyRectangle , Office2007Schemes MyOffice2007Scheme , Office2007BackgroundItem MyBackgroundItem , ControlStates MyControlState )
        {
            if ( MyRectangle.Width <= 0 || MyRectangle.Height <= 0 ) 
                goto NoExit;

            // Modern buttons are painted through their path
            if ( MyBackgroundItem == Office2007BackgroundItem.Button )
                if ( MyOffice2007Scheme == Office2007Schemes.ModernBlack ||
                     MyOffice2007Scheme == Office2007Schemes.ModernBlue ||
                     MyOffice2007Scheme == Office2007Schemes.ModernSilver )
                {
                // Wraps the rectangle in a path so the path painter can fill the same area.
                // MyDrawPath is false, so no outline is drawn, and the path is disposed right
                // after use.
                GraphicsPath MyGraphicsPath = new GraphicsPath();
                MyGraphicsPath.AddRectangle( MyRectangle );
                this.PaintOffice2007BackgroundPath( MyGraphics , MyRectangle , MyGraphicsPath , MyOffice2007Scheme , MyBackgroundItem , MyControlState , false );
                MyGraphicsPath.Dispose();
                return;
                }

            // Every other scheme and item pair gets its single brush from GetOffice2007Brush.
            Brush MyBrush = this.GetOffice2007Brush( MyRectangle , MyOffice2007Scheme , MyBackgroundItem , MyControlState );
            // Draw the Rectangle or Gradient Rectangle
            MyGraphics.FillRectangle( MyBrush , MyRectangle );
            // Dispose the Brush
            MyBrush.Dispose();

        NoExit: ;
        }
		
        /// <summary>
        /// The rectangle only gives the brush its geometry and the size check, while the path
        /// decides what is filled. The path should therefore lie inside the rectangle for the
        /// gradient to span it.
        /// </summary>
        internal void PaintPath( Graphics MyGraphics , System.Drawing.Drawing2D.GraphicsPath MyGraphicsPath , Rectangle MyRectangle , Boolean MyDrawPath )
		{
            // Don't Draw anything, If the Current Values are invalid
            if ( MyRectangle.Width <= 0 || MyRectangle.Height <= 0 ) 
                goto NoExit;
            switch ( PPaintType )
            {
                case PaintTypes.Solid:
                case PaintTypes.LinearGradient:
                {
                    // Same brush as Paint uses, so a path and a plain rectangle with the same
                    // bounds get the same gradient.
                    Brush MyBrush = this.GetPaintBrush ( MyRectangle );
                    // Draw the Path with our Brush
                    MyGraphics.FillPath( MyBrush , MyGraphicsPath );
                    // should we Draw Path also
                    if ( MyDrawPath )
                    {
                        // A pen built from the brush has the default width of 1, so the outline
                        // follows the same gradient or solid color as the fill.
                        Pen MyPen = new Pen ( MyBrush );
                        MyGraphics.DrawPath( MyPen , MyGraphicsPath ); 
                        MyPen.Dispose();
                    }
                    // Dispose the Brush
                    MyBrush.Dispose();
                    break;
                }

          }
			NoExit: ;
		}

        /// <summary>
        /// Path version of PaintOffice2003. It uses the same brush choice, then optionally outlines
        /// the path with a pen built from that brush.
        /// </summary>
        internal void PaintOffice2003Path ( Graphics MyGraphics , Rectangle MyRectangle , System.Drawing.Drawing2D.GraphicsPath MyGraphicsPath , Office2003Schemes MyOffice2003Scheme , ControlStates MyControlState , Boolean MyDrawPath )
        {
            // Don't Draw anything, If the Current Values are invalid
            if ( MyRectangle.Width <= 0 || MyRectangle.Height <= 0 ) 
                goto NoExit;

            Brush MyBrush = this.GetOffice2003Brush( MyOffice2003Scheme , MyControlState , MyRectangle );

            // Draw the Path with our Brush
            MyGraphics.FillPath( MyBrush , MyGraphicsPath );

            // should we Draw Path also
            if ( MyDrawPath )
            {
                Pen MyPen = new Pen( MyBrush );
                MyGraphics.DrawPath( MyPen , MyGraphicsPath ); 
                MyPen.Dispose();
            }

            // Dispose the Brush
            MyBrush.Dispose();

        NoExit: ;
        }

        /// <summary>
        /// Paints a path for the 2007-style schemes. Modern buttons get a two-layer fill built
        /// here, and every other combination uses one brush from GetOffice2007Brush.
        /// </summary>
        internal void PaintOffice2007BackgroundPath ( Graphics MyGraphics , Rectangle MyRectangle , System.Drawing.Drawing2D.GraphicsPath MyGraphicsPath , Office2007Schemes MyOffice2007Scheme , Office2007BackgroundItem MyBackgroundItem , ControlStates MyControlState , Boolean MyDrawPath )
        {
            if ( MyRectangle.Width <= 0 || MyRectangle.Height <= 0 ) 
                goto NoExit;

            // Special Drawing for Modern Buttons
            if ( MyBackgroundItem == Office2007BackgroundItem.Button )
                if ( MyOffice2007Scheme == Office2007Schemes.ModernBlack ||
                     MyOffice2007Scheme == Office2007Schemes.ModernBlue ||
                     MyOffice2007Scheme == Office2007Schemes.ModernSilver )
                {
                    // Stay transparent for any control state the switch below does not list, which
                    // makes that layer invisible.
                    Color MyTopColorLeft = Color.Transparent;
                    Color MyTopColorRight = Color.Transparent;
                    Color MyBottomColorLeft = Color.Transparent;
                    Color MyBottomColorRight = Color.Transparent;
                    // Supplies the resting colors through its Colors palette. The Black and Silver
                    // schemes replace the palette, and ModernBlue keeps the one the painter was
                    // constructed with.
                    Office2007Painter MyOffice2007Painter = new Office2007Painter();
                    switch ( MyOffice2007Scheme )
                    {
                    case Office2007Schemes.ClassicBlack:
                    case Office2007Schemes.ModernBlack:
                        MyOffice2007Painter.Colors = new Office2007BlackColors();
                        break;
                    case Office2007Schemes.ClassicSilver:
                    case Office2007Schemes.ModernSilver:
                        MyOffice2007Painter.Colors = new Office2007SilverColors();
                        break;
                    default:
                        break;
                    }
                    // Default and Disabled take their colors from the palette. Hover, Flash,
                    // Pressed and Focus use fixed RGB values, so they look the same under every
                    // modern scheme.
                    switch( MyControlState )
                    {
                        case ControlStates.Default:
                        case ControlStates.Disabled:
                            MyTopColorLeft = MyOffice2007Painter.Colors.ModernButtonUpBegin;
                            MyTopColorRight = MyOffice2007Painter.Colors.ModernButtonUpEnd;
                            MyBottomColorLeft = MyOffice2007Painter.Colors.ModernButtonDownBegin;
                            MyBottomColorRight = MyOffice2007Painter.Colors.ModernButtonDownEnd;
                            break;
                        case ControlStates.Hover:
                        case ControlStates.Flash:
                            MyTopColorLeft = Color.FromArgb( 255 , 253 , 235 );
                            MyTopColorRight = Color.FromArgb( 255 , 235 , 182 );
                            MyBottomColorLeft = Color.FromArgb( 255 , 214 , 56 );
                            MyBottomColorRight = Color.FromArgb( 255 , 232 , 167 );
                            break;
                        case ControlStates.Pressed:
                            MyTopColorLeft = Color.FromArgb( 244 , 185 , 127 );
                            MyTopColorRight = Color.FromArgb( 255 , 175 , 71 );
                            MyBottomColorLeft = Color.FromArgb( 255 , 151 , 8 );
                            MyBottomColorRight = Color.FromArgb( 255 , 196 , 68 );
                            break;
                        case ControlStates.Focus:
                            MyTopColorLeft = Color.FromArgb( 248 , 219 , 183 );
                            MyTopColorRight = Color.FromArgb( 254 , 210 , 143 );
                            MyBottomColorLeft = Color.FromArgb( 254 , 193 , 87 );
                            MyBottomColorRight = Color.FromArgb( 254 , 233 , 153 );
                            break;
                    }
                    // Covers the upper half using integer division. For a rectangle of (0,0,80,24)
                    // this gives (0,0,80,12).
                    Rectangle MyTopRectangle = new Rectangle( MyRectangle.X , MyRectangle.Y , MyRectangle.Width , MyRectangle.Height / 2 );
                    // A rectangle one pixel tall gives a top half of 0 pixels. Nothing at all is
                    // painted then, because the gradient brushes could not be built.
                    if ( MyTopRectangle.Height <= 0 || MyTopRectangle.Width <= 0 ) 
                        goto NoExit;
                    // The gradient is sized to the top half only. At 90 degrees it runs from
                    // MyTopColorLeft at the top edge to MyTopColorRight at the middle.
                    LinearGradientBrush MyTopBrush = new LinearGradientBrush( MyTopRectangle , MyTopColorLeft , MyTopColorRight , 90f );
                    LinearGradientBrush MyBottomBrush  = new LinearGradientBrush( MyTopRectangle , MyBottomColorLeft , MyBottomColorRight , -90f );
                    // TileFlipXY mirrors the gradient beyond its rectangle, so filling the whole
                    // path below still gets a smooth, repeating shade instead of a hard edge.
                    MyBottomBrush.WrapMode = WrapMode.TileFlipXY;
                    MyTopBrush.WrapMode = WrapMode.TileFlipXY;
                    // The top brush fills the entire path first. The path gradient below then
                    // paints over the lower part.
                    MyGraphics.FillPath( MyTopBrush , MyGraphicsPath );
                    if ( MyDrawPath )
                    {
                        Pen MyPen = new Pen ( MyTopBrush );
                        MyGraphics.DrawPath( MyPen , MyGraphicsPath ); 
                        MyPen.Dispose();
                    }
                    GraphicsPath MyPath = new GraphicsPath();
                    // Starts at the vertical middle, reaches 10 pixels past each side and extends
                    // a full height downward. For (0,0,80,24) this gives (-10,12,100,24).
                    Rectangle MyEllipseRectangle = new Rectangle( MyRectangle.X - 10 , MyRectangle.Y + MyRectangle.Height / 2 , MyRectangle.Width + 20 , MyRectangle.Height );

                    MyPath.AddRectangle( MyEllipseRectangle );
                    PathGradientBrush MyPathBrush = new PathGradientBrush( MyPath );
                    // AddRectangle adds corners in the order top-left, top-right, bottom-right,
                    // bottom-left. The two upper corners get MyBottomColorLeft and the two lower
                    // corners get a lightened MyBottomColorRight.
                    MyPathBrush.SurroundColors = new Color[] { MyBottomColorLeft , MyBottomColorLeft , ControlPaint.Light( MyBottomColorRight ) , ControlPaint.Light( MyBottomColorRight )};
                    MyPathBrush.CenterColor = ControlPaint.Light ( MyBottomColorRight );
                    // A PathGradientBrush paints only inside its own path, so filling the whole
                    // button path changes only the part that overlaps the lower rectangle. The top
                    // layer stays visible above the middle.
                    MyGraphics.FillPath( MyPathBrush , MyGraphicsPath );
                    if ( MyDrawPath )
                    {
                        Pen MyPen = new Pen ( MyPathBrush );
                        MyGraphics.DrawPath( MyPen , MyGraphicsPath ); 
                        MyPen.Dispose();
                    }
                    MyPath.Dispose();
                    MyPathBrush.Dispose();
                    MyBottomBrush.Dispose();
                    MyTopBrush.Dispose();
                    // Skips the generic single-brush fill below, which would otherwise cover the
                    // layered result.
                    goto NoExit;
                }

            // Non-button items, and buttons in the classic schemes, are filled with a single
            // brush.
            Brush MyBrush = this.GetOffice2007Brush( MyRectangle , MyOffice2007Scheme , MyBackgroundItem , MyControlState );

            // Draw the Path with our Brush
            MyGraphics.FillPath( MyBrush , MyGraphicsPath );

            // should we Draw Path also
            if ( MyDrawPath )
            {
                Pen MyPen = new Pen( MyBrush );
                MyGraphics.DrawPath( MyPen , MyGraphicsPath ); 
                MyPen.Dispose();
            }

            // Dispose the Brush
            MyBrush.Dispose();
        
        NoExit: ;
        }

		/// <summary>
		/// Returns a new brush that the caller owns and must dispose. Paint and PaintPath do so
		/// right after drawing.
		/// </summary>
		internal Brush GetPaintBrush( Rectangle MyRectangle )
		{
            // Extends the area one pixel upward: (0,10,100,20) becomes (0,9,100,21). The solid
            // branch never uses it.
            Rectangle MyModifiedRectangle = new Rectangle( MyRectangle.X , MyRectangle.Y - 1 , MyRectangle.Width , MyRectangle.Height + 1 );
			switch( PPaintType )
			{
				case PaintTypes.Solid:
                    SolidBrush MySolidBrush = new SolidBrush( PSolidColor );
                    return MySolidBrush;
				case PaintTypes.LinearGradient:
                    // The linear gradient is stretched one more pixel, so the example becomes
                    // (0,8,100,22) when the brush is built.
                    MyModifiedRectangle.Y--;
                    MyModifiedRectangle.Height++;
					LinearGradientBrush MyLinearGradientBrush = new LinearGradientBrush( MyModifiedRectangle , PGradientStartColor , PGradientEndColor , PGradientAngle );
                    // if Blend Collection is defined use it else set the default blend
					if( PGradientBlend.Count > 0 )
					{
						Single[] ArrayFactors = new Single[PGradientBlend.Count];
						Single[] ArrayPositions = new Single[PGradientBlend.Count];
						for( int Index = 0 ; Index < PGradientBlend.Count ; Index++ )
						{
							ArrayFactors[Index] = PGradientBlend[Index].Factor;
							ArrayPositions[Index] = PGradientBlend[Index].Position;
						}
						MyBlend.Factors = ArrayFactors;
						MyBlend.Positions = ArrayPositions;						
						// If GDI+ rejects the stops, for example because the positions do not
						// start at 0 and end at 1, the exception is swallowed and the brush keeps
						// its default even blend.
						try
						{
							MyLinearGradientBrush.Blend = MyBlend;
						}
						catch
						{
                        }
					}
                    // Changes only the local rectangle. The brush already holds the geometry it
                    // was built with.
                    MyModifiedRectangle.Y++;
                    MyModifiedRectangle.Height--;
                    return MyLinearGradientBrush;
			}
		    // Return Dummy Value;
			return null;
        }

        /// <summary>
        /// Always returns a LinearGradientBrush whose size and angle come from the style. When a
        /// case below matches, InterpolationColors replaces its start and end colors, and otherwise
        /// the style's own GradientStartColor and GradientEndColor remain.
        /// </summary>
        private Brush GetOffice2003Brush( Office2003Schemes MyOffice2003Scheme , ControlStates MyControlState , Rectangle MyRectangle )
        {
            Rectangle MyModifiedRectangle = new Rectangle( MyRectangle.X , MyRectangle.Y - 1 , MyRectangle.Width , MyRectangle.Height + 1 );
            // Uses the same one-pixel upward extension as GetPaintBrush's first step, but not the
            // extra pixel that GetPaintBrush adds for gradients.
            LinearGradientBrush MyLinearGradientBrush = new LinearGradientBrush( MyModifiedRectangle , PGradientStartColor , PGradientEndColor , PGradientAngle );
            ColorBlend MyColorBlend;
            switch( MyOffice2003Scheme )
            {
                case Office2003Schemes.ButtonBar:
                    // Each state gets a two-stop blend from position 0 to 1. Any state not listed
                    // keeps the style's own gradient colors.
                    switch( MyControlState )
                    {
                        case ControlStates.Default:
                        case ControlStates.Disabled:
                            MyColorBlend = new ColorBlend( 2 );
                            MyColorBlend.Positions = new Single[]{ 0 , 1 };
                            MyColorBlend.Colors = new Color[]{ Office2003Colors.ButtonBarBegin , Office2003Colors.ButtonBarEnd };
                            MyLinearGradientBrush.InterpolationColors = MyColorBlend;
                            break;
                        case ControlStates.Focus:
                            MyColorBlend = new ColorBlend( 2 );
                            MyColorBlend.Positions = new Single[]{ 0 , 1 };
                            MyColorBlend.Colors = new Color[]{ Office2003Colors.ButtonBarSelectedBegin , Office2003Colors.ButtonBarSelectedEnd };
                            MyLinearGradientBrush.InterpolationColors = MyColorBlend;
                            break;
                        case ControlStates.Hover:
                        case ControlStates.Flash:
                            MyColorBlend = new ColorBlend( 2 );
                            MyColorBlend.Positions = new Single[]{ 0 , 1 };
                            MyColorBlend.Colors = new Color[]{ Office2003Colors.ButtonBarHoverBegin , Office2003Colors.ButtonBarHoverEnd };
                            MyLinearGradientBrush.InterpolationColors = MyColorBlend;
                            break;
                        case ControlStates.Pressed:
                            MyColorBlend = new ColorBlend( 2 );
                            MyColorBlend.Positions = new Single[]{ 0 , 1 };
                            MyColorBlend.Colors = new Color[]{ Office2003Colors.ButtonBarPressedBegin , Office2003Colors.ButtonBarPressedEnd };
                            MyLinearGradientBrush.InterpolationColors = MyColorBlend;
                            break;
                    }
                    break;
                case Office2003Schemes.ClientArea:
                    // Any state other than Default or Disabled jumps to the ButtonBar case, so a
                    // ClientArea in the Hover state is painted with the ButtonBarHover colors. The
                    // same rule applies to Divider, TitleBar and the three Solid schemes.
                    if( MyControlState != ControlStates.Default && MyControlState != ControlStates.Disabled )
                        goto case Office2003Schemes.ButtonBar;
                    switch( MyControlState )
                    {
                        case ControlStates.Default:
                        case ControlStates.Disabled:
                            MyColorBlend = new ColorBlend( 2 );
                            MyColorBlend.Positions = new Single[]{ 0 , 1 };
                            MyColorBlend.Colors = new Color[]{ Office2003Colors.MenuStripBegin , Office2003Colors.MenuStripEnd };
                            MyLinearGradientBrush.InterpolationColors = MyColorBlend;
                            break;
                    }
                    break;
                case Office2003Schemes.Divider:
                    if( MyControlState != ControlStates.Default && MyControlState != ControlStates.Disabled )
                        goto case Office2003Schemes.ButtonBar;
                    switch( MyControlState )
                    {
                        case ControlStates.Default:
                        case ControlStates.Disabled:
                            MyColorBlend = new ColorBlend( 2 );
                            MyColorBlend.Positions = new Single[]{ 0 , 1 };
                            MyColorBlend.Colors = new Color[]{ Office2003Colors.TitleBarBegin , Office2003Colors.ToolStripEndLine };
                            MyLinearGradientBrush.InterpolationColors = MyColorBlend;
                            break;
                    }
                    break;
                case Office2003Schemes.TitleBar:
                    if( MyControlState != ControlStates.Default && MyControlState != ControlStates.Disabled )
                        goto case Office2003Schemes.ButtonBar;
                    switch( MyControlState )
                    {
                        case ControlStates.Default:
                        case ControlStates.Disabled:
                            MyColorBlend = new ColorBlend( 2 );
                            MyColorBlend.Positions = new Single[]{ 0 , 1 };
                            MyColorBlend.Colors = new Color[]{ Office2003Colors.TitleBarBegin , Office2003Colors.TitleBarEnd };
                            MyLinearGradientBrush.InterpolationColors = MyColorBlend;
                            break;
                    }
                    break;
                
                // ToolBar does not redirect to ButtonBar. Flash is not listed here, so a ToolBar
                // in the Flash state keeps the style's own colors.
                case Office2003Schemes.ToolBar:
                    switch( MyControlState )
                    {
                        case ControlStates.Default:
                        case ControlStates.Disabled:
                            // The resting toolbar uses three stops, with the middle color exactly
                            // halfway along the gradient.
                            MyColorBlend = new ColorBlend( 3 );
                            MyColorBlend.Positions = new Single[]{ 0 , 0.5f , 1 };
                            MyColorBlend.Colors = new Color[]{ Office2003Colors.MenuBandBegin , Office2003Colors.MenuBandMiddle , Office2003Colors.MenuBandEnd };
                            MyLinearGradientBrush.InterpolationColors = MyColorBlend;
                            break;
                        case ControlStates.Hover:
                        case ControlStates.Focus:
                            MyColorBlend = new ColorBlend( 2 );
                            MyColorBlend.Positions = new Single[]{ 0 , 1 };
                            MyColorBlend.Colors = new Color[]{ Office2003Colors.ToolDropDownButtonHoverBegin , Office2003Colors.ToolDropDownButtonHoverEnd };
                            MyLinearGradientBrush.InterpolationColors = MyColorBlend;
                            break;
                        case ControlStates.Pressed:
                            MyColorBlend = new ColorBlend( 2 );
                            MyColorBlend.Positions = new Single[]{ 0 , 1 };
                            MyColorBlend.Colors = new Color[]{ Office2003Colors.ToolDropDownButtonPressedBegin , Office2003Colors.ToolDropDownButtonPressedEnd };
                            MyLinearGradientBrush.InterpolationColors = MyColorBlend;
                            break;
                    }
                    break;
                // Both stops have the same color, so the gradient brush paints one flat color. The
                // state redirect above still applies.
                case Office2003Schemes.SolidDark:
                    if( MyControlState != ControlStates.Default && MyControlState != ControlStates.Disabled )
                        goto case Office2003Schemes.ButtonBar;
                    switch( MyControlState )
                    {
                        case ControlStates.Default:
                        case ControlStates.Disabled:
                            MyColorBlend = new ColorBlend( 2 );
                            MyColorBlend.Positions = new Single[]{ 0 , 1 };
                            MyColorBlend.Colors = new Color[]{ Office2003Colors.MenuBorder , Office2003Colors.MenuBorder };
                            MyLinearGradientBrush.InterpolationColors = MyColorBlend;
                            break;
                    }
                    break;
                case Office2003Schemes.SolidLight:
                    if( MyControlState != ControlStates.Default && MyControlState != ControlStates.Disabled )
                        goto case Office2003Schemes.ButtonBar;
                    switch( MyControlState )
                    {
                        case ControlStates.Default:
                        case ControlStates.Disabled:
                            MyColorBlend = new ColorBlend( 2 );
                            MyColorBlend.Positions = new Single[]{ 0 , 1 };
                            MyColorBlend.Colors = new Color[]{ Office2003Colors.ToolStripMiddle , Office2003Colors.ToolStripMiddle };
                            MyLinearGradientBrush.InterpolationColors = MyColorBlend;
                            break;
                    }
                    break;
                case Office2003Schemes.SolidMiddle:
                    if( MyControlState != ControlStates.Default && MyControlState != ControlStates.Disabled )
                        goto case Office2003Schemes.ButtonBar;
                    switch( MyControlState )
                    {
                        case ControlStates.Default:
                        case ControlStates.Disabled:
                            MyColorBlend = new ColorBlend( 2 );
                            MyColorBlend.Positions = new Single[]{ 0 , 1 };
                            MyColorBlend.Colors = new Color[]{ Office2003Colors.ToolStripEnd , Office2003Colors.ToolStripEnd };
                            MyLinearGradientBrush.InterpolationColors = MyColorBlend;
                            break;
                    }
                    break;
            }
            // Every path through the switch returns this one brush. A scheme the switch does not
            // cover leaves it with the style's own colors.
            return MyLinearGradientBrush;
        }

        /// <summary>
        /// Returns a new brush the caller must dispose, or null for any scheme and item pair not
        /// handled below. That includes modern Button items, which both callers send to the layered
        /// path fill instead.
        /// </summary>
        internal Brush GetOffice2007Brush( Rectangle MyRectangle , Office2007Schemes MyOffice2007Scheme , Office2007BackgroundItem MyBackgroundItem , ControlStates MyControlState )
        {
            Rectangle MyModifiedRectangle = new Rectangle( MyRectangle.X , MyRectangle.Y - 1 , MyRectangle.Width , MyRectangle.Height + 1 );
            Office2007Painter MyOffice2007Painter = new Office2007Painter();
            // Picks the color palette. Black and Silver schemes share one palette between their
            // classic and modern forms, and Blue schemes keep the painter's initial palette.
            switch ( MyOffice2007Scheme )
            {
            case Office2007Schemes.ClassicBlack:
            case Office2007Schemes.ModernBlack:
                    MyOffice2007Painter.Colors = new Office2007BlackColors();
                    break;
                case Office2007Schemes.ClassicSilver:
            case Office2007Schemes.ModernSilver:
                    MyOffice2007Painter.Colors = new Office2007SilverColors();
                    break;
                default:
                    break;
            }
            // The second switch chooses the brush shape. Modern schemes handle only Container and
            // PanelHeader, while classic schemes also handle Button.
            switch ( MyOffice2007Scheme )
            {
            case Office2007Schemes.ModernBlue:
            case Office2007Schemes.ModernSilver:
            case Office2007Schemes.ModernBlack:
                switch( MyBackgroundItem )
                {
                case Office2007BackgroundItem.Container:
                    LinearGradientBrush MyContainerLinearGradientBrush = null;
                    // Flash overrides the palette with a fixed light-to-deeper gradient. Every
                    // other state uses the tab background colors, with the Down end color first.
                    if (MyControlState == ControlStates.Flash)
                        MyContainerLinearGradientBrush = new LinearGradientBrush( MyModifiedRectangle , Color.FromArgb( 255 , 253 , 235 ) , Color.FromArgb( 255 , 232 , 167 ) , PGradientAngle );
                    else
                    MyContainerLinearGradientBrush = new LinearGradientBrush( MyModifiedRectangle , MyOffice2007Painter.Colors.TabBackgroundDownColorEnd , MyOffice2007Painter.Colors.TabBackgroundDownColorBegin , PGradientAngle );
                    return MyContainerLinearGradientBrush;
                case Office2007BackgroundItem.PanelHeader:
                    LinearGradientBrush MyPanelLinearGradientBrush = null;
                    // Hover, Focus and Flash use fixed colors. Every other state, Pressed
                    // included, uses the palette's ribbon panel header gradient.
                    switch ( MyControlState )
                    {
                        case ControlStates.Hover:
                            MyPanelLinearGradientBrush = new LinearGradientBrush( MyModifiedRectangle , Color.FromArgb( 255 , 245 , 204 ) , Color.FromArgb( 255 , 219 , 117 ) , PGradientAngle );
                            break;
                        case ControlStates.Focus:
                            MyPanelLinearGradientBrush = new LinearGradientBrush( MyModifiedRectangle , Color.FromArgb( 255 , 219 , 117 ) , Color.FromArgb( 255 , 184 , 94 ) , PGradientAngle );
                            break;
                        case ControlStates.Flash:
                            MyPanelLinearGradientBrush = new LinearGradientBrush( MyModifiedRectangle , Color.FromArgb( 255 , 253 , 235 ) , Color.FromArgb( 255 , 232 , 167 ) , PGradientAngle );
                            break;
                        default:
                            MyPanelLinearGradientBrush = new LinearGradientBrush( MyModifiedRectangle , MyOffice2007Painter.Colors.RibbonPanelHeaderGradientBegin , MyOffice2007Painter.Colors.RibbonPanelHeaderGradientEnd , PGradientAngle );
                            break;
                    }
                    return MyPanelLinearGradientBrush;
                default:
                    break;
                }
                break;
            case Office2007Schemes.ClassicBlue:
            case Office2007Schemes.ClassicSilver:
            case Office2007Schemes.ClassicBlack:
                switch( MyBackgroundItem )
                {
                // A classic container is a flat solid brush in the palette's header start color,
                // except while flashing, when it gets the same fixed gradient used elsewhere for
                // Flash.
                case Office2007BackgroundItem.Container:
                    if ( MyControlState == ControlStates.Flash )
                    {
                        LinearGradientBrush MyContainerLinearGradientBrush = new LinearGradientBrush( MyModifiedRectangle , Color.FromArgb( 255 , 253 , 235 ) , Color.FromArgb( 255 , 232 , 167 ) , PGradientAngle );
                        return MyContainerLinearGradientBrush;
                    }
                    else
                    {
                        SolidBrush MyContainerSolidBrush = new SolidBrush( MyOffice2007Painter.Colors.PanelHeaderGradientBegin );
                        return MyContainerSolidBrush;
                    }
                // Classic panel headers and buttons share one state table. Unlike the modern
                // headers, Pressed has its own colors here, which are the Focus colors in reverse
                // order.
                case Office2007BackgroundItem.PanelHeader:
                case Office2007BackgroundItem.Button:
                    LinearGradientBrush MyPanelLinearGradientBrush = null;
                    switch ( MyControlState )
                    {
                        case ControlStates.Hover:
                            MyPanelLinearGradientBrush = new LinearGradientBrush( MyModifiedRectangle , Color.FromArgb( 255 , 245 , 204 ) , Color.FromArgb( 255 , 219 , 117 ) , PGradientAngle );
                            break;
                        case ControlStates.Pressed:
                            MyPanelLinearGradientBrush = new LinearGradientBrush( MyModifiedRectangle , Color.FromArgb( 255 , 184 , 94 ) , Color.FromArgb( 255 , 219 , 117 ) , PGradientAngle );
                            break;
                        case ControlStates.Focus:
                            MyPanelLinearGradientBrush = new LinearGradientBrush( MyModifiedRectangle , Color.FromArgb( 255 , 219 , 117 ) , Color.FromArgb( 255 , 184 , 94 ) , PGradientAngle );
                            break;
                        case ControlStates.Flash:
                            MyPanelLinearGradientBrush = new LinearGradientBrush( MyModifiedRectangle , Color.FromArgb( 255 , 253 , 235 ) , Color.FromArgb( 255 , 232 , 167 ) , PGradientAngle );
                            break;
                        default:
                            MyPanelLinearGradientBrush = new LinearGradientBrush( MyModifiedRectangle , MyOffice2007Painter.Colors.PanelHeaderGradientBegin , MyOffice2007Painter.Colors.PanelHeaderGradientEnd , PGradientAngle );
                            break;
                    }
                    return MyPanelLinearGradientBrush;
                default:
                    break;
                }
                break;
            default:
                break;
            }

            // Reached for scheme and item pairs with no case above, such as a Button in the
            // ModernBlue scheme.
            return null;
        }
    }
}
